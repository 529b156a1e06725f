' User control that offers the state-change and history actions for one document. The document id
' lives in ViewState, so it survives postbacks. s_enlazarEstados must run after the id is set: it
' hides the control when there is no id, or shows it and sets the history controls' visibility
' from the current role's permissions. Each click configures and opens the shared popup of the
' hosting page. The document record is loaded lazily and cached in m_documento, where both the
' popup title and the permission check reuse it.
Imports System.Web.UI
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Namespace samm_componentes
Public Class controles_doc_doc_estados
    Inherits System.Web.UI.UserControl

    Protected WithEvents bti_historial As Global.controles.BotonImagen
    Protected WithEvents lnk_verHistorial As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents td_cambioEstados As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tbl_unEstado As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents bti_unEstado As Global.controles.BotonImagen
    Protected WithEvents lnk_unEstado As Global.System.Web.UI.WebControls.LinkButton

    ''' <summary>
    ''' Not kept in ViewState, so it is loaded again on each request that needs it.
    ''' </summary>
    Private m_documento As doc_documento

    Public Property a_int_idDocumento As Integer
        Get
            ' An unset entry converts to 0, which s_enlazarEstados treats as no document.
            Return ViewState("a_int_idDocumento")
        End Get
        Set(value As Integer)
            ViewState("a_int_idDocumento") = value
        End Set
    End Property
    Public Sub s_enlazarEstados()
        If a_int_idDocumento = 0 Then
            Me.Visible = False
            Exit Sub
        End If
        Me.Visible = True
        s_permisoHistorial()
    End Sub

    Protected Sub bti_unEstado_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_unEstado.Click

        ' For prefix "FAC" and number 12 the title becomes "<label> - FAC - 12".
        s_activarPopup("doc/pop_cambiarEstado.ascx", Resources.res_etiquetas_doc.pop_cambiarEstado & " - " & f_str_infoDocumento, a_int_idDocumento)

    End Sub

    Protected Sub lnk_unEstado_Click(sender As Object, e As System.EventArgs) Handles lnk_unEstado.Click

        s_activarPopup("doc/pop_cambiarEstado.ascx", Resources.res_etiquetas_doc.pop_cambiarEstado & " - " & f_str_infoDocumento, a_int_idDocumento)

    End Sub

    Private Function f_str_infoDocumento() As String
        If m_documento Is Nothing Then
            m_documento = New doc_documento(a_int_idDocumento, -1)
        End If
        Return m_documento.a_str_prefijo & " - " & m_documento.a_int_documento_numero
    End Function

    ''' <summary>
    ''' The integer id passed by callers is converted implicitly to this string parameter.
    ''' </summary>
    Private Sub s_activarPopup(ByVal p_str_control As String, ByVal p_str_titulo As String, ByVal p_str_parametro As String)
        Dim popup As samm_controles.popup
        ' The cast throws if the hosting page is not a FormularioASPX.
        popup = CType(Me.Page, FormularioASPX).popup
        popup.a_bol_mostrarSAMM = False
        popup.a_str_titulo = p_str_titulo
        popup.a_str_control = p_str_control
        popup.a_str_parametro = p_str_parametro
        popup.a_bol_visible = True
    End Sub

    Protected Sub bti_historial_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_historial.Click
        s_activarPopup("doc/pop_verHistorial.ascx", Resources.res_etiquetas_doc.pop_verHistorial, a_int_idDocumento)

    End Sub

    Protected Sub lnk_verHistorial_Click(sender As Object, e As System.EventArgs) Handles lnk_verHistorial.Click
        s_activarPopup("doc/pop_verHistorial.ascx", Resources.res_etiquetas_doc.pop_verHistorial, a_int_idDocumento)
    End Sub

    Private Sub s_permisoHistorial()
        Dim permisoHistorial As Boolean = False

        Dim samm_seguridad As New Seguridad
        samm_seguridad.s_setPermisos(web.f_str_rolActual)

        If m_documento Is Nothing Then m_documento = New doc_documento(a_int_idDocumento, -1)

        ' The resource key is "doc_documento_" plus the enum member name of the type id; an id
        ' with no matching member yields its digits instead.
        permisoHistorial = samm_seguridad.f_bln_tienePermiso("doc_documento_" & CType(m_documento.a_int_id_tipodocumento, enu_tipoDocumento).ToString, "historial")

        ' The image button and the link are always shown or hidden together.
        bti_historial.Visible = permisoHistorial
        lnk_verHistorial.Visible = permisoHistorial
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then

            ' Registered only on the first load; the version query string changes the script URL
            ' whenever the version changes.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "barraHerramientas", "../../js/Interfaz/barraHerramientas.js?" & Aplicacion.f_str_version)

        End If
    End Sub

End Class
End Namespace
