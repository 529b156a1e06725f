' Drives a popup that edits one line of a document: it loads the line and its document, shows or
' hides fields by document type, document state and the user's role, and writes the edited values
' back. s_establecerParametro is the entry point; it calls s_inicializarControles, then
' s_elazarControlesTipoDocumento, then s_enlazarItem, which in turn runs s_controlesItemSuperior
' and s_establecePermisos. Saving and deleting report back to the host through OnAceptar with a
' command name. The document id persists across postbacks in ViewState, while m_documento and the
' permission flags are rebuilt on each call to s_establecerParametro. s_cargarLocalizaciones and
' s_guardarItemsLocalizaciones fill and store a grid that spreads the line's planned quantity over
' warehouse locations.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports website.samm_web
Imports samm_logica
Imports capadatos.samm_datos

Namespace samm_componentes
Partial Class controles_doc_pop_agregarItemDocumento
    Inherits Componente

    ''' <summary>
    ''' Document that owns the line, loaded in s_establecerParametro; it is a plain field, so it
    ''' lives only for the current request, and s_establecePermisos reads its state, so that method
    ''' must run after it is set.
    ''' </summary>
    Dim m_documento As samm_datos.doc_documento
    ''' <summary>
    ''' Filled by s_establecePermisos from the role's rights for the document type, and read only
    ''' inside that method.
    ''' </summary>
    Dim m_bol_editarLinea As Boolean = False
    Dim m_bol_borrarLinea As Boolean = False
    Dim m_bol_editaTempario As Boolean = False


    ''' <summary>
    ''' Kept in ViewState so the document id survives postbacks; before anything is stored, CInt of
    ''' the missing entry yields 0.
    ''' </summary>
    Private Property a_int_idDocumento() As Integer
        Get
            Return CInt(Me.ViewState("a_int_idDocumento"))
        End Get
        Set(value As Integer)
            ViewState("a_int_idDocumento") = value
        End Set
    End Property

    ''' <summary>
    ''' The parameter selects the mode: with a "|" it is split and its first part is a document id
    ''' for a new line, as in "57|x" giving document 57; without one, as in "123", the whole text is
    ''' the line id and the document is found through that line. In the line branch
    ''' a_int_idDocumento is only refreshed by s_enlazarItem, so with a line id of 0 it keeps its
    ''' earlier ViewState value.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' Runs first because it resets captions, the parent link and txt_detalle; the type and
        ' item steps that follow then override visibility.
        s_inicializarControles()
        If p_str.Split("|").Length > 1 Then
            a_int_idDocumento = CInt(p_str.Split("|")(0))
            Me.m_documento = New samm_datos.doc_documento(a_int_idDocumento, web.f_int_usuarioActual)
            Dim oDocTipoDocumento As New samm_datos.doc_tipoDocumento(m_documento.a_int_id_tipodocumento, web.f_int_usuarioActual)
            s_elazarControlesTipoDocumento(oDocTipoDocumento)
            ' A new line has no parent document, so the caption is cleared; the link text was
            ' already cleared in s_inicializarControles.
            Me.lbl_docPadre.Text = ""
        Else
            a_int_idRegistro = CInt(p_str.Split("|")(0))
            Dim oItem As New samm_datos.doc_itemDocumento(a_int_idRegistro)
            Me.m_documento = New samm_datos.doc_documento(oItem.a_int_id_documento, web.f_int_usuarioActual)
            ' The line object is needed only to reach its document; s_enlazarItem loads it again
            ' with the user id.
            oItem = Nothing
            Dim oDocTipoDocumento As New samm_datos.doc_tipoDocumento(m_documento.a_int_id_tipodocumento, web.f_int_usuarioActual)
            s_elazarControlesTipoDocumento(oDocTipoDocumento)

            ' Fields are filled from stored values only for an existing line; an id of 0 leaves
            ' the cleared controls.
            If a_int_idRegistro > 0 Then
                s_enlazarItem(a_int_idRegistro, oDocTipoDocumento)
            End If
        End If
        ' Set again because s_inicializarControles assigned it before a_int_idDocumento had its
        ' final value.
        txt_detalle.a_int_idDocumento = a_int_idDocumento
        ' The document's current state decides whether anything may be saved or deleted: when it
        ' does not allow editing, save is disabled and delete is hidden, whatever the role
        ' permits.
        Dim Edo As New samm_datos.doc_estadoTipoDocumento(m_documento.a_int_id_estadoTipoDocumento)
        Me.imbGuardar.Enabled = Edo.a_bol_editaDocumento
        Me.bti_eliminar.Visible = Edo.a_bol_editaDocumento

        Me.bus_catalogo.s_enlazar()
        Me.bus_itemDocumento_superior.a_str_filtroTemporal = "id_documento=" & a_int_idDocumento & IIf(a_int_idRegistro > 0, " and id<>" & a_int_idRegistro, "")
        Me.bus_itemDocumento_superior.s_enlazar()

    End Sub
    ''' <summary>
    ''' Loads every caption from the resource files and resets the parent link, so a reused popup
    ''' does not show values left from a previous line.
    ''' </summary>
    Public Sub s_inicializarControles()
        Me.chk_sugerirLoc.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "sugerirLocal")
        lbl_itemDocumento.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_itemdocumento_itemdocumento")
        lbl_detalle.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_itemdocumento_detalle")
        lbl_costear.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_itemdocumento_costear")
        lbl_esUrgente.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_itemdocumento_esurgente")
        lbl_id_centroCosto.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_itemdocumento_id_centrocosto")
        lbl_id_catalogo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_itemdocumento_id_catalogo")
        lbl_id_bodega.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_itemdocumento_id_bodega")
        lbl_id_incoterm.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_itemdocumento_id_incoterm")
        lbl_id_itemDocumento_superior.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_itemdocumento_id_itemdocumento_superior")
        lbl_vencimientoGarantia_ff.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_itemdocumento_vencimientogarantia_ff")
        lbl_horasGarantia.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_itemdocumento_horasgarantia")
        ' The culture's currency decimal separator becomes the extra allowed character for the
        ' hours box, so the entry matches what CDbl parses in s_guardarFormulario.
        ftb_horasGarantia.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' Only for cultures whose separator is a comma, a client key handler pulsaNumero is
        ' attached to the hours box.
        If ftb_horasGarantia.ValidChars = "," Then
            txt_horasGarantia.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        vlsFormulario.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
        hyp_documentoPadre.Text = ""
        hyp_documentoPadre.NavigateUrl = ""
        txt_detalle.a_int_idDocumento = a_int_idDocumento
        txt_detalle.ContenidoEnPOP = True
    End Sub

    ''' <summary>
    ''' Copies a stored line into the form, locks the catalog picker when the line is linked to
    ''' another line or the edit procedure returns text, applies the user's warehouse list, and
    ''' finally sets permissions.
    ''' </summary>
    Private Sub s_enlazarItem(p_int_idRegistro As Integer, ByRef t_tipodocumento As samm_datos.doc_tipoDocumento)
        Dim oItem As samm_datos.doc_itemDocumento
        Dim oItemPadre As samm_datos.doc_itemDocumento
        Dim oDocumento As samm_datos.doc_documento
        Dim bol_aplicaPadre As Boolean
        Dim oBodegas As DataTable
        Dim str_idBodegas As String
        Dim i_sugerida As Integer
        bol_aplicaPadre = doc_Alquiler.f_bol_docHijoALQ(New doc_documento(p_int_idRegistro))

        ' Collects the user's active warehouses as a comma list and remembers the one flagged
        ' sugerir; if several are flagged the last row wins. Rows (3,false),(8,true),(12,false)
        ' give "3,8,12," and i_sugerida 8.
        oBodegas = gen_bodega_usuario.f_dttgen_bodega_usuarios("active=1 and id_usuario=" & web.f_int_usuarioActual, , "id_bodega,sugerir", web.f_str_empresaActual)
        i_sugerida = 0
        str_idBodegas = ""
        For Each oFila As DataRow In oBodegas.Rows
            str_idBodegas = str_idBodegas & oFila("id_bodega") & ","
            If CBool(oFila("sugerir")) Then
                i_sugerida = oFila("id_bodega")
            End If
        Next
        ' Drops the trailing comma; the check matters because with no rows LastIndexOf returns -1
        ' and Remove(-1, 1) would throw.
        If str_idBodegas <> "" Then
            str_idBodegas = str_idBodegas.Remove(str_idBodegas.LastIndexOf(","), 1)
        End If

        oItem = New doc_itemDocumento(p_int_idRegistro, web.f_int_usuarioActual)
        ' A line that points to another line shows a link to that line's document, labelled with
        ' its prefix, " - " and its number, and keeps the catalog picker locked.
        If oItem.a_int_id_itemDocumento > 0 Then
            oItemPadre = New doc_itemDocumento(oItem.a_int_id_itemDocumento, web.f_int_usuarioActual)

            oDocumento = New doc_documento(oItemPadre.a_int_id_documento, web.f_int_usuarioActual)
            Me.hyp_documentoPadre.Text = oDocumento.a_str_prefijo & " - " & CStr(oDocumento.a_int_documento_numero)
            Me.hyp_documentoPadre.NavigateUrl = web.f_str_sitioWeb & "/forms/doc/itemDocumento.aspx?d=" & oDocumento.a_int_id
            Me.lbl_docPadre.Text = Resources.res_metadata.doc_documento_doc_documento_padre
            bus_catalogo.a_bol_deshabilitar = True
        Else
            Me.lbl_docPadre.Text = ""
            Me.hyp_documentoPadre.Text = ""
            Me.hyp_documentoPadre.NavigateUrl = ""
            bus_catalogo.a_bol_deshabilitar = False
        End If

        ' The returned text is shown as is, and it decides the catalog lock on its own: empty
        ' unlocks and anything else locks, replacing what the parent-line branch above set.
        lbl_procedimientoAlmacenado.Text = doc_itemDocumento.f_str_ejecutarEdicionItemDocumento(p_int_idRegistro, "_EdicionItemDocumento", "", web.f_int_usuarioActual)
        If lbl_procedimientoAlmacenado.Text = "" Then
            bus_catalogo.a_bol_deshabilitar = False
        Else
            bus_catalogo.a_bol_deshabilitar = True
        End If

        txt_itemDocumento.Text = oItem.a_str_itemDocumento
        txt_detalle.Texto = oItem.a_str_detalle
        txt_detalle.Focus()

        ' Booleans map to radio values "1" and "0"; on save, CBool turns these numeric strings
        ' back into True and False.
        If oItem.a_bol_costear Then
            rbl_costear.SelectedValue = "1"
        Else
            rbl_costear.SelectedValue = "0"
        End If
        ' A catalog entry with a_bol_bloquearCostear forces costing to "1" and disables the
        ' choice, so the stored flag is overridden in the form.
        Dim oCatalogo As New cat_catalogo(oItem.a_int_id_catalogo, -1)
        If oCatalogo.a_bol_bloquearCostear Then
            rbl_costear.Enabled = False
            rbl_costear.SelectedValue = "1"
        Else
            rbl_costear.Enabled = True
        End If

        If oItem.a_bol_esUrgente Then
            rbl_esUrgente.SelectedValue = "1"
        Else
            rbl_esUrgente.SelectedValue = "0"
        End If

        bus_itemDocumento_superior.ValorSeleccionado = oItem.a_int_id_itemDocumento_superior
        ' The document id is taken from the line itself, so a_int_idDocumento matches the line
        ' even if ViewState held another document.
        a_int_idDocumento = oItem.a_int_id_documento
        ' A line with no catalog entry (id 0) is treated as a parent line: the catalog, costing,
        ' urgency, detail and warranty controls are hidden and only the parent picker is rebound.
        If oItem.a_int_id_catalogo = 0 Then
            s_controlesItemSuperior(True, t_tipodocumento)
        Else
            s_controlesItemSuperior(False, t_tipodocumento)
            bus_catalogo.ValorSeleccionado = oItem.a_int_id_catalogo
            ' Shows the warranty fields for any line that has a catalog entry.
            s_catalogoEsRepuesto(bus_catalogo.ValorSeleccionado)
        End If

        fec_vencimientoGarantia_ff.FechaSeleccionada = oItem.a_dat_vencimientoGarantia_ff
        ' "{0:F}" writes fixed point with the culture's default decimals, so 12.5 shows as "12.50"
        ' in an English culture or "12,50" where the separator is a comma.
        txt_horasGarantia.Text = String.Format("{0:F}", oItem.a_dbl_horasGarantia)

        ' The warehouse is set only when the document type enabled the picker in
        ' s_elazarControlesTipoDocumento.
        If bus_bodega.a_bol_deshabilitar = False Then
            If str_idBodegas <> "" Then
                ' Filter lets a user with no warehouse assignments see every active warehouse and
                ' otherwise limits the list, for example to "id in(3,8,12)"; it is added only when
                ' the user has assignments.
                bus_bodega.a_str_filtros = " active=1 and ( (select count(id) from gen_bodega_usuario where active=1 and id_usuario=" & web.f_int_usuarioActual & ")=0 or id in(" & str_idBodegas & "))"
            End If
            ' The suggested warehouse fills in only when the line has none stored; a stored
            ' warehouse always wins.
            If oItem.a_int_id_bodega = 0 And i_sugerida > 0 Then
                bus_bodega.ValorSeleccionado = i_sugerida
            Else
                bus_bodega.ValorSeleccionado = oItem.a_int_id_bodega
            End If
        End If
        If t_tipodocumento.a_bol_mostrarCentroCosto Then
            bus_centroCosto.ValorSeleccionado = oItem.a_int_id_centroCosto
        End If

        If t_tipodocumento.a_bol_mostrarIncoterm Then
            bus_incoterm.ValorSeleccionado = oItem.a_int_id_incoterm
        End If
        ' Urgency visibility is decided by the type here, after s_controlesItemSuperior, so this
        ' overrides what that call set for the urgency controls.
        If t_tipodocumento.a_bol_esUrgente Then
            lbl_esUrgente.Visible = True
            rbl_esUrgente.Visible = True
        Else
            lbl_esUrgente.Visible = False
            rbl_esUrgente.Visible = False
        End If

        ' Rebound here so the picker reflects the user filter and the selected value set above;
        ' the earlier binding in s_elazarControlesTipoDocumento had neither.
        bus_bodega.s_enlazar()
        ' The type id is passed where an enu_tipoDocumento is expected, so permissions are looked
        ' up by that numeric value.
        s_establecePermisos(oItem, t_tipodocumento.a_int_id)
    End Sub

    ''' <summary>
    ''' Combines role rights with the line's situation. For a line that belongs to a tempario, the
    ''' parent picker and delete follow editarLinea and borrarLinea only when editarTempario is
    ''' granted, and both are off otherwise; other lines follow editarLinea and borrarLinea
    ''' directly. Delete further needs a zero executed quantity and an editable document state, so
    ''' borrarLinea with 2 executed units still leaves it disabled.
    ''' </summary>
    Private Sub s_establecePermisos(p_obj_itemDocumento As doc_itemDocumento, t_tipoDocumento As enu_tipoDocumento)
        Dim bol_perteneceATempario As Boolean = Documento.f_bol_perteneceATempario(p_obj_itemDocumento, web.f_str_empresaActual("doc_itemDocumento"))
        Dim oSeguridad As New Seguridad
        ' Permissions are loaded for the current role, converted from its text form to an integer.
        oSeguridad.s_setPermisos(CInt(web.f_str_rolActual))
        m_bol_borrarLinea = oSeguridad.f_bol_tienePermisoItemDocumento(t_tipoDocumento, "borrarLinea")
        m_bol_editarLinea = oSeguridad.f_bol_tienePermisoItemDocumento(t_tipoDocumento, "editarLinea")
        m_bol_editaTempario = oSeguridad.f_bol_tienePermisoItemDocumento(t_tipoDocumento, "editarTempario")
        If bol_perteneceATempario Then
            If m_bol_editaTempario Then
                bus_itemDocumento_superior.Visible = m_bol_editarLinea
                bti_eliminar.Enabled = m_bol_borrarLinea
            Else
                bus_itemDocumento_superior.Visible = False
                bti_eliminar.Enabled = False
            End If
        Else
            bus_itemDocumento_superior.Visible = m_bol_editarLinea
            bti_eliminar.Enabled = m_bol_borrarLinea
        End If
        ' The caption follows the picker so no label is left without its control.
        lbl_id_itemDocumento_superior.Visible = bus_itemDocumento_superior.Visible
        bti_eliminar.Enabled = bti_eliminar.Enabled And p_obj_itemDocumento.a_dbl_cantidadEjecutado = 0
        If bti_eliminar.Enabled Then
            Dim oEstado As New samm_datos.doc_estadoTipoDocumento(m_documento.a_int_id_estadoTipoDocumento)
            bti_eliminar.Enabled = oEstado.a_bol_editaDocumento
        End If
        ' The line text box is editable only with the editarItem right, independently of the other
        ' flags.
        Me.txt_itemDocumento.Enabled = oSeguridad.f_bol_tienePermisoItemDocumento(t_tipoDocumento, "editarItem")
    End Sub


    ''' <summary>
    ''' Applies the document type's display flags. The warehouse picker is disabled rather than
    ''' hidden, and s_guardarFormulario checks that same disabled flag before copying a warehouse.
    ''' </summary>
    Private Sub s_elazarControlesTipoDocumento(ByRef t_tipodocumento As samm_datos.doc_tipoDocumento)
        If t_tipodocumento.a_bol_mostrarBodega Then
            bus_bodega.a_bol_deshabilitar = False
            bus_bodega.s_enlazar()
        Else
            bus_bodega.a_bol_deshabilitar = True
        End If

        If t_tipodocumento.a_bol_mostrarCentroCosto Then
            lbl_id_centroCosto.Visible = True
            bus_centroCosto.Visible = True
            bus_centroCosto.s_enlazar()
        Else
            lbl_id_centroCosto.Visible = False
            bus_centroCosto.Visible = False
        End If

        If t_tipodocumento.a_bol_mostrarIncoterm Then
            lbl_id_incoterm.Visible = True
            bus_incoterm.Visible = True
            bus_incoterm.s_enlazar()
        Else
            lbl_id_incoterm.Visible = False
            bus_incoterm.Visible = False
        End If
        ' Tempario documents have no detail text; since saving copies detail only from a visible
        ' box, the stored detail stays untouched.
        If t_tipodocumento.a_int_id = enu_tipoDocumento.Tempario Then
            txt_detalle.Visible = False
            lbl_detalle.Visible = False
        Else
            lbl_detalle.Visible = True
            txt_detalle.Visible = True
        End If

        ' Requisitions may only pick catalog entries whose catalog type affects inventory; every
        ' other type clears the filter.
        If t_tipodocumento.a_int_id = enu_tipoDocumento.Requisicion Then
            bus_catalogo.a_str_filtros = "id_subtipocatalogo in (select id from cat_subtipocatalogo where id_tipocatalogo in (select id from cat_tipocatalogo where id>0 and afectaInventario=1))"
        Else
            bus_catalogo.a_str_filtros = ""
        End If
    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        Me.s_guardarFormulario()
    End Sub

    ''' <summary>
    ''' Loads the line by a_int_idRegistro and copies each field only when its control is shown or
    ''' enabled and holds a value, with -1 meaning no selection in the pickers; hidden fields keep
    ''' their stored values. Errors come back as text and become an exception; on success the host
    ''' gets "itemDocumento".
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim str_error As String = ""
        Dim oItem As New samm_datos.doc_itemDocumento(a_int_idRegistro, web.f_int_usuarioActual)
        If str_error = "" Then
            oItem.a_str_itemDocumento = txt_itemDocumento.Text

            oItem.a_int_id_itemDocumento_superior = bus_itemDocumento_superior.ValorSeleccionado

            If txt_detalle.Visible Then : oItem.a_str_detalle = txt_detalle.Texto : End If
            ' In Visual Basic a string compared with Nothing is treated as empty, so this checks
            ' that a radio option is selected.
            If rbl_costear.SelectedValue <> Nothing And rbl_costear.Visible Then
                oItem.a_bol_costear = CBool(rbl_costear.SelectedValue)
            End If
            If rbl_esUrgente.SelectedValue <> Nothing And rbl_esUrgente.Visible Then
                oItem.a_bol_esUrgente = CBool(rbl_esUrgente.SelectedValue)
            End If
            If bus_centroCosto.ValorSeleccionado <> -1 And bus_centroCosto.Visible Then
                oItem.a_int_id_centroCosto = CInt(bus_centroCosto.ValorSeleccionado)
            End If
            ' The catalog id before the edit is kept to detect a change of catalog further down.
            Dim p_int_idCatalogo_anterior As Integer = oItem.a_int_id_catalogo
            If bus_catalogo.ValorSeleccionado <> -1 And bus_catalogo.Visible Then
                oItem.a_int_id_catalogo = CInt(bus_catalogo.ValorSeleccionado)
            End If
            If bus_bodega.ValorSeleccionado <> -1 And Not bus_bodega.a_bol_deshabilitar Then
                oItem.a_int_id_bodega = CInt(bus_bodega.ValorSeleccionado)
            End If
            If bus_incoterm.ValorSeleccionado <> -1 And bus_incoterm.Visible Then
                oItem.a_int_id_incoterm = bus_incoterm.ValorSeleccionado
            End If
            ' An empty date box leaves the stored warranty date unchanged rather than clearing it.
            If fec_vencimientoGarantia_ff.Texto <> "" And fec_vencimientoGarantia_ff.Visible Then
                oItem.a_dat_vencimientoGarantia_ff = fec_vencimientoGarantia_ff.FechaSeleccionada
            End If
            If txt_horasGarantia.Text <> "" And txt_horasGarantia.Visible Then
                ' CDbl parses with the current culture, matching the separator allowed in
                ' s_inicializarControles.
                oItem.a_dbl_horasGarantia = CDbl(txt_horasGarantia.Text)
            End If
            ' A picker value of -1 is stored as 0, which is how a line without a parent is kept.
            If bus_itemDocumento_superior.ValorSeleccionado = -1 Then
                oItem.a_int_id_itemDocumento_superior = 0
            End If
            ' Changing the catalog entry breaks the link to the origin line; going from catalog 40
            ' to 55 sets a_int_id_itemDocumento to 0.
            If p_int_idCatalogo_anterior <> oItem.a_int_id_catalogo Then
                oItem.a_int_id_itemDocumento = 0
            End If
            str_error = Documento.f_str_guardarItemDocumento(oItem, True, web.f_str_licencia, web.f_str_empresaActual("doc_itemDocumento"), web.f_int_usuarioActual)
        End If

        If str_error <> "" Then
            Throw New System.Exception(Resources.res_mensajes.errorGuardar & str_error)
        End If
        ' After the save call, the line's id is copied back so that later actions in this popup,
        ' such as delete, address the saved line.
        If Me.a_int_idRegistro <> oItem.a_int_id Then
            Me.a_int_idRegistro = oItem.a_int_id
        End If
        MyBase.OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("itemDocumento", True))
    End Sub

    ''' <summary>
    ''' Shows the four warranty controls; the catalog id it receives is not read, so any selection
    ''' shows them.
    ''' </summary>
    Private Sub s_catalogoEsRepuesto(p_int_idCatalogo As Integer)
        lbl_vencimientoGarantia_ff.Visible = True
        fec_vencimientoGarantia_ff.Visible = True
        lbl_horasGarantia.Visible = True
        txt_horasGarantia.Visible = True
    End Sub

    ''' <summary>
    ''' Builds an HTML fragment for a catalog entry with its total stock across warehouses and the
    ''' planned quantities still open in quotations, purchase orders and requisitions. Output takes
    ''' the form "&lt;stock caption&gt;: 30, &lt;order caption&gt;: 15, &lt;quotation caption&gt;:
    ''' 0, &lt;requisition caption&gt;: 2&lt;br/&gt;", with the captions taken from resources.
    ''' </summary>
    Public Function f_str_textoRepuesto(p_int_idRepuesto As Integer) As String

        Dim str_existencia As String = ""
        Dim dtt_cantidades As DataTable
        Dim dtt_itemsDocumento As DataTable
        Dim dbl_dOrdenCompra As Double = 0
        Dim dbl_dCotizacion As Double = 0
        Dim dvw_subtiposDoc As DataView
        Dim dbl_dRequisicion As Double = 0

        ' The filter text closes a parenthesis and adds a group by on id_catalogo, and the column
        ' list sums existencia, so one row with the total across warehouses is expected.
        dtt_cantidades = samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_catalogo=" & p_int_idRepuesto & ") group by (id_catalogo", "1", "id_catalogo, sum(existencia) as existencia", web.f_str_empresaActual("cat_catalogo_bodega"))
        ' Lookup from subtype id to document type, filtered per row in the loop below.
        dvw_subtiposDoc = New DataView(samm_datos.doc_subtipoDocumento.f_dttdoc_subtipoDocumentos(, , "id,id_tipodocumento", web.f_str_empresaActual("doc_subtipoDocumento")), "", "", DataViewRowState.CurrentRows)

        ' Counts quotations only in state ENV, and purchase orders and requisitions in any state
        ' except NUE, CAN and CER; rows come back grouped by subtype with summed cantidadPlaneado.
        dtt_itemsDocumento = samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("((doc_documento_id_estadoTipoDocumento in (select id from doc_estadotipodocumento where id_tipodocumento=" & enu_tipoDocumento.Cotizacion & " and estadotipodocumento_codigo='ENV')) or (doc_documento_id_estadoTipoDocumento in (select id from doc_estadotipodocumento where id_tipodocumento=" & enu_tipoDocumento.OrdenCompra & " and estadotipodocumento_codigo not in ('NUE','CAN','CER'))) or (doc_documento_id_estadoTipoDocumento in (select id from doc_estadotipodocumento where id_tipodocumento=" & enu_tipoDocumento.Requisicion & " and estadotipodocumento_codigo not in ('NUE','CAN','CER')))) and id_catalogo=" & p_int_idRepuesto & ") group by (doc_documento_id_subtipodocumento", "1", "doc_documento_id_subtipodocumento, sum(cantidadPlaneado) as cantidad", web.f_str_empresaActual("doc_itemDocumento"))


        str_existencia = str_existencia & Resources.res_metadata.cat_catalogo_bodega_existencia & ": "
        ' With no stock rows the stock part shows " - " instead of a number.
        If dtt_cantidades.Rows.Count > 0 Then
            str_existencia = str_existencia & dtt_cantidades.Rows(0).Item("existencia") & ", "
        Else
            str_existencia = str_existencia & " - , "
        End If
        For Each oFila As DataRow In dtt_itemsDocumento.Rows

            ' Each subtype is mapped to its document type and its quantity added to that type's
            ' total; two purchase-order subtypes with 10 and 5 add up to 15, and subtypes of any
            ' other type are ignored.
            dvw_subtiposDoc.RowFilter = "id=" & oFila("doc_documento_id_subtipodocumento")
            Select Case CInt(dvw_subtiposDoc(0).Item("id_tipodocumento"))
                Case enu_tipoDocumento.OrdenCompra
                    dbl_dOrdenCompra = dbl_dOrdenCompra + oFila("cantidad")
                Case enu_tipoDocumento.Cotizacion
                    dbl_dCotizacion = dbl_dCotizacion + oFila("cantidad")
                Case enu_tipoDocumento.Requisicion
                    dbl_dRequisicion = dbl_dRequisicion + oFila("cantidad")
            End Select


        Next
        str_existencia = str_existencia & Resources.res_campoGrilla.doc_documento_ordencompra_documento_ordencompra & ": " & CStr(dbl_dOrdenCompra) & ", "
        str_existencia = str_existencia & Resources.res_campoGrilla.doc_documento_cotizacion_documento_cotizacion & ": " & CStr(dbl_dCotizacion) & ", "
        str_existencia = str_existencia & Resources.res_campoGrilla.doc_documento_requisicion_documento_requisicion & ": " & CStr(dbl_dRequisicion)
        str_existencia = str_existencia & "<br/>"
        Return str_existencia
    End Function

    Protected Sub bus_catalogo_seleccionar(sender As Object, e As EventArgs) Handles bus_catalogo.seleccionar
        s_catalogoEsRepuesto(bus_catalogo.ValorSeleccionado)
    End Sub

    ''' <summary>
    ''' True hides every field that only applies to a catalog line and rebinds the parent picker
    ''' without the line itself; False shows them again. Incoterm and cost center are changed only
    ''' when the type shows them, so a type without them keeps them hidden.
    ''' </summary>
    Private Sub s_controlesItemSuperior(p_bol_esSuperior As Boolean, ByRef t_tipodocumento As samm_datos.doc_tipoDocumento)
        If p_bol_esSuperior And a_int_idRegistro > 0 Then
            bus_itemDocumento_superior.a_str_filtroTemporal = "id_documento=" & a_int_idDocumento & " and id<>" & a_int_idRegistro
            bus_itemDocumento_superior.s_enlazar()
        End If
        lbl_detalle.Visible = Not (p_bol_esSuperior)
        txt_detalle.Visible = Not (p_bol_esSuperior)
        lbl_id_catalogo.Visible = Not (p_bol_esSuperior)
        bus_catalogo.Visible = Not (p_bol_esSuperior)
        lbl_costear.Visible = Not (p_bol_esSuperior)
        rbl_costear.Visible = Not (p_bol_esSuperior)
        lbl_esUrgente.Visible = Not (p_bol_esSuperior)
        rbl_esUrgente.Visible = Not (p_bol_esSuperior)
        lbl_horasGarantia.Visible = Not (p_bol_esSuperior)
        txt_horasGarantia.Visible = Not (p_bol_esSuperior)
        lbl_vencimientoGarantia_ff.Visible = Not (p_bol_esSuperior)
        fec_vencimientoGarantia_ff.Visible = Not (p_bol_esSuperior)

        If t_tipodocumento.a_bol_mostrarIncoterm Then
            lbl_id_incoterm.Visible = Not (p_bol_esSuperior)
            bus_incoterm.Visible = Not (p_bol_esSuperior)
        End If

        If t_tipodocumento.a_bol_mostrarCentroCosto Then
            lbl_id_centroCosto.Visible = Not (p_bol_esSuperior)
            bus_centroCosto.Visible = Not (p_bol_esSuperior)
        End If

    End Sub

    ''' <summary>
    ''' Deletes the stored line; an error message is raised as an exception, and on success the id
    ''' is cleared and the host receives "aceptarConfirmar" with "eliminaItem".
    ''' </summary>
    Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click
        Dim str_error As String = Documento.f_str_eliminarItemDocumento(New doc_itemDocumento(a_int_idRegistro, web.f_int_usuarioActual), web.f_int_usuarioActual)
        If str_error <> "" Then
            Throw New System.Exception(str_error)
        End If
        a_int_idRegistro = 0
        MyBase.OnAceptar(New CommandEventArgs("aceptarConfirmar", "eliminaItem"))
    End Sub

    ''' <summary>
    ''' Same deletion without raising or notifying: the id is cleared only when no error text comes
    ''' back.
    ''' </summary>
    Private Sub s_eliminarItem()
        Dim str_error As String
        str_error = Documento.f_str_eliminarItemDocumento(New doc_itemDocumento(a_int_idRegistro, web.f_int_usuarioActual), web.f_int_usuarioActual)
        If str_error = "" Then : a_int_idRegistro = 0 : End If
    End Sub

    ''' <summary>
    ''' Configures the nested popup with a title, the control to load and its parameter, which
    ''' defaults to "0", and makes it visible.
    ''' </summary>
    Private Sub s_propiedadesPopup(p_str_control As String, p_str_titulo As String, Optional p_str_parametro As String = "0")
        With pop
            .a_bol_mostrarSAMM = False
            .a_str_titulo = p_str_titulo
            .a_str_control = p_str_control
            .a_str_parametro = p_str_parametro
            .a_bol_visible = True
        End With
    End Sub

    ''' <summary>
    ''' Only the "aplicarTodosItems" command from the nested popup is passed on to the host; any
    ''' other command is dropped.
    ''' </summary>
    Protected Sub pop_aceptar(sender As Object, e As EventArgs) Handles pop.aceptar
        If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "aplicarTodosItems" Then
            MyBase.OnAceptar(New CommandEventArgs("aplicarTodosItems", ""))
        End If
    End Sub

    ''' <summary>
    ''' Fills the location grid for the selected warehouse when that warehouse uses locations;
    ''' otherwise the grid is emptied. Quantities come from stored assignments when there are any,
    ''' else from the suggestion or zeros, and the footer gets the planned quantity that
    ''' s_guardarItemsLocalizaciones checks against.
    ''' </summary>
    Private Sub s_cargarLocalizaciones()
        Dim bol_esSalida As Boolean
        Dim str_controles As String
        If bus_bodega.ValorSeleccionado > 0 And New gen_bodega(bus_bodega.ValorSeleccionado).a_bol_usaLocalizacion Then
            Dim dtt_itemDoc As DataTable
            Dim dtt_consulta As DataTable
            Dim i_cantidadPlaneada As Integer
            ' CInt rounds to the nearest whole number with halves going to even, so 2.5 planned
            ' becomes 2 and 3.5 becomes 4.
            i_cantidadPlaneada = CInt(New doc_itemDocumento(Me.a_int_idRegistro).a_dbl_cantidadPlaneado)
            ' The document type tells whether the line takes stock out, which picks the cap used
            ' by the suggestion below.
            bol_esSalida = New doc_tipoDocumento((New doc_documento(CInt(doc_itemDocumento.f_dttdoc_itemDocumentos("id=" & a_int_idRegistro, , , web.f_str_empresaActual).Rows(0).Item("id_documento")))).a_int_id_tipodocumento).a_bol_esSalida
            str_controles = ""

            ' Headers written as "file,key" are replaced by the resource text;
            ' "res_etiquetas,cantidad" looks up cantidad in res_etiquetas.
            For Each oGrdCeldas As DataControlField In Me.grd_localizaciones.Columns
                If oGrdCeldas.Visible Then
                    If oGrdCeldas.HeaderText.Contains(",") Then
                        oGrdCeldas.HeaderText = web.f_str_textoDesdeArchivoRecurso(oGrdCeldas.HeaderText.Split(",")(0), oGrdCeldas.HeaderText.Split(",")(1))
                    End If
                End If
            Next
            ' Lists every location linked to a catalog-per-warehouse entry in the selected
            ' warehouse.
            dtt_consulta = gen_localizacion.f_dttgen_localizaciones("id_catalogo_bodega in(select cat.id from view_cat_catalogo_bodega cat where cat.id_bodega=" & bus_bodega.ValorSeleccionado & ") ", , , web.f_str_empresaActual)
            If dtt_consulta IsNot Nothing Then
                If dtt_consulta.Rows.Count > 0 Then

                    dtt_itemDoc = gen_localizacion_itemDocumento.f_dttgen_localizacion_itemDocumentos(" id_itemDocumento= " & Me.a_int_idRegistro, , , web.f_str_empresaActual)
                    ' Extra column holding the quantity shown in each row's text box.
                    dtt_consulta.Columns.Add("cantidadI", GetType(Integer))
                    ' Stored assignments take priority: each location gets its stored quantity or
                    ' 0, and no suggestion is made.
                    If dtt_itemDoc IsNot Nothing AndAlso dtt_itemDoc.Rows.Count > 0 Then
                        For Each oFila As DataRow In dtt_consulta.Rows
                            With dtt_itemDoc.DefaultView
                                .RowStateFilter = DataViewRowState.CurrentRows
                                .RowFilter = " id_localizacion=" & oFila("id")
                                If .ToTable.Rows.Count > 0 Then
                                    oFila("cantidadI") = .ToTable.Rows(0).Item("cantidad")
                                Else
                                    oFila("cantidadI") = 0
                                End If

                            End With

                        Next

                        For Each oGrdCeldas As DataControlField In Me.grd_localizaciones.Columns
                            If oGrdCeldas.Visible Then
                                If oGrdCeldas.HeaderText.Contains(",") Then
                                    oGrdCeldas.HeaderText = web.f_str_textoDesdeArchivoRecurso(oGrdCeldas.HeaderText.Split(",")(0), oGrdCeldas.HeaderText.Split(",")(1))
                                End If
                            End If
                        Next
                    Else
                        ' The suggestion fills locations in row order, each up to its cap, until
                        ' the planned quantity is used up. The cap is existencia when bol_esSalida
                        ' is True, and existenciamaxima when it is False. For example, planned 10
                        ' with caps 4, 3, 8 gives 4, 3, 3.
                        If Me.chk_sugerirLoc.Checked Then
                            For Each oFila As DataRow In dtt_consulta.Rows
                                If bol_esSalida Then
                                    If i_cantidadPlaneada > 0 And oFila("existencia") > 0 Then
                                        If i_cantidadPlaneada > oFila("existencia") Then
                                            oFila("cantidadI") = oFila("existencia")
                                        Else
                                            oFila("cantidadI") = i_cantidadPlaneada
                                        End If

                                        i_cantidadPlaneada = i_cantidadPlaneada - oFila("cantidadI")
                                    Else
                                        oFila("cantidadI") = 0
                                    End If
                                Else
                                    If i_cantidadPlaneada > 0 And oFila("existenciamaxima") > 0 Then
                                        If i_cantidadPlaneada > oFila("existenciamaxima") Then
                                            oFila("cantidadI") = oFila("existenciamaxima")
                                        Else
                                            oFila("cantidadI") = i_cantidadPlaneada
                                        End If
                                        i_cantidadPlaneada = i_cantidadPlaneada - oFila("cantidadI")
                                    Else
                                        oFila("cantidadI") = 0
                                    End If
                                End If
                            Next
                        Else
                            ' Without the suggestion every location starts at 0.
                            For Each oFila As DataRow In dtt_consulta.Rows
                                oFila("cantidadI") = 0
                            Next
                        End If
                    End If
                    Me.grd_localizaciones.DataSource = dtt_consulta
                    Me.grd_localizaciones.DataBind()
                    If Me.grd_localizaciones.Rows.Count > 0 Then

                        ' Builds the quoted list of client ids of all quantity boxes; ",'a','b'"
                        ' becomes "'a','b'" once the leading comma is removed.
                        For Each oFila As GridViewRow In Me.grd_localizaciones.Rows()
                            With oFila
                                Dim ctrCantidadI As TextBox = .FindControl("txt_cantidad")
                                str_controles = str_controles & ",'" & ctrCantidadI.ClientID & "'"
                                ctrCantidadI = Nothing
                            End With
                        Next
                        If str_controles <> "" Then
                            str_controles = str_controles.Remove(0, 1)
                        End If

                        For Each oFila As GridViewRow In Me.grd_localizaciones.Rows()
                            With CType(oFila.FindControl("txt_cantidad"), TextBox)
                                ' Each box's change handler receives all boxes and the footer
                                ' total label, so the client total is recalculated from every row.
                                .Attributes("onchange") = "javascript:s_sumarCantidades([" & str_controles & "],'" & CType(Me.grd_localizaciones.FooterRow.FindControl("lbl_total"), Label).ClientID & "');"
                            End With
                        Next
                        CType(Me.grd_localizaciones.FooterRow.FindControl("lbl_plan"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "totalPlan")
                        ' The planned quantity in the footer is the figure the save routine
                        ' compares the summed boxes with.
                        CType(Me.grd_localizaciones.FooterRow.FindControl("lbl_planeado"), Label).Text = New doc_itemDocumento(Me.a_int_idRegistro).a_dbl_cantidadPlaneado

                    End If
                End If
            End If

        Else
            Me.grd_localizaciones.DataSource = Nothing
            Me.grd_localizaciones.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Reads the grid, checks each row against stock or maximum when the inventory parameter is
    ''' "1", and merges accepted quantities into the stored rows. Writes happen only when no error
    ''' was collected and the summed boxes equal the footer's planned quantity; messages are
    ''' appended to p_str_error, which the caller owns.
    ''' </summary>
    Private Sub s_guardarItemsLocalizaciones(ByRef p_str_error As String)
        Dim dtt_itemsLoc As DataTable
        Dim oItemLoc As samm_datos.gen_localizacion_itemDocumento
        Dim str_modulo As String
        Dim bol_esSalida As Boolean
        Dim oFilasLoc() As DataRow
        Dim lbl_idLoc As Label
        Dim txt_cantidadI As TextBox
        Dim bol_agregar As Boolean
        Dim i_cantidadTotal As Integer

        ' The per-location check applies only when this general parameter is "1"; any other value
        ' accepts every row.
        str_modulo = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.Modulo_inventario.ToString(), "catalogo", web.f_str_empresaActual)
        '---------Carga lo ya almacenado
        dtt_itemsLoc = samm_datos.gen_localizacion_itemDocumento.f_dttgen_localizacion_itemDocumentos(" id_itemDocumento= " & Me.a_int_idRegistro, , , web.f_str_empresaActual)
        ' Whether the document takes stock out decides which cap, existencia or maxima, each row
        ' is checked against.
        bol_esSalida = New doc_tipoDocumento((New doc_documento(Me.a_int_idDocumento)).a_int_id_tipodocumento).a_bol_esSalida
        oFilasLoc = Nothing
        lbl_idLoc = Nothing
        txt_cantidadI = Nothing
        bol_agregar = False

        i_cantidadTotal = 0
        For Each oFila As GridViewRow In Me.grd_localizaciones.Rows
            '--------------editando los que han cambiado
            txt_cantidadI = oFila.FindControl("txt_cantidad")
            ' An empty box counts as 0 for the total and for the stored quantity.
            If txt_cantidadI.Text = "" Then txt_cantidadI.Text = "0"
            i_cantidadTotal = i_cantidadTotal + CInt(txt_cantidadI.Text)
            lbl_idLoc = oFila.FindControl("lbl_idLoc")
            ' Finds the stored assignment for this line and location, if any, so it is updated
            ' instead of duplicated.
            oFilasLoc = dtt_itemsLoc.Select("id_itemDocumento=" & Me.a_int_idRegistro & " and id_localizacion=" & lbl_idLoc.Text)

            If str_modulo = "1" Then
                If bol_esSalida Then
                    ' For outgoing documents a row passes only when existencia is above 0 and the
                    ' entry does not exceed it: existencia 5 with 7 entered fails, and a location
                    ' with existencia 0 fails even when its box holds 0.
                    If CType(oFila.FindControl("lbl_existencia"), Label).Text > 0 AndAlso CInt(IIf(txt_cantidadI.Text = "", "0", txt_cantidadI.Text)) <= CType(oFila.FindControl("lbl_existencia"), Label).Text Then
                        bol_agregar = True
                    Else
                        p_str_error = p_str_error & " la localizacion " & CType(oFila.FindControl("lbl_localizacion"), Label).Text & " tiene existencias en 0, no puede tener cantidad planeada mayores a el"
                        bol_agregar = False
                    End If
                Else
                    ' For incoming documents the same rule uses the location's maximum; maximum 8
                    ' with 8 entered passes, 9 fails.
                    If CType(oFila.FindControl("lbl_maxima"), Label).Text > 0 AndAlso CInt(IIf(txt_cantidadI.Text = "", "0", txt_cantidadI.Text)) <= CType(oFila.FindControl("lbl_maxima"), Label).Text Then
                        bol_agregar = True
                    Else
                        p_str_error = p_str_error & " la localizacion " & CType(oFila.FindControl("lbl_localizacion"), Label).Text & " tiene existencias  maximas en 0, no se puede agregar cantidades mayores a el"
                        bol_agregar = False
                    End If
                End If
            Else
                bol_agregar = True
            End If


            If oFilasLoc IsNot Nothing Then
                If oFilasLoc.Length > 0 Then
                    ' Locates the matching table row by id and overwrites its quantity only when
                    ' the row passed the check.
                    For Each oFilaLoc As DataRow In dtt_itemsLoc.Rows
                        If oFilaLoc("id") = oFilasLoc(0).Item("id") Then
                            If bol_agregar Then
                                oFilaLoc("cantidad") = txt_cantidadI.Text
                            End If
                            Exit For
                        End If
                    Next

                Else
                    If bol_agregar Then
                        ' A new row gets id 0, which the write loop below turns into an insert
                        ' instead of an update.
                        dtt_itemsLoc.Rows.Add(dtt_itemsLoc.NewRow)
                        dtt_itemsLoc.Rows(dtt_itemsLoc.Rows.Count - 1).Item("id") = 0
                        dtt_itemsLoc.Rows(dtt_itemsLoc.Rows.Count - 1).Item("id_itemDocumento") = Me.a_int_idRegistro
                        dtt_itemsLoc.Rows(dtt_itemsLoc.Rows.Count - 1).Item("id_localizacion") = lbl_idLoc.Text
                        dtt_itemsLoc.Rows(dtt_itemsLoc.Rows.Count - 1).Item("cantidad") = txt_cantidadI.Text
                    End If

                End If
            End If


        Next
        ' Nothing is written unless the boxes add up to the planned quantity; 4, 3 and 3 against
        ' 10 writes, while 4, 3 and 2 yields "Los totales no coincide".
        If Me.grd_localizaciones.Rows.Count > 0 Then
            If i_cantidadTotal = CInt(CType(grd_localizaciones.FooterRow.FindControl("lbl_planeado"), Label).Text) Then
                If p_str_error = "" Then
                    For Each oFilaLoc As DataRow In dtt_itemsLoc.Rows
                        ' Stops at the first insert or update that returns error text.
                        If p_str_error <> "" Then
                            Exit For
                        End If
                        ' Id 0 creates a new assignment with all its fields; an existing one only
                        ' has its quantity updated.
                        If CInt(oFilaLoc("id")) = 0 Then
                            oItemLoc = New samm_datos.gen_localizacion_itemDocumento(web.f_int_usuarioActual)
                        Else
                            oItemLoc = New samm_datos.gen_localizacion_itemDocumento(CInt(oFilaLoc("id")), web.f_int_usuarioActual)
                        End If
                        With oItemLoc
                            If .a_int_id = 0 Then
                                .a_int_cantidad = oFilaLoc("cantidad")
                                .a_int_id_itemDocumento = oFilaLoc("id_itemdocumento")
                                .a_int_id_localizacion = oFilaLoc("id_localizacion")
                                p_str_error = p_str_error & .f_strInsertar(web.f_str_licencia, web.f_str_empresaActual, Nothing)
                            Else
                                .a_int_cantidad = oFilaLoc("cantidad")
                                p_str_error = p_str_error & .f_strActualizar()
                            End If
                        End With
                    Next
                End If
            Else
                If p_str_error = "" Then
                    p_str_error = "Los totales no coincide"
                End If
            End If


        End If
    End Sub
End Class
End Namespace
