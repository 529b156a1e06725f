' Runs the list-and-form page for requisition documents. It combines a result grid, tab views
' built from GUI configuration rows, an info panel, a toolbar and a shared popup. Page_PreInit
' picks a vertical or horizontal master page from the layout preference. Page_Init takes the table
' name from the page file name and builds the views. Page_Load applies permissions and, on the
' first request, turns the URL parameters into a grid filter and binds the grid. Choosing a record
' goes through s_seleccionarItemGrilla, which refreshes the tabs, toolbar links and print script;
' the selected id and the form filter survive postbacks in ViewState.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web
Imports website.Resources
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Resources
Imports System.Reflection

Namespace samm_web
Partial Public Class frm_doc_documento_requisicion
    Inherits FormularioDocumento

    ''' <summary>
    ''' Built by s_crearViews with one View per configured section; each view's ID is "svw_" plus
    ''' the control name that the view hosts.
    ''' </summary>
    Dim m_mvw As MultiView
    ''' <summary>
    ''' The document's main form control, loaded in s_crearViews for the configuration row whose
    ''' control name equals m_str_tabla; most other methods read or set its state and id.
    ''' </summary>
    Dim m_obj_formulario As formularioASCX
    ''' <summary>
    ''' The executing page file name without ".aspx"; for example, ".../nombre.aspx" gives "nombre".
    ''' It is used as the GUI configuration key, the main form control name and the table name sent
    ''' to popups.
    ''' </summary>
    Dim m_str_tabla As String
    ''' <summary>
    ''' s_inicializarBotones sets this to False on every request; s_seleccionarItemGrilla reads it
    ''' to decide whether the delete button can be enabled.
    ''' </summary>
    Dim m_bln_puedeEliminar As Boolean

#Region " Propiedades "
    ''' <summary>
    ''' Last filter taken from the main form through an "ActualizaGrilla" command; s_enlazarGrilla
    ''' ANDs it onto advanced filters that come from the popup.
    ''' </summary>
    Public Property t_str_filtroFormulario() As String
        Get
            ' The value is kept in ViewState, so it survives postbacks of this page but is not
            ' shared with other pages.
            Return ViewState("t_str_filtroFormulario")
        End Get
        Set(ByVal value As String)
            ViewState("t_str_filtroFormulario") = value
        End Set
    End Property

    ''' <summary>
    ''' Id of the selected document. A value of 0 means nothing is selected, or that a new or
    ''' duplicated record is being built.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' An unset ViewState entry returns Nothing, which converts to 0 for this Integer
            ' property.
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#End Region

