' Lists "solicitud" documents in a grid and lets the user view, create, duplicate, search and
' deactivate them through a form user control, with extra tabs, an information panel and a
' toolbar. Control runs PreInit (choose master layout), Init (derive the table name from the page
' file, build one view per permitted tab, add them to the page), Load (set button permissions,
' then on first request apply URL parameters and bind the grid), and LoadComplete
' (associate/disassociate postbacks). Selecting a record goes through s_seleccionarItemGrilla,
' which refreshes the tab, info panel, toolbar links and print script. The selected id and the
' form search filter live in ViewState, and the loaded document is cached in m_obj_documento. The
' grid filter is composed from the URL, the form search, the advanced search and the user's client
' or provider role.
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_controles.controles_grilla
Imports capaDatos
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports controles
Imports reportes.samm_logica
Imports Microsoft.AspNet.FriendlyUrls.ModuleServices
Imports interfaces.seguridad

Namespace samm_web
Partial Class frm_doc_documento_solicitud
    Inherits FormularioDocumento

    ''' <summary>
    ''' Holds one View per tab the current role may see, with IDs of the form "svw_" plus the
    ''' control name. It is rebuilt in every Init by s_crearViews, because dynamically created
    ''' controls are not recreated by ASP.NET on postback.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main tab's form control, assigned in s_crearViews when a permitted tab's name equals
    ''' m_str_tabla. Most handlers dereference it, so they rely on s_crearViews having found that
    ''' row.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx", set in Page_Init. It is reused as the main tab's control ID,
    ''' the view suffix, the permission key and the popup window key.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Reset to False by s_inicializarBotones on each request and read in s_seleccionarItemGrilla.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Last filter produced by the form search, kept in ViewState so that an advanced search on a
    ''' later postback can be ANDed with it.
    ''' </summary>
    Public Property t_str_filtroFormulario() As String
        Get
            Return ViewState("t_str_filtroFormulario")
        End Get
        Set(value As String)
            ViewState("t_str_filtroFormulario") = value
        End Set
    End Property

    ''' <summary>
    ''' Id of the record shown in the form, kept in ViewState across postbacks. An unset entry
    ''' converts to 0, and 0 is treated throughout as no record or a new one.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(p_int_id As Integer)
            ViewState("a_int_idRegistroSeleccionado") = p_int_id
        End Set
    End Property

    ''' <summary>
    ''' Scripts are registered only on the first request. m_str_tabla must be computed before
    ''' s_inicializarControles, because view building and control loading use it.
    ''' </summary>
    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        If Not IsPostBack Then
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "barraHerramientas", "../../js/Interfaz/barraHerramientas.js?" & Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "arbol", "../../js/interfaz/arbol.js?" & Aplicacion.f_str_version())
        End If
        ' Takes the last path segment and cuts it at ".aspx", e.g.
        ' "/forms/doc/doc_documento_solicitud.aspx" gives "doc_documento_solicitud".
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()
        ' Points the inherited popup at this page's popup control; s_accionBarra opens toolbar
        ' dialogs through it.
        popup = popupInterno
    End Sub

    ''' <summary>
    ''' Button permissions are recomputed on every request. On the first request, s_parametrosURL
    ''' puts the URL filter into the grid before s_enlazarGrilla runs, because a call with no event
    ''' args binds using the grid's stored filter.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        s_inicializarBotones()

        If Not IsPostBack Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)

            ' Selecting the id from the URL after binding ensures the form shows that record even
            ' when the bound grid did not select it on its own (s_enlazarGrilla auto-selects only
            ' a single-row result).
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If


    End Sub

    ''' <summary>
    ''' The toolbar's command argument has the form "command|resourceKey", which s_accionBarra
    ''' splits.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(DirectCast(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' A search runs only when the form is already in query mode. Otherwise the first click
    ''' switches the form to query mode and clears the selection, so that the user can type criteria
    ''' and click again.
    ''' </summary>
    Protected Sub imbBuscar_Click(sender As Object, e As ImageClickEventArgs) Handles imbBuscar.Click
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.consulta Then
            s_estadoInicial()
            ' The "ActualizaGrilla" command makes s_enlazarGrilla use this filter and store it in
            ' t_str_filtroFormulario.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.consulta
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If

    End Sub

    ''' <summary>
    ''' Shows the main tab in insert mode with no selected record. The insert state is set after
    ''' s_estadoInicial, because on a first request (reached via ?nuevo=1) s_estadoInicial would
    ''' otherwise reset it to query mode.
    ''' </summary>
    Protected Sub imbNuevo_Click(sender As Object, e As ImageClickEventArgs) Handles imbNuevo.Click
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & m_str_tabla))
        DirectCast(m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(m_str_tabla), formularioASCX).a_bln_atributoObligatorio = False
        a_int_idRegistroSeleccionado = 0
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.inserta
        s_llenarInformacion()
        s_eliminarSerializado()
    End Sub

    ''' <summary>
    ''' Opens a confirmation popup instead of deleting. The parameter "eliminar|message|table|id"
    ''' comes back through popup_aceptar as command "aceptarConfirmar" with argument "eliminar",
    ''' which performs the deactivation.
    ''' </summary>
    Protected Sub imbEliminar_Click(sender As Object, e As ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' The popup sits in the master's upp_barra panel, so that panel is refreshed for the popup
        ' to appear on a partial postback.
        DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Flips the saved layout preference. When the current layout is horizontal it writes "1",
    ''' which Page_PreInit maps to the vertical master; otherwise it writes "0", which maps to the
    ''' horizontal one.
    ''' </summary>
    Protected Sub imbGirar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGirar.Click
        Dim hck_disposicionLocal As HttpCookie

        If web.f_bol_formularioHorizontal() Then
            hck_disposicionLocal = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            hck_disposicionLocal = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        hck_disposicionLocal.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(hck_disposicionLocal)
        ' Redirecting to the same URL is needed because the master page can only be switched in
        ' PreInit of a new request.
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' Handles postbacks raised by links whose control ID contains "lkb_asociar" or
    ''' "lkb_desasociar". Their event argument is "documentId|flag", taken from the standard event
    ''' target and argument fields.
    ''' </summary>
    Protected Sub Page_LoadComplete1(sender As Object, e As EventArgs) Handles Me.LoadComplete
        If IsPostBack Then
            If Request.Params(postEventSourceID).ToString.Contains("lkb_asociar") Then
                s_asociar(Request.Params(postEventArgumentID).ToString)
            End If

            If Request.Params(postEventSourceID).ToString.Contains("lkb_desasociar") Then
                s_desasociar(Request.Params(postEventArgumentID).ToString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the document named in the first part of the argument, clears its id_documento (the
    ''' column f_bol_tieneHijos matches child documents on) and saves it. It then reselects the
    ''' current record so that the panels and toolbar reflect the change.
    ''' </summary>
    Sub s_desasociar(p_str_argumento As String)
        Dim l_doc_documentoP As New capadatos.samm_datos.doc_documento(p_str_argumento.Split("|")(0), web.f_int_usuarioActual())
        l_doc_documentoP.a_int_id_documento = 0
        l_doc_documentoP.f_strActualizar(Nothing)
        s_seleccionarItemGrilla(Me, New CommandEventArgs("", a_int_idRegistroSeleccionado))
    End Sub

    ''' <summary>
    ''' Chooses the master page from the saved layout preference: "1" or no preference gives the
    ''' vertical layout, any other value gives the horizontal one. s_crearViews applies the same
    ''' rule when picking the formsV or formsH main control.
    ''' </summary>
    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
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
    ''' Tab-link handler; the command argument is the control name of the tab to show.
    ''' </summary>
    Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
        s_mostrarTab(DirectCast(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Central selection routine, used by grid clicks, URL ids, saves and popups. It expects the
    ''' command argument to be the record id and refreshes the tab, info panel, tab links, lock
    ''' state, toolbar links, hidden buttons and print and sign scripts.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)
        a_int_idRegistroSeleccionado = DirectCast(e, CommandEventArgs).CommandArgument

        ' On the first request with ?nc=1, and only when the role can see the comments tab link,
        ' opens the comments tab. Otherwise it stays on the tab already active.
        If Not IsPostBack And Request.QueryString("nc") = "1" And Tabs.FindControl("lnk_inc_comentarios") IsNot Nothing Then
            s_mostrarTab("inc_comentarios")
        Else
            ' Drops the four-character "svw_" prefix from the active view ID, e.g.
            ' "svw_inc_comentarios" gives "inc_comentarios", so the same tab is rebound for the
            ' new record.
            s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        End If

        s_llenarInformacion()
        m_obj_formulario.Focus()

        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            imbEliminar.Enabled = False
        Else
            imbEliminar.Enabled = False
        End If
        s_bloquearPorEstado(m_obj_formulario, a_int_idRegistroSeleccionado)

        barraHerramientas.a_int_idDocumento = a_int_idRegistroSeleccionado
        ' Builds pipe-separated "name,query" link entries. For id 42 it appends
        ' "|itemDocumento,d=42|archivos,t=arc&tab=doc_documento_solicitud&id=42|atributosDocumento,id_documento=42"
        ' after the base parameters.
        barraHerramientas.a_str_parametrosLink = f_str_parametrosBarra(New capaDatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, -1), False) & "|itemDocumento,d=" & a_int_idRegistroSeleccionado & "|archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|atributosDocumento,id_documento=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        ' The "solTel" button is hidden unless bln_sePuedeCerrar allows it and the document has no
        ' child documents.
        barraHerramientas.a_str_ocultarBotonBarra = IIf(bln_sePuedeCerrar() And Not f_bol_tieneHijos(a_int_idRegistroSeleccionado), "", "solTel")
        barraHerramientas.s_enlazar(True)


        ' The print button opens a direct PDF export with acceptance only when the document has a
        ' report (id > 0) and the UsarFirma preference is "1". Every other case opens the generic
        ' print popup for the record.
        Dim l_int_idReporte As Integer = samm_logica.Documento.f_int_obtener_idReporte(a_int_idRegistroSeleccionado, web.f_int_usuarioActual(), web.f_str_empresaActual())
        If l_int_idReporte > 0 Then
            If web.f_str_leerPreferencia(enu_preferencias.UsarFirma.ToString()) <> "" Then
                If web.f_str_leerPreferencia(enu_preferencias.UsarFirma.ToString()) = "1" Then
                    imbImprimir.OnClientClick = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" & l_int_idReporte & "&acep=1&t=doc_documento_salida&key=rfi&id=" & a_int_idRegistroSeleccionado & "&exportPDF=1','_blank')"
                Else
                    imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
                End If
            Else
                imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
            End If
        Else

            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
        End If

        ' Adds "pop_reportarSol" to the comma-separated list of hidden buttons when the document
        ' cannot be edited. For example, "solTel" becomes "solTel,pop_reportarSol", and an empty
        ' list becomes just "pop_reportarSol".
        If barraHerramientas.a_str_ocultarBotonBarra = "" Then
            barraHerramientas.a_str_ocultarBotonBarra = IIf(samm_logica.Documento.f_bln_puedeEditar(m_obj_documento), "", "pop_reportarSol")
        Else
            barraHerramientas.a_str_ocultarBotonBarra &= IIf(samm_logica.Documento.f_bln_puedeEditar(m_obj_documento), "", ",pop_reportarSol")
        End If
        DirectCast(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

        ' The signature popup script is attached only when the toolbar renders an enabled
        ' imb_firmar. The code then also expects a lnk_firmar control to exist.
        Dim l_int_idReporteXRDL As Integer = reportes.samm_logica.RFI.f_int_idReporteXRDL("formatos/Solicitud", web.f_str_empresaActual("rep_reporte"))
        If barraHerramientas.FindControl("imb_firmar") IsNot Nothing AndAlso CType(barraHerramientas.FindControl("imb_firmar"), ImageButton).Enabled Then
            CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).OnClientClick = "javascript: popup_ventanaNuevo('doc_documento_solicitud','firma',null,null,'&qry=r=" & l_int_idReporteXRDL & "|id=" & a_int_idRegistroSeleccionado & "|acep=1');return false;"
            CType(barraHerramientas.FindControl("imb_firmar"), controles.BotonImagen).OnClientClick = "javascript: popup_ventanaNuevo('doc_documento_solicitud','firma',null,null,'&qry=r=" & l_int_idReporteXRDL & "|id=" & a_int_idRegistroSeleccionado & "|acep=1');return false;"
        End If
    End Sub

    ''' <summary>
    ''' Sorting clears the selection and form, so the form never shows a row that has moved to
    ''' another position.
    ''' </summary>
    Public Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Paging resets the form the same way, because the selected row may no longer be on the
    ''' visible page.
    ''' </summary>
    Public Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Sets button availability from the current role's permissions, keyed by the page file name
    ''' (the same value as m_str_tabla). It also passes the search, create and edit flags to the
    ''' form control, so it needs m_obj_formulario from Init.
    ''' </summary>
    Private Sub s_inicializarBotones()
        Dim l_sgr_seguridad As New Seguridad()
        l_sgr_seguridad.s_setPermisos(web.f_str_rolActual())
        m_bln_puedeEliminar = False

        imbImprimir.Enabled = l_sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = l_sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = l_sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' Set only on the first request; on later postbacks the button keeps the script that
        ' s_seleccionarItemGrilla assigned for the selected record.
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        ' In a leaf company, create and share follow the role permissions. In a non-leaf company,
        ' a multi-company solicitud table disables creation and leaves share untouched; otherwise
        ' the permissions apply as in a leaf company.
        If web.f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = l_sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("doc_documento.solicitud") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = l_sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = l_sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If
        ' Without a source document (?src), creation is further limited by the document flow rules
        ' for this document type in the current company.
        If imbNuevo.Enabled And Request.QueryString("src") = "" Then
            'valida si el rol sobre la empresa actual tiene permiso de crear ese tipo de doc
            imbNuevo.Enabled = Documento.f_bln_puedeCrear(New capadatos.samm_datos.doc_documento(-1), m_enu_tipoDocumento, web.f_str_empresaActual("doc_flujoDocumento"))
        End If
        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = l_sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")

        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = l_sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The rotate icon reflects the current layout: girarV.gif while horizontal, girarH.gif
        ' while vertical.
        If web.f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' Help is keyed by the page file name with any query text cut off, e.g.
        ' "ayuda.aspx?frm=doc_documento_solicitud.aspx".
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
        ' Registers the client function that refreshes the grid when another window creates a
        ' document.
        s_scriptPostBackNuevoDoc()
    End Sub

    ''' <summary>
    ''' Runs in every Init. The views must be built first, because they set m_obj_formulario and
    ''' m_mvw. Adding the MultiView to cph_general during Init lets its controls take part in
    ''' ViewState and postback events.
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Fills the desktop and mobile info panels. The desktop panel's table and id are set only when
    ''' a record is selected, while both panels' HTML is regenerated in either case from
    ''' f_tbl_Informacion and f_tbl_InformacionMovil.
    ''' </summary>
    Public Sub s_llenarInformacion()
        If a_int_idRegistroSeleccionado > 0 Then
            infPrincipal.a_str_tabla = m_str_tabla
            infPrincipal.a_int_id = a_int_idRegistroSeleccionado
            infPrincipal.s_eligeTabla()
            InformacionMovil.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_InformacionMovil(), False)
            InformacionMovil.a_str_tabla = m_str_tabla
            InformacionMovil.a_int_id = a_int_idRegistroSeleccionado
            InformacionMovil.s_eligeTabla()
        Else
            InformacionMovil.a_str_textoHtml = ""
            InformacionMovil.a_str_tabla = m_str_tabla
            InformacionMovil.a_int_id = a_int_idRegistroSeleccionado
            InformacionMovil.s_eligeTabla()
        End If
        InformacionMovil.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_InformacionMovil(), False)
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
    End Sub

    ''' <summary>
    ''' Builds the compact (mobile) info table: a first row with the state and number cells, and a
    ''' second row with the optional horometer cell, the document links and the attributes. With no
    ''' loaded document it returns an empty table.
    ''' </summary>
    Function f_tbl_InformacionMovil() As Table
        Dim l_tbl_tablaPrincipal As New Table, l_tr_filaPrincipal As New TableRow
        Dim l_td_columna As New TableCell


        ' Loads the document lazily. A document already loaded with a non-zero id is reused for
        ' the rest of the request, and one with id 0 is reloaded from the selected id.
        If m_obj_documento Is Nothing AndAlso a_int_idRegistroSeleccionado > 0 Then
            m_obj_documento = New capaDatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
        ElseIf m_obj_documento IsNot Nothing AndAlso m_obj_documento.a_int_id = 0 Then
            m_obj_documento = New capaDatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
        End If

        If m_obj_documento IsNot Nothing AndAlso m_obj_documento.a_int_id > 0 Then
            With m_obj_documento

                l_tr_filaPrincipal.Controls.Add(f_tr_estadoDocumentoMovil(m_obj_documento)) 'estado documento


                Dim l_lbl_numeroDoc As New System.Web.UI.WebControls.Label
                Dim l_lbl_etiquetaDocumento As New Label
                Dim l_lbl_doumentoTracelidad As New Label


                Dim l_lbl_etiquetaHorometroReportado As New Label

                l_lbl_numeroDoc.CssClass = "lbl_textoInformacion"

                l_lbl_etiquetaDocumento.CssClass = "lbl_etiquetaInformacion"
                l_lbl_doumentoTracelidad.CssClass = "lbl_textoInformacion"


                l_lbl_etiquetaHorometroReportado.CssClass = "lbl_etiquetaInformacion"

                l_lbl_etiquetaDocumento.Text = Resources.res_metadata.doc_documento_documento & ": "
                l_lbl_numeroDoc.Text = .a_str_documento

                ' The query asks for "top 1", so at most one row comes back and the last row is
                ' that row.
                Dim l_dtt_trazabilidad As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_documento=" & m_obj_documento.a_int_id & "", "id", " top 1 horometro,id_equipo,id_documento", web.f_str_empresaActual())
                If l_dtt_trazabilidad.Rows.Count > 0 Then
                    Dim l_row_traza As DataRow = l_dtt_trazabilidad.Rows(l_dtt_trazabilidad.Rows.Count - 1)
                    l_lbl_etiquetaHorometroReportado.Text = "Horometro reportado: "
                    l_lbl_doumentoTracelidad.Text = l_row_traza("horometro")
                End If


                Dim l_td_columnaP As New TableCell
                l_td_columnaP.Controls.Add(f_lbl_numeroDoc(a_int_idRegistroSeleccionado, False))

                l_tr_filaPrincipal.Controls.Add(l_td_columnaP) 'numero documento
                l_td_columnaP.Controls.Add(l_lbl_etiquetaDocumento) 'etiqueta documento
                l_td_columnaP.Controls.Add(New LiteralControl("<br/>")) 'salto de linea
                l_td_columnaP.Controls.Add(l_lbl_numeroDoc) 'etiqueta valor del numero consecutivo
                l_tr_filaPrincipal.Controls.Add(l_td_columnaP)

                l_tbl_tablaPrincipal.Controls.Add(l_tr_filaPrincipal)
                ' A new row starts so the following cells sit under the state and number cells.
                l_tr_filaPrincipal = New TableRow


                l_td_columnaP = New TableCell


                ' The horometer label has text only when a trazabilidad row was found, so the
                ' horometer cell is added only then.
                If l_lbl_doumentoTracelidad.Text <> "" Then
                    l_td_columnaP.Controls.Add(New LiteralControl("<br/>"))

                    l_td_columnaP.Controls.Add(l_lbl_etiquetaHorometroReportado) 'etiqueta horometro
                    l_td_columnaP.Controls.Add(New LiteralControl("<br/>")) 'salto de linea
                    l_td_columnaP.Controls.Add(l_lbl_doumentoTracelidad) 'valor horometro
                    l_tr_filaPrincipal.Controls.Add(l_td_columnaP)
                End If

                l_td_columnaP = New TableCell

                l_td_columnaP.Controls.Add(New LiteralControl("<br/>"))


                l_td_columnaP.Controls.Add(f_tbl_linksDoc(a_int_idRegistroSeleccionado))
                l_tr_filaPrincipal.Controls.Add(l_td_columnaP)


                Dim l_lbl_tercerocliente As New System.Web.UI.WebControls.Label

                Dim l_lbl_etiquetaObservacion As New Label


                l_lbl_tercerocliente.CssClass = "lbl_textoInformacion"

                l_lbl_etiquetaObservacion.CssClass = "lbl_etiquetaInformacion"

                Dim contacto_hidden = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'param' and eid=" + web.f_str_empresaActual(), "eid", "config, valor, descripcion", web.f_str_empresaActual())

                Dim l_str_valor As String
                For Each l_row_valor As DataRow In contacto_hidden.Rows
                    l_str_valor = l_row_valor("valor")
                    Dim l_str_descripcion As String = l_row_valor("descripcion")
                    If l_row_valor("config") = "CamposSolicitud" = False Then
                        Continue For
                    End If


                Next


                ' The attributes cell closes the second row.
                l_td_columnaP = New TableCell
                l_td_columnaP.Controls.Add(New LiteralControl("<br/>")) 'salto de linea

                s_agregarInfoAtributo(l_td_columnaP, m_obj_documento)
                l_tr_filaPrincipal.Controls.Add(l_td_columnaP)

                l_tbl_tablaPrincipal.Controls.Add(l_tr_filaPrincipal)


            End With
        Else
            l_td_columna.Style("height") = "100px"
        End If
        Return l_tbl_tablaPrincipal
    End Function

    ''' <summary>
    ''' Appends an "attributes" heading and then one "name: value" pair per attribute row. Rows with
    ''' both value columns null are skipped. A positive id_opcionAtributo shows that option's text;
    ''' otherwise the free-text documentoAtributo is shown.
    ''' </summary>
    Private Sub s_agregarInfoAtributo(ByRef p_td As TableCell, p_documento As capaDatos.samm_datos.doc_documento)
        Dim l_lbl_atributo As System.Web.UI.WebControls.Label
        Dim l_lbl_valor As System.Web.UI.WebControls.Label


        Dim l_dtt_atributo As New DataTable

        If l_dtt_atributo.Rows.Count > 0 Then
            p_td.Controls.Add(New LiteralControl("<br/>")) 'salto de linea

            'etiqueta atributos
            l_lbl_valor = New System.Web.UI.WebControls.Label
            l_lbl_valor.CssClass = "lbl_etiquetaInformacion"
            l_lbl_valor.Text = Resources.res_metadata.equ_equipoatributo_equipoatributo & ": "
            p_td.Controls.Add(l_lbl_valor)
            p_td.Controls.Add(New LiteralControl("<br/>")) 'salto de linea
        End If

        For Each l_row_atributo As DataRow In l_dtt_atributo.Rows

            ' Null is detected by comparing each value's runtime type name with System.DBNull.
            If l_row_atributo("documentoAtributo").GetType().ToString() <> "System.DBNull" Or l_row_atributo("id_opcionAtributo").GetType().ToString() <> "System.DBNull" Then

                l_lbl_atributo = New System.Web.UI.WebControls.Label
                l_lbl_atributo.CssClass = "lbl_etiquetaInformacion"
                l_lbl_atributo.Text = l_row_atributo("cat_atributo_atributo") & ": "

                p_td.Controls.Add(l_lbl_atributo) 'etiqueta atributo


                l_lbl_valor = New System.Web.UI.WebControls.Label
                l_lbl_valor.CssClass = "lbl_textoInformacion"

                If CInt(l_row_atributo("id_opcionAtributo")) > 0 Then
                    l_lbl_valor.Text = (New equ_opcionAtributo(l_row_atributo("id_opcionAtributo"), web.f_int_usuarioActual())).a_str_opcionAtributo
                Else
                    l_lbl_valor.Text = l_row_atributo("documentoAtributo")
                End If



                p_td.Controls.Add(l_lbl_valor) 'valor atributo
                p_td.Controls.Add(New LiteralControl("<br/>")) 'salto de linea
            End If
        Next
    End Sub


    ''' <summary>
    ''' Builds the desktop info table: a state row followed by one cell stacking number, document,
    ''' client link, horometer, links and attributes with line breaks. It uses the same lazy
    ''' document loading as f_tbl_InformacionMovil.
    ''' </summary>
    Function f_tbl_Informacion() As Table
        Dim l_tbl_tablaPrincipal As New Table, l_tr_filaPrincipal As New TableRow
        Dim l_td_columna As New TableCell


        If m_obj_documento Is Nothing AndAlso a_int_idRegistroSeleccionado > 0 Then
            m_obj_documento = New capaDatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
        ElseIf m_obj_documento IsNot Nothing AndAlso m_obj_documento.a_int_id = 0 Then
            m_obj_documento = New capaDatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
        End If

        If m_obj_documento IsNot Nothing AndAlso m_obj_documento.a_int_id > 0 Then
            With m_obj_documento

                l_tbl_tablaPrincipal.Controls.Add(f_tr_estadoDocumento(m_obj_documento)) 'estado documento


                Dim l_lbl_numeroDoc As New System.Web.UI.WebControls.Label
                Dim l_lbl_etiquetaDocumento As New Label
                Dim l_lbl_doumentoTracelidad As New Label


                Dim l_lbl_etiquetaHorometroReportado As New Label

                l_lbl_numeroDoc.CssClass = "lbl_textoInformacion"

                l_lbl_etiquetaDocumento.CssClass = "lbl_etiquetaInformacion"
                l_lbl_doumentoTracelidad.CssClass = "lbl_textoInformacion"


                l_lbl_etiquetaHorometroReportado.CssClass = "lbl_etiquetaInformacion"

                l_lbl_etiquetaDocumento.Text = Resources.res_metadata.doc_documento_documento & ": "
                l_lbl_numeroDoc.Text = .a_str_documento

                Dim l_dtt_trazabilidad As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_documento=" & m_obj_documento.a_int_id & "", "id", " top 1 horometro,id_equipo,id_documento", web.f_str_empresaActual())
                If l_dtt_trazabilidad.Rows.Count > 0 Then
                    Dim l_row_traza As DataRow = l_dtt_trazabilidad.Rows(l_dtt_trazabilidad.Rows.Count - 1)
                    l_lbl_etiquetaHorometroReportado.Text = "Horometro reportado: "
                    l_lbl_doumentoTracelidad.Text = l_row_traza("horometro")
                End If

                l_td_columna.Controls.Add(f_lbl_numeroDoc(a_int_idRegistroSeleccionado, False)) 'numero documento

                l_td_columna.Controls.Add(New LiteralControl("<br/>")) 'salto de linea
                l_td_columna.Controls.Add(l_lbl_etiquetaDocumento) 'etiqueta documento
                l_td_columna.Controls.Add(New LiteralControl("<br/>")) 'salto de linea
                l_td_columna.Controls.Add(l_lbl_numeroDoc) 'valor documento
                l_td_columna.Controls.Add(New LiteralControl("<br/>")) 'salto de linea

                Dim l_lbl_tercerocliente As New System.Web.UI.WebControls.Label

                Dim l_lbl_etiquetaObservacion As New Label


                l_lbl_tercerocliente.CssClass = "lbl"

                l_lbl_etiquetaObservacion.CssClass = "lbl_etiquetaInformacion"

                l_lbl_etiquetaObservacion.Text = Resources.res_metadata.doc_documento_id_tercero_cliente & ": "
                Dim l_ter_tercerocliente As New ter_tercero(.a_int_id_tercero_cliente, -1)
                ' The client link shows the short name and falls back to the full name when the
                ' short name is empty; it opens the client's record in a new window.
                l_lbl_tercerocliente.Text = "<a target='_new' href='../../forms/ter/ter_tercero.aspx?id=" & .a_int_id_tercero_cliente & "'>" & IIf(l_ter_tercerocliente.a_str_tercero_nombreCorto = "", l_ter_tercerocliente.a_str_tercero, l_ter_tercerocliente.a_str_tercero_nombreCorto) & "</a>"

                l_td_columna.Controls.Add(New LiteralControl("<br/>")) 'salto de linea
                l_td_columna.Controls.Add(l_lbl_etiquetaObservacion) 'etiqueta cliente
                l_td_columna.Controls.Add(New LiteralControl("<br/>")) 'salto de linea
                l_td_columna.Controls.Add(l_lbl_tercerocliente) 'valor cliente

                l_td_columna.Controls.Add(New LiteralControl("<br/>")) 'salto de linea

                ' The horometer labels are added even when empty; they then render as blank text.
                l_td_columna.Controls.Add(l_lbl_etiquetaHorometroReportado) 'etiqueta horometro
                l_td_columna.Controls.Add(New LiteralControl("<br/>")) 'salto de linea
                l_td_columna.Controls.Add(l_lbl_doumentoTracelidad) 'valor horometro

                l_td_columna.Controls.Add(f_tbl_linksDoc(a_int_idRegistroSeleccionado))
                l_td_columna.Controls.Add(New LiteralControl("<br/>")) 'salto de linea

                s_agregarInfoAtributo(l_td_columna, m_obj_documento)

            End With
        Else
            ' With no document selected, the single cell gets a fixed height so the panel keeps
            ' its size.
            l_td_columna.Style("height") = "100px"
        End If
        l_tr_filaPrincipal.Controls.Add(l_td_columna)
        l_tbl_tablaPrincipal.Controls.Add(l_tr_filaPrincipal)

        Return l_tbl_tablaPrincipal
    End Function

    ''' <summary>
    ''' Activates the view "svw_" plus the control name and binds its control to the selected id.
    ''' The control is called by reflection through its s_establecerBloqueo and s_enlazar methods,
    ''' so every tab control must expose these.
    ''' </summary>
    Protected Sub s_mostrarTab(p_str_nombreControl As String)
        ' When the UsarHilosConversacion config value contains "False", the comments tab is
        ' replaced by inc_comentariosAnt, matching the view ID that s_crearViews gives it. The
        ' code reads Rows(0), so it expects that config row to exist.
        If m_str_tabla <> p_str_nombreControl AndAlso p_str_nombreControl = "inc_comentarios" Then
            Dim val As String = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", web.f_str_empresaActual()).Rows(0)("valor").ToString()
            If val <> "" And val.Contains("False") Then
                p_str_nombreControl = "inc_comentariosAnt"
            End If
        End If

        Dim ctrNuevo As Control

        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        ctrNuevo = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)

        Try
            If m_str_tabla <> p_str_nombreControl Then
                ' Secondary tabs are locked when the document cannot be edited; the main form is
                ' locked separately through s_bloquearPorEstado.
                ctrNuevo.GetType().GetMethod("s_establecerBloqueo").Invoke(ctrNuevo, {Not samm_logica.Documento.f_bln_puedeEditar(a_int_idRegistroSeleccionado)})
            End If
            ctrNuevo.GetType().GetMethod("s_enlazar").Invoke(ctrNuevo, {a_int_idRegistroSeleccionado})

            If IsPostBack And a_int_idRegistroSeleccionado > 0 Then
                s_bloquearPorEstado(m_obj_formulario, a_int_idRegistroSeleccionado)
            End If
        Catch ex As Exception
            ' Reflection wraps exceptions thrown inside the invoked method, so the inner exception
            ' is taken to report the real cause.
            Dim l_ex_causa As Exception = If(ex.InnerException, ex)
            Throw New Exception("Error no controlado: " & l_ex_causa.Message, l_ex_causa)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the functionality row for this page's control name (quotes doubled in the filter),
    ''' then loads the tabs the role may see. Each tab becomes a View holding a table with the
    ''' control in a three-column cell and a footer row of left image, middle cell and right image.
    ''' No matching row leaves m_mvw and m_obj_formulario unset.
    ''' </summary>
    Sub s_crearViews()
        Dim l_dtt_formularios As DataTable

        l_dtt_formularios = capaDatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.formulario & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If l_dtt_formularios.Rows.Count > 0 Then
            Dim l_int_idFunc As Integer = l_dtt_formularios.Rows(0)("id")
            l_dtt_formularios = New Seguridad().f_dtt_permisosTAB(web.f_str_rolActual(), l_int_idFunc)

            m_mvw = New MultiView

            Dim l_vww_vista As View
            Dim lon_actividad As String
            Dim l_ctr_control As Control
            Dim i As Integer = 0
            Dim l_tbl_tablaPrincipal As Table
            Dim l_tr_trfila As TableRow
            Dim l_td_columna As TableCell
            Dim l_img_cabecera As Image

            For Each l_row_form As DataRow In l_dtt_formularios.Rows
                l_vww_vista = New View
                l_vww_vista.ID = "svw_" & l_row_form("nombreControl")

                l_tbl_tablaPrincipal = New Table
                l_tbl_tablaPrincipal.CellPadding = 0
                l_tbl_tablaPrincipal.CellSpacing = 0
                l_tbl_tablaPrincipal.Width = New Unit(100, UnitType.Percentage)

                l_tr_trfila = New TableRow

                l_td_columna = New TableCell
                l_td_columna.ColumnSpan = 3
                l_td_columna.CssClass = "tbl_marcoFormulario"

                ' Secondary tabs come from ~/controles/doc/, and their ActualizaGrilla event
                ' refreshes the grid like the main form's does.
                If l_row_form("nombreControl") <> m_str_tabla Then
                    lon_actividad = l_row_form("nombreControl")

                    If lon_actividad = "inc_comentarios" Then
                        Dim val As String = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", web.f_str_empresaActual()).Rows(0)("valor").ToString()
                        If val <> "" And val.Contains("False") Then
                            lon_actividad = "inc_comentariosAnt"
                            l_vww_vista.ID = "svw_inc_comentariosAnt"
                        End If
                    End If

                    l_ctr_control = LoadControl("~/controles/doc/" & lon_actividad & ".ascx")
                    AddHandler DirectCast(l_ctr_control, website.samm_componentes.Componente).ActualizaGrilla, AddressOf s_enlazarGrilla
                Else
                    'se carga el tab principal
                    lon_actividad = m_str_tabla

                    ' The main form is loaded from formsH for a horizontal preference and from
                    ' formsV otherwise, following the same rule as Page_PreInit.
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
                        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            l_ctr_control = LoadControl("~/controles/formsH/" & lon_actividad & ".ascx")
                        Else
                            l_ctr_control = LoadControl("~/controles/formsV/" & lon_actividad & ".ascx")
                        End If
                    Else
                        l_ctr_control = LoadControl("~/controles/formsV/" & lon_actividad & ".ascx")
                    End If
                    m_obj_formulario = CType(l_ctr_control, formularioASCX)
                    m_obj_formulario.popup = popupInterno
                    AddHandler DirectCast(l_ctr_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The control ID equals its name so that s_mostrarTab can find it inside the view
                ' by that name.
                l_ctr_control.ID = lon_actividad
                l_td_columna.Controls.Add(l_ctr_control)
                l_tr_trfila.Controls.Add(l_td_columna)
                l_tbl_tablaPrincipal.Controls.Add(l_tr_trfila)

                ' Crear la parte inferior de SECCION
                l_tr_trfila = New TableRow

                l_td_columna = New TableCell

                l_img_cabecera = New Image
                l_img_cabecera.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_td_columna.Controls.Add(l_img_cabecera)
                l_td_columna.HorizontalAlign = HorizontalAlign.Left
                l_td_columna.Width = New Unit(8, UnitType.Pixel)
                l_tr_trfila.Controls.Add(l_td_columna)

                l_td_columna = New TableCell
                l_td_columna.CssClass = "td_pieFormulario"
                l_tr_trfila.Controls.Add(l_td_columna)

                l_td_columna = New TableCell

                l_img_cabecera = New Image
                l_img_cabecera.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_td_columna.Controls.Add(l_img_cabecera)
                l_td_columna.HorizontalAlign = HorizontalAlign.Right
                l_td_columna.Width = New Unit(8, UnitType.Pixel)
                l_tr_trfila.Controls.Add(l_td_columna)

                l_tbl_tablaPrincipal.Controls.Add(l_tr_trfila)
                ' FIN- Crear la parte inferior de SECCION

                l_vww_vista.Controls.Add(l_tbl_tablaPrincipal)
                m_mvw.Views.Add(l_vww_vista)
                i += 1
            Next

            ' The first permitted tab starts active; s_estadoInicial or s_mostrarTab later picks
            ' the actual one.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    ''' <summary>
    ''' Binds the grid from a filter whose source depends on the command. "actualizagrilla" takes
    ''' the argument as the new form filter; "guardarregistro" keeps the grid filter and reselects
    ''' the saved record; "filtroAvanzado" parses an advanced search; no command reuses the grid's
    ''' filter. Role restrictions are then added before counting and loading rows.
    ''' </summary>
    Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)
        Dim l_str_filtro As String = ""
        Dim l_str_filtroAvanzado As String = ""
        Dim l_dtt_Principal As DataTable

        Dim l_esTercero As Boolean
        Dim l_int_tercero As Integer
        Dim l_str_terceroEmpresa As String

        l_int_tercero = Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual(), web.f_str_empresaActual())
        l_esTercero = Perfil.f_bool_esCliente(web.f_str_rolActual(), web.f_str_empresaUsuario)
        Dim l_esProveedor As Boolean = Perfil.f_bool_esProveedor(web.f_str_rolActual(), web.f_str_empresaUsuario)
        l_str_terceroEmpresa = Perfil.f_str_sucursalAutenticado(web.f_int_usuarioActual(), web.f_str_empresaActual())

        If e IsNot Nothing AndAlso TypeOf e Is CommandEventArgs Then
            ' The first two command names are compared case-insensitively, while "filtroAvanzado"
            ' below must match exactly.
            If DirectCast(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                l_str_filtro = DirectCast(e, CommandEventArgs).CommandArgument
                t_str_filtroFormulario = l_str_filtro
            ElseIf DirectCast(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                l_str_filtro = griPrincipal.a_str_filtro
                ' After a save, the first grid row is selected when the grid is sorted by
                ' modification date or unsorted, because the saved record then sorts to the top.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))

                ' Saving with an argument that mentions inc_datosEquipo moves the user to the
                ' equipment tab, leaves only the main tab enabled and disables the toolbar. The
                ' grid is not rebound in that case.
                If DirectCast(e, CommandEventArgs).CommandArgument.ToString.Contains("inc_datosEquipo") Then
                    Tabs.s_inhabilitarLinks()
                    s_mostrarTab("inc_datosEquipo")
                    Tabs.a_str_tabActivo = "inc_datosEquipo"
                    Tabs.s_habilitarTab("doc_documento_solicitud")
                    barraHerramientas.a_bln_inhabilitarTodos = True
                    barraHerramientas.a_int_idDocumento = 0
                    barraHerramientas.s_enlazar(False)
                End If

                If DirectCast(e, CommandEventArgs).CommandArgument.ToString.Contains("actualiza") Then
                    ' The first ten characters are dropped, so an argument made of "actualiza",
                    ' one separator character and an id leaves just the id to select.
                    s_seleccionarItemGrilla(Me, New CommandEventArgs("", DirectCast(e, CommandEventArgs).CommandArgument.ToString.Remove(0, 10)))
                End If
            ElseIf DirectCast(e, CommandEventArgs).CommandName = "filtroAvanzado" Then
                l_str_filtroAvanzado = DirectCast(e, CommandEventArgs).CommandArgument

                If l_str_filtroAvanzado <> "" Then
                    ' The argument has the form "filter@message@flag", e.g. "id_equipo=5@Equipo =
                    ' 5@True" gives the filter, the grid message and True. True ANDs the advanced
                    ' filter with the stored form filter.
                    Dim l_bln_bandera As Boolean = Boolean.Parse(l_str_filtroAvanzado.Split("@")(2).TrimStart)
                    griPrincipal.a_str_mensajeFiltro = l_str_filtroAvanzado.Split("@")(1)
                    l_str_filtroAvanzado = l_str_filtroAvanzado.Split("@")(0)
                    If Request.QueryString("st") <> "" Then
                        griPrincipal.a_str_mensajeFiltro &= "," & Resources.res_metadata.cat_subtipocatalogo_subtipocatalogo & " = " & New cat_subtipoCatalogo(Request.QueryString("st"), web.f_int_usuarioActual()).a_str_subtipoCatalogo
                    End If
                    If l_bln_bandera Then
                        'n busqueda avanzada,concatenar a búsqueda simple
                        If t_str_filtroFormulario <> Nothing Then
                            l_str_filtro = l_str_filtroAvanzado & " and " & t_str_filtroFormulario
                        Else
                            l_str_filtro = l_str_filtroAvanzado
                        End If
                    Else
                        'buscar solo con la avanazada
                        l_str_filtro = l_str_filtroAvanzado
                    End If

                End If
            End If
        Else
            l_str_filtro = griPrincipal.a_str_filtro
        End If

        ' The export link carries the registered filter. Quote sequences are swapped for fixed
        ' tokens and "+" is encoded as %2B so the filter survives the URL.
        If e Is Nothing OrElse Not TypeOf (e) Is CommandEventArgs OrElse (Not DirectCast(e, CommandEventArgs).CommandArgument.ToString.Contains("inc_datosEquipo")) Then
            If l_str_filtro Is Nothing Then
                DirectCast(imbExportar, BotonImagen).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?" & "tbl=" & m_str_tabla & "&f=','_blank');return false;"
            Else
                DirectCast(imbExportar, BotonImagen).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?" & "tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")).Replace("+", "%2B") & "' ,'_blank');return false;"
            End If
        End If

        ' Client users with a linked third party see only solicitudes on their equipment or for
        ' them as client. With a branch condition, "a and s or b and s" groups as (a and s) or (b
        ' and s). A non-empty existing filter is instead wrapped and ANDed with the client
        ' condition alone.
        If l_str_filtro Is Nothing Then
            If l_esTercero AndAlso l_int_tercero > 0 Then
                If l_str_terceroEmpresa <> "" Then
                    l_str_filtro = " equ_equipo_id_tercero=" & l_int_tercero & " and " & l_str_terceroEmpresa & " or doc_documento_solicitud_id_tercero_cliente=" & l_int_tercero & " and  " & l_str_terceroEmpresa
                Else
                    l_str_filtro = " equ_equipo_id_tercero=" & l_int_tercero & " or doc_documento_solicitud_id_tercero_cliente=" & l_int_tercero
                End If
            End If
        Else
            If l_esTercero Then

                If l_int_tercero > 0 Then
                    If l_str_terceroEmpresa <> "" And l_str_filtro = String.Empty Then
                        l_str_filtro = " equ_equipo_id_tercero=" & l_int_tercero & " and " & l_str_terceroEmpresa & " or doc_documento_solicitud_id_tercero_cliente=" & l_int_tercero & " and " & l_str_terceroEmpresa
                    ElseIf l_str_filtro = String.Empty Then
                        l_str_filtro = " " & "equ_equipo_id_tercero=" & l_int_tercero & " or doc_documento_solicitud_id_tercero_cliente=" & l_int_tercero
                    Else
                        l_str_filtro = "(" & l_str_filtro & ") and doc_documento_solicitud_id_tercero_cliente=" & l_int_tercero
                    End If
                End If

            End If
        End If

        ' Provider users are further limited to equipment they service or solicitudes where they
        ' are the provider, wrapped in parentheses when another filter already exists.
        If l_str_filtro Is Nothing Or l_str_filtro = "" Then
            If l_esProveedor Then
                l_str_filtro = l_str_filtro & " equ_equipo_id_tercero_servicio=" & l_int_tercero & " or doc_documento_solicitud_id_tercero_proveedor=" & l_int_tercero
            End If
        Else
            If l_esProveedor Then
                l_str_filtro = "(" & l_str_filtro & ") and (equ_equipo_id_tercero_servicio=" & l_int_tercero & " or doc_documento_solicitud_id_tercero_proveedor=" & l_int_tercero & ")"
            End If
        End If
        If l_str_filtro Is Nothing Then
            l_str_filtro = ""
        End If
        If e Is Nothing OrElse Not TypeOf (e) Is CommandEventArgs OrElse (Not DirectCast(e, CommandEventArgs).CommandArgument.ToString.Contains("inc_datosEquipo")) Then
            DirectCast(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()


            ' A count query feeds the grid's total for paging before the page of rows is loaded.
            l_dtt_Principal = capaDatos.samm_datos.doc_documento_solicitud.f_dttdoc_documento_solicitudes(l_str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("doc_documento.solicitud"))
            griPrincipal.s_establecerCantidadTotalRegistros(l_dtt_Principal.Rows(0)("cuenta"))

            Dim l_str_columnas As String

            l_str_columnas = web.f_str_columnasGrilla("doc_documento.solicitud", False, True, False)
            l_str_columnas = f_str_ocultarColumnas(l_str_columnas)

            ' The row query takes a top clause derived from the filter and page size plus the
            ' visible columns. It is restricted to the current company only when the solicitud
            ' table is multi-company.
            l_dtt_Principal = capaDatos.samm_datos.doc_documento_solicitud.f_dttdoc_documento_solicitudes(l_str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & l_str_columnas, IIf(Aplicacion.f_bol_tablaMultiempresa("doc_documento.solicitud"), web.f_str_empresaActual(), ""))

            griPrincipal.a_str_filtro = l_str_filtro
            griPrincipal.s_enlazar(l_dtt_Principal, False)

            ' A single-row result is selected automatically, except while inserting, where
            ' selection would replace the new blank form.
            If l_dtt_Principal.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.inserta Then
                griPrincipal.a_int_indiceSeleccionado = 0
                s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", l_dtt_Principal.Rows(0)("id")))
            Else
                s_llenarInformacion()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the page to "nothing selected": it deletes the saved filter file, clears the grid
    ''' and form selection, shows the main tab, disables tab links and delete, and leaves only the
    ''' search button on the toolbar. Query mode is forced only on the first request, so callers on
    ''' postbacks set the form state themselves.
    ''' </summary>
    Public Sub s_estadoInicial()
        'Se elimina el filtro serializado para que se borre al cargar la grilla
        s_eliminarSerializado()

        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.consulta
        End If

        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.a_int_idDocumento = 0
        barraHerramientas.s_enlazar(False)
        barraHerramientas.a_str_mostrarBotonBarra = "buscar"
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    ''' <summary>
    ''' The resource prefix comes from the second-to-last URL segment. For
    ''' ".../doc/doc_documento_solicitud.aspx" that segment is "doc/", giving
    ''' "Resources.res_etiquetas_doc" and a popup control "doc/&lt;key&gt;.ascx".
    ''' </summary>
    Private Sub s_accionBarra(p_str_comando As String)
        Dim l_str_lenguaje As String = Me.Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim l_man_manejoRecursos As New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_lenguaje, Reflection.Assembly.Load("App_GlobalResources"))

        popup.a_str_titulo = l_man_manejoRecursos.GetString(p_str_comando.Split("|")(1))

        ' The solTel and pop_reportarSol dialogs receive the selected record id as their
        ' parameter.
        If p_str_comando.Split("|")(0) = "solTel" Or p_str_comando.Split("|")(0) = "pop_reportarSol" Then
            popup.a_str_parametro = a_int_idRegistroSeleccionado
        End If

        popup.a_str_control = l_str_lenguaje & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True

    End Sub

    ''' <summary>
    ''' Dispatches popup confirmations by command name. An advanced search resets the form and
    ''' rebinds with the popup's args. A confirmed "eliminar" deactivates the record and throws any
    ''' returned error text. A state change or comment reselects using the command argument, so
    ''' those popups must send the record id.
    ''' </summary>
    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar
        If e IsNot Nothing Then
            If DirectCast(e, CommandEventArgs).CommandName = "filtroAvanzado" Then
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.consulta

                s_estadoInicial()
                s_enlazarGrilla(sender, e)

            End If
            If DirectCast(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso DirectCast(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim l_str_resultado As String = ""
                Dim l_documentoSolicitud As New capadatos.samm_datos.doc_documento_solicitud(web.f_int_usuarioActual())

                l_documentoSolicitud.a_int_id = a_int_idRegistroSeleccionado
                l_documentoSolicitud.a_bol_active = False
                l_str_resultado = l_documentoSolicitud.f_strActivar(Nothing)

                If l_str_resultado <> "" Then
                    Throw New Exception(l_str_resultado)
                Else
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.consulta
                    ' Rebinding with no args reuses the grid's filter, and the form is reset
                    ' afterwards because the deactivated record is no longer shown.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If

            If DirectCast(e, CommandEventArgs).CommandName = "cambioEstado" Or DirectCast(e, CommandEventArgs).CommandName = "comentario" Then
                s_seleccionarItemGrilla(Nothing, e)

                DirectCast(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
            End If

        End If


    End Sub

    ''' <summary>
    ''' Turns query-string parameters into the grid's initial filter. ?id selects that record alone.
    ''' Otherwise ?e and ?est add numeric equipment and state filters, and ?es adds state rules by
    ''' the codes CER and CAN. For example "?e=5&amp;es=c" gives "id_equipo=5 and
    ''' ..._id_estadoTipodocumento =" plus the CER state id. A registered filter from ?qry is ANDed
    ''' last.
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        Else
            Dim l_int_valorFiltro As Integer
            If Request.QueryString("e") <> "" AndAlso Integer.TryParse(Request.QueryString("e"), l_int_valorFiltro) Then
                griPrincipal.a_str_filtro = "id_equipo=" & l_int_valorFiltro
            End If
            If Request.QueryString("est") <> "" AndAlso Integer.TryParse(Request.QueryString("est"), l_int_valorFiltro) Then
                If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
                griPrincipal.a_str_filtro &= "doc_documento_solicitud_id_estadoTipodocumento=" & l_int_valorFiltro
            End If
            If Request.QueryString("es") = "a" Then
                If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
                griPrincipal.a_str_filtro &= "doc_documento_solicitud_id_estadoTipodocumento <>" & Documento.f_int_estadoDocumento("CER", enu_tipoDocumento.solicitud, web.f_str_empresaActual("doc_estadoTipoDocumento")) & " and doc_documento_solicitud_id_estadoTipodocumento <>" & Documento.f_int_estadoDocumento("CAN", enu_tipoDocumento.solicitud, web.f_str_empresaActual("doc_estadoTipoDocumento"))
            ElseIf Request.QueryString("es") = "c" Then
                If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
                griPrincipal.a_str_filtro &= "doc_documento_solicitud_id_estadoTipodocumento =" & Documento.f_int_estadoDocumento("CER", enu_tipoDocumento.solicitud, web.f_str_empresaActual("doc_estadoTipoDocumento"))
            ElseIf Request.QueryString("es") = "d" Then
                If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
                griPrincipal.a_str_filtro &= "doc_documento_solicitud_id_estadoTipodocumento =" & Documento.f_int_estadoDocumento("CAN", enu_tipoDocumento.solicitud, web.f_str_empresaActual("doc_estadoTipoDocumento"))
            End If
        End If

        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub
    ''' <summary>
    ''' Sets the document type that the create-permission checks in s_inicializarBotones and
    ''' s_estableceGenerarDeOtroDoc pass on.
    ''' </summary>
    Public Overrides Sub s_estableceTipoDoc()
        m_enu_tipoDocumento = enu_tipoDocumento.solicitud
    End Sub
    ''' <summary>
    ''' On the first request with a source document (?src) that flow rules allow deriving from, the
    ''' form opens in insert mode with no record selected.
    ''' </summary>
    Public Overrides Sub s_estableceGenerarDeOtroDoc()
        If Request.QueryString("src") <> "" Then
            If Not IsPostBack Then
                If samm_logica.Documento.f_bln_puedeCrear(New capadatos.samm_datos.doc_documento(Request.QueryString("src"), -1), m_enu_tipoDocumento, web.f_str_empresaActual("doc_flujodocumento")) Then
                    a_int_idRegistroSeleccionado = 0
                    m_obj_formulario.a_int_idRegistroSeleccionado = 0
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.inserta
                    m_obj_formulario.Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Defines the client function s_actualizarXNuevoDoc, which posts back as lnk_nuevoDoc and so
    ''' runs lnk_nuevoDoc_Click. The key includes the ClientID so the block is registered once per
    ''' page instance.
    ''' </summary>
    Private Sub s_scriptPostBackNuevoDoc()
        'para actualizar la grilla cuando se genere un nuevo documento
        ScriptManager.RegisterClientScriptBlock(Me,
            Me.GetType, "lnkCargarScriptDOC" & Me.ClientID,
            "function s_actualizarXNuevoDoc(){" & Page.ClientScript.GetPostBackClientHyperlink(lnk_nuevoDoc, "") & "}",
            True)
    End Sub

    ''' <summary>
    ''' Rebinding through "actualizagrilla" also stores the grid filter as the form filter, then the
    ''' current record is reselected so its panels show the new document.
    ''' </summary>
    Protected Sub lnk_nuevoDoc_Click(sender As Object, e As EventArgs) Handles lnk_nuevoDoc.Click
        s_enlazarGrilla(Nothing, New CommandEventArgs("actualizagrilla", griPrincipal.a_str_filtro))
        griPrincipal.a_int_valorSeleccionado = 0
        s_seleccionarItemGrilla(Me, New CommandEventArgs("", a_int_idRegistroSeleccionado))
    End Sub

    ''' <summary>
    ''' A document has children when some document's id_documento equals its id.
    ''' </summary>
    Private Function f_bol_tieneHijos(p_int_idDoc As Integer) As Boolean
        Return (capaDatos.samm_datos.doc_documento.f_dttdoc_documentos("id_documento=" & p_int_idDoc, "", "id", web.f_str_empresaActual("doc_documento")).Rows.Count > 0)
    End Function

    ''' <summary>
    ''' Duplicate mode is set before s_estadoInicial, which on a postback leaves the form state
    ''' unchanged, so the form opens as a copy with no selected id.
    ''' </summary>
    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplica
        a_int_idRegistroSeleccionado = 0
        s_estadoInicial()
        s_llenarInformacion()
        m_obj_formulario.Focus()

    End Sub

    ''' <summary>
    ''' The file name is the part of the raw URL from "doc_" up to ".aspx", plus "_" and the user
    ''' id. For example, ".../doc/doc_documento_solicitud.aspx?id=3" for user 7 gives
    ''' "doc_documento_solicitud_7.dat" under archivos/temp.
    ''' </summary>
    Sub s_eliminarSerializado()
        Dim l_str_archivo As String
        l_str_archivo = HttpContext.Current.Server.MapPath("../../archivos/temp/") & Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & web.f_int_usuarioActual() & ".dat"

        If System.IO.File.Exists(l_str_archivo) Then
            System.IO.File.Delete(l_str_archivo)
        End If
    End Sub

    ''' <summary>
    ''' The argument "documentId|flag" picks the title: flag 0 gives "asociarDoc", any other integer
    ''' gives "desasociarDoc". The whole argument is passed on to the pop_asociarDocumento popup.
    ''' </summary>
    Sub s_asociar(p_str_argumento As String)
        Dim l_frm_actual As FormularioASPX = Page
        l_frm_actual.popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", IIf(CInt(p_str_argumento.Split("|")(1)) = 0, "asociarDoc", "desasociarDoc"))
        l_frm_actual.popup.a_str_control = "/doc/pop_asociarDocumento.ascx"
        l_frm_actual.popup.a_str_parametro = p_str_argumento
        l_frm_actual.popup.a_bol_mostrarSAMM = True
        l_frm_actual.popup.a_bol_visible = True
        l_frm_actual = Nothing
    End Sub
    ''' <summary>
    ''' Removes grid columns for the solicitud options that the company's CamposSolicitud setting
    ''' does not list, then tidies the comma list. For example, "id, fax, cargo" with fax hidden
    ''' becomes "id, , cargo" and then "id, cargo".
    ''' </summary>
    Function f_str_ocultarColumnas(p_str_campos As String) As String
        Dim l_str_columnas As String = p_str_campos
        Dim l_dtt_config As DataTable
        l_dtt_config = capaDatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'param' and eid=" & web.f_str_empresaActual() & "and config='CamposSolicitud'", "eid", "valor", web.f_str_empresaActual())

        If l_dtt_config.Rows.Count > 0 Then
            ' Within each option, the longer column names are removed before the shorter ones they
            ' contain (e.g. gen_zona_zona_codigo before gen_zona_zona), so the plain substring
            ' replace removes the longer name whole instead of leaving a fragment.
            If f_bln_OcultoDeTabla(l_dtt_config.Rows(0)("valor"), enu_opcionesSolicitud.zona) Then
                If p_str_campos.Contains("gen_zona_zona_codigo") Then
                    l_str_columnas = l_str_columnas.Replace("gen_zona_zona_codigo", "")
                End If
                If p_str_campos.Contains("gen_zona_zona") Then
                    l_str_columnas = l_str_columnas.Replace("gen_zona_zona", "")
                End If
            End If
            If f_bln_OcultoDeTabla(l_dtt_config.Rows(0)("valor"), enu_opcionesSolicitud.documento) Then
                If p_str_campos.Contains("doc_documento_solicitud_doc_estadoTipoDocumento_estadoTipoDocumento_codigo") Then
                    l_str_columnas = l_str_columnas.Replace("doc_documento_solicitud_doc_estadoTipoDocumento_estadoTipoDocumento_codigo", "")
                End If
                If p_str_campos.Contains("doc_documento_solicitud_documento_codigo") Then
                    l_str_columnas = l_str_columnas.Replace("doc_documento_solicitud_documento_codigo", "")
                End If

            End If
            If f_bln_OcultoDeTabla(l_dtt_config.Rows(0)("valor"), enu_opcionesSolicitud.fax) Then
                If p_str_campos.Contains("fax") Then
                    l_str_columnas = l_str_columnas.Replace("fax", "")
                End If
                If p_str_campos.Contains("ter_sucursal_Fax") Then
                    l_str_columnas = l_str_columnas.Replace("ter_sucursal_Fax", "")
                End If
            End If
            If f_bln_OcultoDeTabla(l_dtt_config.Rows(0)("valor"), enu_opcionesSolicitud.cargo) Then
                If p_str_campos.Contains("cargo") Then
                    l_str_columnas = l_str_columnas.Replace("cargo", "")
                End If
            End If
            If f_bln_OcultoDeTabla(l_dtt_config.Rows(0)("valor"), enu_opcionesSolicitud.fechaSugerida) Then
                If p_str_campos.Contains("doc_documento_solicitud_fechaSugerida_fh") Then
                    l_str_columnas = l_str_columnas.Replace("doc_documento_solicitud_fechaSugerida_fh", "")
                End If
            End If
            If f_bln_OcultoDeTabla(l_dtt_config.Rows(0)("valor"), enu_opcionesSolicitud.direccion) Then
                If p_str_campos.Contains("ter_sucursal_Direccion") Then
                    l_str_columnas = l_str_columnas.Replace("ter_sucursal_Direccion", "")
                End If
                If p_str_campos.Contains("direccion") Then
                    l_str_columnas = l_str_columnas.Replace("direccion", "")
                End If
            End If
            If f_bln_OcultoDeTabla(l_dtt_config.Rows(0)("valor"), enu_opcionesSolicitud.correo) Then
                If p_str_campos.Contains("ter_sucursal_Email") Then
                    l_str_columnas = l_str_columnas.Replace("ter_sucursal_Email", "")
                End If
                If p_str_campos.Contains("email") Then
                    l_str_columnas = l_str_columnas.Replace("email", "")
                End If
            End If
            If f_bln_OcultoDeTabla(l_dtt_config.Rows(0)("valor"), enu_opcionesSolicitud.contacto) Then
                'validar el campo del tercero, el contacto del tercero no se oculta
                If p_str_campos.Contains("doc_documento_solicitud_ter_tercero_cliente_contacto") Then
                    l_str_columnas = l_str_columnas.Replace("doc_documento_solicitud_ter_tercero_cliente_contacto", "")
                End If
                If p_str_campos.Contains("ter_sucursal_contacto") Then
                    l_str_columnas = l_str_columnas.Replace("ter_sucursal_contacto", "")
                End If
                If p_str_campos.Contains("equ_equipo_nombreContacto") Then
                    l_str_columnas = l_str_columnas.Replace("equ_equipo_nombreContacto", "")
                End If
            End If
            If f_bln_OcultoDeTabla(l_dtt_config.Rows(0)("valor"), enu_opcionesSolicitud.telefono) Then
                If p_str_campos.Contains("ter_sucursal_telefono") Then
                    l_str_columnas = l_str_columnas.Replace("ter_sucursal_telefono", "")
                End If
                If p_str_campos.Contains("equ_equipo_telefonoContacto") Then
                    l_str_columnas = l_str_columnas.Replace("equ_equipo_telefonoContacto", "")
                End If
                If p_str_campos.Contains("telefono") Then
                    l_str_columnas = l_str_columnas.Replace("telefono", "")
                End If
            End If
            If f_bln_OcultoDeTabla(l_dtt_config.Rows(0)("valor"), enu_opcionesSolicitud.Departamento) Then
                If p_str_campos.Contains("ort_departamentoSolicitud_departamentoSolicitud_codigo") Then
                    l_str_columnas = l_str_columnas.Replace("ort_departamentoSolicitud_departamentoSolicitud_codigo", "")
                End If
                If p_str_campos.Contains("ort_departamentoSolicitud_departamentoSolicitud") Then
                    l_str_columnas = l_str_columnas.Replace("ort_departamentoSolicitud_departamentoSolicitud", "")
                End If
            End If
            If f_bln_OcultoDeTabla(l_dtt_config.Rows(0)("valor"), enu_opcionesSolicitud.medioSolicitud) Then
                If p_str_campos.Contains("doc_medioSolicitud_medioSolicitud") Then
                    l_str_columnas = l_str_columnas.Replace("doc_medioSolicitud_medioSolicitud", "")
                End If

            End If
        End If
        ' Removal leaves empty entries separated by one or two spaces; these loops collapse them,
        ' then strip trailing and a single leading comma.
        While l_str_columnas.Contains(", ,")
            l_str_columnas = l_str_columnas.Replace(", ,", ",")
        End While
        While l_str_columnas.Contains(",  ,")
            l_str_columnas = l_str_columnas.Replace(",  ,", ",")
        End While
        While l_str_columnas.TrimEnd.EndsWith(",")
            l_str_columnas = l_str_columnas.Substring(0, l_str_columnas.Length - 1)
        End While
        If l_str_columnas.StartsWith(",") Then
            l_str_columnas = l_str_columnas.Substring(1, l_str_columnas.Length - 1)
        End If
        Return l_str_columnas
    End Function


    ''' <summary>
    ''' Returns False when the option's text form appears among the comma-separated items of the
    ''' setting, and True otherwise. Items are compared as split, without trimming spaces.
    ''' </summary>
    Private Function f_bln_OcultoDeTabla(p_str_campo As String, p_str_nombreCampo As String) As Boolean
        Dim l_splitCampo() As String = p_str_campo.Split(",")
        For Each l_int_actual In l_splitCampo
            If p_str_nombreCampo = l_int_actual Then
                Return False
            End If
        Next
        Return True
    End Function

End Class
End Namespace
