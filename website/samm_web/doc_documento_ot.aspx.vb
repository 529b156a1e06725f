' Drives a page that lists work-order documents in a grid and shows the selected one in a tabbed
' form, with a toolbar, info panels and popups. PreInit picks a horizontal or vertical master page
' from a saved preference. Init builds one view per permitted tab and registers client scripts.
' Load reads query-string parameters, binds the grid and may select a record. Most later actions
' end in s_enlazarGrilla, which rebuilds the filter and rebinds the grid, or in
' s_seleccionarItemGrilla, which loads the chosen document into the tabs, toolbar, info panels and
' print button. The selected id lives in view state and is read by almost every method.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Resources
Imports System.Text.RegularExpressions
Imports website.samm_web.web

Namespace samm_web
Public Class frm_doc_documento_ot
    Inherits FormularioDocumento


    ''' <summary>
    ''' Id of the document shown in the form, kept in view state so it survives postbacks; before
    ''' anything is stored the getter yields Nothing, which converts to 0, and 0 is the "no record
    ''' selected" value every caller tests for.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Int32
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Int32)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    'GENERALES
    Private m_mvw As MultiView
    ''' <summary>
    ''' Main form user control for this table, loaded in s_crearViews; most methods read or set its
    ''' state (Consulta, Insercion, Duplicado), selected id and permission flags, so s_crearViews
    ''' must run before any of them.
    ''' </summary>
    Private m_obj_formulario As formularioASCX

    ''' <summary>
    ''' Page name without folder or ".aspx", derived in Page_Init; it names the main view ("svw_" +
    ''' name), the main form control file, the toolbar popups and the export and column links.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Delete permission flag; s_inicializarBotones resets it to False on every load.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean


    ''' <summary>
    ''' Runs before view state is restored, so the dynamic views and the main form control are
    ''' rebuilt here on every request; that lets their events and posted values bind on postbacks.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        Dim str_urlToken As String = String.Empty
        Dim str_urlReporte As String = String.Empty
        Dim str_urlAPI As String = String.Empty
        Dim str_urlUsuario As String = String.Empty
        ' Script files are registered only on the first load, each with the version string
        ' appended as a query so browsers fetch a fresh copy when the version changes.
        If IsPostBack = False Then
            Dim str_caracteristicas As String = New samm_web.web().strVersion()
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "jqOT", "../../js/bootstrap/jquery.js?" & str_caracteristicas)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Equipo", "../../js/Equipo/Equipo.js?" & str_caracteristicas)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "barraHerramientas", "../../js/Interfaz/barraHerramientas.js?" & str_caracteristicas)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "arbol", "../../js/interfaz/arbol.js?" & str_caracteristicas)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "ot", "../../js/Documento/ot.js?" & str_caracteristicas)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "reporteMasivo", "../../js/reporte/ReporteMasivo.js?" & str_caracteristicas)

        End If

        ' Takes the part of the raw URL before "?", keeps the last "/" segment and cuts it at
        ' ".aspx"; for "/forms/doc/doc_documento_ot.aspx?id=5" this yields "doc_documento_ot".
        m_str_tabla = Split(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length - 1), ".aspx")(0)

        ' Needs m_str_tabla already set, because the views and the main form control are located
        ' by that name.
        s_inicializarControles()

        ' Fills the four URL variables by reference for this table; the startup script then writes
        ' them, with the table and the grid's current filter, into global JavaScript variables
        ' read by the mass-report script.
        FormularioASPX.s_obtenerConfiguracionReporteMasivo(m_str_tabla, str_urlToken, str_urlAPI, str_urlUsuario, str_urlReporte)
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "continuarReporte", "urlToken='" & HttpUtility.JavaScriptStringEncode(str_urlToken) & "';urlAPI='" & HttpUtility.JavaScriptStringEncode(str_urlAPI) & "';urlTabla='" & HttpUtility.JavaScriptStringEncode(m_str_tabla) & "';urlFiltro='" & griPrincipal.a_str_filtro & "';urlReporte='" & HttpUtility.JavaScriptStringEncode(str_urlReporte) & "';urlUsuario='" & HttpUtility.JavaScriptStringEncode(str_urlUsuario) & "';", True)

        'Asignacion popup
        MyBase.popup = popupInterno

    End Sub


    ''' <summary>
    ''' Copies the selected id into the session on every load, sets button permissions, and on the
    ''' first request only applies URL parameters, binds the grid and opens the record given by
    ''' "id".
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Session("a_int_idRegistroSeleccionado") = a_int_idRegistroSeleccionado


        ' Runs on every load, postbacks included, because the enabled states and client click
        ' scripts it sets are not kept between requests.
        s_inicializarBotones()

        If Not IsPostBack Then
            ' Se ejecuta cuando carga la página por primera vez
            s_parametrosURL()
            ' s_parametrosURL has already stored any filter from the URL in the grid, and binding
            ' with no event arguments makes s_enlazarGrilla use that stored filter.
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' Selects the record named by "id" a second time after binding, so the tabs,
                ' toolbar and print button reflect it.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If

    End Sub

    ''' <summary>
    ''' The toolbar passes its command string as the CommandArgument, in the form
    ''' "action|popupControl", which s_accionBarra splits.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub


    Protected Sub imbBuscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' Works as a toggle: if the form is already in search mode, the search is dropped and the
        ' grid is rebound with the filter the form builds; otherwise the form switches to search
        ' mode with no record selected.
        If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta Then
            ' Se ejecuta para cancelar la búsqueda basados en criterios de búsqueda
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            ' The mode must be set before s_estadoInicial, which only forces Consulta on a first
            ' load, so it does not override the choice on a postback.
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Shows the main form view, clears the selection and puts the form in insert mode.
    ''' </summary>
    Protected Sub imbNuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & m_str_tabla))
        ' Turns off the required-attribute flag on the main form control, found inside the view
        ' just made active under the table's name.
        CType(m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(m_str_tabla), formularioASCX).a_bln_atributoObligatorio = False
        a_int_idRegistroSeleccionado = 0
        ' s_estadoInicial runs before the mode is set to Insercion, because on a first load (the
        ' "nuevo" URL path) it forces Consulta and would otherwise undo insert mode.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insercion
        s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Deletes the per-user temporary file that holds serialized form data for this page; it is
    ''' called on every reset so stale data is not reloaded.
    ''' </summary>
    Public Sub s_eliminarSerializado()
        ' The file name is the raw URL from "doc_" up to ".aspx", plus "_" and the user id; for
        ' ".../doc_documento_ot.aspx" and user 7 it is "doc_documento_ot_7.dat" in archivos/temp.
        Dim p_str_archivoSerializado As String = HttpContext.Current.Server.MapPath("../../archivos/temp/") & Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & f_int_usuarioActual() & ".dat"

        If System.IO.File.Exists(p_str_archivoSerializado) = True Then
            System.IO.File.Delete(p_str_archivoSerializado)
        End If


    End Sub

    ''' <summary>
    ''' Opens a confirmation popup instead of deleting at once; popup_aceptar receives the answer as
    ''' the "aceptarConfirmar" command with the argument "eliminar".
    ''' </summary>
    Protected Sub imbEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Parameter is pipe-separated: "eliminar", the confirmation text, the table name and the
        ' selected id.
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

    End Sub
    ''' <summary>
    ''' Flips the layout preference and reloads the page, since the master page can only be chosen
    ''' in PreInit.
    ''' </summary>
    Protected Sub imbGirar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim c As HttpCookie
        ' Page_PreInit treats any non-empty value other than "1" as horizontal, so a horizontal
        ' page writes "1" (vertical next time) and a vertical one writes "0".
        If f_bol_formularioHorizontal() Then
            c = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            c = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        c.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(c)
        ' Redirecting to the same URL makes a new request, where PreInit reads the new cookie.
        Response.Redirect(Request.RawUrl)
    End Sub
    ''' <summary>
    ''' Runs after all Load handlers, so the grid, tabs and form are ready before the search popup
    ''' or the association popups are opened.
    ''' </summary>
    Protected Sub Page_LoadComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete



        If Not IsPostBack Then
            ' Se ejecuta cuando carga la página por primera vez
            If Request.QueryString("b") <> "" Then
                ' A "b" value of 1 opens the attribute-search popup on first load; CDbl means a
                ' non-numeric value raises an exception.
                If CDbl(Request.QueryString("b")) = 1 Then
                    s_accionBarra("buscar|pop_buscarXatributos")
                End If
            End If
        End If
        If Me.Page.IsPostBack Then
            ' On postbacks, reads the id of the control that raised the event and its argument
            ' from the request, and routes associate or dissociate link clicks to s_asociar or
            ' s_desasociar.
            If Me.Page.Request.Params(postEventSourceID).ToString.Contains("lkb_asociar") Then
                s_asociar(Me.Page.Request.Params(postEventArgumentID).ToString)
            End If
            If Me.Page.Request.Params(postEventSourceID).ToString.Contains("lkb_desasociar") Then
                s_desasociar(Me.Page.Request.Params(postEventArgumentID).ToString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Chooses the master page before controls exist: the horizontal layout only when the stored
    ''' preference is present and not "1", otherwise vertical, including when no preference is
    ''' saved.
    ''' </summary>
    Protected Sub Page_PreInit(sender As Object, e As System.EventArgs) Handles Me.PreInit
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
            If f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
                Exit Sub
            End If
        End If
        MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
    End Sub

    ''' <summary>
    ''' Handler form of s_mostrarTab: the tab's control name arrives as the CommandArgument.
    ''' </summary>
    Protected Sub s_mostrarTab(sender As Object, e As System.EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Loads the document with the given id and refreshes everything tied to it: active tab, info
    ''' panels, tab links, locks, toolbar links and hidden buttons, and the print action.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The id arrives as the CommandArgument; callers pass it from the grid, the URL, the saved
        ' form or a popup.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' On a first load with "nc=1" and a comments tab link present, the comments tab opens;
        ' otherwise the active view is shown again.
        If IsPostBack = False And Request.QueryString("nc") = "1" And Not Tabs.FindControl("lnk_inc_comentarios") Is Nothing Then
            s_mostrarTab("inc_comentarios")
        Else
            ' Rebuilds the active tab's control name by dropping the 4-character "svw_" prefix
            ' from the view id; "svw_doc_documento_ot" gives "doc_documento_ot".
            s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        End If

        ' Stores the generic document in the inherited field, used by the info panels and the
        ' state checks below; the work-order record supplies the equipment id and the workshop
        ' flag.
        m_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual())
        Dim d_documentoOT As New capadatos.samm_datos.doc_documento_ot(a_int_idRegistroSeleccionado, f_int_usuarioActual())
        s_llenarInformacion()
        m_obj_formulario.Focus()
        ' Tab links are enabled for this id, after s_estadoInicial disabled them.
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            imbEliminar.Enabled = False
        Else
            imbEliminar.Enabled = False
        End If
        ' Lets the base page lock the form according to the document's state, after
        ' s_llenarInformacion has filled it.
        s_bloquearPorEstado(m_obj_formulario, a_int_idRegistroSeleccionado)

        ''Procesar Barra de herramientas
        barraHerramientas.a_int_idDocumento = a_int_idRegistroSeleccionado
        ' Builds the toolbar's link parameters as "|"-separated "command,querystring" pairs; with
        ' id 12 and equipment 3 it includes "reportar,ot=12" and "hojaVida,t=e&id=3". The second
        ' argument to f_str_parametrosBarra is True when the order is not in the workshop or has
        ' no equipment.
        barraHerramientas.a_str_parametrosLink = f_str_parametrosBarra(New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, -1), Not d_documentoOT.a_bol_enTaller Or d_documentoOT.a_int_id_equipo = 0) & "|reportar,ot=" & a_int_idRegistroSeleccionado & "|planear,d=" & a_int_idRegistroSeleccionado & "|quienpaga,d=" & a_int_idRegistroSeleccionado & "|hojaVida,t=e&id=" & d_documentoOT.a_int_id_equipo & "|correo,d=" & a_int_idRegistroSeleccionado & "|itemDocumento,d=" & a_int_idRegistroSeleccionado & "|archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|programar,ot=" & a_int_idRegistroSeleccionado & "|crearalquiler,src=" & a_int_idRegistroSeleccionado & "|reporteUnificado,idot=" & a_int_idRegistroSeleccionado & "|comodin,id=" & a_int_idRegistroSeleccionado & "|atributosDocumento,id_documento=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False

        ' Loads the state record of the document's current state, whose code drives which toolbar
        ' commands stay visible.
        Dim docEstado As New capadatos.samm_datos.doc_estadoTipoDocumento(m_obj_documento.a_int_id_estadoTipoDocumento, -1)
        Dim str_ocultar As String = ""

        ' In states NUE, CER and CAN, or when the user may not edit, every command of this form is
        ' hidden except an allowed list and commands whose names start with "gen".
        If docEstado.a_str_estadoTipoDocumento_codigo = "NUE" Or docEstado.a_str_estadoTipoDocumento_codigo = "CER" Or docEstado.a_str_estadoTipoDocumento_codigo = "CAN" Or m_obj_formulario.a_bln_puedeEditar = False Then
            Dim dtt_gui As DataTable
            ' First finds the menu form entry for 'doc_documento_ot', then lists its form
            ' commands; Rows(0) assumes that entry exists.
            dtt_gui = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("nombreControl='doc_documento_ot' and esmenu=1 and id_tipoFuncionalidad=" & samm_logica.enu_tipoFuncionalidad.formulario, "", "id", f_str_empresaActual("gui_funcionalidad"))
            dtt_gui = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_funcionalidad=" & dtt_gui.Rows(0).Item("id") & " and id_tipoFuncionalidad=" & samm_logica.enu_tipoFuncionalidad.comandoFormulario, "", "id,nombreComando", f_str_empresaActual("gui_funcionalidad"))
            Dim arr_comandos() As String
            ' CER and CAN get a shorter allowed list, without planear, cerrar, reportar and
            ' reporteUnificado.
            If docEstado.a_str_estadoTipoDocumento_codigo = "CER" Or docEstado.a_str_estadoTipoDocumento_codigo = "CAN" Then
                arr_comandos = New String() {"aprobar", "hojaVida", "archivos", "pop_programacionTecnicos", "buscar", "correo", "parametros", "desmontarEquipo", "pop_reporteMasivo"}
            Else
                arr_comandos = New String() {"aprobar", "planear", "cerrar", "hojaVida", "archivos", "pop_programacionTecnicos", "buscar", "correo", "parametros", "desmontarEquipo", "reportar", "reporteUnificado", "pop_reporteMasivo"}
            End If
            For Each dtr_dtr As DataRow In dtt_gui.Rows
                ' Each hidden command is appended with a leading comma, which is removed when the
                ' list is assigned to the toolbar.
                If Array.IndexOf(arr_comandos, dtr_dtr.Item("nombreComando")) = -1 Then
                    If dtr_dtr.Item("nombreComando").ToString.StartsWith("gen") = False Then
                        str_ocultar = str_ocultar & "," & dtr_dtr.Item("nombreComando")
                    End If
                End If

            Next
        End If

        ' Adds further commands to hide: "aprobar" when approval is not possible, "cerrar" when
        ' closing is not possible, and "hojaVida" when the order has no equipment; with neither
        ' possible and equipment 0 the text is "aprobar,cerrar,hojaVida".
        Dim str_sePuede As String = IIf(bln_sePuedeAprobar() = False, "aprobar", "")
        str_sePuede = str_sePuede & IIf(str_sePuede = "", "", ",") & IIf(bln_sePuedeCerrar() = False, "cerrar", "")
        str_sePuede = str_sePuede & IIf(d_documentoOT.a_int_id_equipo > 0, "", ",hojaVida")

        If str_ocultar <> "" Then
            ' Substring(1) drops the first leading comma, so ",x,y" becomes "x,y", and the
            ' state-based names are joined after a comma.
            barraHerramientas.a_str_ocultarBotonBarra = str_ocultar.Substring(1) & IIf(str_sePuede = "", "", "," & str_sePuede)
        Else
            barraHerramientas.a_str_ocultarBotonBarra = str_sePuede
        End If


        ' Binding with True applies the link parameters and hidden list set above; s_estadoInicial
        ' binds with False.
        barraHerramientas.s_enlazar(True)

        ' A report id greater than 0 means a configured report exists; with the
        ' "impresionPreferencial" preference set to "1" printing opens it as a PDF in a new
        ' window, and every other case opens the standard print popup.
        Dim a_int_idReporte As Integer = samm_logica.Documento.f_int_obtener_idReporte(a_int_idRegistroSeleccionado, f_int_usuarioActual, f_str_empresaActual)
        Dim str_urlBase As String = "../.."
        Dim str_rutaImp As String = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
        If a_int_idReporte > 0 Then
            If f_str_leerPreferencia(samm_logica.enu_preferencias.impresionPreferencial.ToString) <> "" Then
                If f_str_leerPreferencia(samm_logica.enu_preferencias.impresionPreferencial.ToString) = "1" Then
                    imbImprimir.OnClientClick = "javascript:window.open('" & str_urlBase & "/forms/rep/exportarReporte.aspx?r=" & a_int_idReporte & "&acep=1&t=doc_documento_salida&key=rfi&id=" & a_int_idRegistroSeleccionado & "&exportPDF=1','_blank')"
                Else
                    imbImprimir.OnClientClick = str_rutaImp
                End If
            Else
                imbImprimir.OnClientClick = str_rutaImp
            End If
        Else
            imbImprimir.OnClientClick = str_rutaImp
        End If
        ' Both update panels are refreshed so partial postbacks redraw the buttons and the
        ' toolbar.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Sorting the grid resets the page, clearing the selected record, tabs and toolbar.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Paging also resets the page, so no record stays selected after moving to another grid page.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Sets each button's enabled state and client script from the role's permissions on this page,
    ''' named by the last path segment before ".aspx", and passes the results on to the main form.
    ''' </summary>
    Public Sub s_inicializarBotones()

        ' Permisos de botones
        Dim seguridad As New samm_logica.Seguridad()
        ' Loads the permissions of the current role once; every check below asks it for an action
        ' ("imprimir", "exportar", "crear", ...) on this page.
        seguridad.s_setPermisos(CInt(f_str_rolActual))

        m_bln_puedeEliminar = False

        ' The search permission is copied to the form so its own search controls follow the
        ' button.
        imbImprimir.Enabled = seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' In a leaf company creating and sharing follow permissions; otherwise creating is
        ' disabled when this table is multi-company, and only if it is not are both taken from
        ' permissions.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If samm_logica.Aplicacion.f_bol_tablaMultiempresa("doc_documento.ot") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If

        End If

        ' Without a "src" parameter, creating is further limited by whether the document flow
        ' allows a new work order; m_enu_tipoDocumento is set by s_estableceTipoDoc.
        If imbNuevo.Enabled And Request.QueryString("src") = "" Then
            imbNuevo.Enabled = samm_logica.Documento.f_bln_puedeCrear(New capadatos.samm_datos.doc_documento(-1), m_enu_tipoDocumento, f_str_empresaActual("doc_flujoDocumento"))
        End If


        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' The form mirrors the final create state, so it does not allow what the New button
        ' refuses.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        ' Edit permission is read from the same permission set and later used by
        ' s_seleccionarItemGrilla to hide commands.
        m_obj_formulario.a_bln_puedeEditar = seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The rotate button shows the layout it will switch to: the vertical icon when the page is
        ' horizontal.
        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help window receives the page file name, without query string, as "frm".
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
        ' Re-registers the client function that refreshes the page after a new document is created
        ' elsewhere.
        s_scriptPostBackNuevoDoc()

    End Sub

    ''' <summary>
    ''' Called from Page_Init: builds the views, fills the info panels, adds the multiview to the
    ''' master page's content area and binds the tabs and toolbar.
    ''' </summary>
    Public Sub s_inicializarControles()

        ' Must run first, because the multiview and main form control it creates are used by every
        ' later step.
        s_crearViews()
        s_llenarInformacion()

        ' The multiview is added inside the master's form under "cph_general"; being added during
        ' Init lets its controls restore view state.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        ' Resetting only on the first load keeps the selection and mode that view state restores
        ' on postbacks.
        If Not IsPostBack Then
            s_estadoInicial()
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the desktop and mobile info panels for the selected id; with no selection the
    ''' mobile panel gets empty HTML and the desktop panel gets the empty table from
    ''' f_tbl_Informacion.
    ''' </summary>
    Public Sub s_llenarInformacion()

        ' The desktop panel's table and id are only set for a real record; its HTML is always
        ' replaced at the end of this method.
        If a_int_idRegistroSeleccionado > 0 Then
            infPrincipal.a_str_tabla = m_str_tabla
            infPrincipal.a_int_id = a_int_idRegistroSeleccionado
            infPrincipal.s_eligeTabla()

            infPrincipal.a_str_textoHtml = ""
        End If

        ' Both branches set the same table and id on the mobile panel and call s_eligeTabla; only
        ' its HTML differs.
        If a_int_idRegistroSeleccionado > 0 Then
            InformacionMovil.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_InformacionMovil(), False)
            InformacionMovil.a_str_tabla = m_str_tabla
            InformacionMovil.a_int_id = a_int_idRegistroSeleccionado
            InformacionMovil.s_eligeTabla()
        Else
            InformacionMovil.a_str_textoHtml = ""
            InformacionMovil.a_str_tabla = m_str_tabla
            InformacionMovil.a_int_id = a_int_idRegistroSeleccionado
            InformacionMovil.s_eligeTabla()
        End If



        ' Renders the desktop table to plain HTML; f_tbl_Informacion reloads the document each
        ' time.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)


    End Sub

    ''' <summary>
    ''' Builds the mobile info table: a row with the state cell, the number and document text, the
    ''' reported hour meter and the attributes, and a second row of document links.
    ''' </summary>
    Public Function f_tbl_InformacionMovil() As Table
        Dim tbl_nuevo As New Table
        Dim tr_fila As New TableRow
        Dim td_columna As New TableCell
        ' Loads the document when none is cached or when the cached one has id 0; a cached
        ' document with another id is reused.
        If m_obj_documento Is Nothing And a_int_idRegistroSeleccionado > 0 Then
            m_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual())
        Else
            If Not m_obj_documento Is Nothing AndAlso m_obj_documento.a_int_id = 0 Then
                m_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual())
            End If
        End If

        ' With no loaded document (id 0), the table stays empty and only the unused cell's height
        ' is set.
        If Not m_obj_documento Is Nothing AndAlso m_obj_documento.a_int_id > 0 Then
            With m_obj_documento
                tr_fila.Controls.Add(f_tr_estadoDocumentoMovil(m_obj_documento))

                Dim lbl_doc As New Label
                Dim lbl_docEtiqueta As New Label
                Dim lbl_Hor As New Label
                Dim lbl_HorEtiqueta As New Label

                lbl_doc.CssClass = "lbl_textoInformacion"
                lbl_docEtiqueta.CssClass = "lbl_etiquetaInformacion"
                lbl_Hor.CssClass = "lbl_textoInformacion"
                lbl_HorEtiqueta.CssClass = "lbl_etiquetaInformacion"


                lbl_docEtiqueta.Text = Resources.res_metadata.doc_documento_documento & ": "
                lbl_doc.Text = .a_str_documento
                ' Gets this document's traceability rows (hour meter, equipment, document) for the
                ' current company.
                Dim dtt_traza As DataTable = capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_documento=" & m_obj_documento.a_int_id & "", "id", "horometro,id_equipo,id_documento", f_str_empresaActual)
                ' The hour meter shown is the one in the last row returned; with no rows both hour
                ' meter labels stay empty.
                If dtt_traza.Rows.Count > 0 Then
                    Dim dtr_fila As DataRow = dtt_traza.Rows(dtt_traza.Rows.Count - 1)
                    lbl_HorEtiqueta.Text = "Horometro reportado: "
                    lbl_Hor.Text = dtr_fila("horometro")
                End If

                td_columna = New TableCell
                td_columna.Controls.Add(f_lbl_numeroDoc(a_int_idRegistroSeleccionado, False))
                td_columna.Controls.Add(New LiteralControl("<br/>"))
                td_columna.Controls.Add(lbl_docEtiqueta)
                td_columna.Controls.Add(New LiteralControl("<br/>"))
                td_columna.Controls.Add(lbl_doc)

                tr_fila.Controls.Add(td_columna)

                td_columna = New TableCell

                td_columna.Controls.Add(New LiteralControl("<br/>"))
                td_columna.Controls.Add(lbl_HorEtiqueta)
                td_columna.Controls.Add(New LiteralControl("<br/>"))
                td_columna.Controls.Add(lbl_Hor)
                tr_fila.Controls.Add(td_columna)
                tbl_nuevo.Controls.Add(tr_fila)

                '******************* linea 3

                Dim tr_filaEnlaces As New TableRow

                td_columna = New TableCell
                Dim doc_OT As New capadatos.samm_datos.doc_documento_ot(a_int_idRegistroSeleccionado, f_int_usuarioActual())


                ' The links table needs the equipment id from the work-order record, so that
                ' record is loaded here besides the generic document.
                td_columna.Controls.Add(f_tbl_linksDoc(a_int_idRegistroSeleccionado, doc_OT.a_int_id_equipo))
                tr_filaEnlaces.Controls.Add(td_columna)
                tbl_nuevo.Controls.Add(tr_filaEnlaces)


                ' The attribute cell is added to the first row, after the state, number and hour
                ' meter cells.
                td_columna = New TableCell
                td_columna.Controls.Add(New LiteralControl("<br/>"))
                s_agregarInfoAtributo(td_columna, m_obj_documento)
                tr_fila.Controls.Add(td_columna)
                tbl_nuevo.Controls.Add(tr_fila)
            End With
        Else
            ' Keeps the panel's height when no record is shown.
            td_columna.Style("height") = "100px"
        End If


        Return tbl_nuevo
    End Function

    ''' <summary>
    ''' Builds the desktop info table: a state row, then one cell stacking the number, document
    ''' text, reported hour meter, links and attributes, separated by line breaks.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim tbl_nuevo As New Table
        Dim tr_fila As New TableRow

        Dim td_columna As New TableCell

        ' Every branch creates a new document object, so this method always reloads from the data
        ' layer, even when the selected id is 0.
        If m_obj_documento Is Nothing And a_int_idRegistroSeleccionado > 0 Then
            m_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual())
        Else
            If Not m_obj_documento Is Nothing AndAlso m_obj_documento.a_int_id = 0 Then
                m_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual())
            Else
                m_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual())
            End If
        End If

        ' A document with id 0 yields the one-cell table with a 100-pixel height.
        If Not m_obj_documento Is Nothing AndAlso m_obj_documento.a_int_id > 0 Then
            With m_obj_documento
                tbl_nuevo.Controls.Add(f_tr_estadoDocumento(m_obj_documento))

                Dim lbl_doc As New Label
                Dim lbl_docEtiqueta As New Label
                Dim lbl_Hor As New Label
                Dim lbl_HorEtiqueta As New Label

                lbl_doc.CssClass = "lbl_textoInformacion"
                lbl_docEtiqueta.CssClass = "lbl_etiquetaInformacion"
                lbl_Hor.CssClass = "lbl_textoInformacion"
                lbl_HorEtiqueta.CssClass = "lbl_etiquetaInformacion"


                lbl_docEtiqueta.Text = Resources.res_metadata.doc_documento_documento & ": "
                lbl_doc.Text = .a_str_documento
                Dim dtt_traza As DataTable = capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_documento=" & m_obj_documento.a_int_id & "", "id", "horometro,id_equipo,id_documento", f_str_empresaActual)
                If dtt_traza.Rows.Count > 0 Then
                    Dim dtr_fila As DataRow = dtt_traza.Rows(dtt_traza.Rows.Count - 1)
                    lbl_HorEtiqueta.Text = "Horometro reportado: "
                    lbl_Hor.Text = dtr_fila("horometro")
                End If


                td_columna.Controls.Add(f_lbl_numeroDoc(a_int_idRegistroSeleccionado, False))
                td_columna.Controls.Add(New LiteralControl("<br/>"))

                td_columna.Controls.Add(lbl_docEtiqueta)
                td_columna.Controls.Add(New LiteralControl("<br/>"))
                td_columna.Controls.Add(lbl_doc)
                td_columna.Controls.Add(New LiteralControl("<br/>"))

                td_columna.Controls.Add(lbl_HorEtiqueta)
                td_columna.Controls.Add(New LiteralControl("<br/>"))
                td_columna.Controls.Add(lbl_Hor)
                td_columna.Controls.Add(New LiteralControl("<br/>"))

                '******************* linea 3


                Dim doc_OT As New capadatos.samm_datos.doc_documento_ot(a_int_idRegistroSeleccionado, f_int_usuarioActual())

                td_columna.Controls.Add(f_tbl_linksDoc(a_int_idRegistroSeleccionado, doc_OT.a_int_id_equipo))

                s_agregarInfoAtributo(td_columna, m_obj_documento)
            End With
        Else
            td_columna.Style("height") = "100px"
        End If

        ' The cell and row are added in both cases, so the table always has at least one row.
        tr_fila.Controls.Add(td_columna)
        tbl_nuevo.Controls.Add(tr_fila)

        Return tbl_nuevo
    End Function
    ''' <summary>
    ''' Adds an attribute heading and one "name: value" line per attribute row to the given cell.
    ''' </summary>
    Private Sub s_agregarInfoAtributo(ByRef p_td As TableCell, ByVal p_documento As capadatos.samm_datos.doc_documento)

        Dim dtt_docAtributo As New System.Data.DataTable()
        Dim lbl_nombreAtributo As Label
        If dtt_docAtributo.Rows.Count > 0 Then
            p_td.Controls.Add(New LiteralControl("<br/>"))
            lbl_nombreAtributo = New Label
            lbl_nombreAtributo.CssClass = "lbl_etiquetaInformacion"
            lbl_nombreAtributo.Text = Resources.res_metadata.equ_equipoatributo_equipoatributo & ": "
            p_td.Controls.Add(lbl_nombreAtributo)

            p_td.Controls.Add(New LiteralControl("<br/>"))
        End If
        For Each dtr_docAtributo As DataRow In dtt_docAtributo.Rows
            ' A row is shown when either the free-text value or the option id is not DBNull.
            If dtr_docAtributo("documentoAtributo").GetType.ToString <> "System.DBNull" Or dtr_docAtributo("id_opcionAtributo").GetType.ToString <> "System.DBNull" Then
                lbl_nombreAtributo = New Label
                lbl_nombreAtributo.CssClass = "lbl_etiquetaInformacion"
                lbl_nombreAtributo.Text = dtr_docAtributo("cat_atributo_atributo") & ": "
                p_td.Controls.Add(lbl_nombreAtributo)
                lbl_nombreAtributo = New Label
                lbl_nombreAtributo.CssClass = "lbl_textoInformacion"
                ' An option id greater than 0 shows the option's name from its record; otherwise
                ' the free text is shown. CInt on a DBNull option id raises an exception.
                If CInt(dtr_docAtributo("id_opcionAtributo")) > 0 Then
                    lbl_nombreAtributo.Text = (New capadatos.samm_datos.equ_opcionAtributo(dtr_docAtributo("id_opcionAtributo"), f_int_usuarioActual)).a_str_opcionAtributo
                Else
                    lbl_nombreAtributo.Text = dtr_docAtributo("documentoAtributo")
                End If
                p_td.Controls.Add(lbl_nombreAtributo)
                p_td.Controls.Add(New LiteralControl("<br/>"))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Activates the view of the given control, locks it unless it is the main form, and binds it
    ''' to the selected id through reflection.
    ''' </summary>
    Protected Sub s_mostrarTab(p_str_nombreControl As String)
        'INICIO: MODIFICAR PARA ACTIVAR O DESACTIVAR EL TAB DE COMENTARIOS
        If m_str_tabla <> p_str_nombreControl AndAlso p_str_nombreControl = "inc_comentarios" Then
            ' Reads the "UsarHilosConversacion" setting for documents; Rows(0) requires that
            ' setting to exist for the current company.
            Dim str_UsarHilosConversacion As String = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", f_str_empresaActual()).Rows(0)("valor").ToString()
            ' When the value contains "False", the older comments control is shown instead;
            ' s_crearViews makes the same swap, so the view "svw_inc_comentariosAnt" exists.
            If str_UsarHilosConversacion <> "" And str_UsarHilosConversacion.Contains("False") Then
                p_str_nombreControl = "inc_comentariosAnt"
            End If
        End If
        'FIN: MODIFICAR PARA ACTIVAR O DESACTIVAR EL TAB DE COMENTARIOS

        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        ' The active control is looked up by name inside the view and called by name, so any tab
        ' control needs public s_establecerBloqueo(Boolean) and s_enlazar(Int32) methods.
        Dim c_ctr_activos As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        Try
            ' Tabs other than the main form are locked when the document cannot be edited; the
            ' argument is the negation of the edit check.
            If (m_str_tabla <> p_str_nombreControl) Then
                c_ctr_activos.GetType.GetMethod("s_establecerBloqueo").Invoke(c_ctr_activos, New Object() {Not samm_logica.Documento.f_bln_puedeEditar(Me.a_int_idRegistroSeleccionado)})
            End If

            ' Every tab, including the main form, is bound to the selected id, which may be 0.
            c_ctr_activos.GetType.GetMethod("s_enlazar").Invoke(c_ctr_activos, New Object() {a_int_idRegistroSeleccionado})

            ' despues de ejecutar métodos estándar se ejecuta la sobrecarga
            If IsPostBack And a_int_idRegistroSeleccionado > 0 Then
                ' On postbacks with a record, the state lock is applied again after binding, since
                ' binding can reset the form's controls.
                s_bloquearPorEstado(m_obj_formulario, Me.a_int_idRegistroSeleccionado)
            End If
        Catch ex As Exception

            ' Invoke wraps a method's exception in an outer one, so the inner exception, when
            ' present, supplies the message and is kept as the cause.
            Dim ex_interna As Exception = If(ex.InnerException, ex)
            Throw New Exception("Error no controlado: " & ex_interna.Message, ex_interna)
        End Try

    End Sub

    ''' <summary>
    ''' Fills m_mvw with one view per tab the role may see for this form, each framed in a table
    ''' with a footer row of corner images; without a matching form entry m_mvw is not created.
    ''' </summary>
    Public Sub s_crearViews()
        Dim mvw_nuevo As View
        Dim tbl_marco As Table
        Dim tbr_fila As TableRow
        Dim tbc_columna As TableCell
        Dim img_esquina As Image
        Dim int_idTipoDoc As Integer

        ' Implementación multiview
        Dim dtt_gui_funcionalidad As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & (samm_logica.enu_tipoFuncionalidad.formulario) & " and nombreControl='" & m_str_tabla & "'", "", "", "")
        ' Only the first matching form entry is used; its id selects the tab permissions for the
        ' current role.
        If dtt_gui_funcionalidad.Rows.Count > 0 Then
            int_idTipoDoc = CInt(dtt_gui_funcionalidad.Rows(0)("id"))

            dtt_gui_funcionalidad = New samm_logica.Seguridad().f_dtt_permisosTAB(CInt(f_str_rolActual), int_idTipoDoc)
            'Las otras tabs
            m_mvw = New MultiView
            Dim nom_control As String
            Dim ctrl_control As Control
            Dim i_indiceVista As Integer = 0
            ' Rows come from the tab permissions, so the order of these rows is the order of the
            ' views and the first one is shown after creation.
            For Each dtr_gui_funcionalidad As DataRow In dtt_gui_funcionalidad.Rows
                mvw_nuevo = New View
                ' The view id is "svw_" plus the control name; s_mostrarTab and imbNuevo_Click
                ' find views by this pattern.
                mvw_nuevo.ID = "svw_" & dtr_gui_funcionalidad("nombreControl")
                tbl_marco = New Table
                tbl_marco.CellPadding = 0
                tbl_marco.CellSpacing = 0
                tbl_marco.Width = Unit.Percentage(100)

                tbr_fila = New TableRow
                tbc_columna = New TableCell
                ' The content cell spans the three footer columns: left corner, middle strip and
                ' right corner.
                tbc_columna.ColumnSpan = 3
                tbc_columna.CssClass = "tbl_marcoFormulario"

                ' Rows other than the main form load tab controls from controles/doc and report
                ' grid changes through the component's ActualizaGrilla event.
                If dtr_gui_funcionalidad.Item("nombreControl") <> m_str_tabla Then

                    nom_control = dtr_gui_funcionalidad.Item("nombreControl")


                    ' Same setting check as in s_mostrarTab; when the older comments control is
                    ' used, both the control name and the view id change together.
                    If nom_control = "inc_comentarios" Then
                        Dim str_UsarHilosConversacion As String = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", f_str_empresaActual()).Rows(0)("valor").ToString()
                        If str_UsarHilosConversacion <> "" And str_UsarHilosConversacion.Contains("False") Then
                            nom_control = "inc_comentariosAnt"
                            mvw_nuevo.ID = "svw_inc_comentariosAnt"
                        End If

                    End If

                    ctrl_control = LoadControl("~/controles/doc/" & nom_control & ".ascx")

                    ' The handler is attached on every request, since the controls are recreated
                    ' each time.
                    AddHandler CType(ctrl_control, samm_componentes.Componente).ActualizaGrilla, AddressOf s_enlazarGrilla
                Else

                    nom_control = m_str_tabla

                    ' The main form control comes from formsH when the layout preference is
                    ' present and not "1", otherwise from formsV, matching the master page chosen
                    ' in Page_PreInit.
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
                        If f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            ctrl_control = LoadControl("~/controles/formsH/" & nom_control & ".ascx")
                        Else
                            ctrl_control = LoadControl("~/controles/formsV/" & nom_control & ".ascx")
                        End If
                    Else
                        ctrl_control = LoadControl("~/controles/formsV/" & nom_control & ".ascx")
                    End If

                    ' Keeps a typed reference to the main form and gives it this page's popup,
                    ' then listens for its grid-refresh event.
                    m_obj_formulario = CType(ctrl_control, formularioASCX)
                    m_obj_formulario.popup = popupInterno
                    AddHandler CType(ctrl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ctrl_control.ID = nom_control
                tbc_columna.Controls.Add(ctrl_control)
                tbr_fila.Controls.Add(tbc_columna)
                tbl_marco.Controls.Add(tbr_fila)

                ' Footer row with two 8-pixel corner cells around a styled middle cell.
                tbr_fila = New TableRow
                tbc_columna = New TableCell
                img_esquina = New Image
                img_esquina.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tbc_columna.Controls.Add(img_esquina)
                tbc_columna.HorizontalAlign = HorizontalAlign.Left
                tbc_columna.Width = Unit.Pixel(8)
                tbr_fila.Controls.Add(tbc_columna)
                tbc_columna = New TableCell
                tbc_columna.CssClass = "td_pieFormulario"
                tbr_fila.Controls.Add(tbc_columna)
                tbc_columna = New TableCell
                img_esquina = New Image
                img_esquina.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tbc_columna.Controls.Add(img_esquina)
                tbc_columna.HorizontalAlign = HorizontalAlign.Right
                tbc_columna.Width = Unit.Pixel(8)
                tbr_fila.Controls.Add(tbc_columna)
                tbl_marco.Controls.Add(tbr_fila)
                mvw_nuevo.Controls.Add(tbl_marco)
                m_mvw.Views.Add(mvw_nuevo)
                i_indiceVista += 1
            Next

            ' The first created view is shown until a tab is chosen.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If

    End Sub

    ''' <summary>
    ''' Builds the grid filter from the event, the URL and the user's profile, counts and loads
    ''' matching work orders, binds the grid, and selects the record when exactly one is found.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)

        Dim bln_esCliente As Boolean = samm_logica.Perfil.f_bool_esCliente(CInt(f_str_rolActual), f_str_empresaUsuario)
        Dim bln_esProveedor As Boolean = samm_logica.Perfil.f_bool_esProveedor(CInt(f_str_rolActual), f_str_empresaUsuario)
        Dim dtt_ots As DataTable

        Dim a_str_filtro As String = ""
        Dim a_int_terceroAutenticado As Integer = samm_logica.Perfil.f_int_terceroAutenticado(f_int_usuarioActual, f_str_empresaActual)
        Dim a_str_sucursalAutenticado As String = samm_logica.Perfil.f_str_sucursalAutenticado(f_int_usuarioActual, f_str_empresaActual)

        ' A valid "tabla" parameter with rows makes the grid filter "id in (select id from
        ' <tabla>)"; that filter is used when the event does not supply its own.
        If Request.QueryString("tabla") <> "" AndAlso f_bln_nombreTablaValido(Request.QueryString("tabla")) Then
            Dim dtt_grilla As DataTable = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("select * from " & Request.QueryString("tabla"))
            If dtt_grilla.Rows.Count > 0 Then
                griPrincipal.a_str_filtro = " id in (select id from " & Request.QueryString("tabla") & " )"
            End If
        End If

        ' Event cases: "actualizagrilla" gives the filter directly; "guardarregistro" keeps the
        ' grid filter and reselects the saved record; "filtroAvanzado" carries "filter@message";
        ' any other argument keeps the filter as "".
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                a_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                a_str_filtro = griPrincipal.a_str_filtro
                ' When sorted by modification date, or not sorted, the saved record comes first
                ' under the descending date order, so row 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                ' The id comes from the main form after it saved.
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
                ' A save whose argument mentions "inc_datosEquipo" opens the equipment tab alone,
                ' with other links and the toolbar disabled.
                If CType(e, CommandEventArgs).CommandArgument.ToString.Contains("inc_datosEquipo") Then
                    Tabs.s_inhabilitarLinks()
                    s_mostrarTab("inc_datosEquipo")
                    Tabs.a_str_tabActivo = "inc_datosEquipo"
                    Tabs.s_habilitarTab(m_str_tabla)
                    barraHerramientas.a_bln_inhabilitarTodos = True
                    barraHerramientas.a_int_idDocumento = 0
                    barraHerramientas.s_enlazar(False)
                End If
                ' When the argument contains "actualiza", its first ten characters are dropped and
                ' the rest is taken as the id to select.
                If CType(e, CommandEventArgs).CommandArgument.ToString.Contains("actualiza") Then
                    s_seleccionarItemGrilla(Me, New CommandEventArgs("", CType(e, CommandEventArgs).CommandArgument.ToString.Remove(0, 10)))
                End If
            ElseIf CType(e, CommandEventArgs).CommandName = "filtroAvanzado" Then
                ' The argument splits at "@" into the filter (part 0) and the message shown above
                ' the grid (part 1); "a@b" gives filter "a" and message "b".
                a_str_filtro = CType(e, CommandEventArgs).CommandArgument

                If a_str_filtro <> "" Then
                    griPrincipal.a_str_mensajeFiltro = a_str_filtro.Split("@")(1)
                    a_str_filtro = a_str_filtro.Split("@")(0)
                    ' A "t" parameter appends the subtype catalog's name to the filter message.
                    If Request.QueryString("t") <> "" Then
                        griPrincipal.a_str_mensajeFiltro &= "," & Resources.res_metadata.cat_subtipocatalogo_subtipocatalogo & " = " & (New capadatos.samm_datos.cat_subtipoCatalogo(Request.QueryString("t"), f_int_usuarioActual())).a_str_subtipoCatalogo
                    End If
                End If

                If a_str_filtro <> "" Then
                    ' Runs the advanced filter once only to find whether it matches a single
                    ' record, whose id is then selected.
                    dtt_ots = capadatos.samm_datos.doc_documento_ot.f_dttdoc_documento_otes(a_str_filtro, "fechaModificacion DESC", samm_logica.Aplicacion.f_str_topBusquedas(a_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("doc_documento.ot", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("doc_documento.ot"), f_str_empresaActual, ""))
                    If dtt_ots.Rows.Count = 1 Then
                        a_int_idRegistroSeleccionado = dtt_ots.Rows(0)("id")
                    Else
                        a_int_idRegistroSeleccionado = 0
                    End If
                End If
            End If
        Else
            ' With no event arguments, or arguments that are not a CommandEventArgs, the grid's
            ' stored filter is reused.
            a_str_filtro = griPrincipal.a_str_filtro
        End If
        ' Except for the equipment-tab save, the export button is pointed at the export page with
        ' this table and the current filter.
        If e Is Nothing OrElse Not TypeOf e Is CommandEventArgs OrElse Not CType(e, CommandEventArgs).CommandArgument.ToString.Contains("inc_datosEquipo") Then
            If a_str_filtro Is Nothing Then
                imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=','_blank');return false;"
            Else
                ' Quotes are encoded before the filter is registered: "'%" to "alt_491" and "%'"
                ' to "alt_492" before lone "'" to "alt_39", so "like '%x%'" becomes "like
                ' alt_491xalt_492"; then "+" in the registered key becomes "%2B".
                imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(a_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")).Replace("+", "%2B") & "' ,'_blank');return false;"
            End If
        End If

        ' Client and supplier profiles linked to a third party are limited to their own work
        ' orders; when the filter is Nothing (not merely empty) that limit becomes the whole
        ' filter.
        If a_str_filtro Is Nothing Then
            If bln_esCliente Then
                If a_int_terceroAutenticado > 0 Then
                    If a_str_sucursalAutenticado <> "" Then
                        ' With a branch restriction, each alternative is ANDed with the branch
                        ' condition; the generated text relies on SQL's AND binding tighter than
                        ' OR.
                        a_str_filtro = " equ_equipo_id_tercero=" & a_int_terceroAutenticado & " and " & a_str_sucursalAutenticado & " or doc_documento_ot_id_tercero_cliente=" & a_int_terceroAutenticado & " and " & a_str_sucursalAutenticado
                    Else
                        a_str_filtro = " equ_equipo_id_tercero=" & a_int_terceroAutenticado & " or doc_documento_ot_id_tercero_cliente=" & a_int_terceroAutenticado
                    End If
                End If
            ElseIf bln_esProveedor Then
                If a_int_terceroAutenticado > 0 Then
                    a_str_filtro = " equ_equipo_id_tercero=" & a_int_terceroAutenticado & " or doc_documento_ot_id_tercero_proveedor=" & a_int_terceroAutenticado
                End If
            End If
        Else
            ' With an existing filter, it is wrapped in parentheses and ANDed with the profile
            ' condition, which here uses the equipment's service third party.
            If bln_esCliente Then
                If a_int_terceroAutenticado > 0 Then
                    If a_str_sucursalAutenticado <> "" Then
                        ' For clients with a branch restriction, the condition is added inside and
                        ' also after the parentheses.
                        a_str_filtro = "(" & a_str_filtro & ") and (equ_equipo_id_tercero_servicio=" & a_int_terceroAutenticado & "  and " & a_str_sucursalAutenticado & " or doc_documento_ot_id_tercero_cliente=" & a_int_terceroAutenticado & ")  and " & a_str_sucursalAutenticado
                    Else
                        a_str_filtro = "(" & a_str_filtro & ") and (equ_equipo_id_tercero_servicio=" & a_int_terceroAutenticado & " or doc_documento_ot_id_tercero_cliente=" & a_int_terceroAutenticado & ")"
                    End If

                End If
            ElseIf bln_esProveedor Then
                If a_int_terceroAutenticado > 0 Then
                    a_str_filtro = "(" & a_str_filtro & ") and (equ_equipo_id_tercero_servicio=" & a_int_terceroAutenticado & " or doc_documento_ot_id_tercero_proveedor=" & a_int_terceroAutenticado & ")"
                End If
            End If
        End If

        ' From here the filter is never Nothing.
        If a_str_filtro Is Nothing Then a_str_filtro = ""
        ' The equipment-tab save skips counting and rebinding, keeping the state set above.
        If e Is Nothing OrElse Not TypeOf e Is CommandEventArgs OrElse Not CType(e, CommandEventArgs).CommandArgument.ToString.Contains("inc_datosEquipo") Then
            CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
            Dim str_hack As String = ""
            ' Without "tabla", the total row count comes from a count query with the same filter;
            ' with a valid "tabla", it is the number of rows in that table.
            If Request.QueryString("tabla") = "" Then
                dtt_ots = capadatos.samm_datos.doc_documento_ot.f_dttdoc_documento_otes(a_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("doc_documento.ot"))
                griPrincipal.s_establecerCantidadTotalRegistros(dtt_ots.Rows(0)("cuenta"))
            Else
                If f_bln_nombreTablaValido(Request.QueryString("tabla")) Then
                    Dim dtt_contador As DataTable = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("select * from " & Request.QueryString("tabla"))
                    If dtt_contador.Rows.Count > 0 Then
                        griPrincipal.s_establecerCantidadTotalRegistros(dtt_contador.Rows.Count)
                    End If
                End If
            End If

            ' Starts from the configured grid columns for work orders, then removes those the
            ' company hides.
            str_hack = f_str_columnasGrilla("doc_documento.ot", False, True, False)

            str_hack = f_str_ocultarColumnas(str_hack)

            ' Loads the grid rows newest first; the number of rows comes from f_str_topBusquedas,
            ' and the company filter is applied only when work orders are multi-company.
            dtt_ots = capadatos.samm_datos.doc_documento_ot.f_dttdoc_documento_otes(a_str_filtro, "fechaModificacion DESC", samm_logica.Aplicacion.f_str_topBusquedas(a_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & str_hack, IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("doc_documento.ot"), f_str_empresaActual, ""))

            ' The final filter is stored back in the grid so paging, export and the mass report
            ' reuse it.
            griPrincipal.a_str_filtro = a_str_filtro
            griPrincipal.s_enlazar(dtt_ots, False)

            ' Se ejecuta cuando la consulta trae exactamente un registro
            ' Se valida contra antiguo AED porque se ejecuta solo cuando se filtra la grilla
            If dtt_ots.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> samm_logica.enu_estadoFormulario.Insercion Then
                ' With one result while not inserting, row 0 is highlighted and the record loaded;
                ' in insert mode it is loaded without highlighting. Any other count refreshes the
                ' info panels only.
                griPrincipal.a_int_indiceSeleccionado = 0
                s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_ots.Rows(0)("id")))

            Else
                If dtt_ots.Rows.Count = 1 Then
                    s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_ots.Rows(0)("id")))
                Else
                    s_llenarInformacion()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Accepts names that start with a letter or underscore followed by letters, digits,
    ''' underscores or dots; "tmp_ot.lista" passes, "a b" and "" fail.
    ''' </summary>
    Private Function f_bln_nombreTablaValido(ByVal p_str_tabla As String) As Boolean
        Return Not String.IsNullOrEmpty(p_str_tabla) AndAlso Regex.IsMatch(p_str_tabla, "^[A-Za-z_][A-Za-z0-9_\.]*$")
    End Function

    ''' <summary>
    ''' Converts a query value to an integer, yielding 0 for empty or non-numeric text: "12" gives
    ''' 12, "abc" gives 0.
    ''' </summary>
    Private Function f_int_parametroEntero(ByVal p_str_valor As String) As Integer
        Dim int_valor As Integer = 0
        Integer.TryParse(p_str_valor, int_valor)
        Return int_valor
    End Function


    ''' <summary>
    ''' Removes hidden columns from a comma-separated column list according to the company's
    ''' "CamposOT" setting, then cleans the leftover commas.
    ''' </summary>
    Public Function f_str_ocultarColumnas(ByVal p_str_campos As String) As String
        Dim str_campos As String = p_str_campos
        Dim p_dtt_conf As DataTable
        ' The setting's value is a comma-separated list of codes; a code missing from the list
        ' means its columns are hidden.
        p_dtt_conf = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'param' and eid=" & f_str_empresaActual & "and config='CamposOT'", "", "valor", f_str_empresaActual)
        If p_dtt_conf.Rows.Count > 0 Then
            ' Each check removes column names by plain substring replacement, so a name also
            ' disappears from inside longer names containing it.
            If f_bln_OcultoDeTabla(p_dtt_conf.Rows(0).Item("valor"), enu_gen_config.Cod_Zona_Ocultar) Then
                ' The longer "gen_zona_zona_codigo" is removed before "gen_zona_zona", which would
                ' otherwise leave "_codigo" behind.
                If p_str_campos.Contains("gen_zona_zona_codigo") Then
                    str_campos = str_campos.Replace("gen_zona_zona_codigo", "")
                End If
                If p_str_campos.Contains("gen_zona_zona") Then
                    str_campos = str_campos.Replace("gen_zona_zona", "")
                End If
            End If

            If f_bln_OcultoDeTabla(p_dtt_conf.Rows(0).Item("valor"), enu_gen_config.Cargo_Ocultar) Then
                ' The presence check reads the original list while the replacement works on the
                ' already reduced one.
                If p_str_campos.Contains("cargo") Then
                    str_campos = str_campos.Replace("cargo", "")
                End If
            End If

            If f_bln_OcultoDeTabla(p_dtt_conf.Rows(0).Item("valor"), enu_gen_config.estado_Ocultar) Then
                If p_str_campos.Contains("doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo") Then
                    str_campos = str_campos.Replace("doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo", "")
                End If
            End If

            If f_bln_OcultoDeTabla(p_dtt_conf.Rows(0).Item("valor"), enu_gen_config.Contacto_Ocultar) Then
                If p_str_campos.Contains("ter_sucursal_contacto") Then
                    str_campos = str_campos.Replace("ter_sucursal_contacto", "")
                End If
            End If

            If f_bln_OcultoDeTabla(p_dtt_conf.Rows(0).Item("valor"), enu_gen_config.Telefono_Ocultar) Then
                If p_str_campos.Contains("ter_sucursal_telefono") Then
                    str_campos = str_campos.Replace("ter_sucursal_telefono", "")
                End If
                ' "ter_sucursal_telefono" is removed first, then any other text containing
                ' "telefono".
                If p_str_campos.Contains("telefono") Then

                    str_campos = str_campos.Replace("telefono", "")

                End If

            End If

            If f_bln_OcultoDeTabla(p_dtt_conf.Rows(0).Item("valor"), enu_gen_config.Depto_Ocultar) Then
                If p_str_campos.Contains("ort_departamentoSolicitud_departamentoSolicitud") Then
                    str_campos = str_campos.Replace("ort_departamentoSolicitud_departamentoSolicitud", "")
                End If
                If p_str_campos.Contains("ort_departamentoSolicitud_departamentoSolicitud_codigo") Then
                    str_campos = str_campos.Replace("ort_departamentoSolicitud_departamentoSolicitud_codigo", "")
                End If

            End If

            If f_bln_OcultoDeTabla(p_dtt_conf.Rows(0).Item("valor"), enu_gen_config.Recla_Fabrica) Then
                If p_str_campos.Contains("reclamacionFabrica") Then
                    str_campos = str_campos.Replace("reclamacionFabrica", "")
                End If
            End If

            If f_bln_OcultoDeTabla(p_dtt_conf.Rows(0).Item("valor"), enu_gen_config.Comp_Servicio_Ocultar) Then
                If p_str_campos.Contains("fechaCompromiso_fh") Then
                    str_campos = str_campos.Replace("fechaCompromiso_fh", "")
                End If
            End If

            If f_bln_OcultoDeTabla(p_dtt_conf.Rows(0).Item("valor"), enu_gen_config.Direccion_Ocultar) Then
                If p_str_campos.Contains("ter_sucursal_Direccion") Then
                    str_campos = str_campos.Replace("ter_sucursal_Direccion", "")
                End If
            End If

            If f_bln_OcultoDeTabla(p_dtt_conf.Rows(0).Item("valor"), enu_gen_config.Fecha_Sugerida_Ocultar) Then
                If p_str_campos.Contains("doc_documento_ot_fechaSugerida_fh") Then
                    str_campos = str_campos.Replace("doc_documento_ot_fechaSugerida_fh", "")
                End If
            End If

            If f_bln_OcultoDeTabla(p_dtt_conf.Rows(0).Item("valor"), enu_gen_config.Fax_Ocultar) Then
                If p_str_campos.Contains("fax") Then
                    str_campos = str_campos.Replace("fax", "")
                End If
            End If

            If f_bln_OcultoDeTabla(p_dtt_conf.Rows(0).Item("valor"), enu_gen_config.EnTaller_Ocultar) Then
                If p_str_campos.Contains("enTaller") Then
                    str_campos = str_campos.Replace("enTaller", "")
                End If
            End If



            If f_bln_OcultoDeTabla(p_dtt_conf.Rows(0).Item("valor"), enu_gen_config.email_Ocultar) Then
                If p_str_campos.Contains("email") Then
                    str_campos = str_campos.Replace("email", "")
                End If
                If p_str_campos.Contains("ter_sucursal_Email") Then
                    str_campos = str_campos.Replace("ter_sucursal_Email", "")
                End If
            End If

        End If

        ' Empty slots left by removals are collapsed, repeating until none remain: "id, , "
        ' becomes "id, ".
        Do Until Not str_campos.Contains(", ,") = True
            str_campos = str_campos.Replace(", ,", ",")

        Loop

        Do Until Not str_campos.Contains(",  ,") = True
            str_campos = str_campos.Replace(",  ,", ",")

        Loop

        ' Trailing commas or spaces are cut one character at a time; "id, " loses the space and
        ' then the comma, giving "id".
        Do Until Not str_campos.TrimEnd().EndsWith(",") = True
            str_campos = str_campos.Substring(0, str_campos.Length - 1)

        Loop
        ' Only one leading comma is removed.
        If str_campos.StartsWith(",") Then
            str_campos = str_campos.Substring(1, str_campos.Length - 1)
        End If

        Return str_campos
    End Function

    ''' <summary>
    ''' Returns True (hide) when the code is not in the comma-separated list, and False when it
    ''' matches an item exactly.
    ''' </summary>
    Private Function f_bln_OcultoDeTabla(ByVal p_str_campo As String, ByVal p_str_nombreCampo As String) As Boolean


        Dim ary_campo() As String
        ' Items are not trimmed, so in "a, b" the second item is " b" and does not match "b".
        ary_campo = p_str_campo.Split(","c)
        Dim str_campo As String
        For Each str_campo In ary_campo


            If p_str_nombreCampo = str_campo Then
                Return False
            End If
        Next

        ' An empty list yields one empty item, so every code is then treated as hidden.
        Return True

    End Function

    ''' <summary>
    ''' Returns the page to its no-selection state: deletes the temp file, clears grid and form
    ''' selection, shows the main tab, disables tab links and Delete, and reduces the toolbar.
    ''' </summary>
    Public Sub s_estadoInicial()
        s_eliminarSerializado()

        ' Index -1 and value 0 mean no highlighted grid row.
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        ' Search mode is forced only on a first load; on postbacks callers set the mode
        ' themselves, before or after calling this.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta
        End If

        'Tabs
        s_mostrarTab(m_str_tabla)
        ' Tab links stay disabled until s_seleccionarItemGrilla enables them for a record.
        Tabs.s_inhabilitarLinks()

        imbEliminar.Enabled = False


        'barraHerramientas
        barraHerramientas.a_bln_inhabilitarTodos = True
        ' With every button disabled, only search and mass report are shown, and id 0 means no
        ' document.
        barraHerramientas.a_str_mostrarBotonBarra = "buscar,pop_reporteMasivo"
        barraHerramientas.a_int_idDocumento = 0
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)

    End Sub

    ''' <summary>
    ''' Opens the associate or dissociate popup; the argument is pipe-separated and its second part
    ''' chooses the title.
    ''' </summary>
    Public Sub s_asociar(ByVal p_str_argumento As String)
        Dim p As FormularioASPX = DirectCast(Me.Page, FormularioASPX)
        ' A second part of 0 gives the "asociarDoc" title, any other number "desasociarDoc"; the
        ' argument needs at least two parts with a number in the second.
        p.popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas", IIf(CInt(p_str_argumento.Split("|")(1)) = 0, "asociarDoc", "desasociarDoc"))

        ' The whole argument is passed on to the association control unchanged.
        p.popup.a_str_control = "/doc/pop_asociarDocumento.ascx"
        p.popup.a_str_parametro = p_str_argumento
        p.popup.a_bol_mostrarSAMM = True
        p.popup.a_bol_visible = True


    End Sub

    ''' <summary>
    ''' The first part of the argument is the id of a linked document; its link field is set to 0
    ''' and saved.
    ''' </summary>
    Public Sub s_desasociar(ByVal p_str_argumento As String)
        Dim d_doc As New capadatos.samm_datos.doc_documento(CInt(p_str_argumento.Split("|")(0)), f_int_usuarioActual)
        d_doc.a_int_id_documento = 0
        d_doc.f_strActualizar(Nothing)
        ' Reloads the current record so the links shown reflect the removal.
        s_seleccionarItemGrilla(Me, New CommandEventArgs("", a_int_idRegistroSeleccionado))
    End Sub


    ''' <summary>
    ''' Opens the popup named in a toolbar command "action|popup", with a resource-based title and,
    ''' by default, the selected id as parameter.
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' Takes the first three characters of the second-to-last URL segment; for
        ' ".../forms/doc/doc_documento_ot.aspx" it gives "doc", so titles come from
        ' "res_etiquetas_doc" and the control from "doc/<popup>.ascx".
        Dim str_idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim rm As New ResourceManager("Resources.res_etiquetas_" & str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))
        ' The popup name doubles as the resource key for its title and as the control file name.
        popup.a_str_titulo = rm.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_str_parametro = a_int_idRegistroSeleccionado
        ' Approving through the state-change popup also passes the id of the "APR" state:
        ' "id|stateId".
        If p_str_comando.Split("|")(1).ToLower = "pop_cambiarestado" And p_str_comando.Split("|")(0) = "aprobar" Then
            popup.a_str_parametro = a_int_idRegistroSeleccionado & "|" & samm_logica.Documento.f_int_estadoDocumento("APR", 2, f_str_empresaActual("doc_estadoTipoDocumento"))
        End If
        ' Equipment popups (parameters, overhaul, dismounting) get "equipmentId|orderId", the
        ' equipment id read from the work-order record.
        If p_str_comando.Split("|")(1).ToLower = "pop_registrarparametros" Then
            popup.a_str_titulo = Resources.res_etiquetas_ort.pop_registrarParametros
            popup.a_str_control = "equ/" & p_str_comando.Split("|")(1) & ".ascx"
            Dim d_docOT As New capadatos.samm_datos.doc_documento_ot(a_int_idRegistroSeleccionado, f_int_usuarioActual)
            popup.a_str_parametro = d_docOT.a_int_id_equipo & "|" & a_int_idRegistroSeleccionado
        End If
        If p_str_comando.Split("|")(1).ToLower = "pop_overhall" Then
            Dim d_docOT As New capadatos.samm_datos.doc_documento_ot(a_int_idRegistroSeleccionado, f_int_usuarioActual)
            popup.a_str_parametro = d_docOT.a_int_id_equipo & "|" & a_int_idRegistroSeleccionado
        End If
        If p_str_comando.Split("|")(1).ToLower = "pop_desmontarequipo" Then
            popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "pop_desmontarEquipo")
            popup.a_str_control = "equ/" & p_str_comando.Split("|")(1) & ".ascx"
            Dim d_docOT As New capadatos.samm_datos.doc_documento_ot(a_int_idRegistroSeleccionado, f_int_usuarioActual)
            popup.a_str_parametro = d_docOT.a_int_id_equipo & "|" & a_int_idRegistroSeleccionado
        End If

        ' The mass report gets the selected id and the grid's current filter, "id|filter".
        If p_str_comando.Split("|")(1).ToLower = "pop_reportemasivo" Then
            popup.a_str_parametro = a_int_idRegistroSeleccionado & "|" & griPrincipal.a_str_filtro
        End If

        popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Handles popup confirmations by command name: advanced filter results, delete confirmation
    ''' and finished state changes.
    ''' </summary>
    Protected Sub popup_aceptar(sender As Object, e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            ' Search mode is set before the reset so s_estadoInicial does not leave the form in
            ' another mode on a postback, and the grid is then rebound with the popup's filter.
            If CType(e, CommandEventArgs).CommandName = "filtroAvanzado" Then
                ' Se ejecuta para mantiene el estado de la pagina cuando se obtienen resultados de un filtro avanzado
                m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta
                s_estadoInicial()
                s_enlazarGrilla(sender, CType(e, EventArgs))
            End If
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                ' Deletion marks the record inactive rather than removing it; a non-empty result
                ' text is raised as an exception.
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim str_resultado As String = ""
                    ' Se ejecuta para eliminar un registro
                    Dim d_doc_Opciones As New capadatos.samm_datos.doc_documento_ot(f_int_usuarioActual)
                    ' The record object is made from the user id only, then given the selected id
                    ' before being deactivated.
                    d_doc_Opciones.a_int_id = a_int_idRegistroSeleccionado
                    d_doc_Opciones.a_bol_active = False
                    str_resultado = d_doc_Opciones.f_strActivar(Nothing)
                    If str_resultado <> "" Then
                        Throw New Exception(str_resultado)
                    End If
                    m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta
                    ' The grid is rebound with its stored filter before the reset, so the deleted
                    ' record is gone from the list.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()

                End If
            End If
            'Se ejecuta cuando la aprobación o firma ha finalizado exitosamente
            If CType(e, CommandEventArgs).CommandName = "cambioEstado" Then
                s_enlazarGrilla(Nothing, Nothing)
                ' The popup's CommandArgument is the id of the document whose state changed, used
                ' to reload it.
                s_seleccionarItemGrilla(Nothing, CType(e, CommandEventArgs))
                CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Applies first-load URL parameters, mainly by building the grid's stored filter; several
    ''' parameters are joined with " and ".
    ''' </summary>
    Private Sub s_parametrosURL()
        ' "nuevo=1" opens a blank form in insert mode before any filtering.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        ' "id" selects that record and filters the grid to it, then returns, so the other
        ' parameters are ignored.
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
            ' The record is loaded later, after Page_Load binds the grid.
            Exit Sub
        End If

        If Request.QueryString("e") <> "" Then
            griPrincipal.a_str_filtro = "id_equipo=" & f_int_parametroEntero(Request.QueryString("e"))
        End If
        ' "ec" replaces any "e" filter with the same equipment filter excluding cancelled (CAN)
        ' orders; both use the integer parse, so bad values give 0.
        If Request.QueryString("ec") <> "" Then
            griPrincipal.a_str_filtro = "id_equipo=" & f_int_parametroEntero(Request.QueryString("ec")) & " and doc_documento_ot_doc_estadoTipoDocumento_estadoTipodocumento_codigo <> 'CAN'"
        End If

        ' Every later condition is appended with " and " when a filter already exists.
        If Request.QueryString("est") <> "" Then

            ' "est=5" alone gives "doc_documento_ot_id_estadoTipodocumento=5".
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= "doc_documento_ot_id_estadoTipodocumento=" & f_int_parametroEntero(Request.QueryString("est"))
        End If

        ' "es" picks a state group: "a" excludes CAN and CER, "c" matches the CER state id, "d"
        ' the CAN state id; other values add nothing.
        If Request.QueryString("es") = "a" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= "doc_documento_ot_doc_estadoTipoDocumento_estadoTipodocumento_codigo <> 'CAN' AND doc_documento_ot_doc_estadoTipoDocumento_estadoTipodocumento_codigo <> 'CER'"
        ElseIf Request.QueryString("es") = "c" Then

            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= "doc_documento_ot_id_estadoTipodocumento =" & samm_logica.Documento.f_int_estadoDocumento("CER", 2, f_str_empresaActual("doc_estadoTipoDocumento"))
        ElseIf Request.QueryString("es") = "d" Then

            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= "doc_documento_ot_id_estadoTipodocumento =" & samm_logica.Documento.f_int_estadoDocumento("CAN", 2, f_str_empresaActual("doc_estadoTipoDocumento"))
        End If


        ' "src" limits the list to work orders linked to that source document.
        If Request.QueryString("src") <> "" Then

            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= "doc_documento_ot_id_documento=" & f_int_parametroEntero(Request.QueryString("src"))
        End If


        ' "qry" names a filter registered earlier; when it resolves to text, that text is added.
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then

            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))


        End If

        ' "dalq" also opens a new, blank form, like "nuevo".
        If Request.QueryString("dalq") <> "" Then


            imbNuevo_Click(Nothing, Nothing)

        End If


    End Sub

    ''' <summary>
    ''' Sets the document type to work order; s_inicializarBotones uses it when asking whether a new
    ''' document may be created.
    ''' </summary>
    Public Overrides Sub s_estableceTipoDoc()

        m_enu_tipoDocumento = samm_logica.enu_tipoDocumento.Ot

    End Sub

    ''' <summary>
    ''' On first load with "src", puts the form in insert mode for a new order generated from that
    ''' source, if the document flow allows it.
    ''' </summary>
    Public Overrides Sub s_estableceGenerarDeOtroDoc()

        If Request.QueryString("src") <> "" And Not IsPostBack Then
            ' CInt on "src" raises an exception when the value is not numeric.
            If samm_logica.Documento.f_bln_puedeCrear(New capadatos.samm_datos.doc_documento(CInt(Request.QueryString("src")), -1), m_enu_tipoDocumento, f_str_empresaActual("doc_flujodocumento")) Then
                a_int_idRegistroSeleccionado = 0
                m_obj_formulario.a_int_idRegistroSeleccionado = 0
                m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insercion

                m_obj_formulario.Focus()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Registers a client function, s_actualizarXNuevoDoc, that posts back as if lnk_nuevoDoc were
    ''' clicked, so client script can ask the page to refresh.
    ''' </summary>
    Private Sub s_scriptPostBackNuevoDoc()
        ' The postback reference is generated by ASP.NET for the hidden link, so the click reaches
        ' lnk_nuevoDoc_Click.
        Dim scriptMethod As String = "function s_actualizarXNuevoDoc(){" & Me.Page.ClientScript.GetPostBackClientHyperlink(lnk_nuevoDoc, "") & "}"
        ' The key includes the page's client id so the function is registered once per page
        ' instance.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "lnkCargarScriptDOC" & Me.ClientID, scriptMethod, True)
    End Sub

    ''' <summary>
    ''' Rebinds the grid with its stored filter, then reloads the currently selected record.
    ''' </summary>
    Protected Sub lnk_nuevoDoc_Click(sender As Object, e As System.EventArgs) Handles lnk_nuevoDoc.Click
        s_enlazarGrilla(Nothing, Nothing)
        s_seleccionarItemGrilla(Me, New CommandEventArgs("", Me.a_int_idRegistroSeleccionado))
    End Sub

    ''' <summary>
    ''' Puts the form in duplicate mode with no selected id, so the next save creates a new record
    ''' from the form's values.
    ''' </summary>
    Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicado
        a_int_idRegistroSeleccionado = 0
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
        ' The temp file is deleted again after the info panels are rebuilt, although
        ' s_estadoInicial has already deleted it once.
        s_eliminarSerializado()
    End Sub

End Class

End Namespace
