' Lists technical-report records in a grid, edits the selected one through a tabbed set of
' dynamically loaded user controls, and shows a summary panel about it. PreInit picks the master
' page from a layout cookie. Init derives the page key from the file name, builds one view per tab
' the role may see, and binds the tabs and the toolbar. Load applies the button permissions and,
' on the first request, reads the query string and fills the grid. Selecting a row stores its id
' in ViewState, rebinds the visible tab and refreshes the panel and the sign and print buttons.
' Most handlers use m_obj_formulario and m_mvw, so s_crearViews must run before them.
Imports samm_logica
Imports System.Reflection
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Resources
Namespace samm_web
Partial Public Class frm_ort_reporteTecnico
    Inherits FormularioASPX


#Region "variables"

    Private Enum m_enu_tabs
        reportar = 7
        tiempos = 3
        fallas = 2
        variables = 1
        pendientes = 4
        tecnico = 5
        gasto = 6
        checklist = 8
    End Enum

    ''' <summary>
    ''' Holds one View per tab the role may see. s_crearViews builds it and s_inicializarControles
    ''' adds it to the master's "cph_general" placeholder. It is only assigned when a functionality
    ''' row matches m_str_tabla.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main form control, captured in s_crearViews when a tab row's control name equals
    ''' m_str_tabla. Its ActualizaGrilla event is wired to s_enlazarGrilla. Search, new, duplicate,
    ''' selection and reset all read or set its state and selected id.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' The page file name without ".aspx". It serves as the permission key, the main tab name, the
    ''' view suffix and the table name passed to the grid, info panel, export and popups.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed on every request by s_inicializarBotones. It is read when a row is selected to
    ''' decide whether the delete button can be enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean
    ''' <summary>
    ''' Plain fields are rebuilt with each request, so these start empty on every postback. They get
    ''' the "prog" and "ot" query-string values again only when s_estadoInicial runs. New and
    ''' duplicate clear them so the info panel stops showing the work order.
    ''' </summary>
    Private m_str_prog As String = ""
    Private m_str_ot As String = ""

#End Region

#Region "propiedades"

    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks. When it was never set, the Nothing
    ''' read back converts to 0, which the rest of the page treats as "no record selected".
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Kept in ViewState as well. It reads back Nothing when never assigned.
    ''' </summary>
    Public Property t_str_filtroFormulario() As String
        Get
            Return ViewState("t_str_filtroFormulario")
        End Get
        Set(ByVal value As String)
            ViewState("t_str_filtroFormulario") = value
        End Set
    End Property

#End Region

#Region "eventos de la forma"

    ''' <summary>
    ''' The page key must be computed before s_inicializarControles, because s_crearViews looks up
    ''' the tab configuration by it. Example: a request for ".../ort/ort_reporteTecnico.aspx" takes
    ''' the last path segment and cuts it at ".aspx", giving "ort_reporteTecnico". The popup is
    ''' assigned here and again in Load, so the base form has it in both phases.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        ''''''''''''''''''''''''''''
        ' Se le asigna el nombre de la página de datos base
        ' para que tome en cuenta los permisos
        ''''''''''''''''''''''''''''
        m_str_tabla = Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0)

        ''''''''''''''''''''''''''''
        ' Se inicializan los controles en la página
        ''''''''''''''''''''''''''''
        s_inicializarControles()

        ''''''''''''''''''''''''''''
        ' Se establecen popups
        ''''''''''''''''''''''''''''
        Me.popup = popupInterno

        ' Each include ends with the application version as a query string, so a new version
        ' changes the URL and browsers fetch the script again. The key names ("General", "Equipo",
        ' ...) keep each script registered only once per page.
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "General", "../../js/Interfaz/general.js?" & Aplicacion.f_str_version)
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Equipo", "../../js/Equipo/Equipo.js?" & Aplicacion.f_str_version)
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "arbol", "../../js/interfaz/arbol.js?" & Aplicacion.f_str_version)
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "reporte", "../../js/reporte/reporte.js?" & Aplicacion.f_str_version)
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "controlslider", "../../js/slider/controlslider.js" & "?" & Aplicacion.f_str_version)
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "recordatorio", "../../js/Interfaz/Recordatorios.js?" & Aplicacion.f_str_version)

    End Sub

    ''' <summary>
    ''' Button permissions run on every request, because m_bln_puedeEliminar is a plain field and is
    ''' lost between postbacks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ''''''''''''''''''''''''''''
        ' Se inicializan los botones en la página
        ''''''''''''''''''''''''''''
        s_inicializarBotones()

        ' URL parameters are applied only on the first request. Postbacks rely on the filter and
        ' selection already stored in the grid and in ViewState.
        If Not IsPostBack Then

            ''''''''''''''''''''''''''''''''''''''
            ' revisa si al llamar esta forma en la url, se llama como 
            ' parametro, el id de la forma del formulario,
            ' asi como una condición de busqueda
            ''''''''''''''''''''''''''''''''''''''
            s_parametrosURL()

            ' With e set to Nothing, s_enlazarGrilla takes its no-command path and reuses
            ' griPrincipal.a_str_filtro, which s_parametrosURL may just have set from "id", "qry"
            ' or "ot".
            s_enlazarGrilla(sender, Nothing)

        End If

        ''''''''''''''''''''''''''''
        ' Se establecen popups
        ''''''''''''''''''''''''''''
        Me.popup = popupInterno

    End Sub

    ''' <summary>
    ''' The toolbar sends a CommandArgument shaped like "something|name". s_accionBarra uses the
    ''' part after the pipe to choose the popup title and user control.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Acts in two steps. In search (Consultar) state a click runs the search. In any other state
    ''' the first click only switches the form to search mode and clears the selection, so a second
    ''' click searches.
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click

        ''''''''''''''''''''''''''''
        ' se llama a funcion de busqueda de acuerdo al
        ' estado del formulario
        ''''''''''''''''''''''''''''

        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consultar Then

            ' Clears the selection before rebinding so the new result set does not keep an id from
            ' the old one. The form's own filter text is then passed as an "ActualizaGrilla"
            ' command.
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()

        Else

            ' Leaving edit or create mode: the selected id drops to 0 so the info panel empties
            ' and the form shows its search fields.
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consultar
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()

            s_estadoInicial()
        End If


    End Sub

    ''' <summary>
    ''' If the page was opened with "prog", "ot" or "id", a postback click redirects to a clean URL
    ''' with nuevo=1, so those parameters stop filtering the grid. The redirected GET is not a
    ''' postback, so s_parametrosURL calls this handler again without redirecting. The same holds
    ''' when s_parametrosURL calls it with Nothing arguments.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        If IsPostBack And (Request.QueryString("prog") <> "" Or Request.QueryString("ot") <> "" Or Request.QueryString("id") <> "") Then

            Response.Redirect("ort_reporteTecnico.aspx?nuevo=1")
        End If
        ' Order matters. s_estadoInicial first re-reads prog/ot from the query string and shows
        ' the main tab. The form then enters Crear. The work-order fields are cleared last, so
        ' s_llenarInformacion builds an empty panel.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Crear
        m_str_prog = ""
        m_str_ot = ""
        s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Does not delete anything. It opens a confirmation popup whose parameter reads
    ''' "eliminar|&lt;message&gt;|&lt;table&gt;|&lt;id&gt;", for example
    ''' "eliminar|...|ort_reporteTecnico|42". The deletion itself runs in popup_aceptar when the
    ''' popup answers "aceptarConfirmar" with argument "eliminar".
    ''' </summary>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click

        popupInterno.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_controles", "eliminar")
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar" & "|" & f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion") & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True

    End Sub

    ''' <summary>
    ''' Flips the layout cookie. A horizontal layout writes "1" and any other writes "0". The
    ''' 100-year expiry keeps the choice across sessions. The redirect is needed because the master
    ''' page can only be changed in PreInit, which reads this cookie on the reloaded request.
    ''' </summary>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click

        '''''''''''''''''''''''''''''
        ' Se cambia la variable de session
        ' para saber la posición actual de la pantalla
        '''''''''''''''''''''''''''''
        If f_bol_formularioHorizontal() Then
            Dim myCookieVertical As New HttpCookie("samm_disposicionPantalla", "1")
            myCookieVertical.Expires = DateTime.Now.AddYears(100)
            Response.Cookies.Add(myCookieVertical)
        Else
            Dim myCookieHorizontal As New HttpCookie("samm_disposicionPantalla", "0")
            myCookieHorizontal.Expires = DateTime.Now.AddYears(100)
            Response.Cookies.Add(myCookieHorizontal)
        End If

        '''''''''''''''''''''''''
        ' se recarga la página
        '''''''''''''''''''''''''
        Response.Redirect(Request.RawUrl)

    End Sub

    ''' <summary>
    ''' The master page can only be set at this stage of the page lifecycle. A cookie value of "1",
    ''' or no cookie at all, gives the vertical master. Any other value gives the horizontal master.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        '''''''''''''''''''''''''''''''''''''
        '' asigna el maestro dependiendo de la posición indicada en la cookie
        '''''''''''''''''''''''''''''''''''''
        If Request.Cookies("samm_disposicionPantalla") IsNot Nothing Then
            If Request.Cookies("samm_disposicionPantalla").Value <> "1" Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

#End Region

#Region "tabs"

    ''' <summary>
    ''' Event adapter for the tab strip. The CommandArgument carries the tab's control name,
    ''' optionally followed by "|code".
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)

        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)

    End Sub

#End Region

