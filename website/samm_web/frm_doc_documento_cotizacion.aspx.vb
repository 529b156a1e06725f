' Serves the quotation document page, which pairs a results grid with a multi-view of tabbed user
' controls and a toolbar. Page_PreInit picks the horizontal or vertical master page from the
' samm_disposicionPantalla preference. Page_Init then derives m_str_tabla from the URL and builds
' one view per tab the role may see. Page_Load applies button permissions, and on the first
' request it reads URL parameters and binds the grid. s_enlazarGrilla composes the filter: form or
' advanced filter, then the advisor, client/provider and branch restrictions.
' s_seleccionarItemGrilla stores the chosen id in ViewState and rebinds the tab, information
' panel, toolbar, print and signature links.
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports reportes.samm_logica
Imports controles
Imports website.samm_componentes

Namespace samm_web
Partial Class frm_doc_documento_cotizacion
    Inherits FormularioDocumento

    ''' <summary>
    ''' Rebuilt on every request by s_crearViews, because dynamic controls must exist again before
    ''' view state and postback events are processed. Each View's ID is "svw_" plus a control name,
    ''' and s_mostrarTab relies on that prefix.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' Main form control, loaded for the tab whose control name equals m_str_tabla. Handlers read
    ''' its a_enu_estadoFormulario (Buscar, Crear, Duplicar) and push selected ids and permission
    ''' flags into it.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Taken from the page URL in Page_Init and reused as the main control's name, the view suffix,
    ''' the export table parameter and the popup table name.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Read by s_seleccionarItemGrilla to decide whether the delete button may be enabled.
    ''' s_inicializarBotones resets it to False at the start of every request.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

