' A user control that lists the pending items attached to a document and lets the user add, edit
' and deactivate them. Adding takes a document type and a catalog item from two search controls;
' editing saves quantity, classification and description row by row from the grid. s_enlazar is
' the entry point: it binds the grid, fills the model dropdown from the document's equipment,
' decides editability from the report and the document state, and sets the search filters. The
' selected row index and the report id live in ViewState, so they survive postbacks. Choosing a
' model narrows the catalog search to items in that model's temparios.
Imports Componentes
Imports reportes
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_doc_inc_pendientes
    Inherits Componente

    ''' <summary>
    ''' Kept in ViewState so that the index set in SelectedIndexChanging is still there when
    ''' s_eliminar runs on a later postback.
    ''' </summary>
    Public Property a_int_indiceSeleccionado() As Integer
        Get
            Return ViewState("a_int_indiceSeleccionado")
        End Get
        Set(value As Integer)
            ViewState("a_int_indiceSeleccionado") = value
        End Set
    End Property
    ''' <summary>
    ''' Report id kept in ViewState. When it is above zero, it limits editing in
    ''' f_bol_cambiarestadoControlesPendiente, and it is stamped on each new pending item in
    ''' s_agregarPendiente.
    ''' </summary>
    Public Property a_int_reporte() As Integer
        Get
            Return ViewState("a_int_reporte")
        End Get
        Set(value As Integer)
            ViewState("a_int_reporte") = value
        End Set
    End Property

    Protected Sub drp_modelos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_modelos.SelectedIndexChanged
        ' Three cases apply. A positive model id filters the catalog search to active tempario
        ' details of that model's temparios. A model with no temparios gets an always-false
        ' filter. The placeholder value 0 clears the filter.
        If drp_modelos.SelectedValue > 0 Then
            ' The tempario ids are joined with commas to go inside the IN clause. For example,
            ' temparios 4 and 9 give "4,9", and the filter ends with "in (4,9))".
            Dim idstemporario As String = samm_logica.Miscelanea.f_str_campoToComas(capadatos.samm_datos.cat_catalogo_equipo_catalogo_tempario.f_dttcat_catalogo_equipo_catalogo_temparios("[id_catalogo.equipo]=" & CInt(drp_modelos.SelectedValue), "", "[id_catalogo.tempario] as id_tempario", ""), "id_tempario", ",")
            If idstemporario <> "" Then
                busCatalogo.a_str_filtroTemporal = "id in ( select id_catalogo from cat_detalletempario where active = 1 and [id_catalogo.tempario] in (" & idstemporario & "))"
                busCatalogo.s_enlazar()

            Else
                ' "1=2" never matches, so the search shows nothing instead of every catalog item.
                busCatalogo.a_str_filtroTemporal = "1=2"
                busCatalogo.s_enlazar()

            End If
        Else
            busCatalogo.a_str_filtroTemporal = ""
            busCatalogo.s_enlazar()
        End If
    End Sub

    Public Overrides Sub s_enlazar(p_id As Integer)
        ' The grid is bound before the save buttons are set, because
        ' s_establecerEstadoBotonesGuardar reads grvElementos.Rows.Count to decide whether
        ' btiGuardar is visible.
        MyBase.s_enlazar(p_id)
        ' Clearing the selection makes s_eliminar exit early until the user selects a row again.
        grvElementos.SelectedIndex = -1
        s_enlazarGrilla()
        Dim lo_seguridad As New samm_logica.Seguridad
        lo_seguridad.s_setPermisos(web.f_str_rolActual)
        ' Captures imbGuardar.Enabled after the role permissions are applied.
        ' s_establecerEstadoBotonesGuardar overwrites it later, so this value is the only copy of
        ' the role-based permission.
        Dim lbol_tienePermisoGuardar As Boolean = imbGuardar.Enabled
        ValidationSummary1.HeaderText = Resources.res_mensajes.camposObligatorios

        lbl_modelo.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "elementosDe")
        s_cargar_datos_modelo()
        ' Runs before the button state is set, because its result is ANDed into the save
        ' permission.
        Dim lbol_puedeEditar As Boolean = f_bol_cambiarestadoControlesPendiente()
        s_establecerEstadoBotonesGuardar(p_id, lo_seguridad, lbol_tienePermisoGuardar, lbol_puedeEditar)
        ' Only subtypes flagged mostrarPendienteDocumento = 1 supply document types. If there are
        ' none, "1=0" leaves the type search empty.
        Dim tipos As DataTable = capadatos.samm_datos.doc_subtipoDocumento.f_dttdoc_subtipoDocumentos(" mostrarPendienteDocumento = 1 ", "", "", "01")
        If tipos.Rows.Count > 0 Then
            busTipoDocumento.a_str_filtros = " id  in (" & samm_logica.Miscelanea.f_str_campoToComas(tipos, "id_tipoDocumento", ",") & ")"
        Else
            busTipoDocumento.a_str_filtros = "1=0"
        End If


        busTipoDocumento.s_enlazar()
        busCatalogo.s_enlazar()

    End Sub
    ''' <summary>
    ''' A closed document (state code "CER") counts as editable only when the role has
    ''' agregarSugeridosOtCerrada, and then saving is allowed with no other check. In every other
    ''' case, role 1 is allowed, while other roles need both the permission and an editable
    ''' document. The result is then ANDed with report editability. So a closed document without the
    ''' special permission stays locked for every role except role 1.
    ''' </summary>
    Private Overloads Sub s_establecerEstadoBotonesGuardar(p_int_idDocumento As Integer, p_obj_seguridad As samm_logica.Seguridad, p_bol_permisoGuardar As Boolean, p_bol_puedeEditarReporte As Boolean)
        Dim lo_documento As New capadatos.samm_datos.doc_documento(p_int_idDocumento, -1)
        Dim lo_estadoTipoDoc As New capadatos.samm_datos.doc_estadoTipoDocumento(lo_documento.a_int_id_estadoTipoDocumento, -1)

        Dim lbol_puedeCambiarEnDocumentoCerrado As Boolean = p_obj_seguridad.f_bol_tienePermisoArchivosDeBarraHerramientas(web.f_str_rolActual, "inc_pendientes", "agregarSugeridosOtCerrada")
        Dim lbol_puedeEditar As Boolean = samm_logica.Documento.f_bln_puedeEditar(p_int_idDocumento)
        Dim lbol_esDocumentoCerrado As Boolean = (lo_estadoTipoDoc.a_str_estadoTipoDocumento_codigo = "CER") And lbol_puedeCambiarEnDocumentoCerrado

        If lbol_esDocumentoCerrado Then
            lbol_puedeEditar = True
        ElseIf lo_estadoTipoDoc.a_str_estadoTipoDocumento_codigo = "CER" Then
            lbol_puedeEditar = False
        End If


        Dim lbol_tienePermisoGuardar As Boolean = lbol_esDocumentoCerrado

        If Not lbol_tienePermisoGuardar Then
            lbol_tienePermisoGuardar = IIf(web.f_str_rolActual = 1, True, p_bol_permisoGuardar And lbol_puedeEditar)
            lbol_tienePermisoGuardar = lbol_tienePermisoGuardar And p_bol_puedeEditarReporte 'se valida si puede editar técnicos o no por el reporte
        End If

        imbGuardar.Enabled = lbol_tienePermisoGuardar
        btiGuardar.Enabled = lbol_tienePermisoGuardar
        ' The bulk save button is also hidden when the grid is empty, since there would be nothing
        ' to save.
        btiGuardar.Visible = lbol_tienePermisoGuardar And grvElementos.Rows.Count > 0
    End Sub
    ''' <summary>
    ''' Loads the document's pending items and adds a "uso" column. For each active link to an item,
    ''' it appends an HTML anchor to the item's document, labeled prefix - number and separated by
    ''' br tags. A pending item used by two documents therefore shows two links.
    ''' </summary>
    Public Sub s_enlazarGrilla()
        Dim ldtt_tabla As DataTable = capadatos.samm_datos.doc_pendienteDocumento.f_dttdoc_pendienteDocumentos("id_documento=" & Me.a_int_idRegistro, "doc_tipodocumento_tipodocumento", "id,olvidar,cantidad,cat_tipoCatalogo_tipocatalogo,pendienteDocumento,id_tipoPendiente,doc_tipodocumento_tipodocumento,cat_catalogo_catalogo,cat_catalogo_codigoinventario as codigo", web.f_str_empresaActual("doc_pendienteDocumento"))

        ldtt_tabla.Columns.Add("uso", GetType(String))
        Dim lstr_tipodocumento As String

        For Each r As DataRow In ldtt_tabla.Rows
            Dim df As DataTable = capadatos.samm_datos.doc_pendienteDocumento_doc_itemDocumento.f_dttdoc_pendienteDocumento_doc_itemDocumentos("active = 1 and id_pendienteDocumento = " & r("id"), "", "", web.f_str_empresaActual())
            For Each dfRow As DataRow In df.Rows
                Dim it As New capadatos.samm_datos.doc_itemDocumento(dfRow("id_itemDocumento"), "01")
                Dim l_doc As New capadatos.samm_datos.doc_documento(it.a_int_id_documento, "01")

                If (l_doc.a_int_id_tipodocumento > 0) Then
                    lstr_tipodocumento = (New capadatos.samm_datos.doc_tipoDocumento(l_doc.a_int_id_tipodocumento, -1)).a_str_tipoDocumento_codigo
                    ' Changes the casing of this code so the link points to the
                    ' doc_documento_ordenCompra page name.
                    If lstr_tipodocumento = "doc_documento_ordencompra" Then
                        lstr_tipodocumento = "doc_documento_ordenCompra"
                    End If
                    r("uso") &= ("<a href='../../forms/doc/" & lstr_tipodocumento & ".aspx?id=" & l_doc.a_int_id & "' target='_blank'>" & (New capadatos.samm_datos.doc_documento(l_doc.a_int_id, -1)).a_str_prefijo & " - " & (New capadatos.samm_datos.doc_documento(l_doc.a_int_id, -1)).a_int_documento_numero & "</a><br />")
                End If
            Next
        Next

        Dim lint_nomostrar As Integer = ldtt_tabla.Rows.Count

        With grvElementos
            .DataSource = ldtt_tabla
            .DataBind()
        End With
        Dim ldrp_clasificacion As DropDownList
        If ldtt_tabla.Rows.Count > 0 Then
            Dim li_contador As Integer = 0
            Dim dtPendiente As DataTable = capadatos.samm_datos.doc_tipoPendiente.f_dttdoc_tipoPendientes("", "id", "id,tipoPendiente", web.f_str_empresaActual("doc_tipoPendiente"))
            ' Pairs the nth grid row with the nth table row through the counter, so the two must
            ' stay in the same order.
            For Each lrow As GridViewRow In grvElementos.Rows
                ldrp_clasificacion = lrow.FindControl("drp_clasificacion")
                s_bindControl(ldrp_clasificacion, False, dtPendiente)
                ldrp_clasificacion.SelectedValue = ldtt_tabla.Rows(li_contador)("id_tipoPendiente")
                li_contador += 1
            Next
        End If
    End Sub
    Public Overloads Sub s_bindControl(ByVal p_drp As DropDownList, p_bol_obligatorio As Boolean, ByVal pendiente As DataTable)
        p_drp.DataSource = pendiente
        p_drp.DataTextField = "tipoPendiente"
        p_drp.DataValueField = "id"
        p_drp.DataBind()
        ' The placeholder value is "" when a choice is required, otherwise "0".
        ' s_guardarCantidades treats "0" as "leave the classification unchanged".
        p_drp.Items.Insert(0, New ListItem(Resources.res_controles.seleccioneLista, IIf(p_bol_obligatorio, "", "0")))
    End Sub
    ''' <summary>
    ''' Creates a pending item with quantity 1 from the two search selections. An empty message from
    ''' f_strInsertar means success, and only then is the grid rebound. The searches are cleared in
    ''' either case.
    ''' </summary>
    Public Sub s_agregarPendiente()
        Dim lo_pendiente As New capadatos.samm_datos.doc_pendienteDocumento(web.f_int_usuarioActual)
        lo_pendiente.a_int_id_documento = a_int_idRegistro
        lo_pendiente.a_int_id_tipoDocumento = busTipoDocumento.ValorSeleccionado
        lo_pendiente.a_int_id_catalogo = busCatalogo.ValorSeleccionado
        lo_pendiente.a_dbl_cantidad = 1
        lo_pendiente.a_int_id_reporteTecnico = a_int_reporte

        lblMensaje.Text = lo_pendiente.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("doc_pendienteDocumento"), Nothing)
        lo_pendiente = Nothing

        If lblMensaje.Text = "" Then
            Me.s_enlazarGrilla()
        End If

        busTipoDocumento.s_limpiar()
        busCatalogo.s_limpiar()

        ' Recomputed because the insert may have added the first row.
        btiGuardar.Visible = btiGuardar.Enabled And grvElementos.Rows.Count > 0

    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        s_agregarPendiente()
    End Sub

    Protected Sub imbAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btiGuardar.Click
        s_guardarCantidades()
    End Sub

    ''' <summary>
    ''' Reloads each row's record by the id in lblId and applies its edits. Quantity is copied when
    ''' it differs, classification only when it is above 0, and description only when it is
    ''' non-empty, so a blank box never clears a stored description. Every row is then updated,
    ''' whether it changed or not.
    ''' </summary>
    Public Sub s_guardarCantidades()
        For Each lrow As GridViewRow In grvElementos.Rows
            Dim lo_pendiente As New capadatos.samm_datos.doc_pendienteDocumento(CType(lrow.FindControl("lblId"), Label).Text, web.f_int_usuarioActual)
            If lo_pendiente.a_dbl_cantidad <> CType(lrow.FindControl("txtCantidad"), TextBox).Text Then
                lo_pendiente.a_dbl_cantidad = CType(lrow.FindControl("txtCantidad"), TextBox).Text
            End If
            If CType(lrow.FindControl("drp_clasificacion"), DropDownList).SelectedValue > 0 Then
                lo_pendiente.a_int_id_tipoPendiente = CType(lrow.FindControl("drp_clasificacion"), DropDownList).SelectedValue
            End If

            If CType(lrow.FindControl("txt_descripcion"), TextBox).Text <> "" Then
                lo_pendiente.a_str_pendienteDocumento = CType(lrow.FindControl("txt_descripcion"), TextBox).Text
            End If

            lo_pendiente.f_strActualizar(Nothing)
            lo_pendiente = Nothing
        Next
    End Sub


    ''' <summary>
    ''' Soft delete: the row is marked inactive through f_strActivar instead of being removed. Only
    ''' the grid is rebound, not the whole control.
    ''' </summary>
    Protected Sub grvDatos_RowDeleting(sender As Object, e As GridViewDeleteEventArgs) Handles grvElementos.RowDeleting
        Dim ltxt_id As Label = CType(grvElementos.Rows.Item(e.RowIndex).FindControl("lblId"), Label)
        Dim lobj_pendiente As New capadatos.samm_datos.doc_pendienteDocumento(CInt(ltxt_id.Text), web.f_int_usuarioActual)
        lobj_pendiente.a_bol_active = False
        lobj_pendiente.f_strActivar(Nothing)

        s_enlazarGrilla()
    End Sub

    ''' <summary>
    ''' Fills the model dropdown with the components of the document's equipment, indenting each by
    ''' its level. Value 0 is the "-seleccione-" placeholder.
    ''' </summary>
    Public Sub s_cargar_datos_modelo()
        drp_modelos.Items.Clear()
        Dim lobj_reporte As New capadatos.samm_datos.doc_documento_ot(Me.a_int_idRegistro, 1)
        If lobj_reporte.a_int_id_equipo > 0 Then
            Dim ldtt_tabla As DataTable = samm_logica.Equipo.f_dtt_componentesEquipos(lobj_reporte.a_int_id_equipo, 0, "id,equipo,[cat_catalogo.equipo_catalogo.equipo] as catalogo,[id_catalogo.equipo] as id_catalogo")
            For Each ldrw_elemento As DataRow In ldtt_tabla.Rows
                ' The loop runs from 0 to nivel and adds ".." from 1 onward, so nivel 2 gives
                ' "....name".
                For li_cont As Integer = 0 To CInt(ldrw_elemento("nivel"))
                    If li_cont > 0 Then
                        ldrw_elemento("catalogo") = ".." & ldrw_elemento("catalogo")
                    End If
                Next
            Next
            Dim li_contador As Integer = 0
            drp_modelos.Items.Insert(li_contador, New ListItem("-seleccione-", li_contador))
            li_contador += 1
            For Each Row As DataRow In ldtt_tabla.Rows
                drp_modelos.Items.Insert(li_contador, New ListItem(Row.Item("catalogo"), Row.Item("id_catalogo")))
                li_contador += 1
            Next
        End If
        drp_modelos.SelectedValue = 0
    End Sub
    Protected Sub grvElementos_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grvElementos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' Clicking cells 1 to 3 posts back "Select$index", which selects the row without a
            ' select button.
            e.Row.Cells(3).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grvElementos, "Select$" & e.Row.RowIndex)
            e.Row.Cells(1).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grvElementos, "Select$" & e.Row.RowIndex)
            e.Row.Cells(2).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grvElementos, "Select$" & e.Row.RowIndex)
        End If
    End Sub

    Protected Sub grvElementos_SelectedIndexChanging(sender As Object, e As GridViewSelectEventArgs) Handles grvElementos.SelectedIndexChanging
        a_int_indiceSeleccionado = e.NewSelectedIndex

    End Sub
    Public Sub s_eliminar()
        ' Does nothing when no row is selected or the stored index is past the current rows.
        If grvElementos.SelectedIndex < 0 OrElse Me.a_int_indiceSeleccionado >= grvElementos.Rows.Count Then
            Exit Sub
        End If
        Dim ltxt_id As Label = CType(grvElementos.Rows.Item(Me.a_int_indiceSeleccionado).FindControl("lblId"), Label)
        Dim lobj_pendiente As New capadatos.samm_datos.doc_pendienteDocumento(CInt(ltxt_id.Text), web.f_int_usuarioActual)
        lobj_pendiente.a_bol_active = False
        lobj_pendiente.f_strActivar(Nothing)

        ' Rebinds everything through s_enlazar, which also resets the selection to -1.
        Me.s_enlazar(Me.a_int_idRegistro)
    End Sub
    ''' <summary>
    ''' Returns true when there is no report. Otherwise it asks Reporte whether the current user may
    ''' report, and when the answer is false it disables the grid, both searches and the model
    ''' dropdown.
    ''' </summary>
    Private Function f_bol_cambiarestadoControlesPendiente() As Boolean
        'se valida si puede editar técnicos o no por el reporte
        Dim lbol_esEditable As Boolean = True

        If Me.a_int_reporte > 0 Then

            lbol_esEditable = samm_logica.Reporte.f_bol_puedereportar(Me.a_int_reporte, web.f_int_usuarioActual, web.f_str_empresaActual)
            Me.grvElementos.Enabled = lbol_esEditable
            Me.busCatalogo.a_bol_deshabilitar = Not lbol_esEditable
            Me.busTipoDocumento.a_bol_deshabilitar = Not lbol_esEditable
            Me.drp_modelos.Enabled = lbol_esEditable

        End If

        Return lbol_esEditable

    End Function

End Class
End Namespace
