' Code-behind for a user control that lists the serialized equipment lines of one rental and lets
' the user filter, select, edit, print and detach them. The rental id arrives through s_enlazar,
' which shows the controls, builds the filter list once and binds the grid through
' s_enlazarGrilla. The grid, the filter change, paging and the detach action all rebind the grid
' through that same method. A click on any cell posts back a "Select" command; the chosen line id
' is kept in ViewState across postbacks and drives the edit, work-order and detach buttons.
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_equ_inc_elementos
    Inherits Componente

#Region "Propiedades"


    ''' <summary>
    ''' Id of the rental line picked in the grid, kept in ViewState so it survives postbacks; before
    ''' any selection the stored value is Nothing, which converts to 0, and 0 means nothing is
    ''' selected.
    ''' </summary>
    Private Property m_int_seleccionado() As Integer
        Get
            Return ViewState("m_int_seleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_seleccionado") = value
        End Set
    End Property

#End Region

#Region "Eventos"

    ''' <summary>
    ''' Refresh clears the selection and makes the edit and work-order buttons do nothing on the
    ''' client ("return false;" cancels the click) until a row is picked again.
    ''' </summary>
    Protected Sub bti_actualizar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        m_int_seleccionado = 0
        bti_editar.OnClientClick = "return false;"
        bti_crearOT.OnClientClick = "return false;"
        s_enlazar(a_int_idRegistro)

    End Sub

#End Region

#Region "Métodos públicos"
    ''' <summary>
    ''' Entry point from the hosting page: a positive rental id shows and fills the grid and sets
    ''' per-button permissions; zero or a negative id hides the list instead.
    ''' </summary>
    Public Overrides Sub s_enlazar(p_idAlquiler As Integer)
        MyBase.s_enlazar(p_idAlquiler)
        a_int_idRegistro = p_idAlquiler
        If p_idAlquiler > 0 Then


            Call s_mostrarControles()
            Call s_enlazarGrilla()
            bti_crearOT.Visible = False
            ' The print button opens the rental-detail popup on the client with the rental id
            ' passed as the "alq" query parameter, so no postback is needed.
            bti_imprimir.OnClientClick = "popup_ventanaNuevo('equ_detallealquiler','' ,'' ,'' ,'&alq=" & a_int_idRegistro & "');return false;"
            ' These permission results can later be replaced: gri_detalle_RowCommand sets
            ' bti_desafiliar.Enabled again from the state of the selected line.
            bti_editar.Enabled = f_bln_validarPermiso("equ_detalleAlquiler", "editar", True)
            bti_imprimir.Enabled = f_bln_validarPermiso("equ_detalleAlquiler", "imprimir", True)
            bti_desafiliar.Enabled = f_bln_validarPermiso("equ_detalleAlquiler", "eliminar", True)
        Else
            Call s_ocultarControles()
        End If

    End Sub

#End Region

#Region "Métodos privados"


    ''' <summary>
    ''' Shows the list controls and, only on the first call, fills the filter options.
    ''' s_enlazarGrilla addresses them by position, so the order is fixed: index 0 value "1" on
    ''' rent, 1 value "2" reserved, 2 value "3" returned, 3 value "4" lost reservation, 4 value "0"
    ''' all.
    ''' </summary>
    Private Sub s_mostrarControles()
        gri_detalle.Visible = True
        bti_editar.Visible = True
        bti_imprimir.Visible = True
        bti_desafiliar.Visible = True
        rbl_filtro.Visible = True
        If rbl_filtro.Items.Count = 0 Then
            Dim rbl_opcionEnAlquiler As ListItem
            rbl_opcionEnAlquiler = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposEnAlquiler"), "1")
            rbl_filtro.Items.Add(rbl_opcionEnAlquiler)
            rbl_opcionEnAlquiler = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposReservados"), "2")
            rbl_filtro.Items.Add(rbl_opcionEnAlquiler)

            rbl_opcionEnAlquiler = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposDevueltos"), "3")
            rbl_filtro.Items.Add(rbl_opcionEnAlquiler)

            rbl_opcionEnAlquiler = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposPerdidos"), "4")
            rbl_filtro.Items.Add(rbl_opcionEnAlquiler)

            rbl_opcionEnAlquiler = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "todos"), "0")
            rbl_filtro.Items.Add(rbl_opcionEnAlquiler)
            ' The default filter is "on rent".
            rbl_filtro.SelectedValue = "1"

        End If

    End Sub

    ''' <summary>
    ''' Hides the same controls s_mostrarControles shows; bti_crearOT is not touched here.
    ''' </summary>
    Private Sub s_ocultarControles()
        gri_detalle.Visible = False
        bti_editar.Visible = False
        bti_imprimir.Visible = False
        bti_desafiliar.Visible = False
        rbl_filtro.Visible = False
    End Sub

    ''' <summary>
    ''' Binds the grid in two steps. First it loads every active serialized line of the rental and
    ''' uses RowFilter on that one table to count each state, writing the counts into the filter
    ''' captions (for example 7 lines with 2 returned gives "all (7)" and "returned (2)"). Then it
    ''' queries again with aliased columns, limited to the selected state unless "all" is chosen.
    ''' </summary>
    Private Sub s_enlazarGrilla()
        Dim str_campos As String = ""
        Dim str_where As String = " active = 1 and esSerializado>0 and [id_documento.alquiler]=" & a_int_idRegistro
        Dim dtt_filtro As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres(" active = 1 and esSerializado>0 and [id_documento.alquiler]=" & a_int_idRegistro, "fechadespacho_ff DESC", "id,id_equipo,equ_equipo_equipo,equ_equipo_equipo_serial,ter_sucursal_sucursal,fechadespacho_ff ,fechaUltimaFactura_fh,fechadevolucion_ff, estadoalquiler", web.f_str_empresaActual("equ_alquiler"))
        ' Clearing RowFilter before counting makes the first count include every row, for the
        ' "all" option at index 4.
        dtt_filtro.DefaultView.RowFilter = ""
        rbl_filtro.Items(4).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "todos") & " (" & dtt_filtro.DefaultView.ToTable.Rows.Count & ") "
        dtt_filtro.DefaultView.RowFilter = "estadoalquiler=" & doc_Alquiler.enum_equ_estadoalquiler.Devuelto
        rbl_filtro.Items(2).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposDevueltos") & " (" & dtt_filtro.DefaultView.ToTable.Rows.Count & ") "
        dtt_filtro.DefaultView.RowFilter = "estadoalquiler=" & doc_Alquiler.enum_equ_estadoalquiler.Reservado
        rbl_filtro.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposReservados") & " (" & dtt_filtro.DefaultView.ToTable.Rows.Count & ") "
        dtt_filtro.DefaultView.RowFilter = "estadoalquiler=" & doc_Alquiler.enum_equ_estadoalquiler.Alquilado
        rbl_filtro.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposEnAlquiler") & " (" & dtt_filtro.DefaultView.ToTable.Rows.Count & ") "
        dtt_filtro.DefaultView.RowFilter = "estadoalquiler=" & doc_Alquiler.enum_equ_estadoalquiler.ReservaPerdida
        rbl_filtro.Items(3).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposPerdidos") & " (" & dtt_filtro.DefaultView.ToTable.Rows.Count & ") "
        ' Aliases match what f_dtt_agregarLink and the grid expect ("equipo", "id_equipo"); the
        ' CASE turns estadoalquiler 1 to 4 into readable text and any other value into an empty
        ' string.
        str_campos = "id,id_equipo,equ_equipo_equipo as equipo,equ_equipo_equipo_serial as serial ,ter_sucursal_sucursal as sucursal,fechadespacho_ff as despacho,fechaUltimaFactura_fh as factura ,fechadevolucion_ff as devolucion,(case when estadoalquiler=1 then 'Reservado' else  case when estadoalquiler=2 then 'Alquilado' else case when estadoalquiler=3 then 'Devuelto' else  case when estadoalquiler=4 then 'Reserva perdida' else '' end end end end ) as estado "
        ' Each branch resets column visibility and captions. A header written as "file,key" is
        ' replaced with that resource text. Date headers are relabeled only while the current
        ' caption still contains "despacho" or "devolucion"/"devolución". The state column is
        ' shown only under "all", where every row may be in a different state.
        If rbl_filtro.SelectedValue = "0" Then
            dtt_filtro = equ_detalleAlquiler.f_dttequ_detalleAlquileres(str_where, "fechadespacho_ff DESC", str_campos, web.f_str_empresaActual("equ_alquiler"))
            For Each campo As DataControlField In gri_detalle.Columns
                campo.Visible = True
                ' Under "all", columns with an empty header are hidden.
                If campo.HeaderText.ToLower = "" Then campo.Visible = False
                If campo.HeaderText.Contains(",") Then
                    campo.HeaderText = Aplicacion.f_str_textoRecurso(campo.HeaderText.Split(",")(0), campo.HeaderText.Split(",")(1))
                Else
                    If campo.HeaderText.ToLower.Contains("despacho") Then campo.HeaderText = Aplicacion.f_str_textoRecurso("res_campoGrilla", "equ_detallealquiler_fechadespachot_ff")
                    If campo.HeaderText.ToLower.Contains("devolucion") Or campo.HeaderText.ToLower.Contains("devolución") Then campo.HeaderText = Aplicacion.f_str_textoRecurso("res_campoGrilla", "equ_detallealquiler_fechadevoluciont_ff")
                    If campo.HeaderText.ToLower.Contains("estado") Then campo.Visible = True
                End If

            Next
        ElseIf rbl_filtro.SelectedValue = "3" Then
            For Each campo As DataControlField In gri_detalle.Columns
                campo.Visible = True
                If campo.HeaderText.Contains(",") Then
                    campo.HeaderText = Aplicacion.f_str_textoRecurso(campo.HeaderText.Split(",")(0), campo.HeaderText.Split(",")(1))
                Else
                    If campo.HeaderText.ToLower.Contains("despacho") Then campo.HeaderText = Aplicacion.f_str_textoRecurso("res_campoGrilla", "equ_detallealquiler_fechadespacho_ff")
                    If campo.HeaderText.ToLower.Contains("devolucion") Or campo.HeaderText.ToLower.Contains("devolución") Then campo.HeaderText = Aplicacion.f_str_textoRecurso("res_campoGrilla", "equ_detallealquiler_fechadevolucion_ff")
                    If campo.HeaderText.ToLower.Contains("estado") Then campo.Visible = False
                End If

            Next
            ' Each filter appends its state to the base condition; for example returned gives "
            ' active = 1 and esSerializado>0 and [id_documento.alquiler]=N and estadoalquiler="
            ' plus the Devuelto value.
            str_where = str_where & " and estadoalquiler=" & doc_Alquiler.enum_equ_estadoalquiler.Devuelto
            dtt_filtro = equ_detalleAlquiler.f_dttequ_detalleAlquileres(str_where, "fechadespacho_ff DESC", str_campos, web.f_str_empresaActual("equ_alquiler"))
        ElseIf rbl_filtro.SelectedValue = "2" Then

            For Each campo As DataControlField In gri_detalle.Columns
                campo.Visible = True
                If campo.HeaderText.Contains(",") Then
                    campo.HeaderText = Aplicacion.f_str_textoRecurso(campo.HeaderText.Split(",")(0), campo.HeaderText.Split(",")(1))
                Else
                    ' Reserved lines show expected dispatch and expected return captions, because
                    ' neither date has happened yet.
                    If campo.HeaderText.ToLower.Contains("despacho") Then campo.HeaderText = Aplicacion.f_str_textoRecurso("res_campoGrilla", "equ_detallealquiler_fechadespachoesperado_ff")
                    If campo.HeaderText.ToLower.Contains("devolucion") Or campo.HeaderText.ToLower.Contains("devolución") Then campo.HeaderText = Aplicacion.f_str_textoRecurso("res_campoGrilla", "equ_detallealquiler_fechadevolucionesperado_ff")
                    If campo.HeaderText.ToLower.Contains("estado") Then campo.Visible = False
                End If

            Next
            str_where = str_where & " and estadoalquiler=" & doc_Alquiler.enum_equ_estadoalquiler.Reservado
            dtt_filtro = equ_detalleAlquiler.f_dttequ_detalleAlquileres(str_where, "fechadespacho_ff DESC", str_campos, web.f_str_empresaActual("equ_alquiler"))
        ElseIf rbl_filtro.SelectedValue = "1" Then
            For Each campo As DataControlField In gri_detalle.Columns
                campo.Visible = True
                If campo.HeaderText.Contains(",") Then
                    campo.HeaderText = Aplicacion.f_str_textoRecurso(campo.HeaderText.Split(",")(0), campo.HeaderText.Split(",")(1))
                Else
                    ' On-rent lines show the actual dispatch date but the expected return date.
                    If campo.HeaderText.ToLower.Contains("despacho") Then campo.HeaderText = Aplicacion.f_str_textoRecurso("res_campoGrilla", "equ_detallealquiler_fechadespacho_ff")
                    If campo.HeaderText.ToLower.Contains("devolucion") Or campo.HeaderText.ToLower.Contains("devolución") Then campo.HeaderText = Aplicacion.f_str_textoRecurso("res_campoGrilla", "equ_detallealquiler_fechadevolucionesperado_ff")
                    If campo.HeaderText.ToLower.Contains("estado") Then campo.Visible = False
                End If

            Next
            str_where = str_where & " and estadoalquiler=" & doc_Alquiler.enum_equ_estadoalquiler.Alquilado
            dtt_filtro = equ_detalleAlquiler.f_dttequ_detalleAlquileres(str_where, "fechadespacho_ff DESC", str_campos, web.f_str_empresaActual("equ_alquiler"))
        ElseIf rbl_filtro.SelectedValue = "4" Then
            For Each campo As DataControlField In gri_detalle.Columns
                campo.Visible = True
                If campo.HeaderText.Contains(",") Then
                    campo.HeaderText = Aplicacion.f_str_textoRecurso(campo.HeaderText.Split(",")(0), campo.HeaderText.Split(",")(1))
                Else
                    If campo.HeaderText.ToLower.Contains("despacho") Then campo.HeaderText = Aplicacion.f_str_textoRecurso("res_campoGrilla", "equ_detallealquiler_fechadespachoesperado_ff")
                    If campo.HeaderText.ToLower.Contains("devolucion") Or campo.HeaderText.ToLower.Contains("devolución") Then campo.HeaderText = Aplicacion.f_str_textoRecurso("res_campoGrilla", "equ_detallealquiler_fechadevolucionesperado_ff")
                    If campo.HeaderText.ToLower.Contains("estado") Then campo.Visible = False
                End If

            Next
            str_where = str_where & " and estadoalquiler=" & doc_Alquiler.enum_equ_estadoalquiler.ReservaPerdida
            dtt_filtro = equ_detalleAlquiler.f_dttequ_detalleAlquileres(str_where, "fechadespacho_ff DESC", str_campos, web.f_str_empresaActual("equ_alquiler"))
        End If
        ' Only the second, aliased query has the "equipo" and "id_equipo" columns that
        ' f_dtt_agregarLink needs. Every filter value built in s_mostrarControles reaches one of
        ' the branches above, so the second query always runs.
        Me.gri_detalle.DataSource = Me.f_dtt_agregarLink(dtt_filtro)
        gri_detalle.DataBind()
    End Sub

    ''' <summary>
    ''' Changing the filter only rebinds; counts and captions are recalculated in the same call.
    ''' </summary>
    Protected Sub rbl_filtro_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles rbl_filtro.SelectedIndexChanged
        Call s_enlazarGrilla()
    End Sub

    ''' <summary>
    ''' Opens the page-level popup with the control "equ/&lt;name&gt;.ascx", using the same name as
    ''' its title resource key. It passes "rentalId#equipmentId" for the selected line. The host
    ''' page must be a FormularioASPX, or the CType cast throws.
    ''' </summary>
    Private Sub s_abrirPop(ByVal p_str_control As String)
        Dim frm_actual = CType(Page, FormularioASPX)
        frm_actual.popup.a_bol_mostrarSAMM = False
        frm_actual.popup.a_str_control = "equ/" & p_str_control & ".ascx"
        frm_actual.popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", p_str_control)
        frm_actual.popup.a_str_parametro = Me.a_int_idRegistro & "#" & (New equ_detalleAlquiler(m_int_seleccionado, 0)).a_int_id_equipo
        frm_actual.popup.a_bol_visible = True
    End Sub
