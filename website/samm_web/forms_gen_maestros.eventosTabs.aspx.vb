' Builds a tabbed configuration page. Page_Init checks the user's permissions, sets the validation
' summary headers and recreates the tab links on every request. Page_Load binds the "gen" tab only
' on the first request. After that, the Tabs control's Tab event passes the chosen key to
' s_enlazar, which runs that tab's binding routine and switches the MultiView. The general-tab
' setup also checks whether the cookie notice template exists on disk.
Imports System.IO
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace samm_web
    Partial Public Class forms_gen_maestros
        Inherits FormularioASPX

#Region "Eventos de pagina"
        Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
            'Autorización.
            Dim logica_seguridad As New samm_logica.Seguridad()
            ' Loads the permissions for the current role before either page check runs. The role
            ' string is converted with CInt, so a non-numeric role throws here.
            logica_seguridad.s_setPermisos(CInt(web.f_str_rolActual()))
            ' The page name is the last segment of the executing file path, cut at ".aspx". For example,
            ' "/modulos/gen/forms/gen_maestros.aspx" yields "gen_maestros". Access needs two
            ' grants: permission for that page name and permission for "gen_config". Failing
            ' either one sends the user to the public update page.
            If logica_seguridad.f_bol_permisosASPX(Split(Request.CurrentExecutionFilePath.Split("/"c)(Request.CurrentExecutionFilePath.Split("/"c).Length - 1), ".aspx", , )(0), web.f_str_empresaActual("gui_funcionalidad")) = True Then
                ' This check runs only after the page-name permission has passed, so both grants
                ' are required.
                If logica_seguridad.f_bol_permisosASPX("gen_config", web.f_str_empresaActual("gui_funcionalidad")) = False Then
                    Response.Redirect("../../forms/publica/actualizacion.htm")
                End If
            Else
                Response.Redirect("../../forms/publica/actualizacion.htm")
            End If
            ' The three validation summaries share one header: the "verify information" text and
            ' the "required fields" text joined by ". ".
            vls_ort.HeaderText = Resources.res_mensajes.verificarInformacion + ". " + Resources.res_mensajes.camposObligatorios
            vls_doc.HeaderText = Resources.res_mensajes.verificarInformacion + ". " + Resources.res_mensajes.camposObligatorios
            vls_con.HeaderText = Resources.res_mensajes.verificarInformacion + ". " + Resources.res_mensajes.camposObligatorios
            ' The tab links are dynamic controls, so they are rebuilt during Init on every
            ' request, postbacks included. Without this, a postback would find no LinkButton with
            ' the clicked ID and no Tab event would be raised.
            s_crearTabs()
        End Sub
        Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
            If Not IsPostBack Then
                ' On postbacks nothing is bound here; tab binding then happens only through
                ' Tabs_Tab.
                s_enlazar("gen")
                Tabs.a_str_tabActivo = "gen"
            End If
            ' The popup control is handed to the base class on every request, not just the first.
            MyBase.popup = popup1
        End Sub
#End Region

#Region "Manejadores de Tabs"
        Protected Sub Tabs_Tab(sender As Object, e As EventArgs) Handles Tabs.Tab
            ' Takes the active-tab key from the tabs control that raised the event and rebinds
            ' that tab.
            s_enlazar(CType(sender, samm_controles.tabs).a_str_tabActivo)
        End Sub
#End Region