#Region "javascript equivalentes"

    ''' <summary>
    ''' Central selection routine, called from grid clicks, after a save or edit, and when a search
    ''' returns exactly one row. It refreshes the visible tab, the info panel, the toolbar file
    ''' link, the delete button, the tab links and the sign and print scripts for the new id.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)

        '''''''''''''''''''''''''''''''''
        ' Se obtiene el único id elegido e 
        ' ingresado en la grilla
        '''''''''''''''''''''''''''''''''
        Aplicacion.f_str_parametroGeneral(enu_config.timesheet.ToString, "general", f_str_empresaActual("gen_archivo"))
        ' The CommandArgument must be a numeric record id. The line that follows rebinds whichever
        ' view is showing: it takes the view ID minus its 4-character "svw_" prefix, for example
        ' "svw_inc_equipo" becomes "inc_equipo", and passes that to s_mostrarTab.
        a_int_idRegistroSeleccionado = CInt(CType(e, CommandEventArgs).CommandArgument)

        ''''''''''''''''''''''
        '' Siempre muestra el primer Tab activo.
        ''''''''''''''''''''''
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        ' The panel is filled after the tab rebinds, using the id stored just above.
        s_llenarInformacion()

        m_obj_formulario.Focus()

        '''''''''''''''''''''''''''

        barraHerramientas.a_str_mostrarBotonBarra = "archivos"
        ' Points the files button at the attachments of this record. For id 42 the parameters
        ' become "archivos,t=arc&tab=ort_reporteTecnico&id=42".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.s_enlazar(True)

        ''''''''''''''''''''''''''''''''''''''''''
        ' habilita el botón eliminar si el usuario
        ' tiene permisos
        ''''''''''''''''''''''''''''''''''''''''''
        If m_bln_puedeEliminar Then

            ' Delete needs three things: the role permission, a real id, and
            ' Reporte.f_bol_puedereportar agreeing for this record and user. With an id of 0 the
            ' button keeps the disabled state set by s_estadoInicial.
            If a_int_idRegistroSeleccionado <> 0 Then

                imbEliminar.Enabled = Reporte.f_bol_puedereportar(a_int_idRegistroSeleccionado, f_int_usuarioActual, f_str_empresaActual)
            End If

        Else
            ' Without the delete permission the button is forced off whatever the record.
            imbEliminar.Enabled = False
        End If
        ''''''''''''''''''''''''''''''''''''''''''
        '' pregunta si es un registro que se acaba 
        '' de crear, para habilitar los Tabs
        ''''''''''''''''''''''''''''''''''''''''''
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consultar Then
            ' In search state the other tabs cannot be opened. In any other state their links are
            ' enabled and carry the selected id.
            Tabs.s_inhabilitarLinks()
        Else
            Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        End If
        'Este valor es el numero del modelo que se ha asignado a este documento 
        'Asignar Valor
        Dim val As Integer
        ' The report definition id chosen for this record. It goes into the sign and print scripts
        ' as "r=".
        val = f_int_asingarReporte(a_int_idRegistroSeleccionado)

        '-------------------------
        ' Control del boton firmar'js_btn_firmar
        '-------------------------
        Dim l_seg As New Seguridad
        ' Permissions are loaded for the current role before the toolbar-level "firmar" check.
        l_seg.s_setPermisos(CInt(f_str_rolActual))
        If Not l_seg.f_bol_tienePermisoEnBarraHerramientas(CInt(f_str_rolActual), "ort_reporteTecnico", "firmar") Then

            ' Without sign permission both sign controls stay visible but disabled. Their client
            ' script is emptied so a click does nothing in the browser.
            If barraHerramientas.FindControl("imb_firmar") IsNot Nothing Then
                CType(barraHerramientas.FindControl("imb_firmar"), controles.BotonImagen).Enabled = False
                CType(barraHerramientas.FindControl("imb_firmar"), controles.BotonImagen).Visible = True
                CType(barraHerramientas.FindControl("imb_firmar"), controles.BotonImagen).OnClientClick = ""
            End If

            If barraHerramientas.FindControl("lnk_firmar") IsNot Nothing Then
                CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).Enabled = False
                CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).Visible = True
            End If
        Else
            ' With permission the click opens the "firma" popup and returns false, so no postback
            ' happens. With report 12 and id 42, the popup receives "&qry=r=12|id=42|acep=1".
            If barraHerramientas.FindControl("imb_firmar") IsNot Nothing Then
                CType(barraHerramientas.FindControl("imb_firmar"), controles.BotonImagen).Enabled = True
                CType(barraHerramientas.FindControl("imb_firmar"), controles.BotonImagen).Visible = True
                CType(barraHerramientas.FindControl("imb_firmar"), controles.BotonImagen).OnClientClick = "javascript: popup_ventanaNuevo('" & "ort_reporteTecnico" & "','" & "firma" & "',null,null,'" & "&qry=r=" & val & "|id=" & a_int_idRegistroSeleccionado & "|acep=1" & "');return false;"
            End If

            If barraHerramientas.FindControl("lnk_firmar") IsNot Nothing Then
                CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).Enabled = True
                CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).Visible = True
                CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).OnClientClick = "javascript: popup_ventanaNuevo('" & "ort_reporteTecnico" & "','" & "firma" & "',null,null,'" & "&qry=r=" & val & "|id=" & a_int_idRegistroSeleccionado & "|acep=1" & "');return false;"
            End If
        End If

        ' The code-based sign controls get the same popup script whatever the sign permission.
        If barraHerramientas.FindControl("imb_firmarCodigo") IsNot Nothing Then
            CType(barraHerramientas.FindControl("imb_firmarCodigo"), controles.BotonImagen).OnClientClick = "javascript: popup_ventanaNuevo('" & "ort_reporteTecnico" & "','" & "firma" & "',null,null,'" & "&qry=r=" & val & "|id=" & a_int_idRegistroSeleccionado & "|acep=1" & "');return false;"
        End If

        If barraHerramientas.FindControl("lnk_firmarCodigo") IsNot Nothing Then
            CType(barraHerramientas.FindControl("lnk_firmarCodigo"), LinkButton).OnClientClick = "javascript: popup_ventanaNuevo('" & "ort_reporteTecnico" & "','" & "firma" & "',null,null,'" & "&qry=r=" & val & "|id=" & a_int_idRegistroSeleccionado & "|acep=1" & "');return false;"
        End If

        'hace que el botón de impresión solo cargue el PDF final cuando se aprueba
        If f_str_leerPreferencia(enu_preferencias.pdf.ToString) = "1" Then
            ' The export page is opened in a new window with the report id, the table name
            ' "doc_documento_salida" and exportPDF=1.
            CType(imbImprimir, ImageButton).OnClientClick = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" & val & "&acep=1&t=" & "doc_documento_salida" & "&key=rfi" & "&id=" & a_int_idRegistroSeleccionado & "&exportPDF=1" & "','_blank')"
        Else
            ' Without the PDF preference, printing opens the "imp" popup with the same
            ' "r=<report>|id=<id>|acep=1" query.
            CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & "ort_reporteTecnico" & "','" & "imp" & "',null,null,'" & "&qry=r=" & val & "|id=" & a_int_idRegistroSeleccionado & "|acep=1" & "');return false;"
        End If

    End Sub

    ''' <summary>
    ''' Sorting reorders the rows, so the current selection and tab state are reset instead of
    ''' pointing at whatever now sits at the old index.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Paging resets the selection for the same reason as sorting.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

#End Region