#End Region

    ''' <summary>
    ''' Turns each equipment name into a link that opens the equipment form in a new window. The id
    ''' is URL-encoded and then attribute-encoded, and the name is HTML-encoded, so stored text
    ''' cannot break the markup. After the loop id_equipo is dropped because the id now lives inside
    ''' the link.
    ''' </summary>
    Private Function f_dtt_agregarLink(p_dtt As DataTable) As DataTable


        For Each fila As DataRow In p_dtt.Rows

            fila("equipo") = " <a cssclass='lbl' target='_blank'   href='" & web.f_str_sitioWeb & "/forms/equ/equ_equipo.aspx?id=" & System.Web.HttpUtility.HtmlAttributeEncode(System.Web.HttpUtility.UrlEncode(Convert.ToString(fila("id_equipo")))) & "'>" & System.Web.HttpUtility.HtmlEncode(Convert.ToString(fila("equipo"))) & "</a> "

        Next
        p_dtt.Columns.Remove("id_equipo")
        Return p_dtt
    End Function

    ''' <summary>
    ''' Detaches the selected equipment from its rental, and only when a line is selected. An empty
    ''' message from the business layer means success and triggers a rebind. Any other message
    ''' leaves the grid as it was and is not shown here.
    ''' </summary>
    Protected Sub bti_desafiliar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_desafiliar.Click
        If m_int_seleccionado > 0 Then
            Dim detalle As New equ_detalleAlquiler(m_int_seleccionado, -1)
            Dim str_mensaje As String = samm_logica.doc_Alquiler.f_str_eliminarEquipoReservado((detalle.a_int_id_equipo), detalle.a_int_id_documento_alquiler, True, web.f_str_empresaActual, web.f_int_usuarioActual, web.f_str_licencia(True))
            detalle = Nothing
            If str_mensaje = "" Then
                s_enlazarGrilla()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The grid is bound by hand, so a new page index is only shown once s_enlazarGrilla binds it
    ''' again.
    ''' </summary>
    Protected Sub gri_detalle_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles gri_detalle.PageIndexChanging
        gri_detalle.PageIndex = e.NewPageIndex
        s_enlazarGrilla()
    End Sub

    ''' <summary>
    ''' CommandArgument is the row index that Render writes into each cell's "Select$n" postback. It
    ''' indexes the rows of the current page only, and the line id is read from that row's lbl_id
    ''' label.
    ''' </summary>
    Protected Sub gri_detalle_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles gri_detalle.RowCommand
        If e.CommandName = "Select" Then
            m_int_seleccionado = CType(Me.gri_detalle.Rows(e.CommandArgument).FindControl("lbl_id"), Label).Text
            ' Once a line is selected, edit opens its detail popup and create-work-order opens the
            ' work-order form for that line in a new window.
            bti_editar.OnClientClick = "popup_ventanaNuevo('equ_detallealquiler','' ,'' ,'' ,'&id=" & m_int_seleccionado & "');return false;"
            bti_crearOT.OnClientClick = "window.open('" & web.f_str_sitioWeb & "/forms/doc/doc_documento_ot.aspx?dalq=" & m_int_seleccionado & "','_blank','');return false;"
            Dim detalle As New equ_detalleAlquiler(m_int_seleccionado, 0)
            Dim equipo As New equ_equipo(detalle.a_int_id_equipo, 0)
            Dim dtt_sucursales As DataTable = ter_sucursal.f_dttter_sucursales("id=" & equipo.a_int_id_sucursal & " and paraAlquiler=1", "", "id", web.f_str_empresaActual("ter_sucursal"))
            ' Detach is allowed only for lines whose state is Alquilado, whatever the permission
            ' check in s_enlazar returned.
            If detalle.a_int_estadoalquiler = samm_logica.doc_Alquiler.enum_equ_estadoalquiler.Alquilado Then
                bti_desafiliar.Enabled = True
            Else
                bti_desafiliar.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Makes the whole row clickable: each cell gets an onclick that posts back "Select$rowIndex"
    ''' to the grid. This is done in Render, with event validation registration turned on, so
    ''' ASP.NET accepts these postback arguments when they come back.
    ''' </summary>
    Protected Overrides Sub Render(writer As System.Web.UI.HtmlTextWriter)
        For row As Integer = 0 To gri_detalle.Rows.Count - 1
            For col As Integer = 0 To gri_detalle.Columns.Count - 1
                gri_detalle.Rows(row).Cells(col).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(gri_detalle, "Select$" & row, True)
            Next
        Next
        MyBase.Render(writer)

    End Sub

End Class
End Namespace
