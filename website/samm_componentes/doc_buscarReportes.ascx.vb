' Searches technical reports that have no signature yet, using work-order document fields, a
' creation-date range and a technician as criteria. The matches are shown in a paged grid with a
' checkbox on each row. s_enlazar runs the first search, and the accept button, paging and
' page-size changes run it again through s_efectuarFiltroenTabla. That method asks f_dtt_resulados
' for the rows, and f_dtt_resulados builds its document filter through f_str_filtro. Checked ids
' are kept across postbacks as a comma-separated string in ViewState, merged before each rebind
' and reapplied after it. The next button raises seleccionar with that id list. Behaviour also
' changes with the host page's class name.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports interfaces.componentes
Imports samm_logica
Imports samm_logica.Miscelanea
Imports website.samm_web.web


Namespace samm_componentes
Partial Class controles_doc_buscarReportes
    Inherits Componente
    ''' <summary>
    ''' Page size kept in ViewState so it survives postbacks. Before anything is stored, CInt
    ''' returns 0, which s_inicializarControles replaces with the grid's PageSize.
    ''' </summary>
    Private Property m_int_paginacionActual As Integer
        Get
            Return CInt(ViewState("m_int_paginacionActual"))
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_paginacionActual") = value
        End Set
    End Property
#Region "propiedades"

    ''' <summary>
    ''' Ids of checked reports, comma-separated, for example "12,40,7". The string is rebuilt by the
    ''' selection methods and read by s_enlazarSeleccionados after each rebind.
    ''' </summary>
    Private Property m_str_idDocumentos As String
        Get
            Return CStr(ViewState("m_str_idDocumentos"))
        End Get
        Set(ByVal value As String)
            ViewState("m_str_idDocumentos") = value
        End Set
    End Property
    ''' <summary>
    ''' Value set by the host page and held in ViewState; a read before any set returns 0.
    ''' </summary>
    Public Property a_int_idEstado As Integer
        Get
            Return CInt(ViewState("a_int_idEstado"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idEstado") = value
        End Set
    End Property

    ''' <summary>
    ''' Raised by s_siguienteTab with a CommandEventArgs whose name is "siguiente" and whose
    ''' argument is the id list, so handlers must cast e to read them.
    ''' </summary>
    Public Event seleccionar As EventHandler


#End Region
#Region "metodos generador"

    ''' <summary>
    ''' The base binding runs first, then the page-specific adjustments, then first-load
    ''' initialization. The stored selection is cleared at the end of every call.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        ' Page.ToString returns the compiled page class name. On the mass state-change page the
        ' state lookup becomes mandatory and the results grid is hidden.
        If Page.ToString().Equals("ASP.forms_doc_cambioestadomasivodocumentos_aspx") = True Then
            bus_estados.a_bln_obligatorio = True
            grd_ot.Visible = False
        End If

        ' Lookups and the initial search run only on the first request; on postbacks the controls
        ' keep their values through ViewState and the event handlers run the search.
        If Not IsPostBack Then
            s_inicializarControles()
            s_efectuarFiltroenTabla()
        End If
        m_str_idDocumentos = ""
    End Sub
    Private Sub s_inicializarControles()
        lbl_subtipo_documento.Text = Resources.res_metadata.doc_evaluacion_id_subtipodocumento
        lbl_fecha_fh.Text = Resources.res_metadata.doc_documento_fecha_fh
        lbl_id_tercero_cliente.Text = Resources.res_metadata.doc_documento_id_tercero_cliente
        lbl_estados.Text = Resources.res_metadata.doc_estadotipodocumento_estadotipodocumento
        lbl_fecha_fh_busA.Text = Resources.res_controles.a
        lbl_fecha_fh_busDesde.Text = Resources.res_controles.desde
        lbl_id_tercero_sucursal.Text = Resources.res_metadata.equ_equipo_id_sucursal
        chb_seleccionarTODO.Text = f_str_textoDesdeArchivoRecurso("res_controles", "seleccionarTODO")
        lbl_documento_numero_busDesde.Text = Resources.res_controles.desde
        lbl_documento_numero_busA.Text = Resources.res_controles.a
        lbl_tecnico.Text = Resources.res_campoGrilla.seg_cargo_estecnico

        ' When the subtype text changes, the client runs deshabilitarBoton with the client ids of
        ' the text box and the accept button; returning false stops the browser's default handling
        ' of the change.
        DirectCast(bus_subtipo_documento.FindControl("txt_busqueda"), TextBox).Attributes("onchange") = "javascript:deshabilitarBoton('" & CType(bus_subtipo_documento.FindControl("txt_busqueda"), TextBox).ClientID & "','" & bti_aceptar.ClientID & "'); return false;"
        ' Falls back to the grid's declared PageSize when no size is stored yet.
        If m_int_paginacionActual <= 0 Then
            m_int_paginacionActual = grd_ot.PageSize
        End If
        ' Both lookups are limited to document type 2, so only subtypes and states of that type
        ' can be chosen.
        bus_subtipo_documento.a_str_filtros = " id_tipoDocumento = " & 2
        bus_subtipo_documento.s_enlazar()
        bus_estados.a_str_filtros = " id_tipoDocumento= " & 2
        bus_estados.s_enlazar()
        ' Rebuilds the page-size list. With a stored size of 10 the values are -1 ("ver"), 10, 50,
        ' 100 and 500; drpnum_SelectedIndexChanged handles -1 as a choice that changes nothing.
        drpnum.Items.Clear()
        drpnum.Items.Add(New ListItem(Resources.res_etiquetas.ver, "-1"))
        drpnum.Items.Add(New ListItem(m_int_paginacionActual, m_int_paginacionActual))
        drpnum.Items.Add(New ListItem("50", "50"))
        drpnum.Items.Add(New ListItem("100", "100"))
        drpnum.Items.Add(New ListItem("500", "500"))
    End Sub
    ''' <summary>
    ''' On the signing page the grid is made visible again before the search, since an earlier
    ''' search with no criteria may have hidden it.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        If Page.ToString().Equals("ASP.forms_doc_firmarreportes_aspx") = True Then
            grd_ot.Visible = True
        End If
        s_efectuarFiltroenTabla()
    End Sub
    Protected Sub bti_siguiente_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_siguiente.Click

        s_siguienteTab()
    End Sub
    ''' <summary>
    ''' Binds the results, reapplies stored checks, then queries gen_firma once per row. Any row
    ''' whose report already has an active signature is hidden and its checkbox disabled, so it
    ''' cannot be selected.
    ''' </summary>
    Private Sub s_efectuarFiltroenTabla()
        Dim dtt_reportes = f_dtt_resulados()

        If Not IsNothing(dtt_reportes) Then

            grd_ot.DataSource = dtt_reportes
            grd_ot.DataBind()

            If dtt_reportes.Rows.Count > 0 Then
                ' Wires the header checkbox to the client s_checkTodoFirmar with the grid id and
                ' row count. The row-count guard means the header row is looked up only when data
                ' was bound.
                CType(grd_ot.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoFirmar(this," & grd_ot.ClientID & "," & grd_ot.Rows.Count & ");"
            End If

            s_enlazarSeleccionados()

            Dim i_contador As Integer = 0

            For Each fila_rep As GridViewRow In grd_ot.Rows

                Dim chb_seleccion As CheckBox = CType(fila_rep.FindControl("chb_seleccionar"), CheckBox)
                Dim lbl_id As Label = CType(fila_rep.FindControl("lbl_id"), Label)

                ' The row's id label feeds the signature query, so this query runs once per bound
                ' row on each rebind.
                Dim DTTREPORTETEC = gen_firma.f_dttgen_firmas(" active=1 and idobjeto = " & lbl_id.Text.ToString & " and tabla ='ort_reporteTecnico'", "", "", "")

                If DTTREPORTETEC.Rows.Count > 0 Then
                    chb_seleccion.Enabled = False
                    fila_rep.Visible = False
                Else
                    chb_seleccion.Enabled = True
                End If

                i_contador = i_contador + 1
            Next
        End If
    End Sub
    ''' <summary>
    ''' Builds a report filter in stages, all joined with AND. It starts from the work-order
    ''' document filter, then applies the date bounds and the technician. When no criterion at all
    ''' was added, it returns Nothing and hides the grid instead of listing every report.
    ''' </summary>
    Public Function f_dtt_resulados() As DataTable
        Dim str_filtro = f_str_filtro()
        Dim dtt_filtro As DataTable = Nothing

        Dim str_ = "active=1"

        'borrar o mostrar grilla cuendo se adeclaren los controles
        If str_filtro <> "active=1" Then
            grd_ot.Visible = True
            If str_filtro <> "" Then
                dtt_filtro = doc_documento_ot.f_dttdoc_documento_otes(str_filtro, "", "id", f_str_empresaActual("doc_documento"))

            End If
        End If

        Dim i_num As Integer = 0
        Dim dtt_reportesTecnicos As DataTable = Nothing
        If Not IsNothing(dtt_filtro) AndAlso dtt_filtro.Rows.Count > 0 Then
            Dim ListIds As String = ""
            ListIds = f_str_campoToComas(dtt_filtro, "id", ",")


            ' Finds the programaciones of the matched work orders whose linked report has no
            ' gen_firma row under either spelling of the table name. Only their id_reporteTecnico
            ' values are returned.
            Dim dtt_programaciones = ort_programacion.f_dttort_programaciones("[id_documento.ot] in (" & ListIds & ") and (select count(id) as firma from gen_firma where (tabla ='ort_reporteTecnico' or tabla ='ort_reportetecnico') and idobjeto = id_reporteTecnico ) = 0 ", "id", "id_reporteTecnico", f_str_empresaActual("doc_documento"))


            ' A nonempty result limits the report ids to those found. An empty result appends
            ' "1=0", which keeps the final query running but makes it return no rows, so the grid
            ' shows zero results rather than being hidden.
            If dtt_programaciones.Rows.Count > 0 Then

                'si encuentra elementos en el filtro
                str_ = str_ & " and [id] in (" & f_str_campoToComas(dtt_programaciones, "id_reporteTecnico", ",") & ") "


            Else
                str_ = str_ & " and 1=0"
            End If

        ElseIf str_filtro <> "active=1" Then
            ' A document filter was given but matched no documents, so the result is forced empty
            ' in the same way.
            str_ = str_ & " and 1=0"
        End If

        ' The creation date has an inclusive lower bound when the "from" date is filled and an
        ' inclusive upper bound when the "to" date is filled; either may be used alone.
        If fec_fecha_fh.Texto <> "" Then
            'si hay fecha anterior en el filtro
            str_ = str_ & " and [fechaCreacion] >= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh.FechaSeleccionada)
        End If

        If fec_fecha_fh_bus.Texto <> "" Then
            'si hay fecha posterior en el filtro
            str_ = str_ & " and [fechaCreacion] <= " & Quavavan.f_str_fechaBD_hora(fec_fecha_fh_bus.FechaSeleccionada)
        End If

        ' The technician restriction is added on top of earlier IN clauses. If documents give
        ' reports {5,8} and the technician gives {8,9}, only report 8 passes both.
        If bus_tecnico.ValorSeleccionado > 0 Then
            Dim dtt_programaciones2 = ort_programacion.f_dttort_programaciones("id_usuario=" & bus_tecnico.ValorSeleccionado & " and id_reporteTecnico > 0", "", "id_reporteTecnico", f_str_empresaActual("ort_programacion"))

            If dtt_programaciones2.Rows.Count > 0 Then
                'si encuentra elementos en el filtro
                str_ = str_ & " and [id] in (" & f_str_campoToComas(dtt_programaciones2, "id_reporteTecnico", ",") & ")"
            Else
                str_ = str_ & " and 1=0"
            End If

        End If

        ' The final query excludes reports that already have a signature, whatever the other
        ' criteria matched.
        If str_ <> "active=1" Then
            dtt_reportesTecnicos = ort_reporteTecnico.f_dttort_reporteTecnicos(str_ & " and (select count(id) as firma from gen_firma where (tabla ='ort_reporteTecnico' or tabla ='ort_reportetecnico') and idobjeto = id ) = 0", "id", "id,reporteTecnico_codigo,reporteTecnico,fechaCreacion,trabajos", "")

            If dtt_reportesTecnicos.Rows.Count > 0 Then
                ' The technician name column is added to the result and filled from the first row
                ' of each report's programaciones. Reports with no programacion keep a null name.
                dtt_reportesTecnicos.Columns.Add(New DataColumn("seg_usuario_nombre", GetType(String)))

                For Each fila_info As DataRow In dtt_reportesTecnicos.Rows
                    Dim dtt_tecnico As DataTable = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & fila_info.Item("id"), "", "distinct id_usuario as id,seg_usuario_usuario,seg_usuario_nombre", f_str_empresaActual("ort_programacion"))
                    If dtt_tecnico.Rows.Count > 0 Then
                        fila_info.Item("seg_usuario_nombre") = dtt_tecnico.Rows(0).Item("seg_usuario_nombre")
                    End If

                Next

                ' The row count shown to the user comes from counting the id column.
                i_num = CInt(dtt_reportesTecnicos.Compute("count(id)", "1=1"))
            End If

        End If

        ' Returning Nothing tells s_efectuarFiltroenTabla to skip binding, which leaves the grid
        ' hidden.
        If str_ <> "active=1" Then
            lbl_numeroREG.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "numeroresultados") & ":" & i_num
            Return dtt_reportesTecnicos
        Else
            grd_ot.Visible = False
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Re-checks rows whose id is in the stored list. The list is split into whole entries, so id 4
    ''' does not match a stored 40.
    ''' </summary>
    Private Sub s_enlazarSeleccionados()
        If m_str_idDocumentos = vbNullString Then Return

        For Each fila_rep As GridViewRow In grd_ot.Rows
            Dim chb_selec As CheckBox = CType(fila_rep.FindControl("chb_seleccionar"), CheckBox)
            Dim lbl_id As Label = CType(fila_rep.FindControl("lbl_id"), Label)
            For Each Strid As String In m_str_idDocumentos.Split(",")
                If Strid = lbl_id.Text Then
                    chb_selec.Checked = True
                End If
            Next
        Next
    End Sub
#End Region

#Region "metodos propios"
    ''' <summary>
    ''' Once a client is chosen, the branch lookup is limited to that client's entries, including
    ''' the whole tree below them.
    ''' </summary>
    Protected Sub bus_tercero_cliente_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tercero_cliente.seleccionar
        If bus_tercero_cliente.ValorSeleccionado > 0 Then
            bus_tercero_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            bus_tercero_sucursal.a_bol_recursivoTodoelArbol = True
            bus_tercero_sucursal.s_enlazar()
        End If

    End Sub
    ''' <summary>
    ''' Document conditions are added only on the signing page. Elsewhere the result stays
    ''' "active=1", which f_dtt_resulados treats as no document criterion.
    ''' </summary>
    Private Function f_str_filtro() As String
        Dim str_filtro = "active=1"
        Dim documento_subtipo_doc As New doc_subtipoDocumento(bus_subtipo_documento.ValorSeleccionado, -1)

        If Page.ToString().Equals("ASP.forms_doc_firmarreportes_aspx") = True Then
            If bus_subtipo_documento.ValorSeleccionado > 0 Then
                str_filtro = str_filtro &
                    " and [doc_documento_ot_id_subtipoDocumento] =" & bus_subtipo_documento.ValorSeleccionado
            End If

            If bus_estados.ValorSeleccionado > 0 Then
                str_filtro = str_filtro &
                    " and [doc_documento_ot_id_estadoTipoDocumento] =" & bus_estados.ValorSeleccionado
            End If

            If bus_tercero_cliente.ValorSeleccionado > 0 Then
                str_filtro = str_filtro &
                    " and [doc_documento_ot_id_tercero_cliente] =" & bus_tercero_cliente.ValorSeleccionado

            End If

            If bus_tercero_sucursal.ValorSeleccionado > 0 Then
                str_filtro = str_filtro &
                    " and [id_sucursal] =" & bus_tercero_sucursal.ValorSeleccionado
            End If

            ' Filling both number boxes gives a range. Filling only one gives an exact match, so a
            ' "from" of 120 alone becomes >= 120 and <= 120.
            If txt_documento_numero.Text <> "" And txt_documento_numero_bus.Text <> "" Then
                If txt_documento_numero.Text <> "" Then
                    str_filtro = str_filtro &
                        " and [doc_documento_ot_documento_numero] >= " & f_str_numeroDocumento(txt_documento_numero.Text)
                End If
                If txt_documento_numero_bus.Text <> "" Then
                    str_filtro = str_filtro &
                        " and [doc_documento_ot_documento_numero] <= " & f_str_numeroDocumento(txt_documento_numero_bus.Text)
                End If
            ElseIf txt_documento_numero.Text <> "" Then
                str_filtro = str_filtro &
                    " and [doc_documento_ot_documento_numero] >= " & f_str_numeroDocumento(txt_documento_numero.Text)
                str_filtro = str_filtro &
                    " and [doc_documento_ot_documento_numero] <= " & f_str_numeroDocumento(txt_documento_numero.Text)
            ElseIf txt_documento_numero_bus.Text <> "" Then
                str_filtro = str_filtro &
                    " and [doc_documento_ot_documento_numero] >= " & f_str_numeroDocumento(txt_documento_numero_bus.Text)
                str_filtro = str_filtro &
                    " and [doc_documento_ot_documento_numero] <= " & f_str_numeroDocumento(txt_documento_numero_bus.Text)
            End If

        End If

        Return str_filtro
    End Function

    ''' <summary>
    ''' Only a parsed Long reaches the filter. "007" becomes "7", and non-numeric text such as "A12"
    ''' becomes "0".
    ''' </summary>
    Private Function f_str_numeroDocumento(ByVal p_str_texto As String) As String
        Dim lng_numero As Long
        If Long.TryParse(p_str_texto, lng_numero) Then
            Return lng_numero.ToString()
        End If
        Return "0"
    End Function

#End Region

    ''' <summary>
    ''' Current checks must be merged into the stored list before rebinding, because binding the new
    ''' page replaces the checkbox states with fresh ones.
    ''' </summary>
    Protected Sub grd_ot_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_ot.PageIndexChanging
        grd_ot.PageIndex = e.NewPageIndex
        s_actualizarDocumentosSeleccionados()
        s_efectuarFiltroenTabla()
    End Sub
    Private Sub s_actualizarDocumentosDeseleccionados()
        Dim str_DocumentosDeseleccionadosNuevo = f_str_DocumentosSeleccionados(True)
        Dim str_DocumentosSeleccionar = ""

        If str_DocumentosDeseleccionadosNuevo <> "" And Not chb_seleccionarTODO.Checked Then

            For Each str_idNuevo As String In str_DocumentosDeseleccionadosNuevo.Split(",")


                Dim bln_contenido As Boolean = False

                ' Membership test bounded by commas, matching an id at the start, middle or end of
                ' the stored list.
                If m_str_idDocumentos.StartsWith(str_idNuevo & ",") OrElse
                    m_str_idDocumentos.EndsWith("," & str_idNuevo) OrElse
                    m_str_idDocumentos.Contains("," & str_idNuevo & ",") Then
                    bln_contenido = True

                End If

                If bln_contenido Then
                    For Each str_idExistente As String In m_str_idDocumentos.Split(",")

                        If str_idNuevo <> str_idExistente Then
                            str_DocumentosSeleccionar = str_DocumentosSeleccionar & "," & str_idExistente
                        End If

                    Next

                    If str_DocumentosSeleccionar <> "" Then
                        m_str_idDocumentos = str_DocumentosSeleccionar.Substring(1)
                    End If
                End If

            Next
        End If
    End Sub
    ''' <summary>
    ''' Adds the ids checked on the current page to the stored list if they are not already there;
    ''' it never removes an id. Stored "3,7" plus checked "7,9" gives "3,7,9".
    ''' </summary>
    Private Sub s_actualizarDocumentosSeleccionados()
        Dim str_DocumentosSeleccionadosNuevo = f_str_DocumentosSeleccionados(True)

        If str_DocumentosSeleccionadosNuevo <> "" Then
            For Each str_idNuevo As String In str_DocumentosSeleccionadosNuevo.Split(",")

                Dim bln_contenido As Boolean = False

                ' Equality with the whole string covers a stored list with a single id, which has
                ' no commas to match.
                If m_str_idDocumentos.StartsWith(str_idNuevo & ",") OrElse
                    m_str_idDocumentos.EndsWith("," & str_idNuevo) OrElse
                    m_str_idDocumentos.Contains("," & str_idNuevo & ",") OrElse
                    m_str_idDocumentos = str_idNuevo Then
                    bln_contenido = True

                End If

                If Not bln_contenido Then
                    If m_str_idDocumentos = "" Then
                        m_str_idDocumentos = str_idNuevo
                    Else
                        m_str_idDocumentos = m_str_idDocumentos & "," & str_idNuevo
                    End If
                End If

            Next
        End If
    End Sub
    ''' <summary>
    ''' The list is cleared first, so the event carries only ids gathered from the rows currently
    ''' bound, or all rows with a visible checkbox when select-all is checked.
    ''' </summary>
    Private Sub s_siguienteTab()
        m_str_idDocumentos = ""
        s_actualizarDocumentosSeleccionados()
        m_str_idDocumentos = m_str_idDocumentos

        RaiseEvent seleccionar(Me, New CommandEventArgs("siguiente", m_str_idDocumentos))
    End Sub

    ''' <summary>
    ''' With select-all checked and the flag True, this takes every row whose checkbox is visible.
    ''' Otherwise it takes checked rows (flag True) or unchecked rows (flag False). The leading
    ''' comma is stripped, so ",4,9" is returned as "4,9".
    ''' </summary>
    Private Function f_str_DocumentosSeleccionados(p_bol_seleccionados As Boolean) As String
        Dim str_idDoc = ""

        If chb_seleccionarTODO.Checked = True AndAlso
        p_bol_seleccionados = True Then

            For Each fila_doc As GridViewRow In grd_ot.Rows
                Dim chb_selec As CheckBox = CType(fila_doc.FindControl("chb_seleccionar"), CheckBox)
                Dim lbl_id As Label = CType(fila_doc.FindControl("lbl_id"), Label)
                If chb_selec.Visible Then
                    str_idDoc = str_idDoc & "," & lbl_id.Text
                End If

            Next
        Else
            For Each fila_doc As GridViewRow In grd_ot.Rows
                Dim chb_selec As CheckBox = CType(fila_doc.FindControl("chb_seleccionar"), CheckBox)
                Dim lbl_id As Label = CType(fila_doc.FindControl("lbl_id"), Label)
                If p_bol_seleccionados Then
                    If chb_selec.Checked Then


                        str_idDoc = str_idDoc & "," & lbl_id.Text
                    End If
                Else
                    If Not chb_selec.Checked Then

                        str_idDoc = str_idDoc & "," & lbl_id.Text

                    End If

                End If
            Next
        End If
        If str_idDoc = "" Then
            Return ""
        Else
            Return str_idDoc.Substring(1)
        End If
    End Function

    Protected Sub bus_subtipo_documento_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_subtipo_documento.seleccionar
    End Sub

    ''' <summary>
    ''' Each data row's link opens that report's page in a new window, built from the site root and
    ''' the row's id label.
    ''' </summary>
    Protected Sub grd_ot_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_ot.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim Hyp_link As HyperLink = CType(e.Row.FindControl("hyp_reporte"), HyperLink)

            Hyp_link.NavigateUrl = f_str_sitioWeb() & "/forms/ort/ort_reporteTecnico.aspx?id=" & CType(e.Row.FindControl("lbl_id"), Label).Text
            Hyp_link.Target = "_blank"
        End If
    End Sub

    ''' <summary>
    ''' A positive choice turns paging on with that page size. The "ver" entry (-1) matches neither
    ''' branch and leaves paging unchanged. The search runs again in every case so the grid rebinds.
    ''' </summary>
    Protected Sub drpnum_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drpnum.SelectedIndexChanged
        If drpnum.SelectedValue > 0 Then
            grd_ot.PageSize = CInt(drpnum.SelectedValue)
            grd_ot.AllowPaging = True
        ElseIf drpnum.SelectedValue = 0 Then
            grd_ot.AllowPaging = False
        End If
        s_efectuarFiltroenTabla()
    End Sub
End Class
End Namespace