#Region " Eventos Generales de la Página"

    ''' <summary>
    ''' Init runs before Load, so the views and the main form must exist by the end of this handler;
    ''' s_inicializarBotones relies on m_obj_formulario.
    ''' </summary>
    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
        If Not IsPostBack Then
            ' The script includes are registered only on the first request, and the version string
            ' is appended to their URLs.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "barraHerramientas", "../../js/Interfaz/barraHerramientas.js?" & f_str_version())
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "arbol", "../../js/interfaz/arbol.js?" & f_str_version())
        End If

        ' This must be set before s_inicializarControles, because s_crearViews queries the
        ' configuration with this value.
        m_str_tabla = Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0)

        Me.s_inicializarControles()

        ' Hands the page's popup control to the base class, which s_accionBarra and other base
        ' members open through MyBase.popup.
        MyBase.popup = popupInterno
    End Sub

    ''' <summary>
    ''' Permissions are applied on every request, and they are applied before the first-request
    ''' binding below.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.s_inicializarBotones()

        If Not (IsPostBack) Then

            ' s_parametrosURL writes griPrincipal.a_str_filtro, and s_enlazarGrilla reads that
            ' filter next because it is called with Nothing as its event args.
            s_parametrosURL()
            Me.s_enlazarGrilla(sender, Nothing)

            ' Selects the record named by the "id" query parameter after binding, so the form,
            ' tabs and toolbar show that record.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The toolbar command argument has a pipe-separated form; s_accionBarra uses its second field
    ''' as the name of the popup control.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        Me.s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Works as a toggle. If the form is already in search mode, its filter is applied; otherwise
    ''' the form switches into search mode with no selection.
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscando Then
            Me.s_estadoInicial()
            ' The "ActualizaGrilla" command makes s_enlazarGrilla store this filter in
            ' t_str_filtroFormulario before it binds.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscando
            Me.a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            Me.s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Opens the main form empty in create mode.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & m_str_tabla))
        ' The view's control has the same ID as m_str_tabla, which s_crearViews assigned, so it
        ' can be found by that name.
        CType(m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(m_str_tabla), formularioASCX).a_bln_atributoObligatorio = False
        Me.a_int_idRegistroSeleccionado = 0
        Me.s_estadoInicial()
        m_obj_formulario.Focus()
        ' Creando is set after s_estadoInicial because, on the first request, s_estadoInicial
        ' resets the state to Buscando. s_parametrosURL calls this handler on the first request
        ' when "nuevo=1" is in the URL.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Creando
        s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Only asks for confirmation. The deletion itself runs in popup_aceptar when the popup returns
    ''' "aceptarConfirmar" with the argument "eliminar".
    ''' </summary>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameter for the popup: action, message, table and selected id.
        popupInterno.a_str_parametro = "eliminar|" & res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Switches the layout between vertical and horizontal and reloads the page, so PreInit can
    ''' pick the other master page.
    ''' </summary>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim disposicion As HttpCookie
        ' When the layout is currently horizontal, "1" is written, which Page_PreInit and
        ' s_crearViews treat as vertical; otherwise "0" is written.
        If f_bol_formularioHorizontal() Then
            disposicion = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            disposicion = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        ' The expiry date is a century away, so the choice stays on the client.
        disposicion.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(disposicion)
        ' Redirecting to the same URL starts a new request, which runs Page_PreInit again with the
        ' new cookie.
        Response.Redirect(Request.RawUrl)
    End Sub
    ''' <summary>
    ''' Handles association postbacks that no server event is wired to. It reads the standard
    ''' __EVENTTARGET and __EVENTARGUMENT fields and matches the source control ID by substring.
    ''' </summary>
    Protected Sub Page_LoadComplete1(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LoadComplete
        If Me.Page.IsPostBack Then
            If Me.Page.Request.Params(postEventSourceID).ToString.Contains("lkb_asociar") Then
                s_asociar(Me.Page.Request.Params(postEventArgumentID).ToString())
            End If

            If Me.Page.Request.Params(postEventSourceID).ToString.Contains("lkb_desasociar") Then
                s_desasociar(Me.Page.Request.Params(postEventArgumentID).ToString())
            End If
        End If
    End Sub

    ''' <summary>
    ''' The first pipe field of the argument is the id of the document to unlink. Setting its
    ''' a_int_id_documento to 0 and saving detaches it, and then the current record is selected
    ''' again to refresh the view.
    ''' </summary>
    Sub s_desasociar(p_str_argumento As String)
        Dim lo_doc_documento As doc_documento = New doc_documento(CInt(p_str_argumento.Split("|")(0)), f_int_usuarioActual())
        lo_doc_documento.a_int_id_documento = 0
        lo_doc_documento.f_strActualizar(Nothing)

        s_seleccionarItemGrilla(Me, New CommandEventArgs("", Me.a_int_idRegistroSeleccionado))
    End Sub
    ''' <summary>
    ''' The master page can only be set in PreInit. An empty preference falls back to the vertical
    ''' layout, just as it does in s_crearViews.
    ''' </summary>
    Protected Sub Page_PreInit(sender As Object, e As System.EventArgs) Handles Me.PreInit
        If f_str_leerPreferencia("samm_disposicionPantalla") = "" OrElse f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then 'por default
            Me.MasterPageFile = ("~/master/master/mas_grillaFormularioVertical.master")
        Else
            Me.MasterPageFile = ("~/master/master/mas_grillaFormularioHorizontal.master")
        End If
    End Sub

    ''' <summary>
    ''' Event-handler form of s_mostrarTab; the command argument carries the control name of the
    ''' tab.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Central selection routine. It stores the id, shows the right tab, and then rebuilds the info
    ''' panel, the delete state, the toolbar links, and the signing and print scripts for that id.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        Me.a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' On the first request, "nc=1" opens the comments tab, but only if a link for that tab
        ' exists.
        If Not IsPostBack And Request.QueryString("nc") = "1" And Not Me.Tabs.FindControl("lnk_inc_comentarios") Is Nothing Then
            s_mostrarTab("inc_comentarios")
        Else
            ' Stays on the active tab. View IDs start with "svw_", so for example
            ' "svw_inc_comentarios" gives "inc_comentarios".
            s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        End If

        s_llenarInformacion()
        m_obj_formulario.Focus()

        Tabs.s_habilitarLinks(Me.a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            ' Delete is allowed only if the form's uid is not a default record; a Nothing uid is
            ' passed as an empty string.
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If

        s_bloquearPorEstado(m_obj_formulario, Me.a_int_idRegistroSeleccionado)

        barraHerramientas.a_int_idDocumento = Me.a_int_idRegistroSeleccionado
        ' The toolbar link parameters are pipe-separated segments, each a link name followed by a
        ' comma and its query parameters, all for the selected id.
        barraHerramientas.a_str_parametrosLink = Me.f_str_parametrosBarra(New doc_documento(Me.a_int_idRegistroSeleccionado, -1), False) _
                                                & "|" & "itemDocumento,d=" & Me.a_int_idRegistroSeleccionado _
                                                & "|" & "archivos,t=arc" & "&" & "tab=" & m_str_tabla & "&" & "id=" & Me.a_int_idRegistroSeleccionado _
                                                & "|" & "atributosDocumento,id_documento=" & Me.a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        Dim lo_int_idReporte As Integer = reportes.samm_logica.RFI.f_int_idReporteXRDL("formatos/requisicion", f_str_empresaActual("rep_reporte"))
        ' The signing scripts are replaced only when the signing button exists and is enabled.
        ' Both the image button and its link open the same popup with the report id and document
        ' id.
        If (barraHerramientas.FindControl("imb_firmar") IsNot Nothing AndAlso CType(barraHerramientas.FindControl("imb_firmar"), controles.BotonImagen).Enabled) Then
            CType(barraHerramientas.FindControl("imb_firmar"), controles.BotonImagen).OnClientClick = "javascript: popup_ventanaNuevo('doc_documento_requisicion','firma',null,null,'&qry=r=" & lo_int_idReporte & "|id=" & Me.a_int_idRegistroSeleccionado & "|acep=1');return false;"
            CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).OnClientClick = "javascript: popup_ventanaNuevo('doc_documento_requisicion','firma',null,null,'&qry=r=" & lo_int_idReporte & "|id=" & Me.a_int_idRegistroSeleccionado & "|acep=1');return false;"
        End If

        ' When a report is set up for this document and the VisorReportes preference is "1",
        ' printing opens a PDF export in a new window. In every other case it opens the print
        ' popup.
        Dim lo_int_idRptRequisicion As Integer = samm_logica.Documento.f_int_obtener_idReporte(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual(), f_str_empresaActual())
        If lo_int_idRptRequisicion > 0 Then
            If Not f_str_leerPreferencia(enu_preferencias.VisorReportes.ToString()) = "" Then
                If f_str_leerPreferencia(enu_preferencias.VisorReportes.ToString()) = "1" Then
                    imbImprimir.OnClientClick = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" & lo_int_idRptRequisicion & "&acep=1&t=doc_documento_salida&key=rfi&id=" & Me.a_int_idRegistroSeleccionado & "&exportPDF=1','_blank')"
                Else
                    imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & Me.a_int_idRegistroSeleccionado & "');return false;"
                End If
            Else
                imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & Me.a_int_idRegistroSeleccionado & "');return false;"
            End If
        Else
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & Me.a_int_idRegistroSeleccionado & "');return false;"
        End If



        ' Both master update panels are refreshed so partial postbacks show the new toolbar and
        ' button state.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Sorting clears the selection and goes back to the main form through s_estadoInicial.
    ''' </summary>
    Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Paging clears the selection in the same way as sorting.
    ''' </summary>
    Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

