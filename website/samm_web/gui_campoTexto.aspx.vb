' Runs a master/detail maintenance page for gui_campoTexto records. A grid lists the records, a
' MultiView holds the record form and its section tabs, and toolbar buttons handle create, search,
' duplicate, soft delete, print, export, share and layout switching. PreInit picks the master page
' from the layout preference. Init builds the views from section metadata and loads the form
' control. Load then applies permissions and, on the first request, binds the grid from URL
' parameters. The selected id is kept in ViewState and pushed into the grid, form control, info
' panel, tabs and toolbar, and s_crearViews must run before s_inicializarBotones because that
' method writes permission flags into m_obj_formulario.
Imports samm_logica
Imports capadatos
Imports System.Data.Common
Imports System.Web.Services
Imports System.Web.Script.Services
Imports Newtonsoft.Json

Imports website.samm_web.web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace samm_web
Public Class frm_gui_campoTexto
    Inherits FormularioASPX

#Region "Atributos"
    ''' <summary>
    ''' Rebuilt in s_crearViews on every request and added to cph_general. It holds one View per
    ''' section, each with ID "svw_" plus the section's control name, and stays Nothing when no
    ''' section metadata matches this page.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The section control whose name equals m_str_tabla, loaded from formsH or formsV. Its
    ''' ActualizaGrilla event is wired to s_enlazarGrilla.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx". It serves as the form control name, the table name sent to
    ''' popups and links, and the view name shown by s_estadoInicial.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Delete permission recomputed on each request in s_inicializarBotones and read by
    ''' s_seleccionarItemGrilla.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Selected record id, stored in ViewState so it survives postbacks; 0 means nothing is
    ''' selected, and an unset entry also reads as 0.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal p_int_idRegistroSeleccionado As Integer)
            ViewState("a_int_idRegistroSeleccionado") = p_int_idRegistroSeleccionado
        End Set
    End Property
#End Region

