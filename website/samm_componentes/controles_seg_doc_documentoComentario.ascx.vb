' An ASP.NET user control for one document comment record: three text fields, a yes/no "recordar"
' choice and a document picker. s_enlazar loads a record by id into the controls and sets the form
' state from the record's editability and the user's rights. s_cambiarEstadoControles restyles the
' controls for that state. The save button either stores the record through s_guardarFormulario
' and asks the grid to refresh, or, in search mode, sends the grid a WHERE condition built by
' f_str_obtenerFiltro. The selected id (0 for a new record) and the form state are what these
' paths share.
Imports samm_logica
Imports website.samm_web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_seg_doc_documentoComentario
    Inherits formularioASCX
    ' Variables
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Labels are filled only on the first load, so their text is expected to survive postbacks
        ' through view state.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Insert and duplicate both go through the same save; any other state except search does
        ' nothing on click.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar Or Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            ' If saving fails, s_guardarFormulario throws, so the grid event and the panel update
            ' below are skipped.
            s_guardarFormulario()
            Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
            ' The master page must contain an UpdatePanel with id upp_barra; otherwise the cast
            ' yields Nothing and Update fails.
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' In search mode nothing is saved; the grid receives the filter text as the command
            ' argument.
            Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged

        If chb_ayudaCampo.Checked Then
            ' The help checkbox triggers a postback, and the handlers are added or removed on the
            ' server.
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
    Public Sub s_inicializarControles()
        lbl_documentoComentario.Text = Resources.res_metadata.doc_documentocomentario_documentocomentario

        lbl_documentoComentario_codigo.Text = Resources.res_metadata.doc_documentocomentario_documentocomentario_codigo

        lbl_comentario.Text = Resources.res_metadata.doc_documentocomentario_comentario

        lbl_recordar.Text = Resources.res_metadata.doc_documentocomentario_recordar

        lbl_id_documento.Text = Resources.res_metadata.doc_documentocomentario_id_documento

        ' The validation summary header tells the user that required fields are missing.
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base class runs first; the branches below only add the styles and search-control
        ' visibility for this control's fields.
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Consultar Then
            s_ocultarControlesBusqueda()
            txt_documentoComentario.CssClass = "txt_formulario_blo"
            txt_documentoComentario_codigo.CssClass = "txt_formulario_blo"
            txt_comentario.CssClass = "txt_formulario_blo"
            rbl_recordar.CssClass = "rbl_blo"
            bus_documento.CssClass = "_blo"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' Entering search mode clears the fields so that old values do not end up in the
            ' filter.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_documentoComentario.CssClass = "txt_formulario_bus"
            txt_documentoComentario_codigo.CssClass = "txt_formulario_bus"
            txt_comentario.CssClass = "txt_formulario_bus"
            rbl_recordar.CssClass = "rbl_bus"
            bus_documento.CssClass = "_bus"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar Or Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            s_ocultarControlesBusqueda()
            txt_documentoComentario.CssClass = "txt_formulario"
            txt_documentoComentario_codigo.CssClass = "txt_formulario"
            txt_comentario.CssClass = "txt_formulario"
            rbl_recordar.CssClass = "rbl"
            ' An empty class is the picker's normal style; the other states use the "_blo" and
            ' "_bus" suffixes.
            bus_documento.CssClass = ""
        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_documentoComentario.Text = ""
        txt_documentoComentario_codigo.Text = ""
        txt_comentario.Texto = ""
        ' With no value selected, the filter and the save both skip the "recordar" field.
        rbl_recordar.SelectedValue = Nothing
        bus_documento.s_limpiar()
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus goes to the first text field on the client, by its ClientID.
        SetFocus(txt_documentoComentario.ClientID)
    End Sub
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or less leave the controls and the form state as they are.
        If p_int_idRegistro > 0 Then
            Dim doccom As New capadatos.samm_datos.doc_documentoComentario(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = doccom.f_str_getUid
            ' Editability is looked up by the record's uid, so it must be read from the loaded
            ' record first.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documentoComentario")

            If Not m_bol_registroEditable Then
                ' Display texts of the related document are loaded only for read-only records, and
                ' this must happen before a_str_documento_aux is read below.
                doccom.f_str_enlazarAuxiliares()
            End If

            txt_documentoComentario.Text = doccom.a_str_documentoComentario
            txt_documentoComentario_codigo.Text = doccom.a_str_documentoComentario_codigo
            txt_comentario.Texto = doccom.a_str_comentario

            ' The boolean becomes "1" or "0", the same values that s_guardarFormulario turns back
            ' into a boolean with CBool.
            If doccom.a_bol_recordar Then
                rbl_recordar.SelectedValue = "1"
            Else
                rbl_recordar.SelectedValue = "0"
            End If

            If m_bol_registroEditable Then
                bus_documento.ValorSeleccionado = doccom.a_int_id_documento
                ' An editable record keeps the real document id in the picker; a read-only one
                ' shows only the related text.
                bus_documento.a_str_texto = ""
            Else
                bus_documento.a_str_texto = doccom.a_str_documento_aux

            End If

            If m_bol_registroEditable Then
                ' Here the selected id is already the positive id set above, so the first branch
                ' cannot apply; an editable record whose user may edit ends up in the Insertar
                ' state, and the save then updates it because its id is not 0.
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insertar
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insertar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Consultar
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Consultar
            End If

        End If
    End Sub
    Public Sub s_guardarFormulario()
        ' With id 0 this builds an empty record for inserting; otherwise it builds the existing
        ' record for updating.
        Dim doccom As New capadatos.samm_datos.doc_documentoComentario(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim str_resultado As String = ""

        doccom.a_str_documentoComentario = txt_documentoComentario.Text
        doccom.a_str_documentoComentario_codigo = txt_documentoComentario_codigo.Text
        doccom.a_str_comentario = txt_comentario.Texto
        ' In Visual Basic, a string compared with Nothing is compared with "", so a value is
        ' written only when one is selected; CBool("1") gives True and CBool("0") gives False.
        If rbl_recordar.SelectedValue <> Nothing Then
            doccom.a_bol_recordar = CBool(rbl_recordar.SelectedValue)
        End If

        ' -1 is the picker's "no selection" value, and in that case the record keeps its current
        ' document id.
        If bus_documento.ValorSeleccionado <> -1 Then
            doccom.a_int_id_documento = bus_documento.ValorSeleccionado
        End If


        If a_int_idRegistroSeleccionado = 0 Then
            str_resultado = doccom.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
            ' After a successful insert of a duplicate, rows in linked tables are copied from
            ' a_int_idRegistroDuplicar to the new id.
            If str_resultado = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("doc_documentoComentario", a_int_idRegistroDuplicar, doccom.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("doc_documentoComentario"), samm_web.web.f_str_licencia(True))

            End If
        Else
            str_resultado = doccom.f_strActualizar(Nothing)
        End If

        ' A non-empty result is the error text from the data layer and is added to the standard
        ' save error message.
        If str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar + str_resultado)
        Else
            ' After an insert, the new id replaces 0 and the controls are restyled; after an
            ' update the ids are equal and nothing changes.
            If a_int_idRegistroSeleccionado <> doccom.a_int_id Then
                a_int_idRegistroSeleccionado = doccom.a_int_id
                s_cambiarEstadoControles()
            End If
        End If
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets every condition start with " and ". For example, "ab'c" in the first field
        ' gives 1=1 and [documentoComentario] like '%ab''c%', and "recordar" set to "1" adds and
        ' [recordar] = 1.
        Dim str_where As String = "1=1"
        If txt_documentoComentario.Text <> "" Then str_where += " and [documentoComentario] like '%" & Replace(txt_documentoComentario.Text, "'", "''") & "%'"
        If txt_documentoComentario_codigo.Text <> "" Then str_where += " and [documentoComentario_codigo] like '%" & Replace(txt_documentoComentario_codigo.Text, "'", "''") & "%'"
        If txt_comentario.Texto <> "" Then str_where += " and [comentario] like '%" & Replace(txt_comentario.Texto, "'", "''") & "%'"
        If rbl_recordar.SelectedValue <> "" Then str_where += " and [recordar] = " & rbl_recordar.SelectedValue
        If bus_documento.ValorSeleccionado <> -1 Then str_where += " and [id_documento] =" & bus_documento.ValorSeleccionado

        Return str_where
    End Function
    Private Sub establecerToolTipAyuda()
        txt_documentoComentario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documentocomentario_documentocomentario + "')"
        txt_documentoComentario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documentocomentario_documentocomentario + "')"
        txt_documentoComentario.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documentoComentario.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"


        txt_documentoComentario_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documentocomentario_documentocomentario_codigo + "')"
        txt_documentoComentario_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documentocomentario_documentocomentario_codigo + "')"
        txt_documentoComentario_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documentoComentario_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' The comment field and the picker take the help text through their own properties rather
        ' than through HTML attributes.
        txt_comentario.TextoBocadillo = Resources.res_campoAyuda.doc_documentocomentario_comentario

        rbl_recordar.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documentocomentario_recordar + "')"
        rbl_recordar.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documentocomentario_recordar + "')"
        ' While the pointer is over the radio list, the page-wide mousedown handler is removed so
        ' that the help balloon is not closed.
        rbl_recordar.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_recordar.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        bus_documento.textoBocadillo = Resources.res_campoAyuda.doc_documentocomentario_id_documento



    End Sub
    Private Sub quitarToolTipAyuda()
        txt_documentoComentario.Attributes("onclick") = ""
        txt_documentoComentario.Attributes("onfocus") = ""

        txt_documentoComentario_codigo.Attributes("onclick") = ""
        txt_documentoComentario_codigo.Attributes("onfocus") = ""

        txt_comentario.TextoBocadillo = ""

        rbl_recordar.Attributes("onclick") = ""
        rbl_recordar.Attributes("onfocus") = ""

        bus_documento.textoBocadillo = ""


    End Sub


    Private Sub s_mostrarControlesBusqueda()


    End Sub
    Private Sub s_ocultarControlesBusqueda()


    End Sub
End Class
End Namespace