#Region "funciones y subs"

    ''' <summary>
    ''' Every permission check keys on the page file name without ".aspx", the same value as
    ''' m_str_tabla. Each toolbar button is enabled according to one action name: "eliminar",
    ''' "imprimir", "exportar", "buscar", "crear", "compartir", "duplicar" or "editar".
    ''' </summary>
    Public Sub s_inicializarBotones()
        '''''''''''''''''''''''''''''
        ' Se destruyen los permisos anteriores
        '''''''''''''''''''''''''''''
        Dim l_seg As New Seguridad
        l_seg.s_setPermisos(CInt(f_str_rolActual))

        '''''''''''''''''''''''''
        ' Si el usuario puede 
        ' eliminar la información, el botón se habilita
        '''''''''''''''''''''''''
        m_bln_puedeEliminar = l_seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "eliminar")

        '''''''''''''''''
        ' activa/desactiva
        ' los botones segun el caso
        '''''''''''''''''
        imbImprimir.Enabled = l_seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "imprimir")
        ' A user who may not search also has the form's search disabled through a_bln_puedeBuscar,
        ' two lines below.
        imbExportar.Enabled = l_seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "exportar")

        '''''''''''''''''
        ' Si el usuario puede 
        ' ver la grilla de información se aplica permiso
        '''''''''''''''''
        imbBuscar.Enabled = l_seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "buscar")

        '''''''''''''''''
        ' Si el usuario puede 
        ' buscar la información, el botón se habilita
        '''''''''''''''''
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' The generic print popup is set only on the first request. Later requests keep whatever
        ' script row selection wrote, because OnClientClick is kept in ViewState.
        If Not Page.IsPostBack Then CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','" & "imp" & "');return false;"
        ' A leaf company gets create and share from the role. A non-leaf company with a
        ' multi-company table cannot create, and its share button is left as it was. Any other
        ' non-leaf company also gets both from the role.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = l_seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("ort_reporteTecnico") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = l_seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = l_seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If

        End If
        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = l_seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "duplicar")

        ' The form mirrors the final state of the New button, so it cannot offer creation when the
        ' toolbar does not.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled


        ' Share, columns and help only open client-side windows and return false, so none of them
        ' posts back.
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','" & "com" & "');return false;"

        ''''''''''''''''''''''''
        ' indica si al formulario se le puede editar
        ' la información
        ''''''''''''''''''''''''
        m_obj_formulario.a_bln_puedeEditar = l_seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "editar")
        'Cambia el botón para cambiar la orientación del formato según el caso
        If f_bol_formularioHorizontal() Then
            ' The rotate icon shows the layout the user would switch to, not the current one.
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help link passes the current file name. For ".../ort_reporteTecnico.aspx" it sends
        ' frm=ort_reporteTecnico.aspx; the cut at "?" only matters if the file path contained one.
        Dim l_str_paginaActual As String = Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1)
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & l_str_paginaActual.Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','" & "col" & "');return false;"

    End Sub


    ''' <summary>
    ''' Runs in Init on every request. Dynamically created views and user controls must be rebuilt
    ''' on each request before ViewState loads, or their state and postback events are lost.
    ''' </summary>
    Public Sub s_inicializarControles()

        '''''''''''''''''''''''''
        ' Se arman las secciones que se van a cargar
        ''''''''''''''''''''''''
        s_crearViews()

        ' Fills the panel with the id restored from ViewState. On the first request that id is
        ' still 0.
        s_llenarInformacion()

        ' The MultiView goes into the master page's "cph_general" placeholder inside the form
        ' named by FORM_NAME.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        ''''''
        'enlaza tabs y barra de herramientas'
        ''''''
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        ' Only the first request resets to the initial state. Postbacks keep the selection and
        ' active tab restored from ViewState.
        If Not IsPostBack Then
            s_estadoInicial()
        End If

    End Sub

    ''' <summary>
    ''' Refreshes both summary panels, the mobile one and the desktop one. The branch sets the table
    ''' and id each panel points at. The HTML for both is rebuilt after the branch from the current
    ''' selection, or from m_str_ot/m_str_prog when nothing is selected.
    ''' </summary>
    Public Sub s_llenarInformacion()

        '''''''''''''''''''''''''''''
        ' carga la informacion del objeto seleccionado
        ' en la barra de información
        '''''''''''''''''''''''''''''
        If a_int_idRegistroSeleccionado > 0 Then

            infPrincipal.a_str_tabla = m_str_tabla
            infPrincipal.a_int_id = a_int_idRegistroSeleccionado
            infPrincipal.s_eligeTabla()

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
        InformacionMovil.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_InformacionMovil(), False)
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)

    End Sub

    ''' <summary>
    ''' Builds the compact, mostly horizontal summary. With a selected id, the first row holds
    ''' report name, code and client. The second row holds visit date and time range, one linked
    ''' cell per work order, and the technicians. An optional map row follows. With no id, only a
    ''' work-order link row from m_str_ot or m_str_prog is added. With neither, an empty table comes
    ''' back.
    ''' </summary>
    Public Function f_tbl_InformacionMovil() As Table

        Dim tbl_info As New Table
        Dim tbe_celda As New TableCell
        Dim trw_fila As New TableRow
        Dim lbl_texto As Label
        Dim lbl_etiqueta As Label
        Dim tbl_desdehasta As DataTable
        Dim doc_documento As doc_documento_ot = Nothing
        Dim ter_tercero As ter_tercero
        ' The report is loaded even when the id is 0. In that case only the else branch runs and
        ' its fields are not read.
        Dim ort_reporte As New ort_reporteTecnico(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        Dim fecha As Date
        Dim tbl_infTablaproduccion As DataTable
        Dim tbl_tecnico As DataTable
        Dim lbl_tecnico As Label
        Dim lbl_Ubicacion As DataTable

        If a_int_idRegistroSeleccionado > 0 Then

            ' Returns one aggregated row. "duracion" sums the durations for the active rows of the
            ' highest id_usuario on this report. "fecha" is the earliest desde_fh of any of its
            ' programaciones. "tercero" is the smallest client third party. The next query closes
            ' the where clause early to group programaciones by work order, giving one row per
            ' distinct work order with its prefix and number.
            tbl_desdehasta = ort_programacion.f_dttort_programaciones("id_usuario = (select max(id_usuario) from ort_programacion where id_reportetecnico=" & a_int_idRegistroSeleccionado & " and active=1) and id_reporteTecnico=" & a_int_idRegistroSeleccionado, "1", "sum(duracion) as duracion, " & "(select min(desde_fh) from ort_programacion where id_reporteTecnico=" & a_int_idRegistroSeleccionado & ") as fecha, " & "(select min([doc_documento_ot_id_tercero_cliente]) from view_ort_programacion where id_reporteTecnico=" & a_int_idRegistroSeleccionado & ") as tercero", f_str_empresaActual)


            'Llenar tbl_ot
            tbl_infTablaproduccion = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & ort_reporte.a_int_id & " and id_tipoProgramacion=" & 6 & ") group by ([id_documento.ot]),([doc_documento_ot_documento_numero]),([doc_documento_ot_prefijo]", "[id_documento.ot]", "[id_documento.ot],[doc_documento_ot_documento_numero],[doc_documento_ot_prefijo]", f_str_empresaActual)

            'Llenar lbl_tecnico
            tbl_tecnico = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & a_int_idRegistroSeleccionado, "", "distinct id_usuario as id,seg_usuario_usuario,seg_usuario_nombre", f_str_empresaActual("ort_programacion"))

            'Llenar lbl_Ubicacion
            lbl_Ubicacion = geo_ubicacion.f_dttgeo_ubicaciones("idobjeto=" & a_int_idRegistroSeleccionado & "and tabla='ort_reportetecnico'", "", "id", "")

            ''''''''''''''''''''''''''''''''''''
            ' Arma la información del documento
            ''''''''''''''''''''''''''''''''''''

            'Numero de documento (Prefijo y Número)
            tbe_celda = New TableCell
            ' Each cell follows the same pattern: a caption label, a line break, then the value
            ' label.
            lbl_etiqueta = New Label
            lbl_texto = New Label
            lbl_texto.CssClass = "lbl_textoInformacion"
            lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            lbl_texto.Text = ort_reporte.a_str_reporteTecnico
            lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_reportetecnico") & ":  "
            tbe_celda.Controls.Add(lbl_etiqueta)
            tbe_celda.Controls.Add(New LiteralControl("<br/>"))
            tbe_celda.Controls.Add(lbl_texto)
            trw_fila.Controls.Add(tbe_celda)

            tbe_celda = New TableCell
            lbl_etiqueta = New Label
            lbl_texto = New Label
            lbl_texto.CssClass = "lbl_textoInformacion"
            lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            lbl_texto.Text = ort_reporte.a_str_reporteTecnico_codigo
            lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_numero") & ":  "
            tbe_celda.Controls.Add(lbl_etiqueta)
            tbe_celda.Controls.Add(New LiteralControl("<br/>"))
            tbe_celda.Controls.Add(lbl_texto)
            trw_fila.Controls.Add(tbe_celda)

            'Empresa
            If Not IsDBNull(tbl_desdehasta.Rows(0)("tercero")) AndAlso CInt(tbl_desdehasta.Rows(0)("tercero")) > 0 Then

                ' The client cell is added only when the aggregated "tercero" is non-null and
                ' positive.
                tbe_celda = New TableCell
                lbl_etiqueta = New Label
                lbl_texto = New Label
                lbl_texto.CssClass = "lbl_textoInformacion"
                lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                ter_tercero = New ter_tercero(CInt(tbl_desdehasta.Rows(0)("tercero")), -1)
                lbl_texto.Text = ter_tercero.a_str_tercero
                lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero") & ":  "
                tbe_celda.Controls.Add(lbl_etiqueta)
                tbe_celda.Controls.Add(New LiteralControl("<br/>"))
                tbe_celda.Controls.Add(lbl_texto)
                trw_fila.Controls.Add(tbe_celda)

            End If
            ' The first row goes into the table before the second row is started.
            tbl_info.Controls.Add(trw_fila)
            ''''''''''''''''''''''

            fecha = CDate(tbl_desdehasta.Rows(0)("fecha"))
            trw_fila = New TableRow
            'Fecha de la visita

            tbe_celda = New TableCell
            lbl_etiqueta = New Label
            lbl_texto = New Label
            lbl_texto.CssClass = "lbl_textoInformacion"
            lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            ' The end time is the earliest start plus the summed hours. For a start of 08:00 and
            ' duracion 2.5, the text is "<short date> 08:00-10:30". A null sum counts as 0 hours,
            ' so both times are equal.
            lbl_texto.Text = fecha.ToString("d") & " " & fecha.ToString("t") & "-" & fecha.AddHours(If(IsDBNull(tbl_desdehasta.Rows(0)("duracion")), 0, tbl_desdehasta.Rows(0)("duracion"))).ToString("t")
            lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fecha_fh") & ":  "
            tbe_celda.Controls.Add(lbl_etiqueta)
            tbe_celda.Controls.Add(New LiteralControl("<br/>"))
            tbe_celda.Controls.Add(lbl_texto)
            trw_fila.Controls.Add(tbe_celda)

            'Llenar lbl_ot
            If tbl_infTablaproduccion.Rows.Count > 0 Then
                ' Work-order rows with id 0 or less are skipped. Each remaining one gets its own
                ' cell, linking to the work-order form in a new window with text
                ' "<prefix>-<number>".
                For Each fila As DataRow In tbl_infTablaproduccion.Rows
                    If fila("id_documento.ot") > 0 Then
                        tbe_celda = New TableCell
                        lbl_etiqueta = New Label
                        lbl_texto = New Label
                        lbl_texto.CssClass = "lbl_textoInformacion"
                        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                        lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot") & ": "

                        tbe_celda.Controls.Add(lbl_etiqueta)
                        tbe_celda.Controls.Add(New LiteralControl("<br/>"))

                        Dim hyp_link As New HyperLink
                        hyp_link.Target = "_blank"
                        hyp_link.CssClass = "lnk"
                        hyp_link.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?id=" & fila("id_documento.ot")
                        hyp_link.Text = fila("doc_documento_ot_prefijo") & "-" & fila("doc_documento_ot_documento_numero")

                        tbe_celda.Controls.Add(hyp_link)

                        trw_fila.Controls.Add(tbe_celda)
                    End If
                Next
            End If

            'Llenar lbl_tecnico
            If tbl_tecnico.Rows.Count > 0 Then
                ' All non-empty technician names go into one label, separated by "<br>". Blank
                ' names are skipped.
                tbe_celda = New TableCell
                lbl_etiqueta = New Label
                lbl_texto = New Label
                lbl_texto.CssClass = "lbl_textoInformacion"
                lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_cargo_estecnico") & ":"
                lbl_texto.Text = ""
                lbl_tecnico = New Label
                lbl_tecnico.CssClass = "lbl_textoInformacion"
                For Each fila As DataRow In tbl_tecnico.Rows
                    If fila("seg_usuario_nombre") <> "" Then

                        lbl_tecnico.Text &= fila("seg_usuario_nombre") & "<br>"

                    End If
                Next
                tbe_celda.Controls.Add(lbl_etiqueta)
                tbe_celda.Controls.Add(New LiteralControl("<br/>"))
                tbe_celda.Controls.Add(lbl_tecnico)
                trw_fila.Controls.Add(tbe_celda)
            End If
            ' The second row is always added, since it holds at least the date cell.
            tbl_info.Controls.Add(trw_fila)

            ' Only the first location row found for this report becomes a map link.
            If lbl_Ubicacion.Rows.Count > 0 Then
                tbl_info.Controls.Add(f_str_crearLinkGEO(CInt(lbl_Ubicacion.Rows(0)("id"))))
            End If

        Else
            ' No record selected: the panel describes the work order the page was opened for.
            ' m_str_ot wins over m_str_prog.
            If m_str_ot <> "" Or m_str_prog <> "" Then

                'Información de la orden de trabajo
                If m_str_ot <> "" Then
                    ' With "prog", the work order is the one the programación record points to.
                    doc_documento = New doc_documento_ot(m_str_ot, -1)
                ElseIf m_str_prog <> "" Then
                    doc_documento = New doc_documento_ot(New ort_programacion(m_str_prog, -1).a_int_id_documento_ot(), -1)
                End If

                trw_fila = New TableRow
                'empresa
                If doc_documento.a_int_id_tercero_cliente > 0 Then
                    ter_tercero = New ter_tercero(doc_documento.a_int_id_tercero_cliente, -1)
                    tbe_celda = New TableCell
                    lbl_texto = New Label
                    lbl_etiqueta = New Label
                    lbl_texto.CssClass = "lbl_textoInformacion"
                    lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                    lbl_texto.Text = ter_tercero.a_str_tercero
                    lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero") & ": "
                    tbe_celda.Controls.Add(lbl_etiqueta)
                    tbe_celda.Controls.Add(New LiteralControl("<br/>"))
                    tbe_celda.Controls.Add(lbl_texto)
                    trw_fila.Controls.Add(tbe_celda)

                End If

                tbe_celda = New TableCell
                lbl_etiqueta = New Label
                lbl_texto = New Label
                lbl_texto.CssClass = "lbl_textoInformacion"
                lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot") & ": "

                tbe_celda.Controls.Add(lbl_etiqueta)
                tbe_celda.Controls.Add(New LiteralControl("<br/>"))

                Dim hyp_link1 As New HyperLink
                hyp_link1.Target = "_blank"
                hyp_link1.CssClass = "lnk"
                hyp_link1.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?id=" & doc_documento.a_int_id
                hyp_link1.Text = doc_documento.a_str_prefijo & "-" & doc_documento.a_int_documento_numero

                tbe_celda.Controls.Add(hyp_link1)

                trw_fila.Controls.Add(tbe_celda)

                ' The work order is shown as a separate link row built by f_str_crearLink.
                tbl_info.Controls.Add(f_str_crearLink(doc_documento.a_int_id, doc_documento.a_str_prefijo, doc_documento.a_int_documento_numero))
            End If
        End If

        Return tbl_info

    End Function

    ''' <summary>
    ''' Uses the same four queries as f_tbl_InformacionMovil but lays everything out vertically, one
    ''' row per caption or value through f_str_crearEtiqueta, and one row per work-order link. Date
    ''' and time take two separate rows. Technicians get one row each, and a blank name gives an
    ''' empty cell.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table

        Dim tbl_info As New Table
        Dim tbl_desdehasta As DataTable
        Dim doc_documento As doc_documento_ot = Nothing
        Dim ter_tercero As ter_tercero
        Dim ort_reporte As New ort_reporteTecnico(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        Dim fecha As Date
        Dim tbl_infTablaproduccion As DataTable
        Dim tbl_tecnico As DataTable
        Dim lbl_Ubicacion As DataTable

        If a_int_idRegistroSeleccionado > 0 Then

            ' The same single aggregated row as in the mobile version: summed duration for the
            ' highest active user, earliest start and smallest client id.
            tbl_desdehasta = ort_programacion.f_dttort_programaciones("id_usuario = (select max(id_usuario) from ort_programacion where id_reportetecnico=" & a_int_idRegistroSeleccionado & " and active=1) and id_reporteTecnico=" & a_int_idRegistroSeleccionado, "1", "sum(duracion) as duracion, " & "(select min(desde_fh) from ort_programacion where id_reporteTecnico=" & a_int_idRegistroSeleccionado & ") as fecha, " & "(select min([doc_documento_ot_id_tercero_cliente]) from view_ort_programacion where id_reporteTecnico=" & a_int_idRegistroSeleccionado & ") as tercero", f_str_empresaActual)


            'Llenar tbl_ot
            tbl_infTablaproduccion = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & ort_reporte.a_int_id & " and id_tipoProgramacion=" & 6 & ") group by ([id_documento.ot]),([doc_documento_ot_documento_numero]),([doc_documento_ot_prefijo]", "[id_documento.ot]", "[id_documento.ot],[doc_documento_ot_documento_numero],[doc_documento_ot_prefijo]", f_str_empresaActual)

            'Llenar lbl_tecnico
            tbl_tecnico = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & a_int_idRegistroSeleccionado, "", "distinct id_usuario as id,seg_usuario_usuario,seg_usuario_nombre", f_str_empresaActual("ort_programacion"))

            'Llenar lbl_Ubicacion
            lbl_Ubicacion = geo_ubicacion.f_dttgeo_ubicaciones("idobjeto=" & a_int_idRegistroSeleccionado & "and tabla='ort_reportetecnico'", "", "id", "")

            ''''''''''''''''''''''''''''''''''''
            ' Arma la información del documento
            ''''''''''''''''''''''''''''''''''''

            'Numero de documento (Prefijo y Número)

            tbl_info.Controls.Add(f_str_crearEtiqueta(f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_reportetecnico"), ort_reporte.a_str_reporteTecnico))
            ' Report name and report code each take one caption/value row.
            tbl_info.Controls.Add(f_str_crearEtiqueta(f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_numero") & ": ", ort_reporte.a_str_reporteTecnico_codigo))

            'Empresa
            If Not IsDBNull(tbl_desdehasta.Rows(0)("tercero")) AndAlso CInt(tbl_desdehasta.Rows(0)("tercero")) > 0 Then

                ' The client row appears only for a non-null, positive aggregated third-party id.
                ter_tercero = New ter_tercero(CInt(tbl_desdehasta.Rows(0)("tercero")), -1)
                tbl_info.Controls.Add(f_str_crearEtiqueta(f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero") & ": ", ter_tercero.a_str_tercero))

            End If

            'Fecha de la visita
            fecha = CDate(tbl_desdehasta.Rows(0)("fecha"))
            ' The date row shows the short date. The next row shows "start-end" with no caption,
            ' for example "08:00-10:30" for a 2.5-hour sum.
            tbl_info.Controls.Add(f_str_crearEtiqueta(f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fecha_fh") & ":", fecha.ToString("d")))
            tbl_info.Controls.Add(f_str_crearEtiqueta("", fecha.ToString("t") & "-" & fecha.AddHours(If(IsDBNull(tbl_desdehasta.Rows(0)("duracion")), 0, tbl_desdehasta.Rows(0)("duracion"))).ToString("t")))

            'Llenar lbl_ot
            If tbl_infTablaproduccion.Rows.Count > 0 Then
                ' A caption-only row is followed by one link row per distinct work order with a
                ' positive id.
                tbl_info.Controls.Add(f_str_crearEtiqueta(f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot") & ": ", ""))
                For Each fila As DataRow In tbl_infTablaproduccion.Rows
                    If fila("id_documento.ot") > 0 Then

                        tbl_info.Controls.Add(f_str_crearLink(fila("id_documento.ot"), fila("doc_documento_ot_prefijo"), fila("doc_documento_ot_documento_numero")))

                    End If
                Next
            End If

            'Llenar lbl_tecnico
            If tbl_tecnico.Rows.Count > 0 Then
                ' One row per technician name under a caption-only row.
                tbl_info.Controls.Add(f_str_crearEtiqueta(f_str_textoDesdeArchivoRecurso("res_metadata", "seg_cargo_estecnico") & ":", ""))
                For Each fila As DataRow In tbl_tecnico.Rows
                    tbl_info.Controls.Add(f_str_crearEtiqueta("", fila("seg_usuario_nombre")))
                Next
            End If

            ' Only the first location record becomes a map link.
            If lbl_Ubicacion.Rows.Count > 0 Then
                tbl_info.Controls.Add(f_str_crearLinkGEO(CInt(lbl_Ubicacion.Rows(0)("id"))))
            End If

        Else
            ' With no selection, the client row comes from the work order found through m_str_ot
            ' or m_str_prog, followed by its link row.
            If m_str_ot <> "" Or m_str_prog <> "" Then

                'Información de la orden de trabajo
                If m_str_ot <> "" Then
                    doc_documento = New doc_documento_ot(m_str_ot, -1)
                ElseIf m_str_prog <> "" Then
                    doc_documento = New doc_documento_ot(New ort_programacion(m_str_prog, -1).a_int_id_documento_ot(), -1)
                End If

                'empresa
                If doc_documento.a_int_id_tercero_cliente > 0 Then
                    ter_tercero = New ter_tercero(doc_documento.a_int_id_tercero_cliente, -1)
                    tbl_info.Controls.Add(f_str_crearEtiqueta(f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero") & ": ", ter_tercero.a_str_tercero))
                End If

                tbl_info.Controls.Add(f_str_crearEtiqueta(f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot") & ": ", ""))
                tbl_info.Controls.Add(f_str_crearLink(doc_documento.a_int_id, doc_documento.a_str_prefijo, doc_documento.a_int_documento_numero))

            End If
        End If

        Return tbl_info

    End Function

    ''' <summary>
    ''' Returns a one-cell row. A non-empty caption is wrapped in line breaks before and after. A
    ''' non-empty value follows as a text label and a line break. With both empty, the cell is
    ''' empty. Example: ("Fecha:", "01/02/2024") gives br, caption, br, value, br.
    ''' </summary>
    Private Function f_str_crearEtiqueta(Optional ByVal p_str_textoEtiqueta As String = "", Optional ByVal p_str_textoLabel As String = "") As TableRow
        Dim trw_fila As New TableRow
        Dim tbe_celda As New TableCell
        Dim lbl_etiqueta As New Label
        If p_str_textoEtiqueta <> "" Then
            tbe_celda.Controls.Add(New LiteralControl("<br/>"))
            lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            lbl_etiqueta.Text = p_str_textoEtiqueta
            tbe_celda.Controls.Add(lbl_etiqueta)
            tbe_celda.Controls.Add(New LiteralControl("<br/>"))
        End If
        If p_str_textoLabel <> "" Then
            tbe_celda.Controls.Add(f_lbl_crearLabelTexto(p_str_textoLabel))
            tbe_celda.Controls.Add(New LiteralControl("<br/>"))
        End If
        trw_fila.Controls.Add(tbe_celda)
        Return trw_fila
    End Function

    ''' <summary>
    ''' Value label with the shared information text style.
    ''' </summary>
    Private Function f_lbl_crearLabelTexto(ByVal p_str_textoLabel As String) As Label
        Dim lbl_lbl As New Label
        lbl_lbl.CssClass = "lbl_textoInformacion"
        lbl_lbl.Text = p_str_textoLabel
        Return lbl_lbl
    End Function

    ''' <summary>
    ''' The parameters are strings, so callers pass integer ids and numbers that VB converts
    ''' implicitly. For id 125, prefix "OT" and number 7, the row links to
    ''' doc_documento_ot.aspx?id=125 with text "OT-7", opening in a new window.
    ''' </summary>
    Private Function f_str_crearLink(ByVal p_str_idOT As String, ByVal p_str_prefijoOT As String, ByVal p_str_numeroOT As String) As TableRow
        Dim trw_fila As New TableRow
        Dim tbe_celda As New TableCell
        Dim hyp_link As New HyperLink
        hyp_link.Target = "_blank"
        hyp_link.CssClass = "lnk"
        hyp_link.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?id=" & p_str_idOT
        hyp_link.Text = p_str_prefijoOT & "-" & p_str_numeroOT

        tbe_celda.Controls.Add(hyp_link)
        trw_fila.Controls.Add(tbe_celda)
        Return trw_fila
    End Function
    ''' <summary>
    ''' Builds a map-search link with a globe icon for a location record. A stored address text is
    ''' used as the query when present. Otherwise the query is latitude and longitude with commas
    ''' turned into dots, since the number formatting may use a decimal comma. For example 4,6 and
    ''' -74,08 become "4.6%20-74.08", where %20 is an encoded space.
    ''' </summary>
    Private Function f_str_crearLinkGEO(ByVal p_int_id As Integer) As TableRow
        Dim trw_fila As New TableRow
        Dim tbe_celda As New TableCell
        Dim hyp_link As New HyperLink
        Dim geo As New geo_ubicacion(p_int_id, -1)

        hyp_link.Target = "_blank"
        hyp_link.CssClass = "lnk"
        hyp_link.ImageUrl = "~/images/iconos/mundo.jpg"
        If geo.a_str_ubicacion = "" Then
            hyp_link.NavigateUrl = "http://maps.google.es/?q=" & geo.a_dbl_latitud.ToString.Replace(",", ".") & "%20" & geo.a_dbl_longitud.ToString.Replace(",", ".")
        Else
            hyp_link.NavigateUrl = "http://maps.google.es/?q=" & geo.a_str_ubicacion
        End If


        tbe_celda.Controls.Add(hyp_link)
        trw_fila.Controls.Add(tbe_celda)
        Return trw_fila
    End Function

    ''' <summary>
    ''' Shows a tab and binds its control to the selected id. A name can carry a code after a pipe,
    ''' such as "inc_equipo|2". The code is only read when the requested tab differs from the active
    ''' one. Code "2" becomes "3", "4" becomes "2" and "3" becomes "1", which goes to inc_equipo's
    ''' m_str_tabDespuesREP. Any other code, or an empty one, passes nothing.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)

        Dim mtd_metodoEnlazar As MethodInfo
        Dim tab_paraTabla As String = ""

        ''''''''''''''''''''''''''''''''''''''''''''''
        ' Verifica que el tab del control sea en 
        ' diferente que el que se encuentra cargado.
        ''''''''''''''''''''''''''''''''''''''''''''''
        If Not Tabs.a_str_tabActivo Is Nothing AndAlso Tabs.a_str_tabActivo <> p_str_nombreControl Then

            'Si contiene | significa que se ha suministrado el numero de modelo por variables locales, por cual se debe separar el numero de modelo del nombre del tab a ingresar para poder buscar la hoja correcta en el reporte.

            If p_str_nombreControl.Contains("|") Then

                ' The literal mapping from incoming code to the value handed to inc_equipo.
                If "2" = p_str_nombreControl.Split("|")(1) Then

                    tab_paraTabla = "3"

                End If

                If "4" = p_str_nombreControl.Split("|")(1) Then
                    tab_paraTabla = "2"
                End If

                If "3" = p_str_nombreControl.Split("|")(1) Then
                    tab_paraTabla = "1"
                End If

                ' The name without its code is what both the view lookup and the tab strip use.
                ' Splitting again is harmless because the pipe is already gone.
                p_str_nombreControl = p_str_nombreControl.Split("|")(0)
                Tabs.a_str_tabActivo = p_str_nombreControl.Split("|")(0)
            Else
                Tabs.a_str_tabActivo = p_str_nombreControl
                p_str_nombreControl = Tabs.a_str_tabActivo
            End If

        End If

        ''''''''''''''''''''''''''''''
        ' habilita la vista solicitada
        ''''''''''''''''''''''''''''''
        Try
            ' Views exist only for tabs the role may see (see s_crearViews). A missing view
            ' surfaces here, rethrown with the control name and the original message.
            m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Catch ex As Exception
            Throw New Exception("Error no controlado, verifique permiso: " & p_str_nombreControl & " {" & ex.Message & "}", ex)
        End Try

        ''''''''''''''''''''''''''''''
        ' Muestra la información de la sección cargada
        ''''''''''''''''''''''''''''''
        Dim ctl_control As Control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Only inc_equipo receives the code, set by reflection on its public m_str_tabDespuesREP
        ' property, and only when a code was given.
        If p_str_nombreControl = "inc_equipo" Then
            If tab_paraTabla <> "" Then
                ctl_control.GetType.GetProperty("m_str_tabDespuesREP").SetValue(ctl_control, tab_paraTabla, Nothing)
            End If
        End If
        ' Every tab control is expected to expose a public s_enlazar taking the record id. It is
        ' found by reflection, so no common interface is required.
        mtd_metodoEnlazar = ctl_control.GetType.GetMethod("s_enlazar")
        Try
            ' Reflection wraps errors from the called method in an inner exception. The catch
            ' below rethrows that inner exception's message when there is one.
            mtd_metodoEnlazar.Invoke(ctl_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' pasa excepciones que se presentan en los metódos interno al los formularios
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    ''' <summary>
    ''' Creates the MultiView, one View per tab row the current role may see for this page. Each
    ''' View holds a table with the tab's user control in a three-column cell and a footer row with
    ''' left and right corner images. When no functionality row matches the page key, nothing is
    ''' built and m_mvw stays Nothing.
    ''' </summary>
    Public Sub s_crearViews()

        Dim dtt_secciones As DataTable
        Dim int_idFuncionalidad As Integer
        Dim dtt_Tabs As DataTable

        ''''''''''''''''''''''''
        ' se obtiene el id de la página
        ''''''''''''''''''''''''
        dtt_secciones = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla & "'", "", "", "")

        ''''''''''''''''''''''''
        ' en caso de que no 
        ' se encuentre la página de trabajo. Se pasa de largo
        ''''''''''''''''''''''''
        Dim str_elementoPagina As String
        Dim ctl_control As Control
        Dim tbl_tabla As Table
        Dim trw_fila As TableRow
        Dim tbe_celda As TableCell
        Dim int_contador As Integer = 0
        Dim img_imagen As Image
        Dim view_actual As View

        ' The functionality is looked up by type 3 and control name equal to the page key. Only
        ' its first row's id is used.
        If dtt_secciones.Rows.Count > 0 Then

            ' The permission query returns the tab rows (with "nombreControl") that this role may
            ' see within that functionality.
            int_idFuncionalidad = dtt_secciones.Rows(0)("id")

            ''''''''''''''''''
            ' se verifica si la funcionalidad se encuentra al alcance del perfil
            ''''''''''''''''''
            dtt_Tabs = (New Seguridad).f_dtt_permisosTAB(CInt(f_str_rolActual), int_idFuncionalidad)

            ''''''''''''''''''''''''''
            ' Se crea el objeto MultiView 
            ' en el que se cargarán todos 
            ' los formularios que existen para cada pregunta
            ''''''''''''''''''''''''''
            m_mvw = New MultiView


            ''''''''''''''''''''''''''''''''''''
            ' Se crean los views y 
            ' se cargan los controles formularios
            ''''''''''''''''''''''''''''''''''''
            For Each fila As DataRow In dtt_Tabs.Rows

                ' The "svw_" prefix is what s_mostrarTab adds back when it looks for a view, and
                ' what s_seleccionarItemGrilla strips off.
                view_actual = New View
                view_actual.ID = "svw_" & fila("nombreControl")
                tbl_tabla = New Table
                tbl_tabla.CellPadding = 0
                tbl_tabla.CellSpacing = 0
                tbl_tabla.Width = New Unit(100, UnitType.Percentage)
                trw_fila = New TableRow


                ' es el encabezado para 
                ' indicación del tab actual
                ''''''''''''''''''''''''''''''''''' metodo para cargar formularios

                tbe_celda = New TableCell
                tbe_celda.ColumnSpan = 3
                tbe_celda.CssClass = "tbl_marcoFormulario"
                ' Comparison ignores case. Secondary tabs load from ~/controles/ort/<name>.ascx.
                If fila("nombreControl").ToString.ToLower <> m_str_tabla.ToLower Then

                    str_elementoPagina = fila("nombreControl")
                    ctl_control = LoadControl("~/controles/ort/" & str_elementoPagina & ".ascx")

                Else
                    ' The row matching the page key is the main form. Its control is loaded from
                    ' ~/controles/formsV/<name>.ascx.
                    str_elementoPagina = m_str_tabla
                    If Request.Cookies("samm_disposicionPantalla") IsNot Nothing AndAlso Request.Cookies("samm_disposicionPantalla").Value <> "1" Then
                        ctl_control = LoadControl("~/controles/formsV/" & str_elementoPagina & ".ascx")

                    Else
                        ctl_control = LoadControl("~/controles/formsV/" & str_elementoPagina & ".ascx")

                    End If

                    ' Kept as m_obj_formulario. Its ActualizaGrilla event (search, save, edit,
                    ' show tab) is routed to s_enlazarGrilla.
                    m_obj_formulario = ctl_control
                    AddHandler CType(ctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If
                ' The control ID equals its tab name so s_mostrarTab can find it inside the active
                ' view with FindControl.
                ctl_control.ID = str_elementoPagina
                tbe_celda.Controls.Add(ctl_control)
                trw_fila.Controls.Add(tbe_celda)
                tbl_tabla.Controls.Add(trw_fila)

                ''''''''''''''''''''''''''''''''''''''''''
                ' se genera el pié del formulario
                ' en el caso que lo tenga
                ''''''''''''''''''''''''''''''''''''''''''
                trw_fila = New TableRow
                ' Footer row: left corner image, a stretching middle cell, right corner image.
                tbe_celda = New TableCell
                img_imagen = New Image
                img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tbe_celda.Controls.Add(img_imagen)
                tbe_celda.HorizontalAlign = HorizontalAlign.Left
                trw_fila.Controls.Add(tbe_celda)
                tbe_celda = New TableCell
                tbe_celda.CssClass = "td_pieFormulario"
                tbe_celda.Width = New Unit(100, UnitType.Percentage)
                trw_fila.Controls.Add(tbe_celda)
                tbe_celda = New TableCell
                img_imagen = New Image
                img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tbe_celda.Controls.Add(img_imagen)
                tbe_celda.HorizontalAlign = HorizontalAlign.Right
                trw_fila.Controls.Add(tbe_celda)
                tbl_tabla.Controls.Add(trw_fila)


                view_actual.Controls.Add(tbl_tabla)
                m_mvw.Views.Add(view_actual)

                int_contador += 1

            Next

            '''''''''''''''''''''''
            ' Se establece el view activo como el primero
            ' así inicie mostrando algo la página
            '''''''''''''''''''''''
            m_mvw.ActiveViewIndex = 0

            ' A fixed ID keeps the generated client IDs of everything inside the views the same on
            ' each request.
            m_mvw.ID = "mvw_secciones"

        End If

    End Sub

    ''' <summary>
    ''' Builds the grid filter and binds the grid. The base filter comes from a form command, from
    ''' the grid's stored filter, or from a role-based default when none is stored. Restrictions are
    ''' then added for client or supplier users and for a "prog" parameter. Afterwards it counts and
    ''' loads rows, auto-selects a single result, and otherwise fills the info panel from the
    ''' selection or from the "ot"/"prog" parameters.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)

        '''''''''''''''''''''''''''''''
        ' Se obtienen las empresas del usuario
        '''''''''''''''''''''''''''''''
        Dim empresaPertenece As Boolean = Perfil.f_bool_esCliente(CInt(f_str_rolActual), f_str_empresaUsuario)
        ' Client and supplier flags come from the role and the user's company. The authenticated
        ' third party and branch come from the user and the current company.
        Dim empresaProveedor As Boolean = Perfil.f_bool_esProveedor(CInt(f_str_rolActual), f_str_empresaUsuario)
        Dim tercuario = Perfil.f_int_terceroAutenticado(f_int_usuarioActual, f_str_empresaActual)
        Dim sucARevisar = Perfil.f_str_sucursalAutenticado(f_int_usuarioActual, f_str_empresaActual)
        Dim int_prog As Integer = 0
        ' A missing or non-numeric m_str_prog leaves int_prog at 0.
        Integer.TryParse(m_str_prog, int_prog)


        Dim dtt_datos As DataTable
        Dim str_filtro As String = ""
        ' Commands from the form control arrive as CommandEventArgs and are matched by lowercase
        ' name. A command with an unknown name leaves str_filtro as "".
        If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            '''''''''''''''''''''''''''''''''''''''''''''''
            ' El evento por basado por botón viene de
            ' un comando.
            '''''''''''''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''
            ' Va a actualizar Grilla
            ''''''''''''''''''
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                ' A search passes the form's filter text as the argument.
                str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then

                ' "1=2" is the empty-grid filter set when the page is opened with "ot". After a
                ' save it is dropped so the grid lists records again.
                If griPrincipal.a_str_filtro = "1=2" Then

                    griPrincipal.a_str_filtro = ""

                End If

                str_filtro = griPrincipal.a_str_filtro
                If a_int_idRegistroSeleccionado > 0 Then
                    griPrincipal.a_int_valorSeleccionado = a_int_idRegistroSeleccionado
                Else
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                ' The form's own id becomes the grid's selected value, overriding the assignment
                ' just above.
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
                ' May redirect according to user preferences. Response.Redirect ends the response,
                ' so in that case nothing below runs.
                s_enviarDespuesReportar()
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "editarregistro" Then
                If griPrincipal.a_str_filtro = "1=2" Then

                    griPrincipal.a_str_filtro = ""

                End If

                ' Same as after a save, but without the post-save navigation.
                str_filtro = griPrincipal.a_str_filtro
                If a_int_idRegistroSeleccionado > 0 Then
                    griPrincipal.a_int_valorSeleccionado = a_int_idRegistroSeleccionado
                Else
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))

            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "mostrartaburl" Then
                ' Opens the tab named by the "n" parameter: 5 gives inc_tecnicos, 8 gives
                ' inc_checkListOT, and any other non-empty value gives inc_equipo. The trailing
                ' pipe gives s_mostrarTab an empty code, so no sub-tab value is passed.
                If Request.QueryString("n") <> "" Then
                    If Request.QueryString("n") = 5 Then
                        s_mostrarTab("inc_tecnicos|")
                    ElseIf Request.QueryString("n") = 8 Then
                        s_mostrarTab("inc_checkListOT|")
                    Else
                        s_mostrarTab("inc_equipo|")
                    End If

                End If

            End If

        Else
            '''''''''''''''''''''''''''''''''''''''''''
            ' No tiene comando, por lo tanto no 
            ' entró por el botón.
            '''''''''''''''''''''''''''''''''''''''''''

            str_filtro = griPrincipal.a_str_filtro

        End If
        ' Nothing means no filter was ever stored or given, which differs from "". In this branch
        ' only the role-based restriction applies, and only when it exists. A client user with a
        ' positive third party sees reports whose active programaciones belong to that client's
        ' work orders.
        If str_filtro Is Nothing Then
            If empresaPertenece Then
                ''''''''''''''''''
                ' es caso que se loguee un jefe de obra o residente
                ''''''''''''''''''
                If empresaProveedor = False Then
                    If tercuario > 0 Then
                        str_filtro = "id in(select id_reporteTecnico from ort_programacion where [id_documento.ot] in(select id from [view_doc_documento_ot] where doc_documento_ot_id_tercero_cliente=" & tercuario & ")and active=1)"
                    Else
                        ' A client user without a positive third party gets the client-or-supplier
                        ' condition on that same value.
                        str_filtro = "id in(select id_reporteTecnico from ort_programacion where [id_documento.ot] in(select id from [view_doc_documento_ot] where doc_documento_ot_id_tercero_cliente=" & tercuario & " or doc_documento_ot_id_tercero_proveedor=" & tercuario & ")and active=1) "
                    End If

                End If
            Else

                ' Supplier users see reports of work orders where they are the supplier.
                If empresaProveedor = True AndAlso tercuario > 0 Then

                    str_filtro = "id in(select id_reporteTecnico from ort_programacion where [id_documento.ot] in(select id from [view_doc_documento_ot] where doc_documento_ot_id_tercero_proveedor=" & tercuario & ")and active=1)"

                End If

            End If
            '''''''''''''''''
            ' Se verifica si el filtro está definido
            '''''''''''''''''
            If str_filtro Is Nothing Then
                ' With "prog", the grid shows the reports tied to the same work order as that
                ' programación. Example: prog=300 lists every report whose programaciones share
                ' the work order of programación 300.
                If m_str_prog <> "" Then
                    str_filtro = " id in (select id_reportetecnico from view_ort_programacion where [id_documento.ot]=(select[id_documento.ot] from view_ort_programacion where id=" & int_prog & ")and id_reporteTecnico>0) "
                Else
                    str_filtro = ""
                End If

            End If
        Else
            '''''''''''''''''
            ' Se verifica si el filtro está definido
            '''''''''''''''''
            If str_filtro = "" Then
                ' An empty filter becomes " 1=1 " so conditions can be appended with "and". The
                ' parentheses keep a user's OR terms together. Example: "a=1 or b=2" becomes "(a=1
                ' or b=2) and id in(...)".
                str_filtro = " 1=1 "
            End If
            str_filtro = "(" & str_filtro & ")"
            If m_str_prog <> "" Then
                str_filtro += " and id in (select id_reportetecnico from view_ort_programacion where [id_documento.ot]=(select[id_documento.ot] from view_ort_programacion where id=" & int_prog & ")and id_reporteTecnico>0) "
            End If
            ' The same role restrictions as the Nothing branch, now appended with "and". Here a
            ' client who is also flagged as supplier gets the client-or-supplier condition.
            If empresaPertenece Then
                ''''''''''''''''''
                ' es caso que se loguee un jefe de obra o residente
                ''''''''''''''''''
                If empresaProveedor = False Then
                    If tercuario > 0 Then
                        str_filtro += " and id in(select id_reporteTecnico from ort_programacion where [id_documento.ot] in(select id from [view_doc_documento_ot] where doc_documento_ot_id_tercero_cliente=" & tercuario & ")and active=1)"
                    End If
                Else
                    str_filtro += " and id in(select id_reporteTecnico from ort_programacion where [id_documento.ot] in(select id from [view_doc_documento_ot] where doc_documento_ot_id_tercero_cliente=" & tercuario & " or doc_documento_ot_id_tercero_proveedor=" & tercuario & " )and active=1)"
                End If
            Else

                If empresaProveedor = True AndAlso tercuario > 0 Then

                    str_filtro += " and id in(select id_reporteTecnico from ort_programacion where [id_documento.ot] in(select id from [view_doc_documento_ot] where doc_documento_ot_id_tercero_proveedor=" & tercuario & ")and active=1)"

                End If

            End If
        End If

        ' With no active tab yet, the main form's tab counts as active, so later s_mostrarTab
        ' calls can compare against it.
        If Tabs.a_str_tabActivo Is Nothing Then

            Tabs.a_str_tabActivo = "ort_reporteTecnico"

        End If
        '''''''''''''''''''''''''''
        ' se carga el filtro para la exportación de información
        '''''''''''''''''''''''''''
        CType(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?" & "tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'", "alt_39")) & "','_blank');return false;"

        ''''''''''''''''''''''''''''
        ' Se consultan los datos que se van a presentar
        ''''''''''''''''''''''''''''
        dtt_datos = ort_reporteTecnico.f_dttort_reporteTecnicos(str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("ort_reporteTecnico"))
        ' Just above, the export button got the final filter registered server-side, with single
        ' quotes replaced by "alt_39". Here a count over the same filter sets the pager's total
        ' before the page of rows is fetched.
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_datos.Rows(0)("cuenta"))

        ' Rows come newest-modified first. The select list starts with the row limit from
        ' f_str_topBusquedas and continues with the configured grid columns. The company
        ' restriction is passed only for multi-company tables.
        dtt_datos = ort_reporteTecnico.f_dttort_reporteTecnicos(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("ort_reporteTecnico", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("ort_reporteTecnico"), f_str_empresaActual(), ""))
        ''''''''''''''''''
        ' Se enlaza la información elegida
        ''''''''''''''''''
        griPrincipal.a_str_filtro = str_filtro
        ' The filter is stored in the grid so paging, saves and plain rebinds reuse it.
        griPrincipal.s_enlazar(dtt_datos, False)

        ''''''''''''''''''
        ' En el caso que solo halla una sola respuesta, se elige la opcion
        ' por defecto y se carga
        ''''''''''''''''''
        If dtt_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Crear Then

            ' Exactly one row, outside create mode, is selected automatically and loaded as if
            ' clicked.
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_datos.Rows(0)("id")))

        Else

            ' Calls made with both a sender and arguments refresh the panel from the current
            ' selection. Calls from Load or after a delete pass Nothing and fall through to the
            ' query-string cases.
            If Not sender Is Nothing And Not e Is Nothing Then

                ''''''''''''''''''
                ' si se llama desde una funcion en segundo plano se debe inhabilitar
                ''''''''''''''''''
                s_llenarInformacion()

            ElseIf Request.QueryString("ot") <> "" Then
                ' Opened for a work order: the panel shows its document state, a link to it, and
                ' its equipment name when the equipment exists.
                Dim tbl_Tabla1 As New Table
                Dim ord As New doc_documento_ot(Request.QueryString("ot"), -1)
                Dim equi As New equ_equipo(ord.a_int_id_equipo, -1)
                tbl_Tabla1.Controls.Add(f_str_crearEtiqueta(f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot") & ": ", New doc_estadoTipoDocumento(ord.a_int_id_estadoTipoDocumento, -1).a_str_estadoTipoDocumento))
                tbl_Tabla1.Controls.Add(f_str_crearLink(ord.a_int_id, ord.a_str_prefijo, ord.a_int_documento_numero))
                tbl_Tabla1.Controls.Add(f_str_crearEtiqueta(f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo") & ": ", ""))
                If equi.a_int_id > 0 Then
                    tbl_Tabla1.Controls.Add(f_str_crearEtiqueta("", equi.a_str_equipo))
                End If

                infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(tbl_Tabla1, False)
                infPrincipal.a_str_tabla = "doc_documento_ot"
                infPrincipal.a_int_id = Request.QueryString("ot")
                infPrincipal.s_eligeTabla()

            ElseIf Request.QueryString("prog") <> "" Then

                Dim tbl_Tabla As New Table
                ' Opened for a programación: the same panel, built for the work order that
                ' programación points to.
                Dim proto As New ort_programacion(Request.QueryString("prog"), f_str_empresaActual)
                Dim ord As New doc_documento_ot(proto.a_int_id_documento_ot, -1)
                Dim equi As New equ_equipo(ord.a_int_id_equipo, -1)
                tbl_Tabla.Controls.Add(f_str_crearEtiqueta(f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot") & ": ", New doc_estadoTipoDocumento(ord.a_int_id_estadoTipoDocumento, -1).a_str_estadoTipoDocumento))
                tbl_Tabla.Controls.Add(f_str_crearLink(ord.a_int_id, ord.a_str_prefijo, ord.a_int_documento_numero))
                tbl_Tabla.Controls.Add(f_str_crearEtiqueta(f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo") & ": ", ""))
                If equi.a_int_id > 0 Then
                    tbl_Tabla.Controls.Add(f_str_crearEtiqueta("", equi.a_str_equipo))
                End If

                infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(tbl_Tabla, False)
                infPrincipal.a_str_tabla = "doc_documento_ot"
                infPrincipal.a_int_id = ord.a_int_id
                infPrincipal.s_eligeTabla()

            Else
                ' No selection and no parameters: the panel is cleared.
                infPrincipal.a_str_textoHtml = ""
                infPrincipal.s_eligeTabla()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the page to its search state. It re-reads "prog" and "ot", clears the selected id in
    ''' the page, grid and form, and shows the main tab bound to id 0. It sets tab links, the delete
    ''' button and the toolbar to their disabled defaults. The form state becomes Consultar only on
    ''' the first request, so callers can set Crear or duplicar before calling it.
    ''' </summary>
    Public Sub s_estadoInicial()
        If Request.QueryString("prog") <> "" Then
            m_str_prog = Request.QueryString("prog")
        End If
        If Request.QueryString("ot") <> "" Then
            m_str_ot = Request.QueryString("ot")
        End If
        ' An index of -1 and a value of 0 mean no grid row is selected.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0


        ' On postbacks the caller's chosen state is kept.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consultar
        End If

        ' Rebinds the main form with the id just reset to 0.
        s_mostrarTab(m_str_tabla)

        ''''''''''''''''''''''''''''''''''''''''
        ' pregunta si es un registro que se acaba 
        ' de crear, para habilitar los Tabs
        ''''''''''''''''''''''''''''''''''''''''
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consultar Or m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
            ' Tabs stay locked while searching or duplicating. Otherwise the links carry the
            ' current id, which is 0 here.
            Tabs.s_inhabilitarLinks()
        Else
            Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        End If

        '''''''''''''''''''''''''
        ' desactiva elimina
        '''''''''''''''''''''''''
        imbEliminar.Enabled = False

        ''''''''''''''''''''''''
        ' inhabilita todos los botones
        ''''''''''''''''''''''''
        barraHerramientas.a_bln_inhabilitarTodos = True

        '''''''''''''''''''''''
        ' habilita la barra de envio de archivos
        '''''''''''''''''''''''
        barraHerramientas.s_enlazar(False)
        ' The toolbar is rebound with all buttons disabled before the search button is named as
        ' the one to show.
        barraHerramientas.a_str_mostrarBotonBarra = "buscar"
        s_removerSeleccionGrilla(griPrincipal)

        '''''''''''''''''''''''''''''''
        ' se inhabilita el gestor de archivos
        ''''''''''''''''''''''''''''''
        barraHerramientas.a_bln_inhabilitarTodos = True
        ' The sign controls stay visible in the reset state. Their enabled state and scripts are
        ' set again on the next row selection.
        If barraHerramientas.FindControl("imb_firmar") IsNot Nothing And barraHerramientas.FindControl("lnk_firmar") IsNot Nothing Then
            CType(barraHerramientas.FindControl("imb_firmar"), controles.BotonImagen).Visible = True
            CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).Visible = True
        End If

    End Sub

#End Region

#Region "pupus"

    ''' <summary>
    ''' Opens the popup for a toolbar command. The language code is the first three characters of
    ''' the URL's second-to-last segment. With code "abc" and command "x|filtroAvanzado", the title
    ''' comes from key "filtroAvanzado" in "Resources.res_etiquetas_abc", and the popup loads
    ''' "abc/filtroAvanzado.ascx".
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Carga los mensajes de configuración del sistema
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        ' Global resources compile into the "App_GlobalResources" assembly, which is loaded here
        ' by name to read the label resources for that language.
        Dim rme As New System.Resources.ResourceManager("Resources.res_etiquetas_" & idioma, System.Reflection.Assembly.Load("App_GlobalResources"))

        popup.a_str_titulo = rme.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True

    End Sub

    ''' <summary>
    ''' Handles the popup's accept button. An advanced filter returns to the initial search state
    ''' and rebinds the grid with the popup's arguments. A confirmed delete first checks expense
    ''' reports, deletes the technical report, and then rebinds.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar

        If Not e Is Nothing Then

            ''''''''''''''''
            ' De acuerdo al 
            ' tipo de aceptar se dispara la funcion
            ''''''''''''''''
            If CType(e, CommandEventArgs).CommandName = "filtroAvanzado" Then

                ' The form must be in search state before s_estadoInicial runs, since that method
                ' keeps the caller's state on postbacks.
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consultar
                s_estadoInicial()
                s_enlazarGrilla(sender, e)

            End If
            ''''''''''''''''
            ' elimina la informacion seleccionada
            ''''''''''''''''
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then

                ' Deletion runs only when f_bol_eliminarReporteGasto succeeds; otherwise the
                ' resource message about legalized expenses is used. Any non-empty message is
                ' thrown, so a refused or failed delete surfaces as an error and the grid is not
                ' refreshed.
                Dim str_mensaje As String = ""
                Dim prof As New ort_reporteTecnico(f_int_usuarioActual)
                prof.a_int_id = a_int_idRegistroSeleccionado
                If (New Reporte).f_bol_eliminarReporteGasto(a_int_idRegistroSeleccionado, f_int_usuarioActual, f_str_empresaActual) Then
                    str_mensaje = Reporte.f_str_eliminarReporteTecnico(a_int_idRegistroSeleccionado, f_int_usuarioActual, f_str_empresaActual("doc_itemDocumento"))
                Else
                    str_mensaje = f_str_textoDesdeArchivoRecurso("res_mensajes", "noEliminaGastoLegalizado")
                End If
                If str_mensaje <> "" Then
                    Throw New Exception(str_mensaje)
                End If

                ' After a successful delete, the grid is rebound with its stored filter before the
                ' selection and tabs are reset.
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consultar

                s_enlazarGrilla(Nothing, Nothing)
                s_estadoInicial()

            End If
        End If
    End Sub

