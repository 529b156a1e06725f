' Drives a list-and-detail page for license records: a grid of records, a tabbed detail area and a
' toolbar, with the tabs built at runtime from configuration rows. Page_PreInit picks the
' horizontal or vertical master page from a stored preference. Page_Init builds the tab views and
' the main form. Page_Load applies role permissions and, on first load, reads URL parameters and
' fills the grid. Grid selection, search, new, duplicate and delete then move the page between a
' reset state and a selected-record state. The selected record id lives in ViewState, and every
' tab control receives it through a reflected s_enlazar call.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos
Imports librerias_generales
Imports System.Reflection
Imports samcore

Namespace samm_web
Public Class frm_lic_licencia
    Inherits FormularioASPX

    Protected WithEvents griPrincipal As Global.website.samm_controles.controles_grilla
    Protected WithEvents Tabs As Global.website.samm_controles.controles_generales_tabs
    Protected WithEvents imbNuevo As Global.controles.BotonImagen
    Protected WithEvents imbDuplicar As Global.controles.BotonImagen
    Protected WithEvents imbBuscar As Global.controles.BotonImagen
    Protected WithEvents imbEliminar As Global.controles.BotonImagen
    Protected WithEvents imbImprimir As Global.controles.BotonImagen
    Protected WithEvents imbColumnas As Global.controles.BotonImagen
    Protected WithEvents imbCompartir As Global.controles.BotonImagen
    Protected WithEvents imbExportar As Global.controles.BotonImagen
    Protected WithEvents imbGirar As Global.controles.BotonImagen
    Protected WithEvents imbAyuda As Global.controles.BotonImagen
    Protected WithEvents barraHerramientas As Global.website.samm_controles.controles_barraHerramientas
    Protected WithEvents popupInterno As Global.website.samm_controles.controles_general_popup
    Protected WithEvents lbl_tituloPagina As Global.System.Web.UI.WebControls.Label
    Protected WithEvents infPrincipal As Global.website.samm_controles.controles_general_informacion

    ''' <summary>
    ''' Built by s_crearViews during Init and given one View per configured tab; it stays Nothing
    ''' when no configuration row matches the page name.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The tab control whose name equals m_str_tabla. Its state (Buscando, Nuevo, duplicar) decides
    ''' how grid binding and selection behave, so s_crearViews must run before any method that reads
    ''' it.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed on every Load from the role's "eliminar" permission, and read later when a record
    ''' is selected to decide whether Delete can be enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    Private t_usuario As IUsuario


    ''' <summary>
    ''' The page name becomes the table key used in configuration queries, popup parameters and
    ''' links. For example, a path ending in "/lic/lic_licencia.aspx" gives "lic_licencia". Views
    ''' are built here, before ViewState loads, so the dynamic controls exist in time to receive
    ''' their posted state and events.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        m_str_tabla = (Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0))
        s_inicializarControles()
        popup = popupInterno
    End Sub

    ''' <summary>
    ''' Se llama cada que se carga la pagina
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Fetched only while the field is empty, so a page instance asks the factory at most once.
        If IsNothing(t_usuario) Then
            t_usuario = FabricaUsuario.f_obtenerUsuario()
        End If
        s_inicializarBotones()
        ' URL parameters and the first grid binding only apply on the initial GET. Postbacks rely
        ' on the grid's own persisted filter and selection.
        If Not Page.IsPostBack Then

            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            ' Runs after the grid is bound so that the id from the URL is also loaded into the
            ' form, the tabs and the toolbar.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Controla los eventos comunes de la barra de herramientas.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar sends a pipe-separated command string. s_accionBarra uses the part after the
        ' first pipe.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Controla el click del botón buscar.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub imbBuscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' Acts as a toggle. The first click only switches the form into search mode and clears the
        ' selection. A second click, while already searching, runs the search with the filter the
        ' form builds and rebinds the grid.
        If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscando Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscando
            Me.a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Controla el click del botón nuevo.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub imbNuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' Resets the selection first and sets Nuevo afterwards. s_estadoInicial changes the state
        ' only on a first load, so the Nuevo state set here is the one that remains.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo
        s_llenarInformacion()
    End Sub

    ''' <summary>
    '''                               Controla el click del botón eliminar.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub imbEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        ' Only opens a confirmation popup; nothing is deleted yet. popup_aceptar carries out the
        ' deletion when the popup returns "eliminar" as its argument.
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-joined fields: the action, the confirmation message, the table key and the record
        ' id, for example "eliminar|…|lic_licencia|42".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' The popup lives inside the master's toolbar update panel, so that panel must refresh for
        ' the popup to appear during a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    '''                             Controla el click del botón girar.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub imbGirar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        ' Stores the opposite of the current layout. Page_PreInit maps "1" to the vertical master
        ' and anything else to the horizontal one, so each click flips the layout.
        Dim ck_disposicionPantalla As HttpCookie
        If web.f_bol_formularioHorizontal() Then
            ck_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            ck_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ck_disposicionPantalla.Expires = Date.Now.AddYears(100)
        Response.Cookies.Add(ck_disposicionPantalla)
        ' The master page can only be chosen in PreInit, so the page redirects to itself and the
        ' new cookie takes effect on the next request.
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' Establece los controles maestros del modulo
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
        ' With no stored preference, the vertical layout is the default. Only a value other than
        ' "1" selects the horizontal master.
        If Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "" Then
            If Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Muestra la vista o tab seleccionado
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
        ' Entry point for tab link commands; the tab name arrives as the CommandArgument.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' se gatilla el seleccionar el item en la grilla
    ''' se llenan los formulario (tambien se puede llamar al llenar la vista)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)

        ' The CommandArgument is converted to Integer through the ViewState-backed property, so a
        ' non-numeric id throws here.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' View IDs carry the "svw_" prefix, and removing those 4 characters gives the control
        ' name. For example, "svw_lic_licencia" becomes "lic_licencia". This rebinds the currently
        ' open tab to the newly selected id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()

        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            ' Delete requires both the permission and that the record's uid is not an application
            ' default record. A missing uid is checked as an empty string.
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If

        ' Points the toolbar's file link at this table and record, then enables all toolbar
        ' actions, which s_estadoInicial had disabled.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Both master update panels are refreshed so the button and toolbar changes reach the
        ' browser during a partial postback.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Ordenamiento de la grilla
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar
        ' Sorting or paging the grid drops the current selection, because the previously selected
        ' row may no longer be on screen.
        s_estadoInicial()
    End Sub

    ''' <summary>
    '''                         Paginación de la grilla
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Se encarga de activar y desactivar los botones segun los permisos del usuario.
    ''' </summary>

    Public Sub s_inicializarBotones()
        ' Uses the same page name derivation as Page_Init, so permissions are looked up under the
        ' table key.
        Dim moduloActual As String = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)

        Dim obj_seguridad As New Seguridad()
        obj_seguridad.s_setPermisos(CType(web.f_str_rolActual(), Integer))

        ' Delete is not enabled here. The flag is only stored, because Delete also depends on
        ' which record is selected.
        m_bln_puedeEliminar = obj_seguridad.f_bln_tienePermiso(moduloActual, "eliminar")

        imbImprimir.Enabled = obj_seguridad.f_bln_tienePermiso(moduloActual, "imprimir")
        imbExportar.Enabled = obj_seguridad.f_bln_tienePermiso(moduloActual, "exportar")
        imbBuscar.Enabled = obj_seguridad.f_bln_tienePermiso(moduloActual, "buscar")
        ' The form receives the same search permission as the button, so it can hide or block
        ' searching by itself.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        ' The print handler is written only on first load, unlike the share and column handlers,
        ' which are rewritten on every request.
        If Not Page.IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        ' When the current company is not a leaf and the table is multi-company, New is disabled
        ' and Share keeps whatever state it already has. Otherwise both follow the role's
        ' permissions.
        If web.f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = obj_seguridad.f_bln_tienePermiso(moduloActual, "crear")
            imbCompartir.Enabled = obj_seguridad.f_bln_tienePermiso(moduloActual, "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("lic_licencia") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = obj_seguridad.f_bln_tienePermiso(moduloActual, "crear")
                imbCompartir.Enabled = obj_seguridad.f_bln_tienePermiso(moduloActual, "compartir")
            End If
        End If

        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = obj_seguridad.f_bln_tienePermiso(moduloActual, "duplicar")
        ' Copied after the company check above, so the form's create permission also reflects the
        ' multi-company rule.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled


        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = obj_seguridad.f_bln_tienePermiso(moduloActual, "editar")
        ' The icon shows the layout the Rotate button will switch to, not the current one.
        If web.f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help page receives the page file name without any query string.
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub

    ''' <summary>
    ''' Carga y enlaza los controles necesarios a la pagina
    ''' </summary> 
    ''' <remarks></remarks>
    Public Sub s_inicializarControles()
        ' s_crearViews must run first: s_llenarInformacion and s_estadoInicial both use the views
        ' and m_obj_formulario. During Init, ViewState has not loaded yet, so the selected id read
        ' here is 0 on every request.
        s_crearViews()
        s_llenarInformacion()

        ' Inserted into the master's general content placeholder. Tabs and toolbar are bound after
        ' the views exist so their links can target them.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Llena el cuadro de informacion, se puede llenar desde adentro de cada tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_llenarInformacion()
        ' The table from f_tbl_Informacion is rendered to plain HTML and handed to the information
        ' box together with the table key and the selected id.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub


    ''' <summary>
    '''          Llena el cuadro de información, se puede llenar desde adentro de cada tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Function f_tbl_Informacion() As Table
        ' Loads the selected record for the current user and builds a single cell that stacks a
        ' label and value for the license and then for its code, separated by line breaks.
        Dim t_tbl_informacion As New Table
        Dim t_tlr_fila As New TableRow
        Dim t_tlc_celda As New TableCell

        Dim a_obj_tpdoc As New samm_datos.lic_licencia(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())

        t_tlc_celda.Controls.Add(New LiteralControl("<br/>"))
        Dim lbl_valor As New Label
        Dim lbl_etiqueta As New Label
        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.lic_licencia_licencia + ": "
        lbl_valor.Text = a_obj_tpdoc.a_str_licencia
        t_tlc_celda.Controls.Add(lbl_etiqueta)
        t_tlc_celda.Controls.Add(New LiteralControl("<br/>"))
        t_tlc_celda.Controls.Add(lbl_valor)
        t_tlc_celda.Controls.Add(New LiteralControl("<br/>"))
        lbl_valor = New Label
        lbl_etiqueta = New Label
        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.lic_licencia_licencia_codigo + ": "
        lbl_valor.Text = a_obj_tpdoc.a_str_licencia_codigo
        t_tlc_celda.Controls.Add(lbl_etiqueta)
        t_tlc_celda.Controls.Add(New LiteralControl("<br/>"))
        t_tlc_celda.Controls.Add(lbl_valor)

        t_tlr_fila.Controls.Add(t_tlc_celda)
        t_tbl_informacion.Controls.Add(t_tlr_fila)
        Return t_tbl_informacion
    End Function

    ''' <summary>
    ''' muestra el tab a seleccionar, se hace el get del ascx y se pega en el multiview
    ''' </summary>
    ''' <param name="p_str_nombreControl"></param>
    ''' <remarks></remarks>
    Protected Sub s_mostrarTab(p_str_nombreControl As String)
        Dim t_obj_control As Object
        ' The view is found by the "svw_" prefix plus the name, and the control inside it by the
        ' bare name. This works because s_crearViews assigns both IDs that way.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim t_objMetodo As MethodInfo
        t_obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Every tab control is expected to expose a public s_enlazar that takes the record id. If
        ' the method is missing, t_objMetodo is Nothing and the Invoke call throws.
        t_objMetodo = t_obj_control.GetType.GetMethod("s_enlazar")
        Try
            t_objMetodo.Invoke(t_obj_control, New Object() {Me.a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Reflection wraps errors raised by the invoked method. The inner exception, when
            ' present, gives the real message and is kept as the cause.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    ''' <summary>
    '''   CrearViews de MultiView para cada Tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_crearViews()
        Dim vw_vistas As View
        Dim dtt_tabs As DataTable
        Dim dtt_funcionalidades As DataTable
        Dim int_idFuncionalidad As Integer

        Dim str_control As String
        Dim obj_control As Control
        Dim tbl_formulario As Table
        Dim tlr_fila As TableRow
        Dim tlc_celda As TableCell

        ' Type 3 rows are looked up by this page's name, with single quotes doubled for the
        ' filter. Only the first match is used. Its id then selects the type 1 rows, which become
        ' the tabs in "orden" order.
        dtt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=3 and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If dtt_funcionalidades.Rows.Count > 0 Then
            int_idFuncionalidad = dtt_funcionalidades.Rows(0)("id")

            dtt_tabs = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=1 and id_funcionalidad=" & int_idFuncionalidad, "orden", "", "")
            m_mvw = New MultiView()
            For Each dtr_tab As DataRow In dtt_tabs.Rows
                vw_vistas = New View()
                ' The "svw_" prefix on each view ID is what s_mostrarTab and
                ' s_seleccionarItemGrilla rely on when they convert between view IDs and control
                ' names.
                vw_vistas.ID = "svw_" & dtr_tab("nombreControl")

                tbl_formulario = New Table()
                tbl_formulario.CellPadding = 0
                tbl_formulario.CellSpacing = 0
                tbl_formulario.Width = New Unit(100, UnitType.Percentage)

                tlr_fila = New TableRow()
                tlc_celda = New TableCell()
                tlc_celda.ColumnSpan = 3
                tlc_celda.CssClass = "tbl_marcoFormulario"

                ' Secondary tabs load from the lic controls folder. The tab named like the page is
                ' the main form. It becomes m_obj_formulario, and its ActualizaGrilla event is
                ' wired to s_enlazarGrilla.
                If dtr_tab("nombreControl") <> m_str_tabla Then
                    str_control = dtr_tab("nombreControl")
                    obj_control = Me.LoadControl("~/controles/lic/" & str_control & ".ascx")
                Else

                    str_control = m_str_tabla
                    If Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "" Then
                        If Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                            obj_control = Me.LoadControl("~/controles/formsV/" & str_control & ".ascx")
                        Else
                            obj_control = Me.LoadControl("~/controles/formsV/" & str_control & ".ascx")
                        End If
                    Else
                        obj_control = Me.LoadControl("~/controles/formsV/" & str_control & ".ascx")
                    End If
                    m_obj_formulario = CType(obj_control, formularioASCX)
                    AddHandler CType(obj_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The control ID is set to the configured name so that FindControl in s_mostrarTab
                ' can locate it.
                obj_control.ID = str_control
                tlc_celda.Controls.Add(obj_control)
                tlr_fila.Controls.Add(tlc_celda)
                tbl_formulario.Controls.Add(tlr_fila)

                ' Footer row with three cells, 8-pixel image corners and a middle filler cell. The
                ' content row's ColumnSpan of 3 matches it.
                tlr_fila = New TableRow()
                tlc_celda = New TableCell()
                Dim img_aux As New Image
                img_aux.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tlc_celda.Controls.Add(img_aux)
                tlc_celda.HorizontalAlign = HorizontalAlign.Left
                tlc_celda.Width = New Unit(8, UnitType.Pixel)
                tlr_fila.Controls.Add(tlc_celda)

                tlc_celda = New TableCell()
                tlc_celda.CssClass = "td_pieFormulario"
                tlr_fila.Controls.Add(tlc_celda)

                tlc_celda = New TableCell()
                img_aux = New Image
                img_aux.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tlc_celda.Controls.Add(img_aux)
                tlc_celda.HorizontalAlign = HorizontalAlign.Right
                tlc_celda.Width = New Unit(8, UnitType.Pixel)
                tlr_fila.Controls.Add(tlc_celda)

                tbl_formulario.Controls.Add(tlr_fila)

                vw_vistas.Controls.Add(tbl_formulario)
                m_mvw.Views.Add(vw_vistas)
            Next
            ' The first tab in "orden" order is shown by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If

    End Sub

    ''' <summary>
    '''     Controla el evento de actualización de la grilla.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)
        Dim dtt_registros As DataTable
        Dim str_filtro As String = ""

        ' Where the filter comes from depends on the event. "actualizagrilla" supplies a new
        ' filter. "guardarregistro" keeps the grid's current filter and selects the saved record.
        ' A Nothing event also keeps the grid's filter. Any other command name leaves the filter
        ' empty.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then

                str_filtro = griPrincipal.a_str_filtro
                ' The grid lists records by fechaModificacion descending. When it is sorted that
                ' way, or not sorted at all, a record just saved sits in the first row, so index 0
                ' is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))

            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
        End If
        If str_filtro Is Nothing Then str_filtro = ""
        ' Single quotes and quote-percent pairs are replaced with alt_ tokens before the filter is
        ' registered. The export window then receives a filter key instead of raw SQL text.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query only counts rows for the grid's pager. The second fetches the visible
        ' rows, with a top clause and grid columns. It applies the company restriction only when
        ' the table is multi-company.
        dtt_registros = samm_datos.lic_licencia.f_dttlic_licencias(str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("lic_licencia"))
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_registros.Rows(0)("cuenta"))
        dtt_registros = samm_datos.lic_licencia.f_dttlic_licencias(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("lic_licencia", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("lic_licencia"), web.f_str_empresaActual, ""))

        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dtt_registros, False)

        ' A result with exactly one row selects that row automatically, except while creating a
        ' new record, so the blank form is not overwritten.
        If dtt_registros.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> samm_logica.enu_estadoFormulario.Nuevo Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_registros.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Evento encargado de generar los cambios en la grilla y barra de herramientas, para que coincidan con el llamado en el estado inicial
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_estadoInicial()
        ' Returns the page to a state with nothing selected: id 0 in the page, the grid and the
        ' form. On a first load it also sets the form to Buscando. On postbacks it keeps the
        ' form's state, which New and Duplicate rely on.
        Me.a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscando
        End If
        ' Rebinds the main form tab with id 0.
        s_mostrarTab(m_str_tabla)

        ' Tab links, Delete and every toolbar action stay disabled until a record is selected.
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.a_str_parametrosLink = "calculoModulos,t=mod&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    ''' <summary>
    '''                           Gatilla la visualización del popup que controla acciones específicas de cada ususario
    '''                           Aquellos comandos no reconocidos, los abre de manera manual.
    ''' </summary>
    ''' <param name="p_str_comando">Comando asociado a la acción que se quiere realizar.</param>
    ''' <remarks></remarks>
    Private Sub s_accionBarra(p_str_comando As String)
        ' The popup receives the selected id as its parameter.
        popup.a_str_parametro = a_int_idRegistroSeleccionado

        ' The culture code is the first three characters of the second-to-last URL segment. For a
        ' segment "abc/", that gives "abc". It selects both the resource set and the folder of the
        ' popup control.
        Dim t_cultura As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim t_res_textos As System.Resources.ResourceManager = New System.Resources.ResourceManager("Resources.res_etiquetas_" & t_cultura, Assembly.Load("App_GlobalResources"))

        ' The command must contain at least one pipe. The text after it serves both as the title's
        ' resource key and as the control file name. For example, "x|calculo" loads
        ' "abc/calculo.ascx".
        popup.a_str_titulo = t_res_textos.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = t_cultura & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    ''' <summary>
    '''                   Evento que se gatilla al aceptar un diálogo de confirmación del módulo actual.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            ' Deleting a record marks it inactive through f_strActivar rather than removing it. A
            ' non-empty reply is an error message and is thrown. On success the grid is rebound
            ' and the page returns to the reset state.
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim str_respuesta As String = ""

                Dim obj_temp As New samm_datos.lic_licencia(web.f_int_usuarioActual)
                obj_temp.a_int_id = a_int_idRegistroSeleccionado
                obj_temp.a_bol_active = False
                str_respuesta = obj_temp.f_strActivar(Nothing)

                If str_respuesta <> "" Then
                    Throw New Exception(str_respuesta)
                Else
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscando
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If

            ' "actualizar" only rebinds the main form tab with the current selection.
            If CType(e, CommandEventArgs).CommandName = "actualizar" Then
                'solo actualización de la vista-tab seleccionada
                s_mostrarTab(m_str_tabla)
            End If

            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    ''' <summary>
    ''' Revisa la URL en busca de parámetros para adaptar la pantalla a los requerimientos de este.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_parametrosURL()
        ' nuevo=1 behaves like pressing New before the grid is bound. s_enlazarGrilla then skips
        ' automatic single-row selection because the form is in Nuevo state.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)

        End If
        ' An id parameter narrows the grid filter to that record and preselects row 0. Page_Load
        ' then binds with this filter and loads the record into the form.
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        ' A registered filter from qry is combined with AND. For example, id=5 together with a
        ' filter "activo=1" gives "id=5 and activo=1".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    ''' <summary>
    ''' Controla el click del botón duplicar.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' The duplicar state is set before the reset, and s_estadoInicial keeps it on a postback.
        ' The form therefore stays in duplicate mode while the selection is cleared.
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub


#Region "Propiedades"
    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks. When nothing has been stored, the
    ''' Nothing value converts to 0, meaning no record is selected.
    ''' </summary>
    Property a_int_idRegistroSeleccionado As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
#End Region

End Class
End Namespace
