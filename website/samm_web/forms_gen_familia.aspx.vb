' Builds the family page from configuration: during Init it reads the TAB functionality whose
' control name matches the table "familia", then creates one MultiView view per child VISTA row,
' each hosting a user control from ~/controles/gen. The MultiView is added to cph_general and
' recreated on every request so postback state can bind to it. Tab commands activate a view and
' rebind its control with the selected id through reflection. Choosing a family stores its id and
' rebinds whichever view is active.
Imports System.Resources
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Public Class forms_gen_familia
    Inherits FormularioASPX

    Private m_mvw As MultiView
    Private m_str_tabla As String

    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState.Item("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        m_str_tabla = "familia"
        Call s_inicializarControles()
        ' m_str_tabla must be set before s_inicializarControles, since s_crearViews filters on it.
        popup = popup1
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            inc_familia.s_enlazar(0)
        End If
    End Sub

    Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
        Call s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_mostrarTab(p_str_nombreControl As String)
        ' Relies on view IDs being "svw_" plus the control name, with the control itself carrying
        ' the bare name.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim l_ctrl_control As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Late-bound call: each hosted control must expose a public s_enlazar taking one argument,
        ' which receives the selected id.
        l_ctrl_control.GetType().GetMethod("s_enlazar").Invoke(l_ctrl_control, (New Object() {a_int_idRegistroSeleccionado}))
    End Sub
    Public Sub s_inicializarControles()
        Dim l_obj_seguridad As New samm_logica.Seguridad
        l_obj_seguridad.s_setPermisos(web.f_str_rolActual())
        Call s_crearViews()
        ' Reaches the content placeholder through the master's "ctl00" container and the form
        ' named by FORM_NAME.
        FindControl("ctl00").FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        tabs.s_enlazar()
    End Sub
    Public Sub s_crearViews()

        Dim l_mvw_menu As View
        Dim l_int_funcionalidadTab As Integer
        Dim l_dtb_funcionalidad As DataTable
        Dim l_str_control As String
        Dim l_ctrl_control As Control

        Dim l_int_contador As Integer = 0
        ' Only the first matching TAB row is used; its id then selects the VISTA rows that become
        ' views.
        l_dtb_funcionalidad = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.TAB & " and nombreControl='" & m_str_tabla & "'", "", "", "")
        If l_dtb_funcionalidad.Rows.Count > 0 Then
            l_int_funcionalidadTab = l_dtb_funcionalidad.Rows(0)("id")
            l_dtb_funcionalidad = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.VISTA & " and id_funcionalidad=" & l_int_funcionalidadTab, "", "", "")
            m_mvw = New MultiView

            For Each l_row_fila As DataRow In l_dtb_funcionalidad.Rows
                l_mvw_menu = New View
                l_mvw_menu.ID = "svw_" & l_row_fila("nombreControl")
                l_str_control = l_row_fila("nombreControl")
                l_ctrl_control = Me.LoadControl("~/controles/gen/" & l_str_control & ".ascx")
                l_ctrl_control.ID = l_str_control
                l_mvw_menu.Controls.Add(l_ctrl_control)
                m_mvw.Views.Add(l_mvw_menu)
                l_int_contador = l_int_contador + 1
            Next
            ' The first configured view is shown until a tab command changes it.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If


    End Sub

    Protected Sub inc_familia_seleccionar(sender As Object, e As EventArgs) Handles inc_familia.seleccionar
        a_int_idRegistroSeleccionado = CType(sender, samm_componentes.controles_gen_inc_familia).a_int_idRegistro
        ' Substring(4) strips the "svw_" prefix, e.g. "svw_detalle" becomes "detalle", so the
        ' active view is rebound with the new id.
        s_mostrarTab(m_mvw.Views(m_mvw.ActiveViewIndex).ID.Substring(4))
    End Sub
End Class
End Namespace