#Region "Eventos"
    ''' <summary>
    ''' Inicializa la pagina
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts it at ".aspx", so "/forms/gui/gui_campoTexto.aspx"
        ' gives "gui_campoTexto". It must be set before s_inicializarControles, which looks up
        ' sections and loads the form by this name.
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        Call s_inicializarControles()
        ' Points the inherited popup reference at this page's popup so s_accionBarra shows its
        ' dialogs there.
        popup = popupInterno
    End Sub

    ''' <summary>
    ''' Carga la informacion del formulario
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on postbacks too, because enabled states and client scripts are recomputed from the
        ' current role on every request.
        Call s_inicializarBotones()
        If Not IsPostBack Then
            ' URL parameters go first so the id and qry filters they put into
            ' griPrincipal.a_str_filtro apply to the first bind.
            Call s_parametrosURL()
            ' Passing Nothing makes s_enlazarGrilla keep the grid's current filter.
            Call s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' After binding, selects the record named in the URL so the form, tabs and toolbar
                ' load it.
                Call s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accion de los botones de la barra de herramientas
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        Dim l_str_comando As String

        ' The command argument is pipe-separated; s_accionBarra reads its second part as the popup
        ' control name.
        l_str_comando = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument

        Call s_accionBarra(l_str_comando)
    End Sub

    ''' <summary>
    ''' Buscar en los registros
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub imbBuscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' In the initial state the click applies the form's filter to the grid. In any other state
        ' (create, duplicate, editing) it returns the form to initial and clears the selection, so
        ' it acts as a cancel.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.inicial Then
            Call s_estadoInicial()
            Call s_enlazarGrilla(sender, New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.inicial
            Me.a_int_idRegistroSeleccionado = 0
            Call s_llenarInformacion()
            Call s_estadoInicial()
        End If
    End Sub


    ''' <summary>
    ''' Eventos de botones de la barra de herramientas
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' The selection is cleared first; s_estadoInicial leaves the form's state alone on
        ' postbacks, so the crear mode set next is kept.
        Call s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.crear
        Call s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Eliminar el registro actual
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub imbEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Joins the action, confirmation text, table and selected id with "|", for example
        ' "eliminar|<message>|gui_campoTexto|7"; the answer comes back through popup_aceptar.
        popupInterno.a_str_parametro = "eliminar" & "|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & Me.a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True

        ' Forces the master page's upp_barra update panel to re-render during a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub


    ''' <summary>
    ''' Gira el formulario
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        ' Writes the opposite layout under the name Page_PreInit reads: "1" when the page is
        ' horizontal now (switching to vertical), "0" otherwise (switching to horizontal). The
        ' value expires 100 years from now.
        If f_bol_formularioHorizontal() Then
            Dim soc_disposicionPantalla As New System.Web.HttpCookie("samm_disposicionPantalla", "1")
            soc_disposicionPantalla.Expires = DateTime.Now.AddYears(100)
            Response.Cookies.Add(soc_disposicionPantalla)
        Else
            Dim soc_disposicionPantalla As New System.Web.HttpCookie("samm_disposicionPantalla", "0")
            soc_disposicionPantalla.Expires = DateTime.Now.AddYears(100)
            Response.Cookies.Add(soc_disposicionPantalla)
        End If
        ' Reloading the same URL ends this request; the new request runs PreInit again and picks
        ' the other master page.
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' Establece el tipo de formulario a usar antes de cargar la pagina
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' The master page can only be set in PreInit. An empty or "1" preference selects the
        ' vertical master and any other value the horizontal one, the same rule s_crearViews uses
        ' to pick formsV or formsH.
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
            If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Cambia la activeView del mvw
    ''' Y enlaza el usercontrol activo
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub s_mostrarTab(sender As Object, e As System.EventArgs)
        ' The command argument is a control name, so "gui_campoTexto" activates view
        ' "svw_gui_campoTexto".
        s_mostrarTab(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub


#End Region

#Region "Metodos"

    ''' <summary>
    ''' Procedimiento para seleccionar elemento en la grilla
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The command argument is converted to Integer as it is stored.
        Me.a_int_idRegistroSeleccionado = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
        ' Attachment link parameters carry table and id, for example
        ' "archivos,t=arc&tab=gui_campoTexto&id=7".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & Me.a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Re-binds whichever tab is active with the new id by dropping the four-character "svw_"
        ' prefix from its view ID, so "svw_gui_campoTexto" becomes "gui_campoTexto".
        Call s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        Call s_llenarInformacion()
        m_obj_formulario.Focus()
        ' Enables the section tab links now that a record id exists.
        Tabs.s_habilitarLinks(Me.a_int_idRegistroSeleccionado)
        ' Without delete permission the button stays off. With it, the button is still off for
        ' default records, judged by the form's uid (Nothing is checked as "").
        If m_bln_puedeEliminar = True Then
            DirectCast(imbEliminar, System.Web.UI.WebControls.ImageButton).Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            DirectCast(imbEliminar, System.Web.UI.WebControls.ImageButton).Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Ordena la grilla por un campo
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Sub s_ordernarGrilla(sender As Object, e As System.EventArgs) Handles griPrincipal.Ordenar
        ' Sorting resets the selection and form, since the selected row may no longer be where it
        ' was.
        Call s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Cambio de nro de pagina en grilla
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Sub s_paginarGrilla(sender As Object, e As System.EventArgs) Handles griPrincipal.Paginar
        ' Paging likewise drops the selection, which may not be on the new page.
        Call s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Incializa los botones de la barra de herramientas
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim lseg_permisos As New Seguridad
        ' Loads permissions for the current role; each check pairs the page name (same value as
        ' m_str_tabla) with an action name.
        lseg_permisos.s_setPermisos(web.f_str_rolActual)

        m_bln_puedeEliminar = lseg_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        DirectCast(imbImprimir, System.Web.UI.WebControls.ImageButton).Enabled = lseg_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        DirectCast(imbExportar, System.Web.UI.WebControls.ImageButton).Enabled = lseg_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        DirectCast(imbBuscar, System.Web.UI.WebControls.ImageButton).Enabled = lseg_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' The form's own search ability mirrors the toolbar's search button.
        m_obj_formulario.a_bln_puedeBuscar = DirectCast(imbBuscar, System.Web.UI.WebControls.ImageButton).Enabled

        ' The print script is assigned only on the first request; the button's ViewState carries
        ' it across postbacks.
        If IsPostBack = False Then
            DirectCast(imbImprimir, System.Web.UI.WebControls.ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If
        ' For a leaf company, create and share follow permissions. For any other company, create
        ' is off for multi-company tables and share is left as it was; otherwise both follow
        ' permissions.
        If web.f_bln_empresaActualEsHoja() Then
            DirectCast(imbNuevo, System.Web.UI.WebControls.ImageButton).Enabled = lseg_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            DirectCast(imbCompartir, System.Web.UI.WebControls.ImageButton).Enabled = lseg_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("gui_campoTexto") Then
                DirectCast(imbNuevo, System.Web.UI.WebControls.ImageButton).Enabled = False
            Else
                DirectCast(imbNuevo, System.Web.UI.WebControls.ImageButton).Enabled = lseg_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                DirectCast(imbCompartir, System.Web.UI.WebControls.ImageButton).Enabled = lseg_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If
        DirectCast(imbDuplicar, WebControl).ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        DirectCast(imbDuplicar, System.Web.UI.WebControls.ImageButton).Enabled = lseg_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' The form's create flag follows the computed imbNuevo state, so every branch above feeds
        ' it.
        m_obj_formulario.a_bln_puedeCrear = DirectCast(imbNuevo, System.Web.UI.WebControls.ImageButton).Enabled
        DirectCast(imbCompartir, System.Web.UI.WebControls.ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        ' Edit has no toolbar button here; the permission goes straight to the form control.
        m_obj_formulario.a_bln_puedeEditar = lseg_permisos.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")
        ' The icon shows the layout the toggle will switch to: girarV while the page is
        ' horizontal, girarH otherwise.
        If web.f_bol_formularioHorizontal Then
            DirectCast(imbGirar, System.Web.UI.WebControls.Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            DirectCast(imbGirar, System.Web.UI.WebControls.Image).ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' Help opens the entry for this page's file name, JavaScript-encoded before being placed
        ' inside the window.open script.
        DirectCast(imbAyuda, System.Web.UI.WebControls.ImageButton).OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & System.Web.HttpUtility.JavaScriptStringEncode(Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0)) & " ','_blank','');return false;"
        DirectCast(imbColumnas, System.Web.UI.WebControls.ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    ''' <summary>
    ''' Inicializa los controles de la pagina (formularios, multivie, controles)
    ''' </summary>
    Public Sub s_inicializarControles()
        ' Views and the form control must exist before s_llenarInformacion runs and before the
        ' MultiView joins the page. Adding it during Init lets its controls take part in ViewState
        ' and postback events.
        Call s_crearViews()
        Call s_llenarInformacion()

        ' The MultiView goes into the cph_general placeholder found through the master page's
        ' form.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        Tabs.s_enlazar()
        ' The toolbar is bound with False here; s_seleccionarItemGrilla rebinds it with True once
        ' a record is chosen.
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            ' Later requests keep the selection restored from ViewState.
            Call s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Llena la informacion del registro en el formulario de informacion
    ''' los campos llenados en esta funcion, deben estar en el procedimiento almacenado pbtgui_campoTextos_informacion
    ''' </summary>
    Public Sub s_llenarInformacion()
        ' The info panel gets the HTML produced from f_tbl_Informacion for the selected id, along
        ' with the table and id it reports on.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = Me.a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Builds a one-cell table with two labelled values of the selected record, the text field and
    ''' its code. Each value is laid out as label, line break, value.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim tbl_tabla As New Table
        Dim tr_fila As New TableRow
        Dim tc_celda As New TableCell
        ' Loads the record for the selected id and the current user.
        Dim cls_campoTexto As New capadatos.samm_datos.gui_campoTexto(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim lbl_campo As Label
        Dim lbl_etiqueta As Label
        ''fila1
        tc_celda.Controls.Add(New LiteralControl("<br/>"))
        lbl_campo = New Label
        lbl_etiqueta = New Label
        lbl_campo.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.gui_campotexto_campotexto & ": "
        lbl_campo.Text = cls_campoTexto.a_str_campoTexto
        tc_celda.Controls.Add(lbl_etiqueta)
        tc_celda.Controls.Add(New LiteralControl("<br/>"))
        tc_celda.Controls.Add(lbl_campo)
        tc_celda.Controls.Add(New LiteralControl("<br/>"))
        ' Fresh label instances for the second pair; the first pair is already in the cell.
        lbl_campo = New Label
        lbl_etiqueta = New Label
        lbl_campo.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.gui_campotexto_campotexto_codigo & ": "
        lbl_campo.Text = cls_campoTexto.a_str_campoTexto_codigo
        tc_celda.Controls.Add(lbl_etiqueta)
        tc_celda.Controls.Add(New LiteralControl("<br/>"))
        tc_celda.Controls.Add(lbl_campo)
        tr_fila.Controls.Add(tc_celda)
        tbl_tabla.Controls.Add(tr_fila)
        Return tbl_tabla
    End Function

    ''' <summary>
    ''' Cambia la activeView del mvw
    ''' Y enlaza el usercontrol activo
    ''' </summary>
    ''' <param name="p_str_nombreControl">Nombre del usercontrol activo</param>
    ''' <remarks></remarks>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim lobj_control As System.Web.UI.Control
        Dim lmet_usercontrol As System.Reflection.MethodInfo
        'Obtiene el numero de activeView a activar
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        'Obtiene el control activo

        lobj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        'Obtiene reflexion del metodo a ejecutar
        lmet_usercontrol = lobj_control.GetType().GetMethod("s_enlazar")

        ' Invoke wraps the callee's error in a TargetInvocationException. Rethrowing with the
        ' inner exception's message and inner exception surfaces the control's own error instead.
        Try
            'Ejecuta metodo enlazar del usercontrol hijo
            lmet_usercontrol.Invoke(lobj_control, New Object() {Me.a_int_idRegistroSeleccionado})
        Catch ex As Exception
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    ''' <summary>
    ''' Crea los views para cargar los usercontrols de los tabs
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_crearViews()
        Dim lview_item As View
        Dim lint_idFuncionalidad As Integer
        Dim ldtt_tabs As DataTable
        ' Llena lista de los tabs
        ' filtra las pantallas correspondientes a este maestro
        ldtt_tabs = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.formularioListaSeccion & " and nombreControl='" & Replace(m_str_tabla, "'", "''") & "'", "", "", "")
        ' Obtiene id de la pantalla
        If ldtt_tabs.Rows.Count > 0 Then
            ' Only the first matching row's id is used.
            lint_idFuncionalidad = CInt(ldtt_tabs.Rows(0)("id"))
            ' Fetches the sections belonging to that entry, sorted by "orden", which becomes the
            ' view order; view 0 is shown by default.
            ldtt_tabs = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.formularioSeccion & " and id_funcionalidad=" & lint_idFuncionalidad, "orden", "", "")

            m_mvw = New System.Web.UI.WebControls.MultiView()
            Dim lstr_nombreControl As String
            Dim lctl_control As System.Web.UI.Control
            Dim ltbl_tabla As Table
            Dim ltr_fila As TableRow
            Dim ltc_celda As TableCell
            Dim lint_cont As Integer
            Dim limg_imagen As System.Web.UI.WebControls.Image

            lint_cont = 0
            For Each drw_fila As DataRow In ldtt_tabs.Rows
                lview_item = New View
                lview_item.ID = "svw_" & drw_fila("nombreControl")
                ' estructura de la tabla que contiene el marco del formulario
                ltbl_tabla = New Table
                ltbl_tabla.CellPadding = 0
                ltbl_tabla.CellSpacing = 0
                ltbl_tabla.Width = New System.Web.UI.WebControls.Unit(100, UnitType.Percentage)
                ltr_fila = New TableRow
                ltc_celda = New TableCell
                ltc_celda.ColumnSpan = 3
                ltc_celda.CssClass = "tbl_marcoFormulario"
                ' busca el formulario de la funcionalidad por el nombre (de existir)
                If (drw_fila("nombreControl") <> m_str_tabla) Then
                    lstr_nombreControl = CStr(drw_fila("nombreControl"))
                    lctl_control = LoadControl("~/controles/gui/" & lstr_nombreControl & ".ascx")
                Else
                    lstr_nombreControl = m_str_tabla
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
                        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            lctl_control = LoadControl("~/controles/formsH/" & lstr_nombreControl & ".ascx")
                        Else
                            lctl_control = LoadControl("~/controles/formsV/" & lstr_nombreControl & ".ascx")
                        End If
                    Else
                        lctl_control = LoadControl("~/controles/formsV/" & lstr_nombreControl & ".ascx")
                    End If
                    ' Implicit conversion to formularioASCX; the form control must derive from it.
                    m_obj_formulario = lctl_control
                    ' When the form raises ActualizaGrilla, s_enlazarGrilla receives its
                    ' CommandEventArgs, for example "GuardarRegistro" after a save.
                    AddHandler CType(lctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' The ID is the control name so s_mostrarTab can find it inside its view.
                lctl_control.ID = lstr_nombreControl
                ltc_celda.Controls.Add(lctl_control)
                ltr_fila.Controls.Add(ltc_celda)
                ltbl_tabla.Controls.Add(ltr_fila)
                ' fila 2
                ltr_fila = New TableRow
                ltc_celda = New TableCell
                limg_imagen = New System.Web.UI.WebControls.Image
                limg_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                ltc_celda.Controls.Add(limg_imagen)
                ltc_celda.HorizontalAlign = HorizontalAlign.Left
                ltc_celda.Width = New System.Web.UI.WebControls.Unit(8, UnitType.Pixel)
                ltr_fila.Controls.Add(ltc_celda)
                ltc_celda = New TableCell
                ltc_celda.CssClass = "td_pieFormulario"
                ltr_fila.Controls.Add(ltc_celda)
                ltc_celda = New TableCell
                limg_imagen = New System.Web.UI.WebControls.Image
                limg_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                ltc_celda.Controls.Add(limg_imagen)
                ltc_celda.HorizontalAlign = HorizontalAlign.Right
                ltc_celda.Width = New System.Web.UI.WebControls.Unit(8, UnitType.Pixel)
                ltr_fila.Controls.Add(ltc_celda)
                ltbl_tabla.Controls.Add(ltr_fila)
                lview_item.Controls.Add(ltbl_tabla)
                m_mvw.Views.Add(lview_item)
                lint_cont += 1
            Next
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    ''' <summary>
    ''' Enlaza la grilla principal
    ''' </summary>
    ''' <param name="sender">Opcional. Objeto que desencadena el evento</param>
    ''' <param name="e">Opcional. Events que desencadena el evento</param>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ldtt_datos As DataTable
        Dim lstr_filtro As String = ""
        ' The event picks the filter. "ActualizaGrilla" brings a new filter in its argument;
        ' "GuardarRegistro" keeps the grid's filter and selects the saved record; anything else,
        ' or Nothing, keeps the grid's filter. Command names are compared case-insensitively.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                lstr_filtro = CType(e, CommandEventArgs).CommandArgument()
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                lstr_filtro = griPrincipal.a_str_filtro
                ' se coloca el primero de los elemntos no el nuevo
                ' verifica si la columna escogida es fecha de modificacion
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                ' The saved record is selected before the grid is re-bound below.
                Call s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            lstr_filtro = griPrincipal.a_str_filtro
        End If

        If lstr_filtro Is Nothing Then
            lstr_filtro = ""
        End If
        ' Exportar
        DirectCast(imbExportar, System.Web.UI.WebControls.ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(lstr_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        ' Refreshes the button panel so the new export script reaches the browser during a partial
        ' postback.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        ' cuenta totald e registros
        ldtt_datos = samm_datos.gui_campoTexto.f_dttgui_campoTextos(lstr_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("gui_campoTexto"))
        griPrincipal.s_establecerCantidadTotalRegistros(CInt(ldtt_datos.Rows(0)("cuenta")))

        ' Lists newest first, with a top clause built from the filter and page size plus the
        ' configured grid columns. The company restriction applies only to multi-company tables.
        ldtt_datos = samm_datos.gui_campoTexto.f_dttgui_campoTextos(lstr_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(lstr_filtro, griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("gui_campoTexto", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("gui_campoTexto"), web.f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = lstr_filtro
        griPrincipal.s_enlazar(ldtt_datos, False)
        ' When exactly one row matches and no record is being created, that row is opened
        ' directly, as after a search by unique code. Otherwise only the info panel is refreshed.
        If ldtt_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.crear Then
            griPrincipal.a_int_indiceSeleccionado = 0
            Call s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", ldtt_datos.Rows(0)("id")))
        Else
            Call s_llenarInformacion()
        End If



    End Sub

    ''' <summary>
    ''' Descagar sobre los botones cuando se accede al formulario
    ''' </summary>
    Public Sub s_estadoInicial()
        ' Clears the selection in the page, the grid (index -1, value 0) and the form control.
        Me.a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' The form state is reset only on the first request. On postbacks, callers set crear or
        ' duplicar around this call and that mode is kept.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.inicial
        End If
        ' Shows and re-binds the main form tab with id 0; section links, delete and the rest of
        ' the toolbar are disabled until a record is selected.
        Call s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()

        DirectCast(imbEliminar, System.Web.UI.WebControls.ImageButton).Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)

    End Sub

#End Region

    Private Sub s_accionBarra(p_str_comando As String)
        Dim lstr_idioma As String
        Dim recursos_etiquetas As System.Resources.ResourceManager

        ' Takes the first three characters of the URL's second-to-last segment as the language; a
        ' segment "xyz/" gives "xyz".
        lstr_idioma = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        ' Labels come from the res_etiquetas resource set for that language in the
        ' App_GlobalResources assembly.
        recursos_etiquetas = New System.Resources.ResourceManager("Resources.res_etiquetas_" & lstr_idioma, Reflection.Assembly.Load("App_GlobalResources"))

        ' For a command "a|b", the title is label "b" and the popup loads "<language>/b.ascx". A
        ' command without "|" throws when part 1 is read.
        popup.a_str_titulo = recursos_etiquetas.GetString(p_str_comando.Split("|"c)(1))
        popup.a_str_control = lstr_idioma & "/" & p_str_comando.Split("|"c)(1) & ".ascx"
        popup.a_bol_visible = True


    End Sub

    ''' <summary>
    ''' Funcion para el aceptar de la pregunta
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        ' Acts only on "aceptarConfirmar" with argument "eliminar"; upp_detalle is refreshed for
        ' any non-Nothing e.
        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim lcls_registro As samm_datos.gui_campoTexto
                    Dim lstr_resultado As String
                    lstr_resultado = ""

                    ' Deletion is soft: the record is saved with a_bol_active set to False through
                    ' f_strActivar.
                    lcls_registro = New samm_datos.gui_campoTexto(web.f_int_usuarioActual) With {.a_int_id = Me.a_int_idRegistroSeleccionado, .a_bol_active = False}

                    lstr_resultado = lcls_registro.f_strActivar(Nothing)
                    ' A non-empty result is an error message and is raised as an exception. On
                    ' success the form returns to initial, the grid re-binds with its filter and
                    ' the selection is cleared.
                    If lstr_resultado <> "" Then
                        Throw New Exception(lstr_resultado)
                    Else
                        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.inicial
                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                    End If
                End If

            End If

            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    Private Sub s_parametrosURL()
        ' nuevo=1 opens the form in create mode; the click handler does not use its arguments.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        ' An id parameter narrows the grid filter to "id=7" and preselects row 0; Page_Load
        ' selects the same record after binding. CInt throws on a non-numeric id.
        If Request.QueryString("id") <> "" Then
            Me.a_int_idRegistroSeleccionado = CInt(Request.QueryString("id").ToString())
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id").ToString())
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        ' qry is a key for a registered filter, which is appended with " and ", giving for example
        ' "id=7 and <registered filter>".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    ''' <summary>
    ''' Duplica un registro
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' Duplicar is set before s_estadoInicial, which keeps it on postbacks; the selection is
        ' then cleared and the info panel refreshed.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        Call s_llenarInformacion()
    End Sub

End Class
End Namespace
