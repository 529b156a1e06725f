' Lists the visits of one contract, identified by a_int_idRegistro, in a paged grid that can be
' filtered by date range, equipment, zone, tempario and visit mode. s_enlazar prepares the
' lookups, labels and default dates, and may run the search at once depending on a user
' preference. Later refreshes go through s_actualizar, which gets its table from
' f_dtt_enlazarGrilla and f_str_filtro, clears the selection and disables edit and delete.
' Selecting a row stores the visit id in ViewState and enables the buttons by role permission. The
' buttons open popups on the hosting FormularioASPX page, and accepting a popup whose control
' starts with "cnt/pop_" clears the selection and reloads the grid.
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Data
Imports System.Web.UI.WebControls
Imports website.samm_web
Imports website.samm_controles
Namespace samm_componentes
Partial Class controles_cnt_inc_visitas
    Inherits Componente
#Region "Propiedades"
    ''' <summary>
    ''' Id of the selected visit, kept in ViewState so it survives the postbacks between selecting a
    ''' row and clicking edit or delete. A value of 0 means no selection, and an unset entry also
    ''' reads as 0 through the Integer conversion.
    ''' </summary>
    Property a_int_idVisita As Integer
        Get
            Return ViewState("a_int_idVisita")
        End Get
        Set(value As Integer)
            ViewState("a_int_idVisita") = value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Resets the filters and buttons and configures the grid each time the control is bound to a
    ''' contract.
    ''' </summary>
    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)

        bus_equipo.ValorSeleccionado = 0
        chk_desafiliados.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ver_equipos_desafiliados")
        bti_editar.Enabled = False
        bti_eliminar.Enabled = False

        grd_visitas.AllowPaging = True
        grd_visitas.PagerSettings.Mode = PagerButtons.NumericFirstLast

        ' The mode items are added only once because list items persist across postbacks. Each
        ' item's Value is a SQL fragment that f_str_filtro appends verbatim: " 1=1" matches every
        ' visit, "=0" the manual ones and ">0" the automatic ones.
        If rbl_modo.Items.Count = 0 Then
            rbl_modo.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "todas"), " 1=1"))
            rbl_modo.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "manual"), "id_contratoDetalleVisita=0"))
            rbl_modo.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "automaticas"), "id_contratoDetalleVisita>0"))
        End If
        ' Each binding resets the mode to the first item, so every visit is shown.
        rbl_modo.SelectedIndex = 0
        lbl_modo.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "visitas")
        ' Headers are assigned by position, so the column order in the markup must match indexes 3
        ' to 10.
        grd_visitas.Columns(3).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cnt_visitafija_fecha_ff")
        grd_visitas.Columns(4).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cnt_visitafija_horometro")
        grd_visitas.Columns(5).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "equ_equipo_id_equipo")
        grd_visitas.Columns(6).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cnt_visitafija_id_catalogo_tempario")
        grd_visitas.Columns(7).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cnt_fechaCreacion")
        grd_visitas.Columns(8).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cnt_contrato_proveedor")
        grd_visitas.Columns(9).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_documento_numero")
        grd_visitas.Columns(10).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "equ_trazabilidad_fecha_ff")

        ' Limits the equipment lookup to equipment linked to this contract with active=1.
        ' chk_desafiliados_CheckedChanged swaps in the same filter without active=1.
        bus_equipo.a_str_filtros = "id in (select id_equipo from cnt_contratoEquipo where id_contrato=" & a_int_idRegistro & " and active=1 group by id_equipo) **/**contrato**/**"
        bus_equipo.s_enlazar()
        bus_tempario.s_enlazar()
        bus_zona.s_enlazar()

        ' Dates on or before 1 Jan 1900 count as unset, so the range defaults to today through
        ' seven days ahead. For example, opening on the 10th gives the 10th to the 17th.
        If fec_fecha_ff.FechaSeleccionada <= #01/01/1900# Then
            fec_fecha_ff.FechaSeleccionada = Now()
        End If
        If fec_fecha_ff_bus.FechaSeleccionada <= #01/01/1900# Then
            fec_fecha_ff_bus.FechaSeleccionada = Now.AddDays(7)
        End If
        ' The search runs only when the preference is numeric and equals 1. Any other number binds
        ' an empty grid, and an empty or non-numeric value leaves the grid as it was.
        If web.f_str_leerPreferencia(enu_preferencias.BusquedaAutomaticaVisitas.ToString) <> "" Then
            If Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.BusquedaAutomaticaVisitas.ToString)) Then
                If web.f_str_leerPreferencia(enu_preferencias.BusquedaAutomaticaVisitas.ToString) = 1 Then
                    s_actualizar()
                Else
                    grd_visitas.DataSource = Nothing
                    grd_visitas.DataBind()
                End If
            End If
        End If
    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        ' Returns to the first page because the new filter may produce fewer pages than the
        ' current index.
        grd_visitas.PageIndex = 0
        s_actualizar()
    End Sub

    ''' <summary>
    ''' Builds a WHERE fragment that starts with active=1, with each criterion appended after " and
    ''' ". Lookups add a condition only when their value is above 0.
    ''' </summary>
    Private Function f_str_filtro() As String
        Dim l_str_filtro As String = "active=1"

        If fec_fecha_ff.Texto <> "" Then
            ' Dates are written as dd/MM/yyyy and parsed with SQL style 103, the same day-first
            ' order, so the result does not depend on the server's date settings.
            l_str_filtro += " and [fecha_ff] >= convert(smalldatetime, '" & Format(fec_fecha_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fecha_ff_bus.Texto <> "" Then
            ' One day is added to the end bound so that visits later on the chosen day still
            ' match. For example, an end of 15/03 becomes fecha_ff <= 16/03 00:00.
            l_str_filtro += " and [fecha_ff] <= convert(smalldatetime, '" & Format(fec_fecha_ff_bus.FechaSeleccionada.AddDays(1), "dd/MM/yyyy") & "',103)"
        End If
        If bus_equipo.ValorSeleccionado > 0 Then
            l_str_filtro += " and cnt_contratoequipo_id_equipo=" & bus_equipo.ValorSeleccionado
        End If
        If bus_zona.ValorSeleccionado > 0 Then
            l_str_filtro += " and gen_zona_id=" & bus_zona.ValorSeleccionado
        End If
        If bus_tempario.ValorSeleccionado > 0 Then
            l_str_filtro += " and [id_catalogo.tempario]=" & bus_tempario.ValorSeleccionado
        End If
        ' Appends the selected mode's SQL fragment. With the first mode this adds " and  1=1",
        ' which leaves the result unchanged.
        If rbl_modo.SelectedValue IsNot "" Then
            l_str_filtro += " and " & rbl_modo.SelectedValue
        End If
        Return l_str_filtro
    End Function

    Protected Sub bti_nuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_nuevo.Click
        ' Passes the contract id to the create popup as its parameter.
        s_propiedadesPopoup("cnt/pop_crearVisita.ascx", web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "pop_crearVisita"), a_int_idRegistro)
    End Sub
    ''' <summary>
    ''' Sets every popup property before making it visible. Page must be a FormularioASPX, or the
    ''' CType calls throw InvalidCastException.
    ''' </summary>
    Private Sub s_propiedadesPopoup(p_str_control As String, p_str_titulo As String, p_str_parametro As String)
        CType(Page, FormularioASPX).popup.a_bol_mostrarSAMM = False
        CType(Page, FormularioASPX).popup.a_bol_abreDesdeTab = True
        CType(Page, FormularioASPX).popup.a_str_control = p_str_control
        CType(Page, FormularioASPX).popup.a_str_titulo = p_str_titulo
        CType(Page, FormularioASPX).popup.a_str_parametro = p_str_parametro

        CType(Page, FormularioASPX).popup.a_bol_visible = True
    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        s_propiedadesPopoup("cnt/pop_eliminarVisita.ascx", web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "pop_eliminarVisita"), a_int_idVisita)
        ' This refresh runs right after the popup is configured, before the user accepts it, and
        ' clears the selection. Accepting the popup reloads the grid again through s_aceptarPopup.
        s_actualizar()
    End Sub

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' The handler is attached on every Load because event subscriptions are not kept between
        ' requests.
        AddHandler CType(Page, FormularioASPX).popup.aceptar, New EventHandler(AddressOf s_aceptarPopup)
    End Sub

    Protected Sub s_aceptarPopup(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only popups whose control path starts with "cnt/pop_" reset the selection and reload the
        ' grid. The sender must be a popup for the cast to succeed.
        If CType(sender, popup).a_str_control.StartsWith("cnt/pop_") Then
            a_int_idVisita = 0
            grd_visitas.PageIndex = 0
            s_actualizar()
        End If
    End Sub

    Protected Sub bti_editar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_editar.Click
        ' The detail popup opens only when a visit is selected, but the grid is refreshed either
        ' way.
        If a_int_idVisita > 0 Then
            s_propiedadesPopoup("cnt/pop_detalleVisita.ascx", web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "pop_detalleVisita"), a_int_idVisita)
        End If
        s_actualizar()
    End Sub
    Private Function f_str_campos() As String
        ' Blanks the document prefix and number when the OT number is 0. Horometer values come
        ' from database functions, and both provider columns come from correlated subqueries on
        ' the contract views.
        Return "id,fecha_ff,case when doc_documento_ot_documento_numero=0 then '' else doc_documento_ot_prefijo end as doc_documento_prefijo,case when doc_documento_ot_documento_numero=0 then '' else CONVERT (VARCHAR(50), doc_documento_ot_documento_numero,128) end as doc_documento_documento_numero,dbo.f_horometrovisita(id) as horometro,case when doc_documento_ot_documento_numero=0 then '' else dbo.f_horometroservicio([id_documento.ot]) end as horometroOT,cnt_contratoequipo_id_equipo,[cat_catalogo.tempario_catalogo.tempario] as tempario,[id_documento.ot] as id_ot,(select ter_tercero_proveedor_tercero from view_cnt_configContrato where id_contratoEquipo = view_cnt_visitaFija.id_contratoEquipo and [id_catalogo.tempario]=view_cnt_visitaFija.[id_catalogo.tempario]) as ProveedorConfigContrato,(select ter_tercero_servicio_tercero from view_cnt_contrato where id = view_cnt_visitaFija.cnt_contratoEquipo_id_contrato) as ProveedorContrato"
    End Function
    ''' <summary>
    ''' Every branch runs the same visit query with the same filter and column list, then adds
    ''' equ_equipo_equipo by loading an equ_equipo object for each row. When an equipment is chosen,
    ''' the contract-equipment link decides whether the inactive notice is shown, and its fecha_ff
    ''' fills fechaCreacion. With no matching link row the loop never runs, the function reaches
    ''' Return Nothing, and the grid binds with no rows.
    ''' </summary>
    Public Function f_dtt_enlazarGrilla() As DataTable
        Dim l_str_filtro As String = f_str_filtro()
        Dim l_str_campos As String = f_str_campos()
        ' The label is cleared on every call so the notice appears only when the inactive branch
        ' runs.
        lbl_vista.Text = ""

        If bus_equipo.ValorSeleccionado > 0 Then
            Dim ldt_equipo As DataTable
            ldt_equipo = tablas.f_dtt_ejecutarcomando("select * from cnt_contratoEquipo where id_contrato=" & a_int_idRegistro & "and id_equipo=" & bus_equipo.ValorSeleccionado & " ")
            For Each ldr_ldr As DataRow In ldt_equipo.Rows
                ' Both branches return during the first pass, so only the first link row's active
                ' flag and fecha_ff are used.
                If ldt_equipo.Rows(0).Item("active") = True Then
                    Dim ldt_equipos As DataTable = cnt_visitaFija.f_dttcnt_visitaFijas("cnt_contratoEquipo_id_contrato=" & a_int_idRegistro & IIf(l_str_filtro = "", "", " and " & l_str_filtro), "fecha_ff", l_str_campos, web.f_str_empresaActual("cnt_visitaFija"))
                    Dim l_equ_equipo As equ_equipo
                    Dim ldr_dr_fila As DataRow
                    ldt_equipos.Columns.Add("equ_equipo_equipo")
                    ldt_equipos.Columns.Add("fechaCreacion")
                    For Each ldr_dr_fila In ldt_equipos.Rows
                        l_equ_equipo = New equ_equipo(ldr_dr_fila("cnt_contratoequipo_id_equipo"), web.f_int_usuarioActual)
                        ldr_dr_fila("equ_equipo_equipo") = l_equ_equipo.a_str_equipo
                        ldr_dr_fila("fechaCreacion") = ldt_equipo.Rows(0).Item("fecha_ff")
                    Next
                    If a_int_idVisita = 0 Then
                        bti_editar.OnClientClick = ""
                        bti_eliminar.Enabled = False
                    End If
                    Return ldt_equipos
                Else
                    Dim ldt_equipos As DataTable = cnt_visitaFija.f_dttcnt_visitaFijas("cnt_contratoEquipo_id_contrato=" & a_int_idRegistro & IIf(l_str_filtro = "", "", " and " & l_str_filtro), "fecha_ff", l_str_campos, web.f_str_empresaActual("cnt_visitaFija"))
                    Dim l_equ_equipo As equ_equipo
                    Dim ldr_dr_fila As DataRow
                    ldt_equipos.Columns.Add("equ_equipo_equipo")
                    ldt_equipos.Columns.Add("fechaCreacion")
                    lbl_vista.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "equipos_desafiliados")
                    For Each ldr_dr_fila In ldt_equipos.Rows
                        l_equ_equipo = New equ_equipo(ldr_dr_fila("cnt_contratoequipo_id_equipo"), web.f_int_usuarioActual)
                        ldr_dr_fila("equ_equipo_equipo") = l_equ_equipo.a_str_equipo
                        ldr_dr_fila("fechaCreacion") = ldt_equipo.Rows(0).Item("fecha_ff")
                    Next
                    If a_int_idVisita = 0 Then
                        bti_editar.OnClientClick = ""
                        bti_eliminar.Enabled = False
                    End If
                    Return ldt_equipos
                End If
            Next

        Else
            Dim ldt_equipos As DataTable = cnt_visitaFija.f_dttcnt_visitaFijas("cnt_contratoEquipo_id_contrato=" & a_int_idRegistro & IIf(l_str_filtro = "", "", " and " & l_str_filtro), "fecha_ff", l_str_campos, web.f_str_empresaActual("cnt_visitaFija"))
            Dim l_equ_equipo As equ_equipo
            Dim ldr_dr_fila As DataRow
            ldt_equipos.Columns.Add("equ_equipo_equipo")
            ldt_equipos.Columns.Add("fechaCreacion")
            For Each ldr_dr_fila In ldt_equipos.Rows
                l_equ_equipo = New equ_equipo(ldr_dr_fila("cnt_contratoequipo_id_equipo"), web.f_int_usuarioActual)
                ' No equipment is chosen here, so fechaCreacion is added but left empty.
                ldr_dr_fila("equ_equipo_equipo") = l_equ_equipo.a_str_equipo
            Next
            If a_int_idVisita = 0 Then
                bti_editar.OnClientClick = ""
                bti_eliminar.Enabled = False
            End If
            Return ldt_equipos
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' The selection is cleared and the buttons disabled before DataBind, because
    ''' grd_visitas_RowDataBound reads SelectedIndex and a_int_idVisita while the rows are bound.
    ''' </summary>
    Protected Sub s_actualizar()
        grd_visitas.DataSource = f_dtt_enlazarGrilla()
        grd_visitas.SelectedIndex = -1
        bti_editar.Enabled = False
        bti_eliminar.Enabled = False
        grd_visitas.DataBind()
    End Sub

    Protected Sub grd_visitas_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_visitas.PageIndexChanging
        grd_visitas.PageIndex = e.NewPageIndex
        s_actualizar()
    End Sub

    Protected Sub grd_visitas_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_visitas.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' Clicking anywhere on the row posts back a Select$<index> command, which raises
            ' grd_visitas_SelectedIndexChanging.
            e.Row.Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grd_visitas, "Select$" & e.Row.RowIndex)

            ' Builds the OT link only when the row has an OT id. stopPropagation keeps a click on
            ' the link from also selecting the row, and the document opens in a new window.
            If CType(e.Row.DataItem, DataRowView)("id_ot") <> "0" Then
                Dim link As System.Web.UI.WebControls.HyperLink = e.Row.FindControl("lnk_doc")
                link.Attributes("onclick") = "event.stopPropagation();"
                link.Target = "_blank"
                link.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?id=" & CType(e.Row.DataItem, DataRowView)("id_ot")
            End If
            ' Runs during DataBind, after s_actualizar has disabled the buttons. It re-enables
            ' delete only while a row is still selected, under the same rules as selecting it.
            ' The visit is loaded again for each row.
            If a_int_idVisita > 0 AndAlso grd_visitas.SelectedIndex >= 0 Then
                Dim lcnt_visita As New cnt_visitaFija(a_int_idVisita, web.f_int_usuarioActual)
                If (lcnt_visita.a_int_id_contratoDetalleVisita = 0) And (lcnt_visita.a_int_id_documento_ot = 0) Then
                    bti_eliminar.Enabled = Contrato.f_bol_permisoCronograma(web.f_str_rolActual(), "cnt_visitafija", "eliminar")
                Else
                    bti_eliminar.Enabled = False
                End If
            Else
                bti_editar.OnClientClick = ""
                bti_eliminar.Enabled = False
            End If
        End If
    End Sub

    Protected Sub grd_visitas_SelectedIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles grd_visitas.SelectedIndexChanging
        ' Edit depends only on the role's "editar" permission for cnt_visitafija, not on the visit
        ' itself.
        bti_editar.Enabled = Contrato.f_bol_permisoCronograma(web.f_str_rolActual(), "cnt_visitafija", "editar")

        ' The id is read from the lbl_id label in the selected row's template, so non-numeric text
        ' there makes the conversion throw.
        a_int_idVisita = CType(CType(grd_visitas.Rows(e.NewSelectedIndex).FindControl("lbl_id"), Label).Text, Integer)
        If a_int_idVisita > 0 Then
            Dim lcnt_visita As New cnt_visitaFija(a_int_idVisita, web.f_int_usuarioActual)
            ' Delete is allowed only for a visit with no contratoDetalleVisita and no OT document,
            ' and only when the role has the "eliminar" permission. A visit with
            ' id_contratoDetalleVisita=5 keeps delete disabled.
            If (lcnt_visita.a_int_id_contratoDetalleVisita = 0) And (lcnt_visita.a_int_id_documento_ot = 0) Then
                bti_eliminar.Enabled = Contrato.f_bol_permisoCronograma(web.f_str_rolActual(), "cnt_visitafija", "eliminar")
            Else
                bti_eliminar.Enabled = False
            End If
        Else
            bti_editar.OnClientClick = ""
            bti_eliminar.Enabled = False
        End If
    End Sub

    Protected Sub chk_desafiliados_CheckedChanged(sender As Object, e As EventArgs) Handles chk_desafiliados.CheckedChanged
        ' When checked, active=1 is dropped so equipment no longer active on the contract can also
        ' be chosen. The lookup is re-bound so the new list takes effect.
        If chk_desafiliados.Checked Then
            bus_equipo.a_str_filtros = "id in (select id_equipo from cnt_contratoEquipo where id_contrato=" & a_int_idRegistro & " group by id_equipo) **/**contrato**/**"
            bus_equipo.s_enlazar()
        Else
            bus_equipo.a_str_filtros = "id in (select id_equipo from cnt_contratoEquipo where id_contrato=" & a_int_idRegistro & " and active=1 group by id_equipo) **/**contrato**/**"
            bus_equipo.s_enlazar()
        End If
    End Sub
End Class
End Namespace