#Region "Constructores y destructores"

    ''' <summary>
    ''' Filter produced by the last form search (command ActualizaGrilla). It lives in ViewState so
    ''' an advanced filter with the exclusion flag set can be combined with it on a later postback.
    ''' </summary>
    Public Property t_str_filtroFormulario() As String
        Get
            ' Returns Nothing until the first form search has stored a value.
            Return ViewState("t_str_filtroFormulario")
        End Get
        Set(value As String)
            Me.ViewState("t_str_filtroFormulario") = value
        End Set
    End Property
    ''' <summary>
    ''' Id of the selected quotation, kept in ViewState across postbacks. Zero means no selection,
    ''' which is also the value used while creating or duplicating.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' An unset key yields Nothing, which converts to 0, so a fresh page reads as "no
            ' record selected".
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#End Region

#Region "Métodos y funciones"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' cargar datos
    ''' </summary>
    '''
    ''' <remarks>
    ''' cargar datos.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        ' Script includes are registered only on the first request. The version query string
        ' changes the URL whenever the application version changes, so browsers fetch new copies.
        If Not IsPostBack Then
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "barraHerramientas", "../../js/Interfaz/barraHerramientas.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "arbol", "../../js/interfaz/arbol.js?" & Aplicacion.f_str_version)
        End If
        ' Takes the last path segment before the first dot of the raw URL. For example,
        ' "/forms/doc/doc_documento_cotizacion.aspx?id=5" splits on "." to
        ' "/forms/doc/doc_documento_cotizacion", whose last "/" segment is
        ' "doc_documento_cotizacion".
        m_str_tabla = Request.RawUrl.Split(".")(0).Split("/")(UBound(Request.RawUrl.Split(".")(0).Split("/")))
        ' Must run in Init, after m_str_tabla is known, because the views and their controls are
        ' created dynamically and need to be in the tree before ViewState restore and event
        ' dispatch.
        s_inicializarControles()
        ' Points the base page's popup at this page's popup control, so s_accionBarra and
        ' inherited helpers open the same dialog.
        popup = popupInterno
    End Sub


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' cargar datos
    ''' </summary>
    '''
    ''' <remarks>
    ''' cargar datos.
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Runs on every request, postbacks included, so permission-based enabled states are set
        ' again before the click handlers run after Load.
        s_inicializarBotones()
        If Not IsPostBack Then
            ' URL parameters go first because s_enlazarGrilla, called with a Nothing argument,
            ' reads the grid filter that s_parametrosURL writes (id, st, qry).
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' An explicit id in the URL is selected even if the bind already auto-selected a
                ' single row, so the selection-dependent toolbar and print links are built for
                ' that id.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Evento disparado por la barra de herramientas, salva la interfaz de su funcionamiento
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        ' The argument is passed through unchanged. s_accionBarra expects a pipe-separated string
        ' whose second field names the popup control and its resource key.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Método ejecutado cuando se da clic sobrre el botón buscar
    ''' </summary>
    Protected Sub imbBuscar_Click(sender As Object, e As ImageClickEventArgs) Handles imbBuscar.Click
        'valida si la clase esta en estado de búsqueda
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' A second click while already in search mode runs the search. The reset clears any
            ' selection, and the ActualizaGrilla command makes s_enlazarGrilla store the form
            ' filter in t_str_filtroFormulario.
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            ' The first click only switches the form into search mode and clears the selection and
            ' information panel; no query runs yet.
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' crear nueva cotización
    ''' </summary>
    '''
    ''' <remarks>
    ''' crear nueva cotización.
    ''' </remarks>
    Protected Sub imbNuevo_Click(sender As Object, e As ImageClickEventArgs) Handles imbNuevo.Click
        ' The main form's view is "svw_" plus m_str_tabla, matching the ID given in s_crearViews,
        ' so this shows the main form tab.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & m_str_tabla))
        ' Turns off the form's required-attribute flag for the blank record about to be created.
        CType(m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(m_str_tabla), formularioASCX).a_bln_atributoObligatorio = False
        a_int_idRegistroSeleccionado = 0
        s_estadoInicial()
        m_obj_formulario.Focus()
        ' Set after s_estadoInicial because that method forces Buscar on a first request.
        ' s_parametrosURL calls this handler with nuevo=1 during the first load, and this order
        ' keeps Crear in effect.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Crear
        s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Pide confirmación para eliminar el registro seleccionado
    ''' </summary>
    Protected Sub imbEliminar_Click(sender As Object, e As ImageClickEventArgs) Handles imbEliminar.Click
        ' Only opens a confirmation. The deletion itself happens in popup_aceptar when the popup
        ' raises command aceptarConfirmar with argument eliminar.
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated popup parameter: action, confirmation message, table name, selected id.
        ' For record 42 it ends in "|doc_documento_cotizacion|42".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' The master's upp_barra panel is refreshed explicitly so the now-visible popup is
        ' rendered during a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' girar datos
    ''' </summary>
    '''
    ''' <remarks>
    ''' girar datos.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Protected Sub imbGirar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGirar.Click
        Dim oCookie As HttpCookie
        ' Writing "1" when the form is horizontal and "0" otherwise flips the layout. Page_PreInit
        ' maps "1" to the vertical master and any other non-empty value to the horizontal one.
        If f_bol_formularioHorizontal() Then
            oCookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            oCookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' The long expiry keeps the layout choice across browser sessions.
        oCookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(oCookie)
        ' Redirecting starts a new request, because the master page can only be changed in
        ' PreInit, which has already run for this request.
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' Handles links rendered inside tab controls. Their postback target ID and argument are read
    ''' from the request by the standard event target and argument field names, after all Load
    ''' handlers have run.
    ''' </summary>
    Protected Sub Page_LoadComplete1(sender As Object, e As EventArgs) Handles Me.LoadComplete
        If Page.IsPostBack Then
            ' A target containing lkb_asociar opens the association popup; one containing
            ' lkb_desasociar unlinks immediately without confirmation.
            If Page.Request.Params(postEventSourceID).ToString.Contains("lkb_asociar") Then
                s_asociar(Page.Request.Params(postEventArgumentID).ToString)
            End If
            If Page.Request.Params(postEventSourceID).ToString.Contains("lkb_desasociar") Then
                s_desasociar(Page.Request.Params(postEventArgumentID).ToString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The argument's first pipe field is the id of the document to unlink.
    ''' </summary>
    Sub s_desasociar(p_str_argumento As String)
        Dim oDocumento As New doc_documento(CInt(p_str_argumento.Split("|")(0)), f_int_usuarioActual)

        ' Clears a_int_id_documento on that document and saves it. The current quotation is then
        ' reselected so its tabs and links show the change.
        oDocumento.a_int_id_documento = 0
        oDocumento.f_strActualizar()
        s_seleccionarItemGrilla(Me, New CommandEventArgs("", a_int_idRegistroSeleccionado))
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' preinit
    ''' </summary>
    '''
    ''' <remarks>
    ''' preinit.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        ' An empty preference falls through to the vertical master. "1" also gives vertical, and
        ' any other value gives horizontal, the same mapping s_crearViews uses to choose formsH or
        ' formsV.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
            If f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master" : Exit Sub
        End If
        Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Muestra la pestaña indicada en el argumento del comando
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
        ' Event-handler form of s_mostrarTab: the command argument carries the control name of the
        ' tab to show.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    '''  Selecciona el item de la grilla correspondiente al primer parámetro pasado por la url
    '''  y asigna a la variable que almacena el ID
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)
        ' The sender is ignored, so callers such as popup_aceptar may pass Nothing. The command
        ' argument must be convertible to an Integer id.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        'Carga las notas que han sido creadas para la solicitud
        If Not IsPostBack And Request.QueryString("nc") = "1" And Not Tabs.FindControl("lnk_inc_comentarios") Is Nothing Then
            ' On first load with nc=1, the comments tab opens directly, but only when the tab
            ' strip has a link for it.
            s_mostrarTab("inc_comentarios")
        Else
            ' Stays on the current tab and rebinds it for the new id. Right(ID, Length - 4) strips
            ' the "svw_" prefix, so "svw_inc_comentarios" gives "inc_comentarios".
            s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        End If
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            ' Deletion is disabled for records that Aplicacion.f_bln_registroPorDefecto flags by
            ' the form's uid. A Nothing uid is passed as an empty string.
            CType(imbEliminar, ImageButton).Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            CType(imbEliminar, ImageButton).Enabled = False
        End If
        s_bloquearPorEstado(m_obj_formulario, a_int_idRegistroSeleccionado)
        'carga la barra de herramientas las llamadas
        barraHerramientas.a_int_idDocumento = a_int_idRegistroSeleccionado
        ' Toolbar link parameters are pipe-separated entries of a name, a comma, and a query
        ' fragment, appended to those from f_str_parametrosBarra. For id 42:
        ' "...|itemDocumento,d=42|archivos,t=arc&tab=doc_documento_cotizacion&id=42|crearalquiler,src=42|atributosDocumento,id_documento=42".
        barraHerramientas.a_str_parametrosLink = f_str_parametrosBarra(New doc_documento(a_int_idRegistroSeleccionado)) _
                                                 & "|itemDocumento" _
                                                 & ",d=" & a_int_idRegistroSeleccionado _
                                                 & "|archivos" _
                                                 & ",t=arc" _
                                                 & "&tab=" & m_str_tabla _
                                                 & "&id=" & a_int_idRegistroSeleccionado _
                                                 & "|crearalquiler" _
                                                 & ",src=" & a_int_idRegistroSeleccionado _
                                                 & "|atributosDocumento" _
                                                 & ",id_documento=" & a_int_idRegistroSeleccionado

        barraHerramientas.a_bln_inhabilitarTodos = False
        ' The "aprobar" button is hidden whenever bln_sePuedeCerrar returns False for the current
        ' document.
        barraHerramientas.a_str_ocultarBotonBarra = IIf(bln_sePuedeCerrar(), "", "aprobar")
        barraHerramientas.s_enlazar(True) 'le manda el parametro que incluye las rutas de archivos <-

        ' A positive report id allows direct PDF export. Zero or less always falls back to the
        ' print popup.
        Dim lng_reporteID As Integer = samm_logica.Documento.f_int_obtener_idReporte(a_int_idRegistroSeleccionado, f_int_usuarioActual, f_str_empresaActual)

        'Se puede envíar un parámetro proveniente de una variable en VB o js, pero se deben manejar Comillas simples ' ' para que sean un parámetro de texto Ej: trd = 'TR'
        If lng_reporteID > 0 Then
            ' Direct export is used only when the usarReportesPDFEnWindowsOpen preference is
            ' exactly "1"; an empty or other value uses the popup.
            If f_str_leerPreferencia(enu_preferencias.usarReportesPDFEnWindowsOpen.ToString) <> "" Then
                If f_str_leerPreferencia(enu_preferencias.usarReportesPDFEnWindowsOpen.ToString) = "1" Then
                    ' Opens the export page in a new window. For report 7 and id 42 the URL is
                    ' "../../forms/rep/exportarReporte.aspx?r=7&acep=1&t=doc_documento_salida&key=rfi&id=42&exportPDF=1".
                    imbImprimir.OnClientClick = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" _
                                                & lng_reporteID _
                                                & "&acep=1&t=doc_documento_salida&key=rfi" _
                                                & "&id=" + a_int_idRegistroSeleccionado.ToString _
                                                & "&exportPDF=1','_blank')"
                Else
                    ' Same popup call as the other fallbacks. The trailing "return false" stops
                    ' the button from also posting back.
                    imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp',null,null,'&id=" + a_int_idRegistroSeleccionado.ToString + "');return false;"
                End If
            Else
                imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp',null,null,'&id=" + a_int_idRegistroSeleccionado.ToString + "');return false;"
            End If
        Else
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp',null,null,'&id=" + a_int_idRegistroSeleccionado.ToString + "');return false;"
        End If
        barraHerramientas.s_enlazar(True)
        ' Both master update panels are refreshed so the rebound buttons and toolbar render during
        ' a partial postback.
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

        ' Report used for signing, resolved from the "formatos/Cotizacion" layout and the
        ' company's rep_reporte scope.
        Dim intIdReporteFirma As Integer

        'obtiene el reporte
        intIdReporteFirma = RFI.f_int_idReporteXRDL("formatos/Cotizacion", f_str_empresaActual("rep_reporte"))

        ' The signature popup is wired only when the toolbar actually contains an enabled
        ' imb_firmar button. The link and image button get identical scripts.
        If Not barraHerramientas.FindControl("imb_firmar") Is Nothing Then
            If CType(barraHerramientas.FindControl("imb_firmar"), BotonImagen).Enabled Then
                ' Inside qry the values are separated by "|" rather than "&". For report 9 and id
                ' 42 the fragment is "&qry=r=9|id=42|acep=1".
                CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).OnClientClick = "javascript: popup_ventanaNuevo('doc_documento_cotizacion','firma',null,null,'&qry=" _
                                                                                               & "r=" & intIdReporteFirma _
                                                                                               & "|id=" & a_int_idRegistroSeleccionado _
                                                                                               & "|acep=1" _
                                                                                               & "');return false;"

                CType(barraHerramientas.FindControl("imb_firmar"), BotonImagen).OnClientClick = "javascript: popup_ventanaNuevo('doc_documento_cotizacion','firma',null,null,'&qry=" _
                                                                           & "r=" & intIdReporteFirma _
                                                                           & "|id=" & a_int_idRegistroSeleccionado _
                                                                           & "|acep=1" _
                                                                           & "');return false;"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sorting and paging change which rows are shown, so the selection is cleared instead of
    ''' pointing at a row that moved.
    ''' </summary>
    Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Inicializa los botones de la barra.
    ''' </summary>
    Sub s_inicializarBotones()
        ' Permissions are loaded for the current role and then queried by page key and action
        ' name.
        Dim objSeguridad As New Seguridad

        ' The page key is the last path segment without ".aspx". For example,
        ' "/forms/doc/doc_documento_cotizacion.aspx" gives "doc_documento_cotizacion".
        objSeguridad.s_setPermisos(f_str_rolActual)
        m_bln_puedeEliminar = False
        'aplicemos seguridad a la pagina'
        CType(imbImprimir, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "imprimir")
        CType(imbExportar, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "exportar")
        CType(imbBuscar, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = CType(imbBuscar, ImageButton).Enabled
        ' Generic print popup without an id, used until s_seleccionarItemGrilla replaces it with
        ' an id-specific script.
        If Not IsPostBack Then CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp');return false;"
        ' In a leaf company, create and share follow plain permissions. Otherwise creation is
        ' blocked for multi-company quotation tables and allowed by permission for others.
        ' imbCompartir is left untouched in the blocked branch.
        If f_bln_empresaActualEsHoja() Then
            CType(imbNuevo, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "crear")
            CType(imbCompartir, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("doc_documento.cotizacion") Then
                CType(imbNuevo, ImageButton).Enabled = False
            Else
                CType(imbNuevo, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "crear")
                CType(imbCompartir, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "compartir")
            End If
        End If
        'si el botón del nuevo está habilitado ehhh validamos si viene de otro documento tipo duplicado o generado
        If CType(imbNuevo, ImageButton).Enabled And Request.QueryString("src") = "" Then
            ' Without a source document (no src), creation is further limited by the document
            ' flow. With src, s_estableceGenerarDeOtroDoc decides.
            CType(imbNuevo, ImageButton).Enabled = Documento.f_bln_puedeCrear(New doc_documento, m_enu_tipoDocumento, f_str_empresaActual("doc_flujoDocumento"))
        End If
        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        CType(imbDuplicar, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "duplicar")

        ' Passed to the form only after every check above, so the form's own create option matches
        ' the button.
        m_obj_formulario.a_bln_puedeCrear = CType(imbNuevo, ImageButton).Enabled


        CType(imbCompartir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "editar")

        ' The icon is paired with the toggle in imbGirar_Click: girarV while horizontal, girarH
        ' while vertical.
        If f_bol_formularioHorizontal() Then
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' Opens help for this page, passing the file name of the request path (any query part is
        ' cut at "?").
        CType(imbAyuda, ImageButton).OnClientClick = "window.open('" + f_str_sitioWeb() + "/ayuda/indice/ayuda.aspx?frm=" + Request.Path.Split("/")(UBound(Request.Path.Split("/"))).Split("?")(0) + " ','_blank','');return false;"

        'Dispara la visualización de las columnas
        CType(imbColumnas, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"
        ' Re-registered on each request so the client function exists after every postback.
        s_scriptPostBackNuevoDoc()
    End Sub

    ''' <summary>
    ''' crea los controles del formulario y la tabla según tipo
    ''' </summary>
    Sub s_inicializarControles()

        ' Views are built before the information panel and before the multiview is placed in the
        ' master's cph_general, because later steps search the multiview for controls.
        s_crearViews()
        s_llenarInformacion()


        ' The multiview is attached inside the master's form named FORM_NAME, so its controls
        ' share the page's naming and view state.
        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        ' The reset runs only on the first request. On postbacks the selection, tab and form state
        ' come back from ViewState and must not be cleared here.
        If Not IsPostBack Then s_estadoInicial()
    End Sub

    ''' <summary>
    ''' arma la tabla generica principal de cada documento
    ''' </summary>
    Public Sub s_llenarInformacion()
        ' The desktop panel is always rebuilt and passed as plain HTML, so it reflects
        ' a_int_idRegistroSeleccionado as it stands when this method runs.
        Me.infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        Me.infPrincipal.a_str_tabla = m_str_tabla
        Me.infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        Me.infPrincipal.s_eligeTabla()

        ' InformacionMovil
        If Not a_int_idRegistroSeleccionado > 0 Then
            ' With no record selected, the mobile panel gets empty HTML instead of the built
            ' table.
            Me.InformacionMovil.a_str_textoHtml = ""
            Me.InformacionMovil.a_str_tabla = m_str_tabla
            Me.InformacionMovil.a_int_id = a_int_idRegistroSeleccionado
            Me.InformacionMovil.s_eligeTabla()
        Else
            If a_int_idRegistroSeleccionado > 0 Then
                Me.InformacionMovil.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_InformacionMovil, False)
                Me.InformacionMovil.a_str_tabla = m_str_tabla
                Me.InformacionMovil.a_int_id = a_int_idRegistroSeleccionado
                Me.InformacionMovil.s_eligeTabla()
            End If
        End If

    End Sub

#Region "Informacion Version Movil"

    ''' <summary>
    ''' Mobile variant of f_tbl_Informacion that spreads the same pieces across two rows and several
    ''' cells instead of stacking them in one cell.
    ''' </summary>
    Public Function f_tbl_InformacionMovil() As Table

        '####################################################
        ' INICIAR CREANDO EL OBJETO TABLA//FILA
        '####################################################

        Dim tblTabla As New Table
        Dim tblFila As New TableRow
        Dim lblLabel As Label
        Dim lblLabelTitulo As Label
        Dim tblCelda As New TableCell

        ' m_obj_documento is loaded lazily. It is replaced when it is missing or holds id 0, while
        ' an object already holding a nonzero id is reused without reloading.
        If m_obj_documento Is Nothing Then
            If a_int_idRegistroSeleccionado > 0 Then m_obj_documento = New doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        Else

            If m_obj_documento.a_int_id = 0 Then
                m_obj_documento = New doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual)
            End If
        End If

        ' Content is built only for a loaded document with a positive id.
        If Not m_obj_documento Is Nothing Then
            If m_obj_documento.a_int_id > 0 Then

                With m_obj_documento
                    ' Row one: status cell, document number cell, then a cell with the "documento"
                    ' caption over the document text.
                    tblFila.Controls.Add(f_tr_estadoDocumentoMovil(m_obj_documento))
                    lblLabel = New Label
                    lblLabelTitulo = New Label
                    Dim lblLabelTitulo2 As New Label
                    lblLabel.CssClass = "lbl_textoInformacion"
                    lblLabelTitulo.CssClass = "lbl_etiquetaInformacion"
                    lblLabelTitulo2.CssClass = "lbl_etiquetaInformacion"

                    lblLabelTitulo.Text = Resources.res_metadata.doc_documento_documento & ": "
                    lblLabelTitulo2.Text = Resources.res_metadata.doc_documento_trm & ": "


                    '##############################################################################
                    'NUMERO DEL DOCUMENTO
                    '##############################################################################
                    tblCelda = New TableCell()
                    lblLabel.Text = .a_str_documento
                    tblCelda.Controls.Add(f_lbl_numeroDoc(a_int_idRegistroSeleccionado, False))
                    tblFila.Controls.Add(tblCelda)

                    tblCelda = New TableCell()
                    tblCelda.Controls.Add(lblLabelTitulo)
                    tblCelda.Controls.Add(New LiteralControl("<br/>"))
                    tblCelda.Controls.Add(lblLabel)
                    tblFila.Controls.Add(tblCelda)
                    tblTabla.Controls.Add(tblFila)



                    'trm (cotizacion)
                    tblFila = New TableRow

                    ' Row two holds the exchange-rate table, the document links and the attribute
                    ' list, each in its own cell.
                    tblCelda = New TableCell
                    tblCelda.Controls.Add(f_lbl_trm(a_int_idRegistroSeleccionado, False))
                    tblFila.Controls.Add(tblCelda)

                    tblCelda = New TableCell
                    tblCelda.Controls.Add(New LiteralControl("<br/>"))
                    tblCelda.Controls.Add(f_tbl_linksDoc(a_int_idRegistroSeleccionado))
                    tblFila.Controls.Add(tblCelda)


                    tblCelda = New TableCell()
                    tblCelda.Controls.Add(New LiteralControl("<br/>"))
                    s_agregarInfoAtributo(tblCelda, m_obj_documento)
                    tblFila.Controls.Add(tblCelda)

                End With


            Else
                tblCelda.Style("height") = "100px"
            End If

        Else
            tblCelda.Style("height") = "100px"
        End If
        tblTabla.Controls.Add(tblFila)

        Return tblTabla
    End Function

#End Region

    ''' <summary>
    ''' Desktop information panel: a status row followed by one cell that stacks number, document
    ''' text, exchange rate, links and attributes, separated by line breaks.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table

        '####################################################
        ' INICIAR CREANDO EL OBJETO TABLA//FILA
        '####################################################

        Dim tblTabla As New Table
        Dim tblFila As New TableRow
        Dim lblLabel As Label
        Dim lblLabelTitulo As Label
        Dim tblCelda As New TableCell

        ' Same lazy loading rule as f_tbl_InformacionMovil. Both functions share m_obj_documento,
        ' so whichever runs first loads it for the other.
        If m_obj_documento Is Nothing Then
            If a_int_idRegistroSeleccionado > 0 Then m_obj_documento = New doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        Else

            If m_obj_documento.a_int_id = 0 Then
                m_obj_documento = New doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual)
            End If
        End If

        If Not m_obj_documento Is Nothing Then
            If m_obj_documento.a_int_id > 0 Then

                With m_obj_documento
                    ' The status row is added straight to the table, ahead of the content row
                    ' added at the end.
                    tblTabla.Controls.Add(f_tr_estadoDocumento(m_obj_documento))
                    lblLabel = New Label
                    lblLabelTitulo = New Label
                    Dim lblLabelTitulo2 As New Label
                    lblLabel.CssClass = "lbl_textoInformacion"
                    lblLabelTitulo.CssClass = "lbl_etiquetaInformacion"
                    lblLabelTitulo2.CssClass = "lbl_etiquetaInformacion"

                    lblLabelTitulo.Text = Resources.res_metadata.doc_documento_documento & ": "
                    lblLabelTitulo2.Text = Resources.res_metadata.doc_documento_trm & ": "


                    '##############################################################################
                    'NUMERO DEL DOCUMENTO
                    '##############################################################################
                    lblLabel.Text = .a_str_documento
                    tblCelda.Controls.Add(f_lbl_numeroDoc(a_int_idRegistroSeleccionado, False))
                    tblCelda.Controls.Add(New LiteralControl("<br/>"))
                    tblCelda.Controls.Add(lblLabelTitulo)
                    tblCelda.Controls.Add(New LiteralControl("<br/>"))
                    tblCelda.Controls.Add(lblLabel)
                    tblCelda.Controls.Add(New LiteralControl("<br/>"))

                    'trm (cotizacion)
                    tblCelda.Controls.Add(f_lbl_trm(a_int_idRegistroSeleccionado, False))
                    tblCelda.Controls.Add(New LiteralControl("<br/>"))
                    tblCelda.Controls.Add(f_tbl_linksDoc(a_int_idRegistroSeleccionado))
                    tblCelda.Controls.Add(New LiteralControl("<br/>"))
                    s_agregarInfoAtributo(tblCelda, m_obj_documento)

                End With


            Else
                ' Without a document, the single cell is kept 100 pixels tall so the panel keeps
                ' its height.
                tblCelda.Style("height") = "100px"
            End If

        Else
            tblCelda.Style("height") = "100px"
        End If
        ' The content cell, or the empty placeholder, always ends up as the table's last row.
        tblFila.Controls.Add(tblCelda)
        tblTabla.Controls.Add(tblFila)

        Return tblTabla
    End Function

    ''' <summary>
    ''' Appends attribute captions and values to the given cell, with a header line only when at
    ''' least one attribute row exists.
    ''' </summary>
    Private Sub s_agregarInfoAtributo(ByRef p_td As TableCell, p_documento As doc_documento)
        Dim dtt_atributos As New DataTable
        Dim lbl_titulo As Label
        Dim lbl_info As Label
        If dtt_atributos.Rows.Count > 0 Then
            p_td.Controls.Add(New LiteralControl("<br/>"))
            lbl_titulo = New Label
            lbl_titulo.CssClass = "lbl_etiquetaInformacion"
            lbl_titulo.Text = Resources.res_metadata.equ_equipoatributo_equipoatributo & ": "
            p_td.Controls.Add(lbl_titulo)
            p_td.Controls.Add(New LiteralControl("<br/>"))
        End If


        For Each dr_atributo As DataRow In dtt_atributos.Rows

            ' A row is shown when either its free-text value or its option id is not DBNull.
            If dr_atributo.Item("documentoAtributo").GetType.ToString <> "System.DBNull" _
                Or dr_atributo.Item("id_opcionAtributo").GetType.ToString <> "System.DBNull" Then
                lbl_titulo = New Label
                lbl_titulo.CssClass = "lbl_etiquetaInformacion"
                lbl_titulo.Text = dr_atributo("cat_atributo_atributo") & ": "
                p_td.Controls.Add(lbl_titulo)

                lbl_info = New Label()
                lbl_info.CssClass = "lbl_textoInformacion"
                ' A positive option id is shown as the option's text; otherwise the free-text
                ' documentoAtributo value is shown.
                If CInt(dr_atributo("id_opcionAtributo")) > 0 Then
                    Dim objOpcionAtributo As New equ_opcionAtributo(dr_atributo("id_opcionAtributo"), f_int_usuarioActual)
                    lbl_info.Text = objOpcionAtributo.a_str_opcionAtributo
                Else
                    lbl_info.Text = dr_atributo("documentoAtributo")
                End If

                p_td.Controls.Add(lbl_info)
                p_td.Controls.Add(New LiteralControl("<br/>"))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reads the rate from m_obj_documento, not from p_int_id, so callers must have loaded
    ''' m_obj_documento first. Both information builders call it only after that check.
    ''' </summary>
    Public Function f_lbl_trm(ByVal p_int_id As Integer, ByVal p_bln_link As Boolean) As Table
        Dim tbl_tabla As New Table
        Dim tbl_fila As New TableRow
        Dim tbl_celda As New TableCell
        Dim obj_dc As New doc_documento_cotizacion(m_obj_documento.a_int_id, f_int_usuarioActual)


        ' A zero exchange rate shows nothing; the cell is added to the row only when the rate is
        ' nonzero.
        If m_obj_documento.a_dbl_trm <> 0 Then
            tbl_celda.Controls.Add(New LiteralControl("<span class='lbl_etiquetaInformacion'>"))
            tbl_celda.Controls.Add(New LiteralControl(Resources.res_metadata.doc_documento_trm & ": "))
            tbl_celda.Controls.Add(New LiteralControl("</span>"))

            tbl_celda.Controls.Add(New LiteralControl("</br>"))

            tbl_celda.Controls.Add(New LiteralControl("<span class='lbl_docResaltado'>"))
            tbl_celda.Controls.Add(New LiteralControl(m_obj_documento.a_dbl_trm))
            tbl_celda.Controls.Add(New LiteralControl("</span>"))

            tbl_celda.Controls.Add(New LiteralControl("</br>"))


            tbl_fila.Controls.Add(tbl_celda)
        End If

        ' The row is always added, so callers get a table even when it has no visible content.
        tbl_tabla.Controls.Add(tbl_fila)

        Return tbl_tabla
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' muestra el tab seleccionado en el escritorio
    ''' </summary>
    '''
    ''' <remarks>
    ''' muestra el tab seleccionado en el escritorio.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Protected Sub s_mostrarTab(p_str_nombreControl As String)
        ' Shows the view for the given control name, then binds that control for the current
        ' selection through reflection.
        Dim oControl As Object
        'va a pistear para mostrar la conversacion vieja
        If m_str_tabla <> p_str_nombreControl AndAlso p_str_nombreControl = "inc_comentarios" Then
            ' Requires a UsarHilosConversacion row for the company; Rows(0) throws if none exists.
            ' A value containing "False" switches to inc_comentariosAnt, matching the view ID
            ' s_crearViews gives the comments tab in that case.
            Dim strConfiguracion As String
            strConfiguracion = gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", f_str_empresaActual).Rows(0)("valor").ToString()
            If strConfiguracion <> "" And strConfiguracion.Contains("False") Then p_str_nombreControl = "inc_comentariosAnt"

        End If

        ' The view must exist under "svw_" plus the name, so the name must be one of the tabs
        ' created for the role.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        ' The control is found by the ID s_crearViews set on it, which equals its control name.
        oControl = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        Try
            ' Tab controls, but not the main form, are first locked when
            ' Documento.f_bln_puedeEditar says the record cannot be edited. Every control, main
            ' form included, is then bound to the selected id.
            If m_str_tabla <> p_str_nombreControl Then
                oControl.GetType.GetMethod("s_establecerBloqueo").Invoke(oControl, {Not Documento.f_bln_puedeEditar(a_int_idRegistroSeleccionado)})
            End If
            ' Methods are looked up by name, so every tab control must expose public s_enlazar
            ' taking an Integer. If a method is missing, Invoke runs against Nothing and the error
            ' is rethrown below.
            oControl.GetType.GetMethod("s_enlazar").Invoke(oControl, {a_int_idRegistroSeleccionado})
            If IsPostBack And a_int_idRegistroSeleccionado > 0 Then s_bloquearPorEstado(m_obj_formulario, a_int_idRegistroSeleccionado)
        Catch ex As Exception
            ' Reflection wraps errors from the invoked method in an inner exception, so its
            ' message is surfaced when present.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' crea los multiviews
    ''' </summary>
    '''
    ''' <remarks>
    ''' crea los multiviews, con permisos a nivel de tabs.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Sub s_crearViews()
        ' Builds one View per tab granted to the role. Each View holds a bordered table: the
        ' control in a cell spanning three columns, then a footer row of left corner, middle and
        ' right corner cells.
        Dim objView As View
        Dim intIdTipoFuncionalidad As Integer = 3
        Dim lngIdFuncionalidad As Integer
        Dim dttFuncionalidades As DataTable
        Dim dttPermisos As DataTable
        Dim ctlBase As Control
        Dim tblFormulario As Table
        Dim trFilaFormulario As TableRow
        Dim tdColumnaFormulario As TableCell
        Dim imgIconos As Image
        Dim strTitulo As String
        Dim intConsecutivoTab As Integer = 0

        ' Looks up the functionality row with type id 3 whose control name is m_str_tabla. Single
        ' quotes are doubled to keep the literal intact.
        dttFuncionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & intIdTipoFuncionalidad & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'")

        ' When no functionality row matches, no multiview is created and m_mvw stays Nothing.
        If dttFuncionalidades.Rows.Count > 0 Then

            'llena la lista con las opciones
            lngIdFuncionalidad = dttFuncionalidades.Rows(0)("id")
            ' Tab permissions for the role and functionality; each row's nombreControl names a
            ' user control, and rows keep their returned order as view order.
            dttPermisos = (New Seguridad).f_dtt_permisosTAB(f_str_rolActual, lngIdFuncionalidad)
            m_mvw = New MultiView

            ' View index 0 is active after the loop, so the first permitted tab is the default.
            For Each drPermiso As DataRow In dttPermisos.Rows
                objView = New View
                objView.ID = "svw_" & drPermiso("nombreControl")
                tblFormulario = New Table
                tblFormulario.CellPadding = 0
                tblFormulario.CellSpacing = 0
                tblFormulario.Width = New Unit(100, UnitType.Percentage)
                trFilaFormulario = New TableRow
                tdColumnaFormulario = New TableCell
                tdColumnaFormulario.ColumnSpan = 3
                tdColumnaFormulario.CssClass = "tbl_marcoFormulario"

                ' The row naming the page's own table loads the main form; all other rows load tab
                ' components from ~/controles/doc/.
                If drPermiso("nombreControl") = m_str_tabla Then
                    'busca el control
                    strTitulo = m_str_tabla

                    ' Same mapping as Page_PreInit: a non-empty value other than "1" loads the
                    ' horizontal form, and everything else loads the vertical form.
                    If LCase(f_str_leerPreferencia("samm_disposicionPantalla")) <> "" Then
                        If f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            ctlBase = LoadControl("~/controles/formsH/" & strTitulo & ".ascx")
                        Else
                            ctlBase = LoadControl("~/controles/formsV/" & strTitulo & ".ascx")
                        End If
                    Else
                        ctlBase = LoadControl("~/controles/formsV/" & strTitulo & ".ascx")
                    End If
                    ' The main form must derive from formularioASCX. It shares the page popup, and
                    ' its ActualizaGrilla event rebinds the grid through s_enlazarGrilla.
                    Dim ctlBaseV As formularioASCX
                    ctlBaseV = ctlBase
                    m_obj_formulario = ctlBaseV
                    m_obj_formulario.popup = popupInterno
                    AddHandler CType(ctlBase, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                Else

                    ' Comments tab: when the configuration value contains "False", the older
                    ' control is loaded and the view ID is changed to match, keeping
                    ' s_mostrarTab's lookup consistent.
                    strTitulo = drPermiso("nombreControl")
                    If strTitulo = "inc_comentarios" Then
                        Dim strConfiguracion As String
                        strConfiguracion = gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", f_str_empresaActual).Rows(0)("valor").ToString()
                        If strConfiguracion <> "" And strConfiguracion.Contains("False") Then strTitulo = "inc_comentariosAnt" : objView.ID = "svw_inc_comentariosAnt"
                    End If

                    ' Tab controls must derive from Componente so their ActualizaGrilla event can
                    ' be wired to s_enlazarGrilla.
                    ctlBase = LoadControl("~/controles/doc/" & strTitulo & ".ascx")

                    AddHandler CType(ctlBase, Componente).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' The control ID equals its name, which is what s_mostrarTab searches for inside
                ' the view.
                ctlBase.ID = strTitulo
                tdColumnaFormulario.Controls.Add(ctlBase)
                trFilaFormulario.Controls.Add(tdColumnaFormulario)
                tblFormulario.Controls.Add(trFilaFormulario)
                'crea el pie del formulario
                trFilaFormulario = New TableRow
                ' The footer is left image, styled middle cell, right image, with 8-pixel corner
                ' cells; the content cell's ColumnSpan of 3 spans these three cells.
                tdColumnaFormulario = New TableCell
                imgIconos = New Image
                imgIconos.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tdColumnaFormulario.Controls.Add(imgIconos)
                tdColumnaFormulario.HorizontalAlign = HorizontalAlign.Left
                tdColumnaFormulario.Width = New Unit(8, UnitType.Pixel)
                trFilaFormulario.Controls.Add(tdColumnaFormulario)
                tdColumnaFormulario = New TableCell
                tdColumnaFormulario.CssClass = "td_pieFormulario"
                trFilaFormulario.Controls.Add(tdColumnaFormulario)
                tdColumnaFormulario = New TableCell
                imgIconos = New Image
                imgIconos.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tdColumnaFormulario.Controls.Add(imgIconos)
                tdColumnaFormulario.HorizontalAlign = HorizontalAlign.Right
                tdColumnaFormulario.Width = New Unit(8, UnitType.Pixel)
                trFilaFormulario.Controls.Add(tdColumnaFormulario)
                tblFormulario.Controls.Add(trFilaFormulario)

                objView.Controls.Add(tblFormulario)
                m_mvw.Views.Add(objView)
                intConsecutivoTab += 1
            Next
            ' The ID is assigned after the views are added; it is the fixed name the multiview has
            ' in the control tree.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' enlazar grilla
    ''' </summary>
    '''
    ''' <remarks>
    ''' enlazar grilla. La consulta usa Aplicacion.f_str_topBusquedas para buscar sobre todos los registros.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Sub s_enlazarGrilla(sender As Object, e As EventArgs)
        'Saber si el perfil es cliente
        Dim esCliente As Boolean = Perfil.f_bool_esCliente(f_str_rolActual, f_str_empresaUsuario)
        ' The profile and authenticated third party/branch are read up front and later narrow the
        ' rows a client or provider user can see.
        Dim esProveedor As Boolean = Perfil.f_bool_esProveedor(f_str_rolActual, f_str_empresaUsuario)
        Dim cliente As Integer = Perfil.f_int_terceroAutenticado(f_int_usuarioActual, f_str_empresaActual)
        Dim sucursal As String = Perfil.f_str_sucursalAutenticado(f_int_usuarioActual, f_str_empresaActual)

        ' Search starts as an empty string and becomes Nothing only when the grid filter or a
        ' command argument is Nothing; the later branches treat Nothing and empty differently.
        Dim dttConsulta As DataTable
        Dim Search As String = ""
        Dim aux As String = ""

        ' Chooses the base filter: ActualizaGrilla uses its argument, guardarregistro keeps the
        ' grid's filter, filtroAvanzado parses its argument, and any other command leaves it
        ' empty. A missing or non-command argument uses the grid's current filter.
        If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then

                ' Remembered so a later advanced filter can be combined with it.
                Search = CType(e, CommandEventArgs).CommandArgument
                t_str_filtroFormulario = Search
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                Search = griPrincipal.a_str_filtro
                ' Rows are ordered by fechaModificacion DESC, so when that is the sort column or
                ' none is set, the saved record is at index 0.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                ' The saved record is selected using the id the form reports after saving.
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))

                ' Saving with an argument naming inc_datosEquipo moves to that tab, disables the
                ' other tab links and clears the toolbar. The later export and query steps are
                ' skipped for this case.
                If CType(e, CommandEventArgs).CommandArgument.ToString.Contains("inc_datosEquipo") Then
                    Tabs.s_inhabilitarLinks()
                    s_mostrarTab("inc_datosEquipo")
                    Tabs.a_str_tabActivo = "inc_datosEquipo"
                    Tabs.s_habilitarTab(m_str_tabla)
                    'elimina los links de la barra de herramientas
                    barraHerramientas.a_bln_inhabilitarTodos = True
                    barraHerramientas.a_int_idDocumento = 0
                    barraHerramientas.s_enlazar(False) 'le manda el parametro que incluye las rutas de archivos <-

                End If

                'para saber si se  actualizo las condiciones de pago
                If CType(e, CommandEventArgs).CommandArgument.ToString.Contains("actualiza") Then

                    ' Drops the first ten characters and uses the rest as the id to reselect; for
                    ' example, "actualiza_42" becomes "42".
                    s_seleccionarItemGrilla(Me, New CommandEventArgs("", CType(e, CommandEventArgs).CommandArgument.ToString().Remove(0, 10)))
                End If

            ElseIf CType(e, CommandEventArgs).CommandName = "filtroAvanzado" Then
                ' Expected format is "filter@message@flag". For example, "estado=1@Estado
                ' abierto@True" gives filter "estado=1", grid message "Estado abierto" and flag
                ' True. Boolean.Parse throws when the third part is not True or False.
                aux = CType(e, CommandEventArgs).CommandArgument
                If aux <> "" Then
                    'Lee los parámetros de filtrado
                    Dim bolExcluirFiltroExterno As Boolean = Boolean.Parse(aux.Split("@")(2).TrimStart())
                    griPrincipal.a_str_mensajeFiltro = aux.Split("@")(1)
                    aux = aux.Split("@")(0)

                    'Particulariza con el subtipo de catálogo, si viene uno
                    If Request.QueryString("st") <> "" Then
                        ' When the page was opened with a subtype, the grid message also names
                        ' that subtype.
                        griPrincipal.a_str_mensajeFiltro += "," & Resources.res_metadata.cat_subtipocatalogo_subtipocatalogo _
                        & " = " & New cat_subtipoCatalogo(Request.QueryString("st"), f_int_usuarioActual).a_str_subtipoCatalogo
                    End If

                    'Decide si se cumple de acuerdo al tablero
                    If bolExcluirFiltroExterno Then
                        ' With the flag set and a stored form filter, both apply: "estado=1 and
                        ' <form filter>". Otherwise the advanced filter stands alone.
                        If t_str_filtroFormulario <> Nothing Then 'se esta generando desde un solo doc 
                            Search = aux + " and " + t_str_filtroFormulario
                        Else
                            Search = aux
                        End If
                    Else
                        Search = aux
                    End If
                End If


            End If
        Else

            Search = griPrincipal.a_str_filtro

        End If
        'sólo se aplica si el usuario está en el tablero
        Dim strFiltroXAsesor As String = f_str_filtroCotizacionesXasesor()
        ' The advisor restriction is added to whatever filter was chosen, or becomes the filter
        ' when none was.
        If strFiltroXAsesor <> "" Then
            Search = IIf(Search = "", strFiltroXAsesor, Search & " and " & strFiltroXAsesor)
        End If

        ' The export button is rewired on every bind except an inc_datosEquipo save, so it exports
        ' the grid's current filter.
        If e Is Nothing OrElse Not (TypeOf (e) Is CommandEventArgs AndAlso CType(e, CommandEventArgs).CommandArgument.ToString().Contains("inc_datosEquipo")) Then
            If Search Is Nothing Then ' deshabilita al boton de exportar porque no llego a guardar el filtro
                CType(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" + m_str_tabla + "&f=','_blank');return false;"
            Else 'habilita el boton de exportar con el filtro como parametro
                ' Quotes are encoded before registering the filter: "'%" becomes alt_491, "%'"
                ' becomes alt_492, and the remaining "'" become alt_39, in that order. "+" is then
                ' escaped for the URL, so "nombre like '%ab%'" is sent as "nombre like
                ' alt_491abalt_492".
                CType(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" + m_str_tabla + "&f=" + web.f_str_registrarFiltro(Search.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")).Replace("+", "%2B") + "' ,'_blank');return false;"
            End If
        End If

        ' With no filter, the client or provider restriction becomes the whole filter. In SQL
        ' "and" binds tighter than "or", so client 15 with branch "id_sucursal=3" matches
        ' equipment or quotation of client 15, each within that branch.
        If Search Is Nothing Then
            If esCliente Then
                If cliente > 0 Then
                    If sucursal <> "" Then
                        ' Client 15 with branch "id_sucursal=3" gives "equ_equipo_id_tercero=15
                        ' and id_sucursal=3 or doc_documento_cotizacion_id_tercero_cliente=15 and
                        ' id_sucursal=3".
                        Search = "equ_equipo_id_tercero=" + cliente.ToString + " and " + sucursal + " or doc_documento_cotizacion_id_tercero_cliente=" + cliente.ToString + " and " + sucursal
                    Else
                        Search = "equ_equipo_id_tercero=" + cliente.ToString + " or doc_documento_cotizacion_id_tercero_cliente=" + cliente.ToString
                    End If
                End If
            ElseIf esProveedor Then
                If f_int_clienteAutenticado() > 0 Then
                    Search = "equ_equipo_id_tercero=" + cliente.ToString + " or doc_documento_cotizacion_id_tercero_proveedor=" + cliente.ToString
                End If
            End If
        Else
            ' With an existing filter, the restriction is appended in parentheses so its "or"
            ' cannot widen the earlier conditions.
            If esCliente Then
                If cliente > 0 Then
                    If sucursal <> "" Then
                        Search = Search + " and (equ_equipo_id_tercero=" + cliente.ToString + " and " + sucursal + " or doc_documento_cotizacion_id_tercero_cliente=" + cliente.ToString + " and " + sucursal + ")"
                    Else
                        Search = Search + " and (equ_equipo_id_tercero=" + cliente.ToString + " or doc_documento_cotizacion_id_tercero_cliente=" + cliente.ToString + ")"
                    End If
                End If
            ElseIf esProveedor Then
                If cliente > 0 Then
                    Search = Search + " and (equ_equipo_id_tercero=" + cliente.ToString + " or doc_documento_cotizacion_id_tercero_proveedor=" + cliente.ToString + ")"
                End If
            End If

        End If


        ' Branch restriction is added last, after the client/provider step.
        Dim FiltroSucursales As String
        FiltroSucursales = f_str_obtenerFiltroSucursales() 'obtienen las sucursales que deben ver en la grilla

        ' A Nothing filter is replaced by the branch filter, which may itself be empty.
        If Search Is Nothing Then
            Search = FiltroSucursales
        Else
            If FiltroSucursales <> "" Then

                Search = Search & " and " & FiltroSucursales
            End If

        End If

        ' The count and data queries are skipped for an inc_datosEquipo save, leaving the grid as
        ' it was.
        If e Is Nothing OrElse Not (TypeOf (e) Is CommandEventArgs AndAlso CType(e, CommandEventArgs).CommandArgument.ToString().Contains("inc_datosEquipo")) Then
            CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

            ' A count query first gives the grid its total for paging. The data query then fetches
            ' the rows ordered by fechaModificacion DESC, with the top clause from
            ' Aplicacion.f_str_topBusquedas and the configured grid columns.
            dttConsulta = doc_documento_cotizacion.f_dttdoc_documento_cotizaciones(Search, "1", "count(*) as cuenta", f_str_empresaActual("doc_documento.cotizacion"))
            griPrincipal.s_establecerCantidadTotalRegistros(dttConsulta.Rows(0)("cuenta"))
            ' The company restriction is passed only when the quotation table is multi-company;
            ' otherwise an empty value is used.
            dttConsulta = doc_documento_cotizacion.f_dttdoc_documento_cotizaciones(Search, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(Search, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("doc_documento.cotizacion") _
             , IIf(Aplicacion.f_bol_tablaMultiempresa("doc_documento.cotizacion"), f_str_empresaActual, ""))
            griPrincipal.a_str_filtro = Search
            griPrincipal.s_enlazar(dttConsulta)

            'selecciona el uinico item, cuando llega por parámetros o cuando la grilla trae un único registro y no esta en modo creación, 
            'donde se desea evitar el comportamiento de autoseleccionar
            If dttConsulta.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Crear Then
                ' A single result is selected automatically unless a record is being created, so
                ' creation mode is not replaced by a selection.
                griPrincipal.a_int_indiceSeleccionado = 0
                s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dttConsulta.Rows(0)("id")))
            Else
                ' With several or no rows nothing is selected, and the information panel is
                ' refreshed for the current selection.
                s_llenarInformacion()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Returns " id_sucursal in (...) " for commercial users under the CotClientesAsociados rule,
    ''' or an empty string when the user is not such a user or no branch is found.
    ''' </summary>
    Function f_str_obtenerFiltroSucursales() As String
        Dim strSucursales As String = String.Empty
        If Sucursal.f_bol_esComercial_esCotClientesAsociados(f_int_usuarioActual, f_str_empresaActual) Then
            Dim dtt_sucursales As DataTable
            Dim str_sucursales As String = String.Empty
            Dim dr_SinContacto() As DataRow
            ' When supervisors are validated, the user set is the current user plus every user
            ' whose id_usuario is the current user.
            If Tercero.f_bol_validarActualizacionJefes(f_int_usuarioActual, f_str_empresaActual) Then

                ' For user 12 the query is "id = 12 or id_usuario = 12".
                Dim dtt_asociados As DataTable = seg_usuario.f_dttseg_usuarios("id = " & f_int_usuarioActual & " or id_usuario = " & f_int_usuarioActual, String.Empty, "id, id_usuario", f_str_empresaActual)

                ' Direct branch assignments of active contacts belonging to any user in the set.
                dtt_sucursales = ter_contacto_sucursal.f_dttter_contacto_sucursales("ter_contacto_id_usuario in (" & Miscelanea.f_str_campoToComas(dtt_asociados, "id") & ") and active=1", "id_sucursal", _
                                               "distinct id_sucursal, ter_contacto_id_usuario", IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), f_str_empresaActual, ""))
                If dtt_sucursales.Rows.Count > 0 Then
                    str_sucursales = Miscelanea.f_str_campoToComas(dtt_sucursales, "id_sucursal")
                    ' Users with no direct assignment are kept for the third-party lookup below.
                    ' If every user has one, dtt_asociados is not narrowed.
                    dr_SinContacto = dtt_asociados.Select("id not in (" & Miscelanea.f_str_campoToComas(dtt_sucursales, "ter_contacto_id_usuario") & ")")
                    If dr_SinContacto.Length > 0 Then
                        dtt_asociados = dr_SinContacto.CopyToDataTable
                    End If
                End If

                ' The third party's branches are looked up for the remaining users and appended to
                ' the list only when a direct list already exists.
                If dtt_sucursales.Rows.Count = 0 Or (dtt_asociados.Rows.Count > 0 And Not String.IsNullOrEmpty(str_sucursales)) Then
                    dtt_sucursales = ter_contacto_sucursal.f_dttter_contacto_sucursales(" ter_contacto_id_tercero in (select id_tercero from ter_contacto where id_usuario in (" & Miscelanea.f_str_campoToComas(dtt_asociados, "id") & ") and active=1) ", "id_sucursal", _
                                                    "distinct id_sucursal", IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), f_str_empresaActual, ""))
                    If dtt_sucursales.Rows.Count > 0 And Not String.IsNullOrWhiteSpace(str_sucursales) Then
                        str_sucursales += "," + Miscelanea.f_str_campoToComas(dtt_sucursales, "id_sucursal")
                    End If
                End If

            Else

                ' Without the supervisor rule, only the current user's direct branches count. When
                ' there are none, the branches of the third parties the user is an active contact
                ' of are used instead.
                dtt_sucursales = ter_contacto_sucursal.f_dttter_contacto_sucursales("ter_contacto_id_usuario=" & f_int_usuarioActual & " and active=1", "id_sucursal", _
                                                   "distinct id_sucursal", IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), f_str_empresaActual, ""))

                If dtt_sucursales.Rows.Count <= 0 Then
                    dtt_sucursales = ter_contacto_sucursal.f_dttter_contacto_sucursales(" ter_contacto_id_tercero in (select id_tercero from ter_contacto where id_usuario =  " & f_int_usuarioActual & " and active=1) ", "id_sucursal", _
                                                  "distinct id_sucursal", IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), f_str_empresaActual, ""))
                End If

                str_sucursales = Miscelanea.f_str_campoToComas(dtt_sucursales, "id_sucursal")

            End If

            ' For a list "3,8" the result is " id_sucursal in (3,8) ". An empty list gives no
            ' branch restriction.
            If Not String.IsNullOrWhiteSpace(str_sucursales) Then
                strSucursales = " id_sucursal in (" + str_sucursales + ") "
            End If
        End If
        Return strSucursales
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' estado inicial
    ''' </summary>
    '''
    ''' <remarks>
    ''' estado inicial.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Sub s_estadoInicial()

        ' Removes this user's temporary file for the page before resetting, so a reset starts
        ' without previously saved form data.
        s_eliminarSerializado()

        'indice seleccionado inicial
        griPrincipal.a_int_indiceSeleccionado = -1
        ' Index -1 and value 0 mean no grid row is selected.
        griPrincipal.a_int_valorSeleccionado = 0
        'estado form inicial
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' Search mode is forced only on the first request. Postback handlers that set a state
        ' before calling this method keep it.
        If Not IsPostBack Then m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
        ' Always returns to the main form tab and disables the other tab links until a record is
        ' chosen.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()

        'estado general de botones
        CType(imbEliminar, ImageButton).Enabled = False

        'barra herramientas, para limpiar el grid y no dejar seleccionado el registro
        barraHerramientas.a_bln_inhabilitarTodos = True
        ' With everything disabled, the toolbar shows only "buscar", still subject to security.
        barraHerramientas.a_str_mostrarBotonBarra = "buscar" 'mostrarán los botones mandados, teniendo en cuenta la seguridad

        barraHerramientas.a_int_idDocumento = 0
        barraHerramientas.s_enlazar(False) 'le manda el parametro que incluye las rutas de archivos <-
        'deselecciona el  item de la grilla
        Dim objGriPrincipal As website.samm_controles.Grilla
        objGriPrincipal = griPrincipal
        s_removerSeleccionGrilla(objGriPrincipal)
        griPrincipal = objGriPrincipal
    End Sub

    ''' <summary>
    ''' Opens a toolbar-driven popup whose control and title come from the command's second pipe
    ''' field.
    ''' </summary>
    Private Sub s_accionBarra(p_str_comando As String)
        Dim str_nombreTabla As String

        ' Url.Segments for "/forms/doc/doc_documento_cotizacion.aspx" are "/", "forms/", "doc/"
        ' and the file name. The second-to-last, "doc/", gives "doc" via Substring(0, 3), so the
        ' folder name needs at least three characters.
        str_nombreTabla = Me.Request.Url.Segments(Me.Request.Url.Segments.Length - 2).Substring(0, 3)
        ' Titles come from the global resource class named "Resources.res_etiquetas_" plus that
        ' folder prefix.
        Dim m_resourceManager As System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_" & str_nombreTabla, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' For command "x|aprobar" the title is resource key aprobar, and the control is
        ' "doc/aprobar.ascx" with the selected id as parameter.
        popup.a_str_titulo = m_resourceManager.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_nombreTabla & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_str_parametro = a_int_idRegistroSeleccionado
        popup.a_bol_visible = True
    End Sub

#Region "Método del popup"
    ''' <summary>
    ''' Handles the popup's accept event. The argument must be CommandEventArgs, and its CommandName
    ''' selects one of three actions.
    ''' </summary>
    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            ' Advanced filter: reset first and bind afterwards, so a single-row result stays
            ' auto-selected.
            If CType(e, CommandEventArgs).CommandName = "filtroAvanzado" Then
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
                s_estadoInicial()
                s_enlazarGrilla(sender, e)
            End If

            ' Confirmed deletion deactivates the record (a_bol_active False) rather than removing
            ' it. Any non-empty error string from f_strActivar is thrown.
            If (CType(e, CommandEventArgs).CommandName = "aceptarConfirmar") AndAlso (CType(e, CommandEventArgs).CommandArgument = "eliminar") Then
                Dim srtError As String = ""
                Dim objDocumentoC As New doc_documento_cotizacion(f_int_usuarioActual)
                objDocumentoC.a_int_id = a_int_idRegistroSeleccionado
                objDocumentoC.a_bol_active = False
                srtError = objDocumentoC.f_strActivar
                If srtError <> "" Then
                    Throw New Exception(srtError)
                Else
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
                    ' Binding uses the grid's stored filter, and the reset runs afterwards, so any
                    ' auto-selection from the bind is cleared.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If

            ' State change or invoicing reselects the record. Its CommandArgument must carry the
            ' document id, because s_seleccionarItemGrilla reads it as such.
            If (CType(e, CommandEventArgs).CommandName = "cambioEstado") Or (CType(e, CommandEventArgs).CommandName = "facturar") Then
                s_seleccionarItemGrilla(Nothing, e)
                CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
            End If

        End If

    End Sub
#End Region

    ''' <summary>
    ''' Applies first-load URL parameters to the grid filter before the first bind; later parameters
    ''' can overwrite or extend the filter from earlier ones.
    ''' </summary>
    Private Sub s_parametrosURL()
        ' nuevo=1 opens the form in creation mode, the same as clicking the new button.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' The grid is narrowed to that single id. CInt throws when id is not numeric.
            griPrincipal.a_str_filtro = "id=" & CInt(Request.QueryString("id"))
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        If Request.QueryString("st") <> "" Then
            ' A subtype replaces any id filter set above instead of adding to it. For example,
            ' id=42&st=5 leaves only "doc_documento_cotizacion_id_subtipodocumento=5".
            griPrincipal.a_str_filtro = "doc_documento_cotizacion_id_subtipodocumento=" & CInt(Request.QueryString("st"))
            ' Subtype 5 also retitles the page and browser window from the preliquidacion
            ' resource.
            If Request.QueryString("st") = 5 Then
                lbl_tituloPagina.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "preliquidacion")
                Title = lbl_tituloPagina.Text
            End If


        End If

        ' A registered filter referenced by qry is appended with "and" to whatever filter exists.
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro += " and "
            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub

    ''' <summary>
    ''' Sets the document type that the f_bln_puedeCrear checks on this page use.
    ''' </summary>
    Public Overrides Sub s_estableceTipoDoc()
        m_enu_tipoDocumento = enu_tipoDocumento.Cotizacion
    End Sub

    ''' <summary>
    ''' Opening with src on the first request puts the form in creation mode with no selected
    ''' record, provided the document flow allows creating a quotation from that source.
    ''' </summary>
    Public Overrides Sub s_estableceGenerarDeOtroDoc()

        If Request.QueryString("src") <> "" And Not IsPostBack Then
            If Documento.f_bln_puedeCrear(New doc_documento(Request.QueryString("src")), m_enu_tipoDocumento, f_str_empresaActual("doc_flujodocumento")) Then
                a_int_idRegistroSeleccionado = 0
                m_obj_formulario.a_int_idRegistroSeleccionado = 0
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Crear
                m_obj_formulario.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns a filter limiting quotations to clients where the user is an active contact, or an
    ''' empty string when the rule does not apply.
    ''' </summary>
    Private Function f_str_filtroCotizacionesXasesor() As String
        Dim strFiltro As String = ""
        ' The user's cargo is loaded so administrative positions can be exempted.
        Dim Usuario As New seg_usuario(f_int_usuarioActual, -1)
        Dim Cargo As New seg_cargo(Usuario.a_int_id_cargo, -1)

        'valida  si el parámetro indica acceso restringido por asesor y si  el usuarioactual es asesor
        If f_str_rolActual <> 1 AndAlso Aplicacion.f_str_parametroGeneral("CotClientesAsociados", "documentos", f_str_empresaActual("gen_config")) = "1" AndAlso
            Tercero.f_bol_escomercial(f_int_usuarioActual, f_str_empresaActual("seg_usuario")) AndAlso Not Cargo.a_bol_esAdministrativo Then
            ' Applies only when the role is not 1, parameter CotClientesAsociados is "1", the user
            ' is commercial, and the cargo is not administrative. For user 12 the subquery uses
            ' id_usuario=12.
            strFiltro = "doc_documento_cotizacion_id_TERCERO_CLIENTE in (select id_tercero from ter_contacto where active=1 and id_usuario=" & f_int_usuarioActual & ")"
        End If
        Return strFiltro
    End Function

    ''' <summary>
    ''' Defines client function s_actualizarXNuevoDoc, which posts back as lnk_nuevoDoc. The script
    ''' key includes the ClientID so it is registered once per page instance.
    ''' </summary>
    Private Sub s_scriptPostBackNuevoDoc()
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, "lnkCargarScriptDOC" & Me.ClientID, "function s_actualizarXNuevoDoc(){" & Page.ClientScript.GetPostBackClientHyperlink(lnk_nuevoDoc, "") & "}", True)
    End Sub

    ''' <summary>
    ''' Triggered by s_actualizarXNuevoDoc: rebinds with the grid's filter, then reselects the
    ''' current record so its panels refresh.
    ''' </summary>
    Protected Sub lnk_nuevoDoc_Click(sender As Object, e As EventArgs) Handles lnk_nuevoDoc.Click
        s_enlazarGrilla(Nothing, Nothing)
        s_seleccionarItemGrilla(Me, New CommandEventArgs("", a_int_idRegistroSeleccionado))
    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' Puts the form in duplicate mode. Since this is a postback, s_estadoInicial keeps that
        ' state while clearing the selection.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
        a_int_idRegistroSeleccionado = 0
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Deletes the per-user temporary file tied to this page, if present.
    ''' </summary>
    Sub s_eliminarSerializado()

        Dim strNombreArchivo As String
        ' The name is the raw URL from "doc_" up to ".aspx", plus "_" and the user id.
        ' "/forms/doc/doc_documento_cotizacion.aspx" for user 12 gives
        ' "archivos/temp/doc_documento_cotizacion_12.dat". Both markers must appear in the URL.
        strNombreArchivo = HttpContext.Current.Server.MapPath("../../archivos/temp/") & Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & f_int_usuarioActual & ".dat"
        If File.Exists(strNombreArchivo) Then
            File.Delete(strNombreArchivo)
        End If
    End Sub

    ''' <summary>
    ''' Opens the association popup, passing the whole link argument to pop_asociarDocumento.
    ''' </summary>
    Sub s_asociar(p_str_argumento As String)
        Dim oThis As FormularioASPX = Page
        ' The argument's second pipe field chooses the title: 0 gives asociarDoc and any other
        ' number gives desasociarDoc; it must be numeric for CInt.
        oThis.popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas", IIf(CInt(p_str_argumento.Split("|")(1)) = 0, "asociarDoc", "desasociarDoc"))
        oThis.popup.a_str_control = "/doc/pop_asociarDocumento.ascx"
        oThis.popup.a_str_parametro = p_str_argumento
        oThis.popup.a_bol_mostrarSAMM = True
        oThis.popup.a_bol_visible = True
        oThis = Nothing

    End Sub

#End Region


End Class
End Namespace
