' Shows a rental document's information and lets the user switch between two tabs that display
' either the serialized or the non-serialized items control. The document id comes from the "alq"
' query string on first load and is kept in ViewState for postbacks. The tab links are rebuilt on
' every request, and Tabs_Tab routes the chosen tab to s_activarTab.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports reportes
Imports capadatos.datos
Imports samcore.Datos
Imports samcore.cadena

Namespace samm_web
Partial Class forms_alq_afiliar
    Inherits FormularioASPX

    Private Property a_int_id_doc_alquiler() As Integer
        Get
            ' Returns 0 when nothing was stored, because CInt of Nothing is 0.
            Return CInt(ViewState("a_int_id_doc_alquiler"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_id_doc_alquiler") = value
        End Set
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on postbacks too, so that the dynamically created links exist again and their Tab
        ' event can fire.
        s_crearTabs()

        MyBase.popup = pop_temparios

        If Not IsPostBack Then
            ' Appending the application version gives each version a distinct script URL.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "contrato", "../../js/Contrato/contrato.js?" & Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "alquiler", "../../js/Interfaz/alquiler.js?" & Aplicacion.f_str_version())

            ' Must run before s_llenarInformacion, which reads the id this sets.
            s_parametroURL()
            s_llenarInformacion()

            s_activarTab("equ")
            inc_equipos.Visible = True
        End If
    End Sub

    Public Sub s_llenarInformacion()
        inf_alquiler.a_str_tabla = "doc_documento_alquiler"
        inf_alquiler.a_int_id = a_int_id_doc_alquiler
        inf_alquiler.s_eligeTabla()
        inf_alquiler.a_str_textoHtml = web.f_str_controlToHtmlPlano(afiliacion_alq.f_tbl_Informacion(a_int_id_doc_alquiler, True), False)
    End Sub

    Private Sub s_parametroURL()
        ' Without "alq" the id stays 0; a non-numeric value makes CInt throw.
        If Request.QueryString("alq") <> "" Then
            a_int_id_doc_alquiler = CInt(Request.QueryString("alq"))
        End If
    End Sub

    Private Sub s_crearTabs()
        s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "serializados"), "equ")
        s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "noserializados"), "noser")

        Tabs.s_enlazar()
    End Sub

    Private Sub s_activarTab(ByVal p_str_tabActivo As String)
        ' Any name other than "equ" or "noser" leaves visibility and the active tab unchanged.
        Select Case p_str_tabActivo
            Case "equ"
                inc_equipos.Visible = True
                inc_repuestos.Visible = False
                Tabs.a_str_tabActivo = p_str_tabActivo
            Case "noser"
                inc_equipos.Visible = False
                inc_repuestos.Visible = True
                Tabs.a_str_tabActivo = p_str_tabActivo
        End Select
    End Sub

    Protected Sub Tabs_Tab(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tabs.Tab
        s_activarTab(Tabs.a_str_tabActivo)
    End Sub

    Private Sub s_crearLnk(ByVal p_str_texto As String, ByVal p_str_comando As String)
        Dim lnk As New LinkButton

        lnk.CausesValidation = False
        lnk.ID = "lnk_" & p_str_comando
        lnk.Text = p_str_texto
        lnk.CommandName = "Tab"
        lnk.CommandArgument = p_str_comando

        If Not IsPostBack Then
            ' Only a "gen" command starts disabled, so both "equ" and "noser" links are enabled
            ' here.
            lnk.Enabled = p_str_comando <> "gen"
        Else
            lnk.Enabled = True
        End If

        ' The CSS class follows the enabled state.
        If lnk.Enabled Then
            lnk.CssClass = "lnk_tab"
        Else
            lnk.CssClass = "lnk_tab_inhabilitado"
        End If

        Tabs.s_crearControlTab(lnk)
    End Sub
End Class
End Namespace