#End Region

#Region "DIRECT"

    ''' <summary>
    ''' Applies query-string parameters on the first request. "nuevo=1" or "prog" open create mode.
    ''' "id" preselects a record and filters the grid to it. "qry" appends a registered filter with
    ''' " and ". "ot" replaces everything with "1=2", so the grid stays empty until a save clears
    ''' it. Example: id=42 with a registered "active=1" gives "id=42 and active=1".
    ''' </summary>
    Private Sub s_parametrosURL()
        ''''''''''''''''''''''''''
        ' verifica si es un llamado por
        ' crear un documento
        ''''''''''''''''''''''''''
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("prog") <> "" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            ''''''''''''''''''''''''''
            ' Obtiene el ID recibido
            ''''''''''''''''''''''''''
            a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
            ' Selection is set by value and by index 0, since the grid will contain just that
            ' record.
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0

        End If

        ''''''''''''''''''''''''''
        ' Obtiene un filtro que 
        ' pueda obtener
        ''''''''''''''''''''''''''
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then

            ' " and " is only inserted when an earlier filter, such as the one from "id", exists.
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))

        End If
        If Request.QueryString("ot") <> "" Then
            ' Set last, so it overrides any id or registered filter.
            griPrincipal.a_str_filtro = "1=2"
        End If

    End Sub


    ''' <summary>
    ''' Same sequence as New, but in duplicar state. s_estadoInicial keeps the tab links locked for
    ''' it, and the work-order fields are cleared so the panel is empty.
    ''' </summary>
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_str_prog = ""
        m_str_ot = ""
        s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' enviar según la preferencia del usuario
    ''' </summary>
    Private Sub s_enviarDespuesReportar()

        ''''''''''''''''''''''''''''''''''''''''''''''''
        ' envía al usuario a la ot 
        ' según las preferencias que se tengan
        ''''''''''''''''''''''''''''''''''''''''''''''''

        ' si se halla definido una preferencia del usuario, al guardar se envio a la OT
        Dim str_enviarRGOT As String = f_str_leerPreferencia(enu_preferencias.EnviarRGdespuesdecrear.ToString)
        ' Both preferences are read as strings. An empty first preference sends the user back to
        ' this page for the saved id with n=1.
        Dim str_enviartabRG As String = f_str_leerPreferencia(enu_preferencias.tabEnviarRG.ToString)

        Dim dtt_Programaciones As DataTable
        ' The report's programaciones. The first row's work order is the redirect target when one
        ' is needed.
        dtt_Programaciones = ort_programacion.f_dttort_programaciones("id_reporteTecnico= " & a_int_idRegistroSeleccionado, "", "", f_str_empresaActual)


        ''''''''''''''''
        '' Pregunta si se envia al usuario
        ''''''''''''''''
        If str_enviarRGOT <> "" Then

            ' A preference value must convert to Boolean. True sends the user to this page
            ' filtered by the first programación's work order, when there is one.
            If CBool(str_enviarRGOT) Then

                ''''''''''''''''
                '' Envia a la OT
                ''''''''''''''''
                If dtt_Programaciones.Rows.Count > 0 Then

                    ' Response.Redirect ends the response, so nothing after it runs in this
                    ' request.
                    Response.Redirect("ort_reporteTecnico.aspx?ot=" & CInt(dtt_Programaciones.Rows(0)("id_documento.ot")))

                End If

            Else

                ''''''''''''''''
                '' Envia a qué tab llevarlo
                ''''''''''''''''
                If str_enviartabRG.Split("|").Length <> -1 Then
                    ' The tab preference is compared by name against enu_tabsReporte. An empty
                    ' value is treated like "reportar".
                    Dim str_preferencia As String = str_enviartabRG
                    Select Case str_preferencia
                        Case enu_tabsReporte.tiempos.ToString
                            ' Concatenating the enum writes its numeric value after the pipe.
                            ' s_mostrarTab turns that code into the value handed to inc_equipo.
                            s_mostrarTab("inc_equipo|" & enu_tabsReporte.tiempos)
                        Case enu_tabsReporte.gasto.ToString
                            s_mostrarTab("inc_gastos|")
                        Case enu_tabsReporte.fallas.ToString
                            s_mostrarTab("inc_equipo|" & enu_tabsReporte.fallas)
                        Case "", enu_tabsReporte.reportar.ToString
                            s_mostrarTab("inc_equipo|" & enu_tabsReporte.reportar)
                        Case enu_tabsReporte.tecnico.ToString

                            ' The "tecnico" preference leaves this page for the work-order form,
                            ' and only when the first programación has a positive work order.
                            If dtt_Programaciones.Rows.Count > 0 AndAlso CInt(dtt_Programaciones.Rows(0)("id_documento.ot")) > 0 Then
                                Response.Redirect("../../forms/doc/doc_documento_ot.aspx?n=0&id=" & CInt(dtt_Programaciones.Rows(0)("id_documento.ot")))
                            End If
                    End Select
                Else

                    ' With an empty preference, this page reloads for the saved id with n=1.
                    Response.Redirect("ort_reporteTecnico.aspx?n=" & 1 & "&id=" & a_int_idRegistroSeleccionado)

                End If

            End If

        Else

            '' Enviar a tiempos por defecto
            Response.Redirect("ort_reporteTecnico.aspx?n=" & 1 & "&id=" & a_int_idRegistroSeleccionado)

        End If

    End Sub
    ''' <summary>
    ''' Picks the report definition used for signing and printing. The default is the one registered
    ''' for "formatos/reporteTecnico". When the report has an active programación of type 6 with a
    ''' work order, the work order of the lowest programación id is loaded. An email-configuration
    ''' row with a positive id_reporte, code LIKE '5_%' and the same document subtype then overrides
    ''' the default. Example: default 12 and a matching row with id_reporte 30 returns 30.
    ''' </summary>
    Private Function f_int_asingarReporte(ByVal p_int_reporte As Integer) As Integer

        ''''''''''''''''
        '' Asigna Reporte a cada documento
        ''''''''''''''''

        'Número del reporte por defecto
        Dim ret As Integer = Global.reportes.samm_logica.RFI.f_int_idReporteXRDL("formatos/reporteTecnico", f_str_empresaActual("rep_reporte"))

        'tabla
        Dim tbla As DataTable = ort_programacion.f_dttort_programaciones("[id_documento.ot]>0 and id_tipoprogramacion=6 and active=1 and id_reportetecnico=" & p_int_reporte, " id asc ", " [id_documento.ot]as 'ot'", f_str_empresaActual)

        'si hay elementos en la tabla
        If Not tbla Is Nothing AndAlso tbla.Rows.Count > 0 Then
            'buscar el primer documento en la tabla
            Dim ot As New doc_documento(CInt(tbla.Rows(0)("ot")), -1)
            'busqueda en tablas gen_envioCorreo por un elemento que auto-asigna el documento asociado al reporte tecnico
            tbla = gen_envioCorreo.f_dttgen_envioCorreos(" id_reporte>0 and envioCorreo_codigo like '" & 5 & "_%' AND id_subtipodocumento=" & ot.a_int_id_subtipoDocumento, "", "id,envioCorreo,estrategia,envioCorreo_codigo,tabla,id_reporte,correoAdicional,plantillaAdjunto", f_str_empresaActual)
            ' Only the first matching configuration row counts.
            If Not tbla Is Nothing AndAlso tbla.Rows.Count > 0 Then
                'hay un reporte asociado, cambiar ret.
                ret = CInt(tbla.Rows(0)("id_reporte"))
            End If
        End If
        'retornar ret
        Return ret
    End Function

#End Region

    ''' <summary>
    ''' Método de página de la validación del horario propuesto del reporte (cruces, disponibilidad, fecha de las OT): el
    ''' control del reporte (ort_reporteTecnico.ascx) la tiene, pero solo las páginas sirven métodos de página. La llama el
    ''' control de duración (slider) del reporte, f_str_calculaCruceDisp de js/slider/controlslider.js.
    ''' </summary>
    <System.Web.Services.WebMethod>
    Public Shared Function f_str_validarHorario(p_str_ot As String, p_str_fecha As String, p_str_horaIni As String, p_str_duracion As String, p_str_tecnicos As String) As String
        ' Shared method with no page state. It passes the arguments unchanged to the form
        ' control's static validator and returns that method's string.
        Return samm_componentes.controles_formsV_ort_reporteTecnico.f_str_validarHorario(p_str_ot, p_str_fecha, p_str_horaIni, p_str_duracion, p_str_tecnicos)
    End Function

End Class
End Namespace
