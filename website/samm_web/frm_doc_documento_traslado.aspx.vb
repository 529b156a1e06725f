' Drives a two-panel ASP.NET page for transfer-order documents: a paged grid of records and a
' tabbed detail area whose tabs are user controls loaded at run time. On every request, Page_Init
' reads the page name from the URL and rebuilds a MultiView with one View per section row
' configured for that name in gui_funcionalidad. The selected record id and the form filter live
' in ViewState, so they survive postbacks. Grid selection, toolbar buttons, popup confirmations
' and section events all end in s_enlazarGrilla, s_seleccionarItemGrilla or s_estadoInicial. Those
' methods bind the grid, choose the active tab, enable buttons by role permission and refresh the
' master page's UpdatePanels.
Imports System
Imports System.Reflection
Imports System.Resources
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_web
Public Class frm_doc_documento_traslado
    Inherits FormularioDocumento

#Region "Atributos"
    ''' <summary>
    ''' Holds the sections built by s_crearViews. It is created again on every request and added to
    ''' the master's cph_general placeholder, so the dynamic controls exist before ViewState and
    ''' postback events are processed.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' Main record form: the section whose control name equals m_str_tabla. Its state (busqueda,
    ''' Creacion, Consulta, Duplicar) decides how the search, new, duplicate and delete handlers
    ''' behave.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page name taken from the request path without ".aspx", for example
    ''' "frm_doc_documento_traslado". It is used as the permission key, the section lookup key, the
    ''' main View suffix and the popup table name.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Gates the delete button in s_seleccionarItemGrilla. s_inicializarBotones resets it to False
    ''' on every load.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Filter produced by the search form. It is kept in ViewState so that a later advanced filter
    ''' can be ANDed with it. It reads Nothing until a search has run.
    ''' </summary>
    Public Property t_str_filtroFormulario() As String
        Get
            Return Me.ViewState("t_str_filtroFormulario")
        End Get
        Set(ByVal p_str_filtroFormularioP As String)
            Me.ViewState("t_str_filtroFormulario") = p_str_filtroFormularioP
        End Set
    End Property

    ''' <summary>
    ''' Id of the record shown in the detail panel, kept in ViewState. An unset entry converts to 0,
    ''' which every caller treats as "no record selected".
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return Me.ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal p_int_idRegistroSeleccionadoP As Integer)
            Me.ViewState("a_int_idRegistroSeleccionado") = p_int_idRegistroSeleccionadoP
        End Set
    End Property
#End Region

