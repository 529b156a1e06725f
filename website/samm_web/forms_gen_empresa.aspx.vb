' Builds the company page: Init binds the toolbar and each load rebuilds the single title tab. On
' first request the inc_empresa list is bound with 0 and the budget control starts in insertion
' mode. Picking a company stores its id in ViewState and rebinds the budget control, which
' switches to edit mode for positive ids. Toolbar commands open the popup on a user control, and
' accepting an "eliminar" confirmation deactivates the stored company before the master's
' upp_detalle panel is refreshed.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Public Class forms_gen_empresa
    Inherits FormularioASPX

    Private m_str_tabla As String
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' Before any selection ViewState holds Nothing, which converts to 0, so the id reads
            ' as 0 rather than failing.
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState.Item("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        m_str_tabla = "empresa"
        barraHerramientas.a_str_parametrosLink = "imgCabecera,t=empresa"
        barraHerramientas.s_enlazar(True)
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            inc_empresa.s_enlazar(0)
            gen_presupuestoEmpresa.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Inserccion
        End If
        ' Dynamically added tab controls are not kept between requests, so the tab is recreated on
        ' postbacks too.
        Call s_crearTab()
        ' The inherited popup field must point at Popup1 because s_accionBarra works through
        ' Me.popup.
        popup = Popup1
    End Sub

    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        Call s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles Popup1.aceptar
        'evento padre
        If e IsNot Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                'borrar 
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim l_str_result As String = ""
                    ' Deletion is a soft deactivation: the selected id is loaded with a_bol_active
                    ' False and f_strActivar returns an error text, empty on success.
                    l_str_result = (New capadatos.samm_datos.gen_empresa(web.f_int_usuarioActual()) With {
                        .a_int_id = a_int_idRegistroSeleccionado,
                        .a_bol_active = False
                    }).f_strActivar(Nothing)
                    If l_str_result <> "" Then
                        Throw New Exception(l_str_result)
                    End If
                End If
            End If
            ' The panel refresh runs for every accepted command with non-null arguments, not only
            ' deletions.
            CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub
    Private Sub s_crearTab()
        Dim link = New LinkButton()
        link.CausesValidation = False
        link.ID = "lnk_titulo"
        link.Text = Resources.res_metadata.gen_presupuestoempresa_presupuestoempresa
        link.CommandName = "Tab"
        link.CommandArgument = "titulo"
        Tabs.s_crearControlTab(link)
        Tabs.a_str_tabActivo = "titulo"
    End Sub

    Protected Sub inc_empresa_seleccionar(sender As Object, e As EventArgs) Handles inc_empresa.seleccionar
        Dim id = CType(sender, samm_componentes.controles_gen_inc_empresa).a_int_idRegistro
        a_int_idRegistroSeleccionado = id
        gen_presupuestoEmpresa.s_enlazar(id)
        If id > 0 Then
            gen_presupuestoEmpresa.a_bln_puedeCrear = True
            gen_presupuestoEmpresa.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.edicion
            barraHerramientas.s_enlazar(True)
        Else
            gen_presupuestoEmpresa.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Inserccion
        End If
    End Sub
    Private Sub s_accionBarra(p_str_comando As String)
        ' The folder segment before the page name picks the prefix, e.g.
        ' ".../gen/forms_gen_empresa.aspx" gives "gen/", then "gen"; the folder name needs at
        ' least three characters.
        Dim paginaUrl = Request.Url.Segments(Request.Url.Segments.Length - 2)
        Dim paginaPrefix = paginaUrl.Substring(0, 3)
        Dim manager = New System.Resources.ResourceManager("Resources.res_etiquetas_" & paginaPrefix, System.Reflection.Assembly.Load("App_GlobalResources"))

        Me.popup.a_str_titulo = "aaaa"
        ' The command must contain "|"; the part after the first "|" names the control, so
        ' "x|detalle" loads "gen/detalle.ascx".
        Me.popup.a_str_control = paginaPrefix & "/" & p_str_comando.Split("|"c)(1) & ".ascx"
        ' The control receives the currently selected company id, 0 when none was picked.
        Me.popup.a_str_parametro = a_int_idRegistroSeleccionado
        Me.popup.a_bol_visible = True

    End Sub
End Class
End Namespace