#End Region

#Region " Métodos Generales de la Página"

    ''' <summary>
    ''' Sets which buttons are enabled from the current role's permissions, each keyed by the page
    ''' name (the same value as m_str_tabla) and an action name.
    ''' </summary>
    Sub s_inicializarBotones()
        Dim ls_seg As New samm_logica.Seguridad
        ls_seg.s_setPermisos(f_str_rolActual())

        imbBuscar.Enabled = ls_seg.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_bln_puedeEliminar = False
        imbImprimir.Enabled = ls_seg.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = ls_seg.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = ls_seg.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        If Not Page.IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        ' Create and share use plain permission checks in a leaf company. In other companies they
        ' also depend on whether the requisition table is multi-company.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = ls_seg.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = ls_seg.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else

            If Aplicacion.f_bol_tablaMultiempresa("doc_documento.requisicion") Then
                imbNuevo.Enabled = False    'No pueden crear en empresas diferentes a hojas
            Else
                imbNuevo.Enabled = ls_seg.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = ls_seg.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If

        End If

        ' Only applies when there is no "src" parameter. With "src", s_estableceGenerarDeOtroDoc
        ' checks creation against the source document instead.
        If imbNuevo.Enabled = True And Request.QueryString("src") = "" Then 'Que no sde de generar de de otro documento
            imbNuevo.Enabled = Documento.f_bln_puedeCrear(New doc_documento(-1), m_enu_tipoDocumento, f_str_empresaActual("doc_flujoDocumento"))
        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = ls_seg.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "duplicar")

        ' Set after all checks above, so the form receives the final create right.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = ls_seg.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "editar")

        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help link uses the page file name with any "?" part removed.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

        ' Registered on every request so the client function stays available after partial
        ' postbacks.
        Me.s_scriptPostBackNuevoDoc()
    End Sub

    ''' <summary>
    ''' The order matters here: the views must exist before the info panel and the MultiView can be
    ''' added to the form, and s_estadoInicial needs m_obj_formulario.
    ''' </summary>
    Sub s_inicializarControles()
        Me.s_crearViews()
        Me.s_llenarInformacion()

        ' FORM_NAME and "cph_general" are looked up through the master page, so the chosen master
        ' must contain both.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        Tabs.s_enlazar()

        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then Me.s_estadoInicial()
    End Sub

    ''' <summary>
    ''' The info table is rendered to plain HTML for infPrincipal together with the table name and
    ''' selected id.
    ''' </summary>
    Sub s_llenarInformacion()
        Me.infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(Me.f_tbl_Informacion(), False)
        Me.infPrincipal.a_str_tabla = m_str_tabla
        Me.infPrincipal.a_int_id = Me.a_int_idRegistroSeleccionado
        Me.infPrincipal.s_eligeTabla()
    End Sub
    ''' <summary>
    ''' Builds the side information for the selected document: status row, number, document text,
    ''' creator name, linked documents and attributes. With no selection it returns a single 100px
    ''' empty cell.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim ltbl_Informacion As New System.Web.UI.WebControls.Table
        Dim ltr_row As New TableRow
        Dim ltd_cell As New TableCell

        ' m_obj_documento is loaded lazily. It is loaded when it is missing and a record is
        ' selected, and loaded again when the one held has id 0.
        If m_obj_documento Is Nothing AndAlso a_int_idRegistroSeleccionado > 0 Then
            m_obj_documento = New doc_documento(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual)
        ElseIf m_obj_documento IsNot Nothing AndAlso m_obj_documento.a_int_id = 0 Then
            m_obj_documento = New doc_documento(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual)
        End If

        If Not m_obj_documento Is Nothing AndAlso Me.a_int_idRegistroSeleccionado > 0 Then


            With m_obj_documento
                ltbl_Informacion.Controls.Add(f_tr_estadoDocumento(m_obj_documento))

                Dim llbl_contenido As New Label
                Dim llbl_etiqueta As New Label

                llbl_contenido.CssClass = "lbl_textoInformacion"
                llbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

                llbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_documento") + ": "
                llbl_contenido.Text = .a_str_documento

                ltd_cell.Controls.Add(f_lbl_numeroDoc(Me.a_int_idRegistroSeleccionado, False))
                ltd_cell.Controls.Add(New LiteralControl("<br/>"))

                ltd_cell.Controls.Add(llbl_etiqueta)
                ltd_cell.Controls.Add(New LiteralControl("<br/>"))
                ltd_cell.Controls.Add(llbl_contenido)
                ltd_cell.Controls.Add(New LiteralControl("<br/>"))

                llbl_contenido = New Label
                llbl_etiqueta = New Label

                llbl_contenido.CssClass = "lbl_textoInformacion"
                llbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                llbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "usuarioCreo")

                ' Only the id_usuario_creo column of this requisition row is queried. If no row is
                ' found, the creator label stays empty.
                Dim ldt_creador As DataTable = samm_datos.doc_documento_requisicion.f_dttdoc_documento_requisiciones("id=" & Me.a_int_idRegistroSeleccionado, "", "id_usuario_creo", "")

                If ldt_creador.Rows.Count > 0 Then
                    Dim lo_usu As New seg_usuario(ldt_creador.Rows(0).Item("id_usuario_creo"), 1)
                    llbl_contenido.Text = lo_usu.a_str_nombre
                End If

                ltd_cell.Controls.Add(llbl_etiqueta)
                ltd_cell.Controls.Add(New LiteralControl("<br/>"))
                ltd_cell.Controls.Add(llbl_contenido)
                ltd_cell.Controls.Add(New LiteralControl("<br/>"))

                ltr_row.Controls.Add(ltd_cell)
                ltbl_Informacion.Controls.Add(ltr_row)

                ' In the vertical layout, linked documents go into the same cell. In the
                ' horizontal layout they get a new cell in the same row, and the attributes below
                ' are then added to that new cell.
                If Not f_bol_formularioHorizontal() Then
                    Me.s_documentos(ltd_cell, ltr_row)
                Else
                    ltd_cell = New TableCell
                    Me.s_documentos(ltd_cell, ltr_row)
                    ltr_row.Controls.Add(ltd_cell)
                End If
                Me.s_agregarInfoAtributo(ltd_cell, m_obj_documento)
            End With


        Else

            ' Keeps the panel 100px tall when no document is shown.
            ltd_cell.Style.Item("height") = "100px"
        End If

        ltr_row.Controls.Add(ltd_cell)
        ltbl_Informacion.Controls.Add(ltr_row)

        Return ltbl_Informacion

    End Function

    ''' <summary>
    ''' Adds the linked-documents table only when the loaded document has a positive id; otherwise
    ''' it reserves a 100px cell.
    ''' </summary>
    Protected Sub s_documentos(ByRef td As TableCell, ByRef tr As TableRow)
        If Not m_obj_documento Is Nothing AndAlso m_obj_documento.a_int_id > 0 Then

            td.VerticalAlign = VerticalAlign.Top
            td.Controls.Add(Me.f_tbl_linksDoc(Me.a_int_idRegistroSeleccionado))
        Else
            td.Style.Item("height") = "100px"
        End If
    End Sub

    ''' <summary>
    ''' Writes one label pair per attribute row, with a heading added only when there is at least
    ''' one row.
    ''' </summary>
    Private Sub s_agregarInfoAtributo(ByRef p_td As TableCell, ByVal p_documento As samm_datos.doc_documento)
        Dim lbl_labelAtributo As Label
        Dim ldt_documentoAtributo As DataTable
        ldt_documentoAtributo = New DataTable

        If ldt_documentoAtributo.Rows.Count > 0 Then
            p_td.Controls.Add(New LiteralControl("<br/>"))
            Dim lbl_labelEquipoAtributoT As New Label
            lbl_labelEquipoAtributoT.CssClass = "lbl_etiquetaInformacion"
            lbl_labelEquipoAtributoT.Text = res_metadata.equ_equipoatributo_equipoatributo & ": "

            p_td.Controls.Add(lbl_labelEquipoAtributoT)
            p_td.Controls.Add(New LiteralControl("<br/>"))

        End If

        For Each lrow As DataRow In ldt_documentoAtributo.Rows
            ' A row is shown when it has free text or a chosen option. A positive option id shows
            ' that option's name; otherwise the raw text is shown.
            If Not lrow.Item("documentoAtributo").GetType().ToString = "System.DBNull" Or Not lrow.Item("id_opcionAtributo").GetType().ToString = "System.DBNull" Then
                lbl_labelAtributo = New Label
                lbl_labelAtributo.CssClass = "lbl_etiquetaInformacion"

                lbl_labelAtributo.Text = lrow.Item("cat_atributo_atributo") & ": "
                p_td.Controls.Add(lbl_labelAtributo)

                lbl_labelAtributo = New Label
                lbl_labelAtributo.CssClass = "lbl_textoInformacion"
                If CInt(lrow.Item("id_opcionAtributo")) > 0 Then
                    lbl_labelAtributo.Text = New equ_opcionAtributo(CInt(lrow.Item("id_opcionAtributo")), f_int_usuarioActual).a_str_opcionAtributo
                Else
                    lbl_labelAtributo.Text = lrow.Item("documentoAtributo")
                End If

                p_td.Controls.Add(lbl_labelAtributo)

                p_td.Controls.Add(New LiteralControl("<br/>"))
            End If
        Next lrow
    End Sub


    ''' <summary>
    ''' Activates the view whose ID is "svw_" plus the given name, then binds the control inside it
    ''' to the selected id.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim lobj_control As Object
        ' When the conversation-threads config value contains "False", the comments tab is served
        ' by "inc_comentariosAnt", matching the view s_crearViews built for that case. At least
        ' one config row must exist, because Rows(0) throws on an empty table.
        If Not m_str_tabla = p_str_nombreControl AndAlso p_str_nombreControl = "inc_comentarios" Then

            Dim ld_dttGen_config As DataTable = samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", f_str_empresaActual())
            Dim valor As String = ld_dttGen_config.Rows(0).Item("valor").ToString()
            If valor <> "" And valor.Contains("False") Then
                p_str_nombreControl = "inc_comentariosAnt"
            End If

        End If

        Me.m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        lobj_control = Me.m_mvw.Controls(Me.m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        Try
            ' Tab controls other than the main form are called by reflection. They must expose
            ' public s_establecerBloqueo(Boolean) and s_enlazar(Integer), and they are locked when
            ' the document cannot be edited.
            If Not m_str_tabla = p_str_nombreControl Then
                lobj_control.GetType().GetMethod("s_establecerBloqueo").Invoke(lobj_control, New Object() {Not Documento.f_bln_puedeEditar(Me.a_int_idRegistroSeleccionado)})
            End If
            lobj_control.GetType().GetMethod("s_enlazar").Invoke(lobj_control, New Object() {Me.a_int_idRegistroSeleccionado})
            If IsPostBack And Me.a_int_idRegistroSeleccionado > 0 Then Me.s_bloquearPorEstado(m_obj_formulario, Me.a_int_idRegistroSeleccionado)
        Catch ex As Exception
            ' Invoke wraps errors from the target method, so the inner exception's message is used
            ' when there is one. A missing method fails on the Nothing returned by GetMethod and
            ' is wrapped here as well.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub
    ''' <summary>
    ''' Builds the MultiView from configuration. A type-3 row named after this page gives a parent
    ''' id, and that id's type-1 rows, in "orden" order, each become one View.
    ''' </summary>
    Public Sub s_crearViews()
        Dim ld_dttGUI As DataTable
        Dim lvw_vista As View
        Dim li_idfuncionalidad As Integer
        Dim ls_nombreControl As String

        Dim lctrl_control As Control
        Dim ltbl_tabla As Table
        Dim ltr_row As TableRow
        Dim ltd_cell As TableCell
        Dim li_indice As Integer = 0

        ld_dttGUI = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla & "'", "", "", "")

        ' Everything else on the page depends on this row. If it is absent, m_mvw and
        ' m_obj_formulario stay Nothing.
        If ld_dttGUI.Rows.Count > 0 Then
            li_idfuncionalidad = ld_dttGUI.Rows(0).Item("id")

            ld_dttGUI = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & li_idfuncionalidad, "orden", "", "")


            m_mvw = New MultiView
            For Each lrow As Data.DataRow In ld_dttGUI.Rows
                lvw_vista = New View
                lvw_vista.ID = "svw_" & lrow.Item("nombreControl")

                ltbl_tabla = New Table
                ltbl_tabla.CellPadding = 0
                ltbl_tabla.CellSpacing = 0
                ltbl_tabla.Width = New Unit(100, UnitType.Percentage)

                ltr_row = New TableRow
                ltd_cell = New TableCell
                ltd_cell.ColumnSpan = 3
                ltd_cell.CssClass = "tbl_marcoFormulario"

                ' Secondary sections load from the doc controls folder. The main form loads from
                ' the vertical or horizontal folder, according to the same preference Page_PreInit
                ' uses.
                If lrow.Item("nombreControl") <> m_str_tabla Then
                    ls_nombreControl = lrow.Item("nombreControl")
                    If ls_nombreControl = "inc_comentarios" Then
                        Dim ld_dttGen_config As DataTable = samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", f_str_empresaActual())
                        Dim valor As String = ld_dttGen_config.Rows(0).Item("valor").ToString()
                        If valor <> "" And valor.Contains("False") Then
                            ls_nombreControl = "inc_comentariosAnt"
                            lvw_vista.ID = "svw_inc_comentariosAnt"
                        End If
                    End If
                    lctrl_control = LoadControl("~/controles/doc/" & ls_nombreControl + ".ascx")
                    ' Every section can ask the page to rebind the grid through its
                    ' ActualizaGrilla event, which is handled by s_enlazarGrilla.
                    AddHandler CType(lctrl_control, website.samm_componentes.Componente).ActualizaGrilla, AddressOf Me.s_enlazarGrilla
                Else
                    ls_nombreControl = m_str_tabla
                    ' para formularios vertical y horizontal
                    If f_str_leerPreferencia("samm_disposicionPantalla") = "" OrElse f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then 'por default
                        lctrl_control = LoadControl("~/controles/formsV/" & ls_nombreControl + ".ascx")
                    Else
                        lctrl_control = LoadControl("~/controles/formsH/" & ls_nombreControl + ".ascx")
                    End If
                    m_obj_formulario = lctrl_control
                    m_obj_formulario.popup = popupInterno
                    AddHandler CType(lctrl_control, formularioASCX).ActualizaGrilla, AddressOf Me.s_enlazarGrilla
                End If

                ' The control ID equals its name, which is what s_mostrarTab and imbNuevo_Click
                ' look up with FindControl.
                lctrl_control.ID = ls_nombreControl
                ltd_cell.Controls.Add(lctrl_control)
                ltr_row.Controls.Add(ltd_cell)
                ltbl_tabla.Controls.Add(ltr_row)

                ' Footer row: an 8-unit left image cell, a filler cell and an 8-unit right image
                ' cell under the content cell, which spans three columns.
                ltr_row = New TableRow
                ltd_cell = New TableCell
                Dim limg_imagen As Image

                limg_imagen = New Image
                limg_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                ltd_cell.Controls.Add(limg_imagen)
                ltd_cell.HorizontalAlign = HorizontalAlign.Left
                ltd_cell.Width = 8
                ltr_row.Controls.Add(ltd_cell)

                ltd_cell = New TableCell
                ltd_cell.CssClass = "td_pieFormulario"
                ltr_row.Controls.Add(ltd_cell)

                ltd_cell = New TableCell
                limg_imagen = New Image
                limg_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                ltd_cell.Controls.Add(limg_imagen)
                ltd_cell.HorizontalAlign = HorizontalAlign.Right
                ltd_cell.Width = 8
                ltr_row.Controls.Add(ltd_cell)
                ltbl_tabla.Controls.Add(ltr_row)

                lvw_vista.Controls.Add(ltbl_tabla)
                m_mvw.Views.Add(lvw_vista)
                li_indice += 1
            Next

            ' The first configured section is active by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"

        End If
    End Sub

    ''' <summary>
    ''' Works out the grid filter from the command that triggered it, adds the client or provider
    ''' restriction, and then counts and binds the rows. The command can be ActualizaGrilla,
    ''' guardarregistro or filtroAvanzado; with no command, the grid's own filter is used.
    ''' </summary>
    Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ld_dttDoc As DataTable
        Dim EsPopup As Boolean
        Dim ls_filtroAvanzado As String = ""
        Dim p_str_filtro As String = ""
        Dim li_terceroAutenticado As Integer = samm_logica.Perfil.f_int_terceroAutenticado(f_int_usuarioActual(), f_str_empresaActual())
        Dim esCliente As Boolean = samm_logica.Perfil.f_bool_esCliente(CInt(f_str_rolActual()), f_str_empresaUsuario())
        Dim esProveedor As Boolean = samm_logica.Perfil.f_bool_esProveedor(CInt(f_str_rolActual()), f_str_empresaUsuario())
        Dim ls_filtroSucursal As String
        ls_filtroSucursal = samm_logica.Perfil.f_str_sucursalAutenticado(f_int_usuarioActual(), f_str_empresaActual())
        If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            ' Only the first two command names are compared case-insensitively; "filtroAvanzado"
            ' must match exactly. Any other command name leaves the filter as an empty string.
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                p_str_filtro = CType(e, CommandEventArgs).CommandArgument
                Me.t_str_filtroFormulario = p_str_filtro
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                p_str_filtro = griPrincipal.a_str_filtro

                ' When sorting by modification date, or with no sort set, the saved record is the
                ' newest, so it is at index 0 of the descending list.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))

                ' Saving from the equipment-data step moves to that tab with only the main tab
                ' enabled and every toolbar button off.
                If CType(e, CommandEventArgs).CommandArgument.ToString().Contains("inc_datosEquipo") Then
                    Tabs.s_inhabilitarLinks()
                    s_mostrarTab("inc_datosEquipo")
                    Tabs.a_str_tabActivo = "inc_datosEquipo"
                    Tabs.s_habilitarTab(m_str_tabla)
                    barraHerramientas.a_bln_inhabilitarTodos = True
                    barraHerramientas.a_int_idDocumento = 0
                    barraHerramientas.s_enlazar(False)
                End If

                If CType(e, CommandEventArgs).CommandArgument.ToString().Contains("actualiza") Then
                    ' Remove(0, 10) drops the 9 letters of "actualiza" and one separator
                    ' character. For example, "actualiza|57" leaves "57" as the id to select.
                    s_seleccionarItemGrilla(Me, New CommandEventArgs("", CType(e, CommandEventArgs).CommandArgument.ToString().Remove(0, 10)))
                End If
            ElseIf CType(e, CommandEventArgs).CommandName = "filtroAvanzado" Then
                ls_filtroAvanzado = CType(e, CommandEventArgs).CommandArgument
                If ls_filtroAvanzado <> "" Then
                    ' The argument has the form filter@message@flag. For example, "a=1@Text@True"
                    ' gives the filter "a=1", the grid message "Text" and EsPopup True.
                    EsPopup = Boolean.Parse(ls_filtroAvanzado.Split("@"c)(2).TrimStart())
                    griPrincipal.a_str_mensajeFiltro = ls_filtroAvanzado.Split("@"c)(1)
                    ls_filtroAvanzado = ls_filtroAvanzado.Split("@"c)(0)
                    If Request.QueryString("st") <> "" Then
                        griPrincipal.a_str_mensajeFiltro &= "," & res_metadata.cat_subtipocatalogo_subtipocatalogo & " = " & New cat_subtipoCatalogo(Request.QueryString("st"), f_int_usuarioActual).a_str_subtipoCatalogo
                    End If
                    If EsPopup Then
                        ' A popup filter is ANDed with the last form filter when one exists.
                        If Not (t_str_filtroFormulario) = Nothing Then
                            p_str_filtro = ls_filtroAvanzado & " and " & t_str_filtroFormulario
                        Else
                            p_str_filtro = ls_filtroAvanzado
                        End If
                    Else
                        p_str_filtro = ls_filtroAvanzado

                    End If

                End If

            End If

        Else
            p_str_filtro = griPrincipal.a_str_filtro
        End If


        ' The export link is rebuilt with the same filter unless this is the equipment-data step.
        ' The filter is registered server-side and passed by key, and "+" is sent as %2B so the
        ' query string does not turn it into a space.
        If e Is Nothing OrElse Not TypeOf (e) Is CommandEventArgs OrElse Not CType(e, CommandEventArgs).CommandArgument.ToString().Contains("inc_datosEquipo") Then
            If p_str_filtro Is Nothing Then
                imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & "','_blank');return false;"
            Else
                imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(p_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")).Replace("+", "%2B") & "' ,'_blank');return false;"

            End If
        End If
        ' Client and provider users only see their own third party, and only when an authenticated
        ' third-party id above 0 exists. Clients may also get a branch condition.
        If p_str_filtro Is Nothing Then

            If esCliente Then
                If li_terceroAutenticado > 0 Then
                    If Not ls_filtroSucursal = "" Then
                        p_str_filtro = "doc_documento_requisicion_id_tercero_cliente=" & li_terceroAutenticado & " and " & ls_filtroSucursal
                    Else
                        p_str_filtro = "doc_documento_requisicion_id_tercero_cliente=" & li_terceroAutenticado

                    End If
                End If
            ElseIf esProveedor Then
                If li_terceroAutenticado > 0 Then
                    p_str_filtro = "doc_documento_requisicion_id_tercero_proveedor=" & li_terceroAutenticado
                End If
            End If
        Else
            If esCliente Then
                If li_terceroAutenticado > 0 Then
                    If Not ls_filtroSucursal = "" Then
                        ' The existing filter is wrapped in parentheses so its own OR terms cannot
                        ' escape the restriction. For example, "a=1 or b=2" becomes "(a=1 or b=2)
                        ' and doc_documento_requisicion_id_tercero_cliente=5".
                        p_str_filtro = "(" & p_str_filtro & ") and doc_documento_requisicion_id_tercero_cliente=" & li_terceroAutenticado & " and " & ls_filtroSucursal
                    Else
                        p_str_filtro = "(" & p_str_filtro & ") and doc_documento_requisicion_id_tercero_cliente=" & li_terceroAutenticado

                    End If
                End If
            ElseIf esProveedor Then
                If li_terceroAutenticado > 0 Then
                    p_str_filtro = "(" & p_str_filtro & ") and doc_documento_requisicion_id_tercero_proveedor=" & li_terceroAutenticado
                End If
            End If
        End If


        If p_str_filtro Is Nothing Then
            p_str_filtro = ""
        End If

        If (e Is Nothing OrElse Not TypeOf (e) Is CommandEventArgs OrElse Not CType(e, CommandEventArgs).CommandArgument.ToString().Contains("inc_datosEquipo")) Then
            CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

            ' The first query only counts the matching rows, to give the grid its total. The
            ' second query fetches the page of rows, newest modification first.
            ld_dttDoc = doc_documento_requisicion.f_dttdoc_documento_requisiciones(p_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("doc_documento.requisicion"))

            griPrincipal.s_establecerCantidadTotalRegistros(ld_dttDoc.Rows(0).Item("cuenta"))
            ld_dttDoc = doc_documento_requisicion.f_dttdoc_documento_requisiciones(p_str_filtro, " fechaModificacion DESC ", f_str_topBusquedas(p_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("doc_documento.requisicion", False, True, False), IIf(f_bol_tablaMultiempresa("doc_documento.requisicion"), f_str_empresaActual(), ""))
            griPrincipal.a_str_filtro = p_str_filtro
            griPrincipal.s_enlazar(ld_dttDoc, False)

            ' A single result is selected automatically unless a new record is being created;
            ' otherwise only the info panel is refreshed.
            If ld_dttDoc.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Creando Then
                griPrincipal.a_int_indiceSeleccionado = 0
                s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", ld_dttDoc.Rows(0).Item("id")))
            Else
                s_llenarInformacion()
            End If

        End If


    End Sub

    ''' <summary>
    ''' Resets the page to an unselected state: the temp file is removed, the grid has no selection,
    ''' the main form is shown with id 0, tab links are disabled and the toolbar is bound with no
    ''' document.
    ''' </summary>
    Sub s_estadoInicial()
        s_eliminarSerializado()


        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0

        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' The state is forced to Buscando only on the first request. On postbacks, callers set the
        ' state before or after this call.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscando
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
    ''' Opens a toolbar popup. The language code is the first three characters of the URL folder
    ''' that holds the page; for "/app/abc/page.aspx" it is "abc". The command's second pipe field
    ''' gives both the resource key for the title and the control name, "abc/name.ascx".
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim ls_leng = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim lrm_etiquetas As New ResourceManager("Resources.res_etiquetas_" & ls_leng, Assembly.Load("App_GlobalResources"))

        popup.a_str_titulo = lrm_etiquetas.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = ls_leng & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_str_parametro = Me.a_int_idRegistroSeleccionado
        popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Dispatches popup confirmations by command name: an advanced filter, a delete confirmation,
    ''' or a state change or delivery.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar

        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "filtroAvanzado" Then
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscando
                s_estadoInicial()

                s_enlazarGrilla(sender, e)

            End If

            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then

                    Dim ls_resultado As String = ""

                    ' The delete only marks the requisition inactive through f_strActivar. Any
                    ' non-empty result is raised as an exception, so the grid is not rebound.
                    With New doc_documento_requisicion(f_int_usuarioActual())
                        .a_int_id = Me.a_int_idRegistroSeleccionado
                        .a_bol_active = False
                        ls_resultado = .f_strActivar(Nothing)
                        If Not ls_resultado = "" Then
                            Throw New Exception(ls_resultado)
                        End If
                    End With

                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscando
                    Me.s_enlazarGrilla(Nothing, Nothing)
                    ' s_estadoInicial runs after binding, so a single-row auto-selection made by
                    ' s_enlazarGrilla is cleared again.
                    Me.s_estadoInicial()

                End If
            End If

            If CType(e, CommandEventArgs).CommandName = "cambioEstado" Or CType(e, CommandEventArgs).CommandName = "entregar" Then

                ' The popup's command argument is used as the id of the record to select again.
                Me.s_seleccionarItemGrilla(Nothing, e)

                CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        End If

    End Sub 'popup_aceptar

    ''' <summary>
    ''' Applies URL parameters on the first request, before the first bind. "nuevo=1" opens a blank
    ''' form and "id" preselects one record. "p=1" replaces the filter with a state exclusion, and
    ''' "qry" appends a registered filter with " and ".
    ''' </summary>
    Private Sub s_parametrosURL()


        'nuevo
        If Request.QueryString("nuevo") = "1" Then
            Me.imbNuevo_Click(Nothing, Nothing)
        End If
        'id
        If Request.QueryString("id") <> "" Then
            ' CInt throws when "id" is not numeric.
            Me.a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_str_filtro = "id=" & CInt(Request.QueryString("id"))
            griPrincipal.a_int_indiceSeleccionado = 0
            Me.s_mostrarTab(m_str_tabla)
        End If

        If Request.QueryString("p") <> "" AndAlso Request.QueryString("p") = "1" Then

            ' Excludes the three states that Documento.f_int_estadoDocumento returns for these
            ' codes and document type 3. This replaces any "id=" filter set above.
            griPrincipal.a_str_filtro = "doc_documento_requisicion_id_estadoTipoDocumento not in(" &
            Documento.f_int_estadoDocumento("NUE", 3, f_str_empresaActual("doc_estadoTipoDocumento")) & "," &
            Documento.f_int_estadoDocumento("CER", 3, f_str_empresaActual("doc_estadoTipoDocumento")) & "," &
            Documento.f_int_estadoDocumento("CAN", 3, f_str_empresaActual("doc_estadoTipoDocumento")) & ")"

        End If

        'qry (query)
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub

    ''' <summary>
    ''' The requisition type set here is the one f_bln_puedeCrear checks when deciding whether
    ''' creation is allowed.
    ''' </summary>
    Public Overrides Sub s_estableceTipoDoc()
        m_enu_tipoDocumento = enu_tipoDocumento.Requisicion
    End Sub

    ''' <summary>
    ''' When opened with "src" on the first request and creation from that source document is
    ''' allowed, the form is cleared so it can be filled from the source.
    ''' </summary>
    Public Overrides Sub s_estableceGenerarDeOtroDoc()

        If Request.QueryString("src") <> "" And Not Page.IsPostBack Then
            'tengo que verificar si el usuario puede generar un doc a partir de este tipo de doc
            If Documento.f_bln_puedeCrear(New doc_documento(CInt(Request.QueryString("src")), -1), m_enu_tipoDocumento, f_str_empresaActual("doc_flujodocumento")) Then
                Me.a_int_idRegistroSeleccionado = 0
                m_obj_formulario.a_int_idRegistroSeleccionado = 0
                m_obj_formulario.a_enu_estadoFormulario = 0
                m_obj_formulario.Focus()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Registers a client function, s_actualizarXNuevoDoc, that posts back as lnk_nuevoDoc. The key
    ''' includes ClientID so the script is registered only once per page instance.
    ''' </summary>
    Private Sub s_scriptPostBackNuevoDoc()
        ScriptManager.RegisterClientScriptBlock(Page, Me.GetType(), _
                "lnkCargarScriptDOC" & Me.ClientID, "function s_actualizarXNuevoDoc(){" & _
                Me.Page.ClientScript.GetPostBackClientHyperlink(Me.lnk_nuevoDoc, "") & "}", True)
    End Sub

    ''' <summary>
    ''' Rebinds the grid with its current filter, then selects the current id again so the new
    ''' document shows.
    ''' </summary>
    Protected Sub lnk_nuevoDoc_Click(sender As Object, e As EventArgs) Handles lnk_nuevoDoc.Click
        Me.s_enlazarGrilla(Nothing, Nothing)
        Me.s_seleccionarItemGrilla(Me, New CommandEventArgs("", Me.a_int_idRegistroSeleccionado))
    End Sub

#End Region

    ''' <summary>
    ''' Duplicando is set before s_estadoInicial. This is a postback, so s_estadoInicial leaves the
    ''' state unchanged, and with id 0 the info panel shows its empty placeholder.
    ''' </summary>
    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicando
        Me.a_int_idRegistroSeleccionado = 0
        Me.s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

    Public Sub s_eliminarSerializado()
        ' The file name is the raw URL text from "doc_" up to ".aspx", then "_" and the user id.
        ' For example, ".../doc_documento_requisicion.aspx?id=5" for user 12 gives
        ' "doc_documento_requisicion_12.dat". The URL must contain "doc_" before ".aspx", or
        ' Substring throws.
        Dim ls_ruta As String = HttpContext.Current.Server.MapPath("../../archivos/temp/") & Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & f_int_usuarioActual() & ".dat"
        If IO.File.Exists(ls_ruta) Then
            IO.File.Delete(ls_ruta)
        End If
    End Sub

    ''' <summary>
    ''' Opens the association popup with the full argument. When the second pipe field is 0 the
    ''' title is "asociarDoc", otherwise it is "desasociarDoc".
    ''' </summary>
    Public Sub s_asociar(p_str_argumento As String)
        With CType(Me.Page, FormularioASPX)
            .popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas", IIf(CInt(p_str_argumento.Split("|")(1)) = 0, "asociarDoc", "desasociarDoc"))
            .popup.a_str_control = "/doc/pop_asociarDocumento.ascx"
            .popup.a_str_parametro = p_str_argumento
            .popup.a_bol_mostrarSAMM = True
            .popup.a_bol_visible = True
        End With
    End Sub
End Class
End Namespace
