' Provides the user control for viewing, searching, creating, duplicating and editing one profile
' record, along with the document subtypes linked to it. s_enlazar loads a record into the fields
' and picks the form state, and s_cambiarEstadoControles restyles the fields for that state.
' imbGuardar_Click either saves through s_guardarFormulario or sends the search filter built by
' f_str_obtenerFiltro. Both paths go to the host grid through OnActualizaGrilla. The shared state
' is the inherited a_int_idRegistroSeleccionado, a_enu_estadoFormulario and a_str_uid, together
' with m_bol_registroEditable.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica.Aplicacion
Imports samm_logica.enu_estadoFormulario
Imports website.samm_web
Imports website.samm_web.web

Namespace samm_componentes
Partial Class controles_seg_seg_perfil

    Inherits formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from f_bol_registroEditable. When False, the loaded record is forced into
    ''' CONSULTA whatever the user's create or edit rights are.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Only the first request runs the label text and client handler setup; postbacks skip it.
        If Not IsPostBack Then
            s_inicializarControles()
        End If

    End Sub

#Region "Eventos"

    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        ' The same button saves in EDICION or DUPLICADO and searches in BUSQUEDA. In any other
        ' state it does nothing.
        If a_enu_estadoFormulario = EDICION Or a_enu_estadoFormulario = DUPLICADO Then
            ' If saving throws, the grid refresh and the upp_barra panel update below are skipped,
            ' so the grid only hears about saves that succeeded.
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' The panel is looked up by ID on the master page and cast directly to UpdatePanel. It
            ' is refreshed so that content outside this control reflects the save.
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = BUSQUEDA Then
            ' In BUSQUEDA the command argument carries the WHERE-style filter text, and the grid
            ' applies it.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Checking the box adds the help bubble handlers to every field. Unchecking removes them
        ' but keeps the client and supplier pairing script.
        If chb_ayudaCampo.Checked = True Then
            Me.establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

    Public Sub s_inicializarControles()
        lbl_perfil.Text = Resources.res_metadata.seg_perfil_perfil
        lbl_perfil_codigo.Text = Resources.res_metadata.seg_perfil_perfil_codigo
        lbl_descripcion.Text = Resources.res_metadata.seg_perfil_descripcion
        lbl_mostrarBotones.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_perfil_mostrarbotones")
        lbl_paraCliente.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_perfil_paracliente")
        lbl_paraProveedor.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_perfil_paraproveedor")
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        ' Each radio list passes its own ClientID first and the other list's ClientID second, so
        ' cambiarperfil always knows which of the pair was clicked. The help-tooltip methods
        ' rebuild these same handlers, so changes here must be repeated there.
        rbl_paraCliente.Attributes("onclick") = "javascript:cambiarperfil('" + rbl_paraCliente.ClientID + "','" + rbl_paraProveedor.ClientID + "');"
        rbl_paraProveedor.Attributes("onclick") = "javascript:cambiarperfil('" + rbl_paraProveedor.ClientID + "','" + rbl_paraCliente.ClientID + "');"

        ' The subtype label text comes from a different resource file, res_etiquetas, than the
        ' other labels.
        lbl_subtipo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "subtipoDocumento")
    End Sub

    ''' <summary>
    ''' The base state handling runs first, and then each state gets its own CSS suffix: _blo for
    ''' CONSULTA, _bus for BUSQUEDA and none for EDICION or DUPLICADO.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = CONSULTA Then
            s_ocultarControlesBusqueda()

            txt_perfil.CssClass = "txt_formulario_blo"
            txt_perfil_codigo.CssClass = "txt_formulario_blo"
            txt_descripcion.CssClass = "txt_formulario_blo"
            rbl_mostrarBotones.CssClass = "rbl_blo"
            rbl_paraCliente.CssClass = "rbl_blo"
            rbl_paraProveedor.CssClass = "rbl_blo"
        End If

        If a_enu_estadoFormulario = BUSQUEDA Then
            ' Entering search clears every field first, so values from the last loaded record do
            ' not turn into search criteria.
            s_limpiarControles()
            Call s_mostrarControlesBusqueda()

            txt_perfil.CssClass = "txt_formulario_bus"
            txt_perfil_codigo.CssClass = "txt_formulario_bus"
            txt_descripcion.CssClass = "txt_formulario_bus"
            rbl_mostrarBotones.CssClass = "rbl_bus"
            rbl_paraCliente.CssClass = "rbl_bus"
            rbl_paraProveedor.CssClass = "rbl_bus"
            ' The client and supplier lists are enabled in search even if s_enlazar disabled them
            ' for a profile already assigned to users, because they act as filter inputs here.
            rbl_paraCliente.Enabled = True
            rbl_paraProveedor.Enabled = True
        End If

        If a_enu_estadoFormulario = EDICION Or a_enu_estadoFormulario = DUPLICADO Then
            s_ocultarControlesBusqueda()

            txt_perfil.CssClass = "txt_formulario"
            txt_perfil_codigo.CssClass = "txt_formulario"
            txt_descripcion.CssClass = "txt_formulario"
            rbl_mostrarBotones.CssClass = "rbl"
            rbl_paraCliente.CssClass = "rbl"
            rbl_paraProveedor.CssClass = "rbl"

            ' Duplicates and new records (id 0) always get both lists enabled. Saved records keep
            ' whatever enabled state s_enlazar gave them, based on user assignment.
            If a_enu_estadoFormulario = DUPLICADO Or a_int_idRegistroSeleccionado = 0 Then
                rbl_paraCliente.Enabled = True
                rbl_paraProveedor.Enabled = True
            End If
        End If

    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_perfil.Text = ""
        txt_perfil_codigo.Text = ""
        txt_descripcion.Text = ""
        ' Setting SelectedValue to Nothing clears the selection. Then f_str_obtenerFiltro adds no
        ' clause for the list, and s_guardarFormulario leaves the record's flag unchanged.
        rbl_mostrarBotones.SelectedValue = Nothing
        rbl_paraCliente.SelectedValue = Nothing
        rbl_paraProveedor.SelectedValue = Nothing
        ' An empty subtype value means no linked subtypes. On save this deactivates every existing
        ' link.
        busm_subtipoDocumento.ValorSeleccionado = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus goes to the profile name box by its client ID, after the base focus handling.
        SetFocus(txt_perfil.ClientID)
    End Sub

    Public Sub s_enlazar(p_int_idRegistro As Integer)
        ' Ids of zero or less are ignored entirely, and the fields keep their current contents.
        If p_int_idRegistro > 0 Then
            Dim p As New capadatos.samm_datos.seg_perfil(p_int_idRegistro, f_int_usuarioActual())

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = p.f_str_getUid

            ' Editability is decided from the record's uid and the table name, not from its
            ' numeric id.
            Me.m_bol_registroEditable = f_bol_registroEditable(a_str_uid, "seg_perfil")

            If Not (m_bol_registroEditable) Then
                p.f_str_enlazarAuxiliares()
            End If
            txt_perfil.Text = p.a_str_perfil
            txt_perfil_codigo.Text = p.a_str_perfil_codigo
            txt_descripcion.Text = p.a_str_descripcion

            Dim dttPerfilSubtipoDoc As DataTable
            ' Reads this profile's active subtype links so their ids can be joined into the comma
            ' list that the selector expects.
            dttPerfilSubtipoDoc = capadatos.samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("id_perfil = " & p_int_idRegistro & " and active = 1", "", "id_subtipoDocumento", f_str_empresaActual)
            If dttPerfilSubtipoDoc.Rows.Count > 0 Then
                Dim str_id As String

                str_id = ""
                For Each drPerfilSubtipoDoc As DataRow In dttPerfilSubtipoDoc.Rows
                    str_id = str_id & "," & drPerfilSubtipoDoc.Item("id_subtipoDocumento")
                Next
                ' Each id is written with a leading comma, and Substring(1) drops the first one.
                ' For example, ids 3 and 7 give ",3,7", which becomes "3,7".
                busm_subtipoDocumento.ValorSeleccionado = str_id.Substring(1)
            Else
                busm_subtipoDocumento.ValorSeleccionado = ""
            End If

            ' Each boolean flag maps to the radio values "1" or "0". s_guardarFormulario converts
            ' these same strings back with CType.
            If (p.a_bol_mostrarBotones) Then
                rbl_mostrarBotones.SelectedValue = "1"
            Else
                rbl_mostrarBotones.SelectedValue = "0"
            End If

            If (p.a_bol_paraCliente) Then
                rbl_paraCliente.SelectedValue = "1"
            Else
                rbl_paraCliente.SelectedValue = "0"
            End If

            If (p.a_bol_paraProveedor) Then
                rbl_paraProveedor.SelectedValue = "1"
            Else
                rbl_paraProveedor.SelectedValue = "0"
            End If

            ' The selected id was set just above to the positive p_int_idRegistro, so for an
            ' editable record the edit permission decides between EDICION and CONSULTA.
            If Me.m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = EDICION
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = EDICION
                Else
                    Me.a_enu_estadoFormulario = CONSULTA
                End If
            Else
                Me.a_enu_estadoFormulario = CONSULTA
            End If

            If (a_int_idRegistroSeleccionado > 0) Then
                ' The client and supplier flags are locked once any user in the current company
                ' holds this profile, and unlocked when none does.
                If (capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id_perfil=" & a_int_idRegistroSeleccionado, "", "id", f_str_empresaActual("seg_usuario")).Rows.Count > 0) Then
                    'Si ya se ha asignado a usuarios
                    rbl_paraCliente.Enabled = False
                    rbl_paraProveedor.Enabled = False
                Else
                    rbl_paraCliente.Enabled = True
                    rbl_paraProveedor.Enabled = True
                End If
            Else
                rbl_paraCliente.Enabled = True
                rbl_paraProveedor.Enabled = True
                busm_subtipoDocumento.ValorSeleccionado = ""
            End If
        End If
    End Sub

    Public Sub s_guardarFormulario()
        ' An id of 0 builds an empty profile to insert. Any other id loads the existing one to
        ' update.
        Dim p As New capadatos.samm_datos.seg_perfil(a_int_idRegistroSeleccionado, f_int_usuarioActual())
        Dim strError As String = ""

        p.a_str_perfil = txt_perfil.Text
        p.a_str_perfil_codigo = txt_perfil_codigo.Text
        p.a_str_descripcion = txt_descripcion.Text

        ' Comparing with Nothing treats an empty selection as Nothing, so an unselected list keeps
        ' the record's current flag. CType turns "1" into True and "0" into False.
        If rbl_mostrarBotones.SelectedValue <> Nothing Then
            p.a_bol_mostrarBotones = CType(rbl_mostrarBotones.SelectedValue, Boolean)
        End If

        If rbl_paraCliente.SelectedValue <> Nothing Then
            p.a_bol_paraCliente = CType(rbl_paraCliente.SelectedValue, Boolean)
        End If

        If rbl_paraProveedor.SelectedValue <> Nothing Then
            p.a_bol_paraProveedor = CType(rbl_paraProveedor.SelectedValue, Boolean)
        End If

        ' Id 0 means a new record. When the new record is a duplicate and the insert returned no
        ' error, the intermediate-table rows of a_int_idRegistroDuplicar are copied to the new id
        ' p.a_int_id.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            strError = p.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            If strError = "" AndAlso a_enu_estadoFormulario = DUPLICADO Then
                f_str_duplicarRegistroEnIntermedias("seg_perfil", a_int_idRegistroDuplicar, p.a_int_id, f_int_usuarioActual(), f_str_empresaActual("seg_perfil"), f_str_licencia(True))
            End If
        Else
            strError = p.f_strActualizar(Nothing)
        End If

        If strError <> "" Then
            ' A non-empty error string is thrown with the localized save-error prefix, and the
            ' subtype links below are not touched.
            Throw New Exception(Resources.res_mensajes.errorGuardar & strError)
        End If

        'Actualiza los datos del formulario
        If (a_int_idRegistroSeleccionado <> p.a_int_id) Then
            a_int_idRegistroSeleccionado = p.a_int_id
            Me.s_cambiarEstadoControles()
        End If

        ' Subtype links are synced by replacing them: every active link is deactivated, then one
        ' link is inserted per selected id. For example, "3,7" deactivates the old links and
        ' inserts links to subtypes 3 and 7.
        If busm_subtipoDocumento.ValorSeleccionado <> "" Then

            Dim dttPerfilSubtipoDoc As DataTable

            dttPerfilSubtipoDoc = capadatos.samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("id_perfil = " & a_int_idRegistroSeleccionado & " and active = 1", "", "id", f_str_empresaActual)

            For Each rowPerfilSubtipoDoc As DataRow In dttPerfilSubtipoDoc.Rows
                Dim objPerfiSubtipoDocl As New capadatos.samm_datos.seg_perfil_subtipoDocumento(CInt(rowPerfilSubtipoDoc("id")), f_int_usuarioActual)
                objPerfiSubtipoDocl.a_bol_active = False
                objPerfiSubtipoDocl.f_strActivar(Nothing)
            Next

            Dim objperfilSubtipoDoc As New capadatos.samm_datos.seg_perfil_subtipoDocumento(f_int_usuarioActual())
            ' Each comma-separated piece is converted with CInt, so the selector value must hold
            ' only integer ids.
            For Each str_SubTipoDoc As String In busm_subtipoDocumento.ValorSeleccionado.Split(","c)
                objperfilSubtipoDoc.a_int_id_perfil = a_int_idRegistroSeleccionado
                objperfilSubtipoDoc.a_int_id_subtipoDocumento = CInt(str_SubTipoDoc)
                objperfilSubtipoDoc.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            Next
        Else
            ' With no subtypes selected, every active link for the profile is deactivated and none
            ' are added.
            Dim dttPerfilSubtipoDoc As DataTable

            dttPerfilSubtipoDoc = capadatos.samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("id_perfil = " & a_int_idRegistroSeleccionado & " and active = 1", "", "id", f_str_empresaActual)
            If dttPerfilSubtipoDoc.Rows.Count > 0 Then
                For Each rowPerfilSubDoc As DataRow In dttPerfilSubtipoDoc.Rows
                    Dim objperfilSubtipoDoc As New capadatos.samm_datos.seg_perfil_subtipoDocumento(CInt(rowPerfilSubDoc("id")), f_int_usuarioActual)
                    objperfilSubtipoDoc.a_bol_active = False
                    objperfilSubtipoDoc.f_strActivar(Nothing)
                Next
            End If
        End If

    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets each clause be appended with " and" whether or not an earlier
        ' clause exists. An empty form yields just "1=1".
        Dim str_filtro As String = "1=1"

        If Me.txt_perfil.Text <> "" Then
            ' Single quotes are doubled inside the LIKE patterns. For example, name "ad" plus
            ' client "1" produces "1=1 and [perfil] like '%ad%' and [paraCliente] = 1".
            str_filtro = str_filtro & " and [perfil] like '%" & txt_perfil.Text.Replace("'", "''") & "%'"
        End If
        If Me.txt_perfil_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [perfil_codigo] like '%" & txt_perfil_codigo.Text.Replace("'", "''") & "%'"
        End If
        If Me.txt_descripcion.Text <> "" Then
            str_filtro = str_filtro & " and [descripcion] like '%" & txt_descripcion.Text.Replace("'", "''") & "%'"
        End If
        If rbl_mostrarBotones.SelectedValue <> "" Then
            ' Radio values are appended without quotes, as the numeric "1" or "0".
            str_filtro = str_filtro & " and [mostrarBotones] = " & rbl_mostrarBotones.SelectedValue
        End If
        If rbl_paraCliente.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [paraCliente] = " & rbl_paraCliente.SelectedValue
        End If
        If rbl_paraProveedor.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [paraProveedor] = " & rbl_paraProveedor.SelectedValue
        End If

        Return str_filtro
    End Function

    ''' <summary>
    ''' Each field shows its own help text from res_campoAyuda on click or focus. The text boxes
    ''' hide the bubble on blur or keypress.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        Me.txt_perfil.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_perfil & "')"
        Me.txt_perfil.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_perfil & "')"
        Me.txt_perfil.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_perfil.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.txt_perfil_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_perfil_codigo & "')"
        Me.txt_perfil_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_perfil_codigo & "')"
        Me.txt_perfil_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_perfil_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.txt_descripcion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_descripcion & "')"
        Me.txt_descripcion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_descripcion & "')"
        Me.txt_descripcion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_descripcion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.rbl_mostrarBotones.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_mostrarbotones & "')"
        Me.rbl_mostrarBotones.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_mostrarbotones & "')"
        ' While the mouse is over a radio list, document.onmousedown is cleared so clicking an
        ' option does not hide the bubble. Leaving the list restores ocultar_bocadillo.
        Me.rbl_mostrarBotones.Attributes("onmouseover") = "document.onmousedown = null;"
        Me.rbl_mostrarBotones.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        ' The click handler on the client and supplier lists chains the bubble with cambiarperfil,
        ' so the pairing behavior survives while help is on.
        Me.rbl_paraCliente.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_paracliente & "');cambiarperfil('" & rbl_paraCliente.ClientID.ToString & "','" & rbl_paraProveedor.ClientID.ToString & "');"
        Me.rbl_paraCliente.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_paracliente & "')"
        Me.rbl_paraCliente.Attributes("onmouseover") = "document.onmousedown = null;"
        Me.rbl_paraCliente.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        Me.rbl_paraProveedor.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_paraproveedor & "');cambiarperfil('" & rbl_paraProveedor.ClientID.ToString & "','" & rbl_paraCliente.ClientID.ToString & "');"
        Me.rbl_paraProveedor.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_paraproveedor & "')"
        Me.rbl_paraProveedor.Attributes("onmouseover") = "document.onmousedown = null;"
        Me.rbl_paraProveedor.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

    End Sub

    ''' <summary>
    ''' Only the onclick and onfocus handlers are cleared. The onblur, onkeypress and mouse handlers
    ''' stay in place.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        Me.txt_perfil.Attributes("onclick") = ""
        Me.txt_perfil.Attributes("onfocus") = ""

        Me.txt_perfil_codigo.Attributes("onclick") = ""
        Me.txt_perfil_codigo.Attributes("onfocus") = ""

        Me.txt_descripcion.Attributes("onclick") = ""
        Me.txt_descripcion.Attributes("onfocus") = ""

        Me.rbl_mostrarBotones.Attributes("onclick") = ""
        Me.rbl_mostrarBotones.Attributes("onfocus") = ""

        Me.rbl_paraCliente.Attributes("onfocus") = ""

        Me.rbl_paraProveedor.Attributes("onfocus") = ""
        ' The client and supplier click handlers are reset to the plain cambiarperfil call from
        ' s_inicializarControles instead of being emptied, so the pairing keeps working with help
        ' off.
        Me.rbl_paraCliente.Attributes("onclick") = "javascript:cambiarperfil('" + rbl_paraCliente.ClientID.ToString & "','" & rbl_paraProveedor.ClientID.ToString & "');"
        Me.rbl_paraProveedor.Attributes("onclick") = "javascript:cambiarperfil('" + rbl_paraProveedor.ClientID.ToString & "','" & rbl_paraCliente.ClientID.ToString & "');"

    End Sub

    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub


End Class
End Namespace