#Region "Eventos"
    ''' <summary>
    ''' Registers the toolbar and tree scripts only on the first load. The application version is
    ''' appended as a query string, so a new version changes the script URL.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If Not IsPostBack Then
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "barraHerramientas", "../../js/Interfaz/barraHerramientas.js?" & samm_logica.Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "arbol", "../../js/interfaz/arbol.js?" & samm_logica.Aplicacion.f_str_version())
        End If

        ' Derives the page name from the last path segment. For example,
        ' ".../frm_doc_documento_traslado.aspx" splits on ".aspx" to "frm_doc_documento_traslado".
        ' This must run before s_inicializarControles, which uses the name to find and load
        ' sections.
        Dim m_arr_rutaPagina() As String = Split(Request.Path, "/")

        Dim words() As String = Split(m_arr_rutaPagina(m_arr_rutaPagina.Length - 1), ".aspx")
        m_str_tabla = words(0)
        s_inicializarControles()
        ' Points the base class popup at this page's popupInterno, so s_accionBarra and the base
        ' class both drive the same dialog.
        MyBase.popup = popupInterno
    End Sub

    ''' <summary>
    ''' Buttons are set up on every load because permissions and OnClientClick scripts are not kept
    ''' across postbacks. On the first load only, the URL parameters are applied and the grid is
    ''' bound. s_parametrosURL must run first because binding with a null EventArgs uses the grid
    ''' filter it sets.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarBotones()

        If IsPostBack = False Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)

            ' Opens the record named in the URL directly, so the tabs, toolbar and print link
            ' match it without a grid click.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If

        End If
    End Sub

    ''' <summary>
    ''' Toolbar actions arrive as CommandEventArgs whose argument is a pipe-delimited command, and
    ''' s_accionBarra turns that command into a popup.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        Dim args As CommandEventArgs = e
        s_accionBarra(args.CommandArgument)
    End Sub

    ''' <summary>
    ''' Acts as a two-step toggle. The first click puts the form into search mode with no record
    ''' selected. A second click, made while already in search mode, applies the form's filter to
    ''' the grid through the "ActualizaGrilla" command.
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click

        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If


    End Sub

    ''' <summary>
    ''' Shows the main form View before resetting, so that s_estadoInicial and the focus call act on
    ''' the editable form. Clearing a_bln_atributoObligatorio and the selected id prepares an empty
    ''' record in creation mode.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        'SELECCIONA LA TABLA
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & m_str_tabla))
        CType(m_mvw.Controls.Item(m_mvw.ActiveViewIndex).FindControl(m_str_tabla), formularioASCX).a_bln_atributoObligatorio = False
        a_int_idRegistroSeleccionado = 0

        s_estadoInicial()
        m_obj_formulario.Focus()
        'ACTIVA EDICION DEL FORMULARIO

        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Creacion
        s_llenarInformacion()
        ' Deletes the temporary serialized file for this page and user, so a new record does not
        ' start from an earlier draft.
        s_eliminarSerializado()
    End Sub

    ''' <summary>
    ''' Asks for confirmation before deleting. The parameter is pipe-delimited as
    ''' "eliminar|message|table|id". On acceptance, popup_aceptar receives CommandName
    ''' "aceptarConfirmar" with argument "eliminar" and carries out the deletion.
    ''' </summary>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True

        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Swaps the screen layout. A horizontal layout writes "1", which PreInit maps to the vertical
    ''' master; otherwise it writes "0", which maps to horizontal. The long expiry keeps the choice,
    ''' and the redirect reloads the same URL so the master page and section controls are chosen
    ''' again.
    ''' </summary>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim m_cok_cookieDisposicionPantalla As HttpCookie

        If web.f_bol_formularioHorizontal() Then
            m_cok_cookieDisposicionPantalla = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            m_cok_cookieDisposicionPantalla = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        m_cok_cookieDisposicionPantalla.Expires = Date.Now.AddYears(100)
        Response.Cookies.Add(m_cok_cookieDisposicionPantalla)
        Response.Redirect(Request.RawUrl)

    End Sub

    ''' <summary>
    ''' Association links post back through the standard postback fields. The event source ID
    ''' decides whether to open the associate popup or to unlink. The event argument is passed on
    ''' unchanged as "id|flag".
    ''' </summary>
    Protected Sub Page_LoadComplete1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete
        If Page.IsPostBack Then
            If Page.Request.Params(postEventSourceID).ToString().Contains("lkb_asociar") Then
                s_asociar(Page.Request.Params(postEventArgumentID).ToString())
            End If

            If Page.Request.Params(postEventSourceID).ToString().Contains("lkb_desasociar") Then
                s_desasociar(Page.Request.Params(postEventArgumentID).ToString())
            End If

        End If
    End Sub

    ''' <summary>
    ''' Unlinks the document whose id is the first field of the argument. It sets the document's
    ''' a_int_id_documento to 0 and saves, then reselects the current record so the detail and links
    ''' show the change.
    ''' </summary>
    Public Sub s_desasociar(ByVal p_str_argumento As String)
        Dim doc_documento As New capadatos.samm_datos.doc_documento(p_str_argumento.Split("|")(0), web.f_int_usuarioActual)
        doc_documento.a_int_id_documento = 0
        doc_documento.f_strActualizar(Nothing)
        s_seleccionarItemGrilla(Me, New CommandEventArgs("", a_int_idRegistroSeleccionado))
    End Sub

    ''' <summary>
    ''' The master page can only be changed in PreInit. Any stored value other than "1" gives the
    ''' horizontal master; "1" or no preference gives the vertical one. s_crearViews applies the
    ''' same rule to choose between formsH and formsV.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
            If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Event-handler form of s_mostrarTab. The tab name comes in as the command argument.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim args As CommandEventArgs = e
        s_mostrarTab(args.CommandArgument)
    End Sub

    ''' <summary>
    ''' Central selection routine, used by grid clicks, URL ids, saves and state changes. It stores
    ''' the id, shows a tab, refreshes the info panel, then rebuilds buttons, toolbar links and the
    ''' print action for that record.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        'SI SE SELECCIONA UN REGISTRO DE LA GRILLA
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' On a first load with nc=1 it opens the comments tab, but only when that tab link exists.
        ' Otherwise it re-shows the current View, dropping the 4-character "svw_" prefix:
        ' "svw_inc_comentarios" gives "inc_comentarios".
        If Not IsPostBack And Request.QueryString("nc") = "1" And Not Tabs.FindControl("lnk_inc_comentarios") Is Nothing Then
            s_mostrarTab("inc_comentarios")
        Else
            s_mostrarTab(Right(m_mvw.Views.Item(m_mvw.ActiveViewIndex).ID, m_mvw.Views.Item(m_mvw.ActiveViewIndex).ID.Length - 4))
        End If

        s_llenarInformacion()
        m_obj_formulario.Focus()

        'GESTION BOTONES
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' Delete also stays off for records that Aplicacion marks as defaults, found by the form's
        ' uid. A null uid is checked as an empty string.
        If m_bln_puedeEliminar Then
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If

        s_bloquearPorEstado(m_obj_formulario, a_int_idRegistroSeleccionado)

        barraHerramientas.a_int_idDocumento = a_int_idRegistroSeleccionado
        ' Toolbar links are pipe-separated entries of "target,querystring". The base-class
        ' parameters come first, followed by items, files (with table and id) and document
        ' attributes, all for the selected id.
        barraHerramientas.a_str_parametrosLink = f_str_parametrosBarra(New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, -1), False) & "|itemDocumento,d=" & a_int_idRegistroSeleccionado & "|archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|atributosDocumento,id_documento=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        ' The print action depends on whether a report is configured for this document. With a
        ' report and the UsarVisorPDF preference set to "1", the exported PDF opens in a new
        ' window. Every other case opens the 'imp' popup for the record.
        Dim m_int_reporte As Integer = Documento.f_int_obtener_idReporte(a_int_idRegistroSeleccionado, web.f_int_usuarioActual, web.f_str_empresaActual)

        If m_int_reporte > 0 Then

            If web.f_str_leerPreferencia(enu_preferencias.UsarVisorPDF.ToString) <> "" Then

                If web.f_str_leerPreferencia(enu_preferencias.UsarVisorPDF.ToString) = "1" Then
                    CType(imbImprimir, ImageButton).OnClientClick = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" & m_int_reporte & "&acep=1&t=doc_documento_salida&key=rfi&id=" & a_int_idRegistroSeleccionado & "&exportPDF=1','_blank')"

                Else
                    CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
                End If

            Else
                CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
            End If

        Else
            CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"

        End If

        ' Selection usually happens in a partial postback, so the buttons and toolbar panels of
        ' the master are refreshed explicitly.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' After sorting or paging, the previous row index no longer points at the same record, so the
    ''' selection and detail panel are reset.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub
#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Each permission is checked against the page name taken from the URL, the same way
    ''' m_str_tabla is derived. Search permission is also passed to the form, so the form can hide
    ''' its own search features.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim m_obj_seguridad As New samm_logica.Seguridad
        m_obj_seguridad.s_setPermisos(web.f_str_rolActual())

        m_bln_puedeEliminar = False
        CType(imbImprimir, ImageButton).Enabled = m_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "imprimir")
        CType(imbExportar, ImageButton).Enabled = m_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "exportar")
        CType(imbBuscar, ImageButton).Enabled = m_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = CType(imbBuscar, ImageButton).Enabled
        ' Before any record is chosen, print opens the generic 'imp' popup.
        ' s_seleccionarItemGrilla later replaces this with a record-specific action.
        If IsPostBack = False Then
            CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If

        ' Create and share follow the user's permissions for a leaf company. For a non-leaf
        ' company, create is blocked when the table is multi-company; otherwise permissions
        ' decide. When create is blocked this way, share keeps its designer default.
        If web.f_bln_empresaActualEsHoja Then
            CType(imbNuevo, ImageButton).Enabled = m_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "crear")
            CType(imbCompartir, ImageButton).Enabled = m_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("doc_documento.traslado") Then
                CType(imbNuevo, ImageButton).Enabled = False
            Else
                CType(imbNuevo, ImageButton).Enabled = m_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "crear")
                CType(imbCompartir, ImageButton).Enabled = m_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        ' Even with permission, creating is allowed only if the document flow lets this document
        ' type be created. Pages opened with src skip this check, because
        ' s_estableceGenerarDeOtroDoc checks the source document itself.
        If CType(imbNuevo, ImageButton).Enabled And Request.QueryString("src") = "" Then
            CType(imbNuevo, ImageButton).Enabled = Documento.f_bln_puedeCrear(New doc_documento(-1), m_enu_tipoDocumento, web.f_str_empresaActual("doc_flujoDocumento"))
        End If

        CType(imbDuplicar, WebControl).ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        CType(imbDuplicar, ImageButton).Enabled = m_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "duplicar")
        m_obj_formulario.a_bln_puedeCrear = CType(imbNuevo, ImageButton).Enabled

        CType(imbCompartir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = m_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "editar")

        If web.f_bol_formularioHorizontal() Then
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help URL uses the page file name without any query string, so help is indexed per
        ' form.
        CType(imbAyuda, ImageButton).OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1).Split("?"c)(0) & " ','_blank','');return false;"
        CType(imbColumnas, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

        ' Registers the client function s_actualizarXNuevoDoc, which other windows can call to
        ' post back through lnk_nuevoDoc.
        s_scriptPostBackNuevoDoc()
    End Sub

    ''' <summary>
    ''' Runs from Page_Init on every request. Views are built first so that m_obj_formulario exists
    ''' before the info panel, tabs and toolbar use it. The reset to the initial state happens only
    ''' on the first load, so postbacks keep their state.
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()

        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        Tabs.s_enlazar()

        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Renders the info table to static HTML for infPrincipal and passes the table name and id, so
    ''' that infPrincipal can choose what to show for the current record.
    ''' </summary>
    Public Sub s_llenarInformacion()
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Builds a one-cell table with the record's status, number, document label, related-document
    ''' links and attributes. With no record, the cell is an empty 100px block.
    ''' </summary>
    Public Function f_tbl_Informacion() As WebControls.Table
        Dim m_tbl_info As New Table
        Dim m_tr_info As New TableRow
        Dim m_td_info As New TableCell

        ' Loads the document on first use, and reloads it when the cached object has id 0, for
        ' example after a switch from creation to a saved record.
        If m_obj_documento Is Nothing And a_int_idRegistroSeleccionado > 0 Then
            m_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        ElseIf (Not m_obj_documento Is Nothing) AndAlso (m_obj_documento.a_int_id = 0) Then
            m_obj_documento = New capadatos.samm_datos.doc_documento(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        End If

        If Not m_obj_documento Is Nothing AndAlso m_obj_documento.a_int_id > 0 Then
            With m_obj_documento
                m_tbl_info.Controls.Add(f_tr_estadoDocumento(m_obj_documento))
                Dim m_lbl_info As New Label
                Dim m_lbl_InfoTabla As New Label

                m_lbl_info.CssClass = "lbl_textoInformacion"
                m_lbl_InfoTabla.CssClass = "lbl_etiquetaInformacion"
                m_lbl_InfoTabla.Text = Resources.res_metadata.doc_documento_documento & ": "

                m_lbl_info.Text = .a_str_documento

                m_td_info.Controls.Add(f_lbl_numeroDoc(a_int_idRegistroSeleccionado, False))
                m_td_info.Controls.Add(New LiteralControl("<br/>"))

                m_td_info.Controls.Add(m_lbl_InfoTabla)
                m_td_info.Controls.Add(New LiteralControl("<br/>"))

                m_td_info.Controls.Add(m_lbl_info)
                m_td_info.Controls.Add(New LiteralControl("<br/>"))
                m_td_info.Controls.Add(f_tbl_linksDoc(a_int_idRegistroSeleccionado))

                s_agregarInfoAtributo(m_td_info, m_obj_documento)

            End With

        Else
            m_td_info.Style("height") = "100px"
        End If

        m_tr_info.Controls.Add(m_td_info)
        m_tbl_info.Controls.Add(m_tr_info)
        Return m_tbl_info
    End Function

    ''' <summary>
    ''' Appends an "attribute: value" line for each row that has either a free-text value or a
    ''' chosen option. A positive option id shows that option's name; otherwise the free text is
    ''' shown. The header is added only when there are rows.
    ''' </summary>
    Private Sub s_agregarInfoAtributo(ByRef p_td As TableCell, ByVal p_documento As doc_documento)
        Dim m_lbl_atributos As Label

        Dim m_dtb_atributos As New DataTable

        If m_dtb_atributos.Rows.Count > 0 Then
            p_td.Controls.Add(New LiteralControl("<br/>"))
            Dim m_lbl_InfoTabla As New Label
            m_lbl_InfoTabla.CssClass = "lbl_etiquetaInformacion"
            m_lbl_InfoTabla.Text = Resources.res_metadata.equ_equipoatributo_equipoatributo & ": "
            p_td.Controls.Add(m_lbl_InfoTabla)
            p_td.Controls.Add(New LiteralControl("<br/>"))
        End If

        For Each m_drw_atributoDoc As DataRow In m_dtb_atributos.Rows
            If m_drw_atributoDoc("documentoAtributo").GetType().ToString <> "System.DBNull" Or m_drw_atributoDoc("id_opcionAtributo").GetType().ToString <> "System.DBNull" Then
                m_lbl_atributos = New Label
                m_lbl_atributos.CssClass = "lbl_etiquetaInformacion"
                m_lbl_atributos.Text = m_drw_atributoDoc("cat_atributo_atributo") & ": "
                p_td.Controls.Add(m_lbl_atributos)

                m_lbl_atributos = New Label
                m_lbl_atributos.CssClass = "lbl_textoInformacion"

                If CType(m_drw_atributoDoc("id_opcionAtributo"), Integer) > 0 Then
                    m_lbl_atributos.Text = (New equ_opcionAtributo(m_drw_atributoDoc("id_opcionAtributo"), web.f_int_usuarioActual)).a_str_opcionAtributo
                Else
                    m_lbl_atributos.Text = m_drw_atributoDoc("documentoAtributo")
                End If

                p_td.Controls.Add(m_lbl_atributos)

                p_td.Controls.Add(New LiteralControl("<br/>"))
            End If

        Next

    End Sub

    ''' <summary>
    ''' Activates the View "svw_" plus the given name, then binds its control through reflection,
    ''' because sections share no common type here. Section tabs are locked when Documento says the
    ''' record cannot be edited; the main form is not locked here.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        ' When the UsarHilosConversacion setting contains "False", the older comments control is
        ' shown instead. This matches the swap made in s_crearViews, which gave that View the ID
        ' svw_inc_comentariosAnt.
        If m_str_tabla <> p_str_nombreControl AndAlso p_str_nombreControl = "inc_comentarios" Then
            'VERIFICAR SI TOCA MOSTRAR LA TAB DE MENSAJES HILOS NUEVOS
            'O LA TAB DE MENSAJES ANTERIOR
            Dim m_str_concepto As String = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", web.f_str_empresaActual).Rows(0)("valor").ToString
            If m_str_concepto <> "" And m_str_concepto.Contains("False") Then
                p_str_nombreControl = "inc_comentariosAnt"
            End If
        End If
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        Dim m_ctl_mostrado As Object
        m_ctl_mostrado = m_mvw.Controls.Item(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)

        Try
            If m_str_tabla <> p_str_nombreControl Then
                m_ctl_mostrado.GetType().GetMethod("s_establecerBloqueo").Invoke(m_ctl_mostrado, {Not Documento.f_bln_puedeEditar(a_int_idRegistroSeleccionado)})
            End If

            m_ctl_mostrado.GetType().GetMethod("s_enlazar").Invoke(m_ctl_mostrado, {a_int_idRegistroSeleccionado})

            ' After a postback with a record selected, re-applies the status-based lock to the
            ' main form, because binding a tab can change it.
            If IsPostBack And a_int_idRegistroSeleccionado > 0 Then
                s_bloquearPorEstado(m_obj_formulario, a_int_idRegistroSeleccionado)
            End If

        Catch ex As Exception
            ' Reflection wraps errors thrown by the invoked method, so the inner exception's
            ' message and object are re-raised when present.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    ''' <summary>
    ''' Reads the configuration in two steps. The type-3 row whose nombreControl is this page gives
    ''' a functionality id, and its type-1 child rows, ordered by "orden", are the tabs. Each tab
    ''' becomes a View titled "svw_" plus its control name, holding the control and a footer row.
    ''' </summary>
    Public Sub s_crearViews()
        Dim m_viw_vista As View
        Dim m_dtb_secciones As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If m_dtb_secciones.Rows.Count > 0 Then
            Dim m_int_idFuncionalidad As Integer = m_dtb_secciones.Rows(0)("id")
            m_dtb_secciones = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & m_int_idFuncionalidad, "orden", "", "")

            Dim m_int_indice As Integer = 0
            Dim m_str_ruta As String
            Dim m_ctl_formulario As Control
            Dim m_tbl_tabla As Table
            Dim m_tbr_fila As TableRow
            Dim m_tbc_celda As TableCell

            m_mvw = New MultiView
            For Each m_drw_seccion As DataRow In m_dtb_secciones.Rows
                m_viw_vista = New View()
                m_viw_vista.ID = "svw_" & m_drw_seccion("nombreControl")

                m_tbl_tabla = New Table()
                m_tbl_tabla.CellPadding = 0
                m_tbl_tabla.CellSpacing = 0
                m_tbl_tabla.Width = New Unit(100, UnitType.Percentage)

                'TITULO DEL FORMULARIO
                m_tbr_fila = New TableRow
                m_tbc_celda = New TableCell
                m_tbc_celda.ColumnSpan = 3
                m_tbc_celda.CssClass = "tbl_marcoFormulario"


                ' Sections other than the main form load from ~/controles/doc/, and their
                ' ActualizaGrilla events rebind the grid. The main form loads from formsH or
                ' formsV by layout and becomes m_obj_formulario with the shared popup.
                If m_drw_seccion("nombreControl") <> m_str_tabla Then
                    m_str_ruta = m_drw_seccion("nombreControl")
                    If m_str_ruta = "inc_comentarios" Then
                        'VERIFICAR SI TOCA MOSTRAR LA TAB DE MENSAJES HILOS NUEVOS
                        'O LA TAB DE MENSAJES ANTERIOR
                        Dim m_str_concepto As String = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", web.f_str_empresaActual).Rows(0)("valor").ToString
                        If m_str_concepto <> "" And m_str_concepto.Contains("False") Then
                            m_str_ruta = "inc_comentariosAnt"
                            m_viw_vista.ID = "svw_inc_comentariosAnt"
                        End If
                    End If
                    m_ctl_formulario = Me.LoadControl("~/controles/doc/" & m_str_ruta & ".ascx")
                    AddHandler CType(m_ctl_formulario, website.samm_componentes.Componente).ActualizaGrilla, AddressOf s_enlazarGrilla
                Else
                    m_str_ruta = m_str_tabla
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
                        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            m_ctl_formulario = Me.LoadControl("~/controles/formsH/" & m_str_ruta & ".ascx")
                        Else
                            m_ctl_formulario = Me.LoadControl("~/controles/formsV/" & m_str_ruta & ".ascx")
                        End If
                    Else
                        m_ctl_formulario = Me.LoadControl("~/controles/formsV/" & m_str_ruta & ".ascx")
                    End If

                    m_obj_formulario = m_ctl_formulario
                    m_obj_formulario.popup = popupInterno
                    AddHandler CType(m_ctl_formulario, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The control ID equals the section name, so s_mostrarTab can find it inside its
                ' View with FindControl(name).
                m_ctl_formulario.ID = m_str_ruta
                m_tbc_celda.Controls.Add(m_ctl_formulario)
                m_tbr_fila.Controls.Add(m_tbc_celda)
                m_tbl_tabla.Controls.Add(m_tbr_fila)

                'PIE DEL FORMULARIO
                Dim m_ctl_img As Image

                m_tbr_fila = New TableRow
                m_tbc_celda = New TableCell
                m_ctl_img = New Image
                m_ctl_img.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                m_tbc_celda.Controls.Add(m_ctl_img)
                m_tbc_celda.HorizontalAlign = HorizontalAlign.Left
                m_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                m_tbr_fila.Controls.Add(m_tbc_celda)

                m_tbc_celda = New TableCell
                m_tbc_celda.CssClass = "td_pieFormulario"
                m_tbr_fila.Controls.Add(m_tbc_celda)

                m_tbc_celda = New TableCell
                m_ctl_img = New Image
                m_ctl_img.ImageUrl = "../../images/interfaz/pieFormDer.png"
                m_tbc_celda.Controls.Add(m_ctl_img)
                m_tbc_celda.HorizontalAlign = HorizontalAlign.Right
                m_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                m_tbr_fila.Controls.Add(m_tbc_celda)

                m_tbl_tabla.Controls.Add(m_tbr_fila)

                m_viw_vista.Controls.Add(m_tbl_tabla)
                m_mvw.Views.Add(m_viw_vista)
                m_int_indice += 1
            Next

            ' The first configured section is shown by default. The fixed ID keeps control IDs
            ' stable across postbacks.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If

    End Sub

    ''' <summary>
    ''' Works out the grid filter from the event. "ActualizaGrilla" carries a search filter.
    ''' "guardarregistro" follows a save. "filtroAvanzado" carries "filter@message@flag". No command
    ''' means the grid's stored filter is reused. A profile restriction is then added, the total and
    ''' a page of rows are loaded, and a single result is selected.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
        Dim m_int_terceroAutenticado As Integer = Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual(), web.f_str_empresaActual())

        Dim m_bln_esCliente As Boolean = Perfil.f_bool_esCliente(web.f_str_rolActual(), web.f_str_empresaActual())
        Dim m_bln_esProveedor As Boolean = Perfil.f_bool_esProveedor(web.f_str_rolActual(), web.f_str_empresaActual())

        Dim m_str_filtro As String = ""
        Dim m_bln_esFiltroAvanzado As Boolean
        Dim m_str_filtroPerfil As String = ""
        Dim m_str_sucursalPerfil As String = Perfil.f_str_sucursalAutenticado(web.f_int_usuarioActual(), web.f_str_empresaActual())

        If e IsNot Nothing AndAlso TypeOf e Is CommandEventArgs Then
            Dim p_comando As CommandEventArgs = e
            If p_comando.CommandName.ToLower() = "actualizagrilla" Then
                m_str_filtro = p_comando.CommandArgument
                t_str_filtroFormulario = m_str_filtro

            ElseIf p_comando.CommandName.ToLower() = "guardarregistro" Then
                m_str_filtro = griPrincipal.a_str_filtro
                ' Rows come back ordered by fechaModificacion DESC. When the grid is also sorted
                ' that way, or not sorted at all, the saved record is the first row, so index 0 is
                ' selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                a_int_idRegistroSeleccionado = griPrincipal.a_int_valorSeleccionado
                s_bloquearPorEstado(m_obj_formulario, a_int_idRegistroSeleccionado)
                barraHerramientas.a_int_idDocumento = a_int_idRegistroSeleccionado
                barraHerramientas.a_str_parametrosLink = f_str_parametrosBarra(New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, -1), False) & "|itemDocumento,d=" & a_int_idRegistroSeleccionado & "|archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
                barraHerramientas.a_bln_inhabilitarTodos = False
                barraHerramientas.s_enlazar(True)

                CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"

                ' After a save that asks for equipment data, only the equipment tab and the main
                ' tab are available and the toolbar is disabled.
                If CType(p_comando.CommandArgument, String).Contains("inc_datosEquipo") Then
                    Tabs.s_inhabilitarLinks()
                    s_mostrarTab("inc_datosEquipo")
                    Tabs.a_str_tabActivo = "inc_datosEquipo"
                    Tabs.s_habilitarTab(m_str_tabla)
                    barraHerramientas.a_bln_inhabilitarTodos = True
                    barraHerramientas.a_int_idDocumento = 0
                    barraHerramientas.s_enlazar(False)
                End If
                ' Drops the first ten characters of the argument to get the record id. For
                ' example, "actualiza|57" leaves "57".
                If CType(p_comando.CommandArgument, String).Contains("actualiza") Then
                    s_seleccionarItemGrilla(Me, New CommandEventArgs("", p_comando.CommandArgument.ToString.Remove(0, 10)))
                End If

            ElseIf p_comando.CommandName = "filtroAvanzado" Then
                Dim m_cad_filtroAvanzado As String = p_comando.CommandArgument
                If m_cad_filtroAvanzado <> "" Then
                    ' For example, "estado=1@Open@True" gives the filter "estado=1", the grid
                    ' message "Open" and a flag of True. The flag ANDs the filter with any saved
                    ' search filter; when the flag is False, the advanced filter replaces it.
                    m_bln_esFiltroAvanzado = Boolean.Parse(m_cad_filtroAvanzado.Split("@")(2).TrimStart)
                    griPrincipal.a_str_mensajeFiltro = m_cad_filtroAvanzado.Split("@")(1)
                    m_cad_filtroAvanzado = m_cad_filtroAvanzado.Split("@")(0)

                    If Request.QueryString("st") <> "" Then
                        griPrincipal.a_str_mensajeFiltro &= "," & Resources.res_metadata.cat_subtipocatalogo_subtipocatalogo & " = " & (New cat_subtipoCatalogo(Request.QueryString("st"), web.f_int_usuarioActual)).a_str_subtipoCatalogo
                    End If

                    If m_bln_esFiltroAvanzado Then
                        If t_str_filtroFormulario <> Nothing Then
                            m_str_filtro = m_cad_filtroAvanzado & " and " & t_str_filtroFormulario
                        Else
                            m_str_filtro = m_cad_filtroAvanzado
                        End If
                    Else
                        m_str_filtro = m_cad_filtroAvanzado
                    End If
                End If
            End If
        Else
            m_str_filtro = griPrincipal.a_str_filtro
        End If

        If e Is Nothing OrElse Not TypeOf e Is CommandEventArgs OrElse Not CType(e, CommandEventArgs).CommandArgument.ToString.Contains("inc_datosEquipo") Then
            If m_str_filtro Is Nothing Then
                CType(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=','_blank');return false;"
            Else
                ' The filter is stored on the server and only its key goes in the URL. Quote
                ' sequences are swapped for placeholder tokens first, and "+" is encoded as %2B so
                ' that it is not decoded as a space.
                CType(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(m_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")).Replace("+", "%2B") & "' ,'_blank');return false;"
            End If
        End If

        ' Limits results for external profiles. The client check comes first, so a user who is
        ' both client and supplier is filtered as a client. No restriction is added when the
        ' profile has no linked third party (id 0).
        If m_str_filtro Is Nothing Then
            If m_bln_esCliente Then
                If m_int_terceroAutenticado > 0 Then
                    If m_str_sucursalPerfil <> "" Then
                        m_str_filtro = "doc_documento_traslado_id_tercero_cliente=" & m_int_terceroAutenticado & " and " & m_str_sucursalPerfil
                    Else
                        m_str_filtro = "doc_documento_traslado_id_tercero_cliente=" & m_int_terceroAutenticado
                    End If
                End If
            ElseIf m_bln_esProveedor Then
                If m_int_terceroAutenticado > 0 Then
                    m_str_filtro = "doc_documento_traslado_id_tercero_proveedor=" & m_int_terceroAutenticado
                End If
            End If
        Else
            If m_bln_esCliente Then
                If m_int_terceroAutenticado > 0 Then
                    If m_str_sucursalPerfil <> "" Then
                        m_str_filtro &= " and doc_documento_traslado_id_tercero_cliente=" & m_int_terceroAutenticado & " and " & m_str_sucursalPerfil
                    Else
                        m_str_filtro &= " and doc_documento_traslado_id_tercero_cliente=" & m_int_terceroAutenticado
                    End If
                End If
            ElseIf m_bln_esProveedor Then
                If m_int_terceroAutenticado > 0 Then
                    m_str_filtro &= " and doc_documento_traslado_id_tercero_proveedor=" & m_int_terceroAutenticado
                End If
            End If
        End If
        If m_str_filtro Is Nothing Then
            m_str_filtro = ""
        End If
        ' Skipped when the equipment tab was just opened, so that the grid and selection stay
        ' unchanged.
        If e Is Nothing OrElse Not TypeOf e Is CommandEventArgs OrElse Not CType(e, CommandEventArgs).CommandArgument.ToString.Contains("inc_datosEquipo") Then

            CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
            ' The first query only counts rows for the pager total. The second fetches the top
            ' rows for the current page size with the configured grid columns.
            Dim m_dtt_documento As DataTable = doc_documento_traslado.f_dttdoc_documento_traslados(m_str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("doc_documento.traslado"))

            griPrincipal.s_establecerCantidadTotalRegistros(m_dtt_documento.Rows(0)("cuenta"))
            m_dtt_documento = capadatos.samm_datos.doc_documento_traslado.f_dttdoc_documento_traslados(m_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(m_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & web.f_str_columnasGrilla("doc_documento.traslado", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("doc_documento.traslado") = True, web.f_str_empresaActual, ""))

            griPrincipal.a_str_filtro = m_str_filtro
            griPrincipal.s_enlazar(m_dtt_documento, False)
            ' A result of exactly one row is selected automatically, except during creation, where
            ' selecting would replace the empty form.
            If m_dtt_documento.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Creacion Then
                griPrincipal.a_int_indiceSeleccionado = 0
                s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", m_dtt_documento.Rows(0)("id")))
            Else
                s_llenarInformacion()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns to "nothing selected": the temp draft is deleted, the grid selection and form id are
    ''' cleared, and the main form is shown. Tabs, delete and all toolbar buttons except search are
    ''' disabled. The search state is forced only on the first load, because later callers set their
    ''' own state.
    ''' </summary>
    Public Sub s_estadoInicial()
        s_eliminarSerializado()

        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0

        'ESTABLECE EL ESTADO DEL FORMULARIO EN BUSQUEDA
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda
        End If

        s_mostrarTab(m_str_tabla)

        Tabs.s_inhabilitarLinks()
        barraHerramientas.a_str_mostrarBotonBarra = "buscar"
        imbEliminar.Enabled = False

        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.a_int_idDocumento = 0
        barraHerramientas.s_enlazar(False)
        Me.s_removerSeleccionGrilla(griPrincipal)
    End Sub

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' The command is "x|name". The resource set name and control path come from the first three
    ''' letters of the folder segment before the page. For .../doc/frm_x.aspx this gives
    ''' Resources.res_etiquetas_doc and "doc/name.ascx".
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim m_mor_resources As New ResourceManager("Resources.res_etiquetas_" & Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3), System.Reflection.Assembly.Load("App_GlobalResources"))
        popup.a_str_titulo = m_mor_resources.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3) & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Handles every popup confirmation by CommandName. filtroAvanzado resets the view and rebinds
    ''' with the popup's arguments. aceptarConfirmar/eliminar deactivates the record. cambioEstado
    ''' reselects the record whose id is the command argument.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "filtroAvanzado" Then
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consulta

                s_estadoInicial()
                s_enlazarGrilla(sender, e)

            ElseIf CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    'ELIMINAR
                    Dim m_str_error As String = ""
                    Dim m_dao_documento As New capadatos.samm_datos.doc_documento_traslado(web.f_int_usuarioActual)
                    m_dao_documento.a_int_id = Me.a_int_idRegistroSeleccionado
                    ' Deletion deactivates the record and does not remove it. Any error text that
                    ' comes back stops the process before the grid is refreshed.
                    m_dao_documento.a_bol_active = False
                    m_str_error = m_dao_documento.f_strActivar(Nothing)

                    If m_str_error <> "" Then
                        Throw New Exception(m_str_error)
                    End If

                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consulta
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            ElseIf CType(e, CommandEventArgs).CommandName = "cambioEstado" Then
                s_seleccionarItemGrilla(Nothing, e)
                CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Applies query-string options on the first load. nuevo=1 opens a blank form. id preselects
    ''' that record and limits the grid to it (CInt rejects a non-numeric id). qry appends a
    ''' registered server-side filter with " and ".
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & CInt(Request.QueryString("id"))
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Public Overrides Sub s_estableceTipoDoc()
        m_enu_tipoDocumento = enu_tipoDocumento.OrdenTraslado
    End Sub

    ''' <summary>
    ''' When creating from a source document (src) on the first load, the form switches to creation
    ''' mode with no id, provided the flow allows this type to be created from the source.
    ''' </summary>
    Public Overrides Sub s_estableceGenerarDeOtroDoc()
        If Request.QueryString("src") <> "" And Not IsPostBack Then
            If Documento.f_bln_puedeCrear(New capadatos.samm_datos.doc_documento(Request.QueryString("src"), -1), m_enu_tipoDocumento, web.f_str_empresaActual("doc_flujodocumento")) Then
                a_int_idRegistroSeleccionado = 0
                m_obj_formulario.a_int_idRegistroSeleccionado = 0
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Creacion
                m_obj_formulario.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The script key includes ClientID, so registering again on later loads of the same page does
    ''' not add a duplicate function.
    ''' </summary>
    Private Sub s_scriptPostBackNuevoDoc()
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "lnkCargarScriptDOC" & Me.ClientID, "function s_actualizarXNuevoDoc(){" & Page.ClientScript.GetPostBackClientHyperlink(lnk_nuevoDoc, "") & "}", True)
    End Sub

    ''' <summary>
    ''' Called from the client after a document is created elsewhere. It reloads the grid with its
    ''' stored filter and reselects the current id.
    ''' </summary>
    Protected Sub lnk_nuevoDoc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnk_nuevoDoc.Click
        s_enlazarGrilla(Nothing, Nothing)
        s_seleccionarItemGrilla(Me, New CommandEventArgs("", a_int_idRegistroSeleccionado))
    End Sub

    ''' <summary>
    ''' Duplicate mode with id 0, so that saving creates a new record from the values shown in the
    ''' form.
    ''' </summary>
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar

        a_int_idRegistroSeleccionado = 0

        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
    ''' <summary>
    ''' Path of the per-user draft file is archivos/temp/, plus the raw URL text from "doc_" up to
    ''' ".aspx", then "_" and the user id with ".dat". For example,
    ''' ".../frm_doc_documento_traslado.aspx?id=5" for user 7 gives doc_documento_traslado_7.dat.
    ''' </summary>
    Public Sub s_eliminarSerializado()
        Dim str_rutaArchivo As String = System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/") & Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & web.f_int_usuarioActual() & ".dat"
        If System.IO.File.Exists(str_rutaArchivo) Then
            System.IO.File.Delete(str_rutaArchivo)
        End If

    End Sub
    ''' <summary>
    ''' Opens the associate/unassociate popup. The argument "id|flag" is passed through, and flag 0
    ''' picks the "asociarDoc" title; any other value picks "desasociarDoc".
    ''' </summary>
    Public Sub s_asociar(ByVal p_str_argumento As String)
        Dim m_pag_contenedor As FormularioASPX = Page

        m_pag_contenedor.popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", IIf(CInt(p_str_argumento.Split("|")(1)) = 0, "asociarDoc", "desasociarDoc"))
        m_pag_contenedor.popup.a_str_control = "/doc/pop_asociarDocumento.ascx"
        m_pag_contenedor.popup.a_str_parametro = p_str_argumento
        m_pag_contenedor.popup.a_bol_mostrarSAMM = True
        m_pag_contenedor.popup.a_bol_visible = True
        m_pag_contenedor = Nothing
    End Sub
#End Region

End Class
End Namespace