#Region "Creacion de tabs"

        ''' <summary>
        ''' Each key passed here must match a Case in s_enlazar. Link order is not view order: "mob"
        ''' is the eighth link but view index 8, and "param" is the ninth link but view index 10.
        ''' </summary>
        Private Sub s_crearTabs()
            s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "general"), "gen")
            s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "seguridad"), "seg")
            s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "ots"), "ort")
            s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "documentos"), "doc")
            s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "catalogo"), "cat")
            s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "contrato"), "con")
            s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "sucursales"), "suc")
            s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "mobile"), "mob")
            s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "parametros"), "param")
            s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "otros"), "otros")
            s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "alquiler"), "alquiler")
        End Sub

        ''' <summary>
        ''' A key of "cat" gives a link with ID "lnk_cat", CommandName "Tab" and CommandArgument
        ''' "cat". CausesValidation is off so that validators on the current view never block a tab
        ''' switch.
        ''' </summary>
        Private Sub s_crearLnk(p_str_texto As String, p_str_comando As String)
            Dim btn_nuevo As LinkButton

            btn_nuevo = New LinkButton
            btn_nuevo.CausesValidation = False
            btn_nuevo.ID = "lnk_" + p_str_comando
            btn_nuevo.Text = p_str_texto
            btn_nuevo.CommandName = "Tab"
            btn_nuevo.CommandArgument = p_str_comando
            ' On the first request only the "gen" link is disabled, because that tab is already
            ' shown. On every postback all links are enabled.
            If Not IsPostBack Then
                btn_nuevo.Enabled = (p_str_comando <> "gen")
            Else
                btn_nuevo.Enabled = True
            End If

            ' The CSS class follows the enabled state, so the disabled tab is styled differently.
            If btn_nuevo.Enabled Then
                btn_nuevo.CssClass = "lnk_tab"
            Else
                btn_nuevo.CssClass = "lnk_tab_inhabilitado"
            End If
            Tabs.s_crearControlTab(btn_nuevo)
        End Sub

#End Region

#Region "Enlazar Controles"
        ''' <summary>
        ''' A key that matches no Case binds nothing and leaves the active view unchanged.
        ''' </summary>
        Private Sub s_enlazar(p_str_comando As String)
            Select Case p_str_comando
                Case "gen"
                    s_enlazarGeneral()
                    mvw_modulos.ActiveViewIndex = 0
                Case "seg"
                    s_enlazarSeguridad()
                    mvw_modulos.ActiveViewIndex = 1
                Case "ort"
                    s_enlazarOTS()
                    mvw_modulos.ActiveViewIndex = 2
                Case "doc"
                    s_enlazarDocumentos()
                    mvw_modulos.ActiveViewIndex = 3
                Case "cat"
                    s_enlazarCatalogo()
                    mvw_modulos.ActiveViewIndex = 4
                Case "con"
                    s_enlazarContratos()
                    mvw_modulos.ActiveViewIndex = 5
                Case "suc"
                    s_enlazarSucursales()
                    mvw_modulos.ActiveViewIndex = 6
                Case "otros"
                    s_enlazarOtros()
                    mvw_modulos.ActiveViewIndex = 7
                Case "mob"
                    s_enlazarMobile()
                    mvw_modulos.ActiveViewIndex = 8
                Case "alquiler"
                    s_enlazarAlquiler()
                    mvw_modulos.ActiveViewIndex = 9
                Case "param"
                    s_enlazarParametros()
                    mvw_modulos.ActiveViewIndex = 10
            End Select
        End Sub
#End Region

#Region "Inicialización controles de Gral"
        ''' <summary>
        ''' Fills the labels from resource files. The save button is visible only when
        ''' web.f_bln_empresaActualEsHoja returns True. The call at the end updates the
        ''' cookie-notice file link.
        ''' </summary>
        Private Sub s_inicializarControlesGeneral()
            s_inicializarNivelXDefectoGeneral()
            lbl_nivelXDefecto.Text = Resources.res_etiquetas_gen.nivelXDefecto
            lbl_decimalesPrecio.Text = Resources.res_etiquetas_gen.decimalesPrecio
            lbl_decimalesFloat.Text = Resources.res_etiquetas_gen.decimalesFloat
            lbl_sincronizacion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "sincronizacion")
            lbl_validacionNit.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "validacionNit")
            lbl_arhivosEnBD.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "arhivosEnBD")
            lbl_mapeoMimesRegistro.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "mapeoregistro")
            lbl_expresionURL.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "expresionURL")
            lbl_calidad.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "calidad")
            lbl_horaServidor.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "horaServidor")
            btn_guardarGeneral.Visible = web.f_bln_empresaActualEsHoja()
            lbl_textoAvisoCookies.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "textoAvisoCookies")
            lbl_urlPbi.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "urlPbi")
            validArchivo()
        End Sub
        Public Function validArchivo() As String
            ' Cuts the last seven characters off the application root and appends a fixed relative
            ' path. For example, a root of "C:\srv\website" becomes "C:\srv\", then
            ' "C:\srv\website\plantillas\otros\AvisoCookies.htm". A root shorter than seven
            ' characters makes Substring throw.
            Dim Path As String = Server.MapPath("~")
            Dim longitud As Integer = Len(Path)
            Dim textoRuta As String = "website\plantillas\otros\AvisoCookies.htm"
            Path = Path.Substring(0, longitud - 7)
            Path += textoRuta
            ' If the file is found, the hyperlink shows the relative path and the message is
            ' cleared. If it is missing, the link's URL is emptied and a "file not found" message
            ' is shown. The returned hyperlink text keeps whatever value it already held when the
            ' file is missing.
            If My.Computer.FileSystem.FileExists(Path) Then
                hyp_RutaArchivo.Text = "website\plantillas\otros\AvisoCookies.htm"
                lbl_archivo_noencontrado.Text = ""
            Else
                hyp_RutaArchivo.NavigateUrl = ""
                lbl_archivo_noencontrado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "ArchivoNoEncontrado")
            End If
            Return hyp_RutaArchivo.Text
        End Function
#End Region


    End Class
End Namespace
