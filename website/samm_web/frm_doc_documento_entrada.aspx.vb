' Lists and edits inventory-entry documents on one page: a result grid, a record form with related
' tabs, an information panel and a toolbar. During Init, the tabs are built as views of a
' MultiView from configuration rows keyed by this page's file name. During Load, the buttons are
' set from the current role's permissions, and on the first request the grid is bound and any
' record named in the query string is selected. Selecting a record goes through
' s_seleccionarItemGrilla, which rebinds the active tab, rebuilds the information HTML and
' refreshes the toolbar and print link. The selected id and a form filter are kept in ViewState so
' postbacks remember them, and most buttons end by resetting through s_estadoInicial.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports capadatos.samm_datos
Imports Microsoft.VisualBasic
Imports samm_logica

Namespace samm_web
Public Class frm_doc_documento_entrada
    Inherits FormularioDocumento


    ''' <summary>
    ''' Kept in ViewState so it survives postbacks. It is read only by the advanced-filter branch of
    ''' s_enlazarGrilla, which ANDs it onto the filter when the negate flag is True.
    ''' </summary>
    Public Property t_str_filtroFormulario As String
        Get
            ' With no ViewState entry this returns Nothing, which callers compare with Nothing or
            ' treat as an empty string.
            Return ViewState("t_str_filtroFormulario")
        End Get
        Set(value As String)
            ViewState("t_str_filtroFormulario") = value
        End Set
    End Property

    ''' <summary>
    ''' The selected record's id, kept across postbacks; 0 means no record (search, new or duplicate
    ''' mode).
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado As Integer
        Get
            ' Before any selection the entry is missing, and Nothing converts to 0 for an Integer.
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal p_int_idRegistroSeleccionado As Integer)
            ViewState("a_int_idRegistroSeleccionado") = p_int_idRegistroSeleccionado
        End Set
    End Property

#Region "Atributos"
    ''' <summary>
    ''' Rebuilt on every request by s_crearViews, with one View per configured tab, each with ID
    ''' "svw_" plus the tab's control name.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main record form loaded in s_crearViews; most handlers dereference it, so s_crearViews
    ''' must have found this page's configuration row.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' The page file name without ".aspx". It is used as the main form's control name, as its view
    ''' suffix and as the table name passed to popups and export.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Reset to False by s_inicializarBotones on every request; s_seleccionarItemGrilla enables the
    ''' delete button only when this is True.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean
#End Region

#Region "Eventos"

#Region "Load"

    ''' <summary>
    ''' Order matters: m_str_tabla must be set before s_inicializarControles, because the views and
    ''' controls are named after it.
    ''' </summary>
    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        If Not IsPostBack Then
            ' Appending the application version to the script URL changes the address whenever the
            ' version changes, so the browser does not reuse a cached copy.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "barraHerramientas", "../../js/Interfaz/barraHerramientas.js?" & Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "arbol", "../../js/interfaz/arbol.js?" & Aplicacion.f_str_version())
        End If

        ' Takes the last path segment and cuts it at ".aspx", for example
        ' "/forms/doc/doc_documento_entrada.aspx" gives "doc_documento_entrada".
        m_str_tabla = Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0)

        ' Building the dynamic views in Init puts the loaded controls in the tree before ViewState
        ' and postback events are processed, so their events fire.
        s_inicializarControles()
        popup = popupInterno
    End Sub

    ''' <summary>
    ''' The buttons are set on every request; URL handling and the first grid bind only happen on
    ''' the initial GET.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        s_inicializarBotones()

        If Not IsPostBack Then
            ' Must run before the bind, because it writes the "id=…" and registered-query filter
            ' that s_enlazarGrilla reads when called with no event.
            s_parametrosURL()

            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' The record from the query string is selected explicitly even when the bind
                ' already auto-selected a single row.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If

    End Sub

#Region "Barras_Herramientas"
    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        ' The argument is a pipe-separated command; s_accionBarra uses its second part as the
        ' popup control name.
        s_accionBarra(DirectCast(e, CommandEventArgs).CommandArgument)
    End Sub
#End Region

#Region "Barra_Botones"
    Protected Sub imbBuscar_Click(sender As Object, e As ImageClickEventArgs) Handles imbBuscar.Click
        ' Acts as a toggle. In search mode it runs the search with the form's filter; otherwise it
        ' switches the form into search mode and clears the selection.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            s_estadoInicial()
            ' The name "ActualizaGrilla" matches s_enlazarGrilla's case-insensitive check, which
            ' then uses the argument as the whole filter.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Shows the main form's view and turns off its mandatory-attribute flag before clearing the
    ''' selection.
    ''' </summary>
    Protected Sub imbNuevo_Click(sender As Object, e As ImageClickEventArgs) Handles imbNuevo.Click
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & m_str_tabla))
        DirectCast(m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(m_str_tabla), formularioASCX).a_bln_atributoObligatorio = False

        a_int_idRegistroSeleccionado = 0
        s_estadoInicial()
        m_obj_formulario.Focus()
        ' Set after s_estadoInicial, because on a first request (from s_parametrosURL with
        ' nuevo=1) s_estadoInicial forces search mode and would overwrite it.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.NuevoRegistro
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(sender As Object, e As ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' The popup parameter is "eliminar|message|table|id"; popup_aceptar carries out the delete
        ' when the confirmation arrives as aceptarConfirmar with argument "eliminar".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGirar.Click
        Dim cok_disposicionPantalla As HttpCookie
        ' Stores the opposite layout: a horizontal page writes "1" (vertical), any other page
        ' writes "0" (horizontal), matching the test in Page_PreInit.
        If f_bol_formularioHorizontal() Then
            cok_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cok_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "0")
        End If


        cok_disposicionPantalla.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cok_disposicionPantalla)
        ' Redirects to the same URL so a new request runs Page_PreInit, the only stage where the
        ' master page can change, and loads the matching form template.
        Response.Redirect(Request.RawUrl)
    End Sub
#End Region


    ''' <summary>
    ''' Reads the posted event target and argument directly from the request; a target whose id
    ''' contains lkb_asociar or lkb_desasociar sends the argument to s_asociar or s_desasociar.
    ''' </summary>
    Protected Sub Page_LoadComplete1(sender As Object, e As EventArgs) Handles Me.LoadComplete

        If Page.IsPostBack Then
            Dim eventTargetId As String = DirectCast(Page.Request.Params(FormularioASPX.postEventSourceID), String)

            If eventTargetId.Contains("lkb_asociar") Then
                s_asociar(Page.Request.Params(FormularioASPX.postEventArgumentID))
            End If

            If eventTargetId.Contains("lkb_desasociar") Then
                s_desasociar(Page.Request.Params(FormularioASPX.postEventArgumentID))
            End If


        End If

    End Sub

    Public Sub s_desasociar(p_str_argumento As String)
        ' The argument's first pipe part is the associated document's id; clearing its
        ' a_int_id_documento and saving detaches it.
        Dim m_doc_documento_asociado As New samm_datos.doc_documento(CInt(p_str_argumento.Split("|")(0)), f_int_usuarioActual)
        m_doc_documento_asociado.a_int_id_documento = 0
        m_doc_documento_asociado.f_strActualizar(Nothing)

        ' Reselects the current record so the panel and links show the removed association.
        s_seleccionarItemGrilla(Me, New CommandEventArgs("", a_int_idRegistroSeleccionado))
    End Sub

    ''' <summary>
    ''' Runs before Init, which is the latest point MasterPageFile may be set. An empty preference
    ''' or "1" gives the vertical master; any other value gives the horizontal one.
    ''' </summary>
    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        'Seleccionar master
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

#End Region

#End Region

#Region "LinkButton"
    ''' <summary>
    ''' Event-handler overload: the command argument is the tab's control name, which goes to the
    ''' string overload.
    ''' </summary>
    Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
        s_mostrarTab(DirectCast(e, CommandEventArgs).CommandArgument)
    End Sub
#End Region

    ''' <summary>
    ''' The central selection routine. It stores the id, rebinds a tab, rebuilds the info panel,
    ''' enables tab links, sets the delete button and state lock, rebuilds the toolbar and print
    ''' link, and refreshes the update panels.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)
        a_int_idRegistroSeleccionado = CInt(DirectCast(e, CommandEventArgs).CommandArgument)
        'Verificar notificacion para abrir inc_comentarios
        If Not IsPostBack And Request.QueryString("nc") = "1" And Not Tabs.FindControl("lnk_inc_comentarios") Is Nothing Then
            s_mostrarTab("inc_comentarios")
        Else
            ' Strips the 4-character "svw_" prefix from the active view ID, for example
            ' "svw_inc_comentarios" gives "inc_comentarios", so the current tab is rebound for the
            ' new id.
            s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        End If


        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            ' Delete stays off for default records; a Nothing uid is passed as an empty string.
            imbEliminar.Enabled = Not aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If

        s_bloquearPorEstado(m_obj_formulario, a_int_idRegistroSeleccionado)

        barraHerramientas.a_int_idDocumento = a_int_idRegistroSeleccionado
        ' Builds pipe-separated link segments. For id 57 the tail is
        ' "|itemDocumento,d=57|archivos,t=arc&tab=<table>&id=57|atributosDocumento,id_documento=57".
        barraHerramientas.a_str_parametrosLink = f_str_parametrosBarra(New doc_documento(a_int_idRegistroSeleccionado) _
                                                                       , False) & "|itemDocumento,d=" & a_int_idRegistroSeleccionado _
                                                                       & "|archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado _
                                                                       & "|atributosDocumento,id_documento=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar()

        'Actualizar href de exportar pdf
        Dim m_int_idReporte As Integer = Documento.f_int_obtener_idReporte(a_int_idRegistroSeleccionado, f_int_usuarioActual, f_str_empresaActual)
        ' A direct PDF export opens only when the document has a report and the
        ' exportarReportesPDF preference is "1"; every other case uses the print popup for this
        ' record.
        If m_int_idReporte > 0 Then
            If f_str_leerPreferencia(enu_preferencias.exportarReportesPDF.ToString) <> "" Then
                If f_str_leerPreferencia(enu_preferencias.exportarReportesPDF.ToString) = "1" Then
                    imbImprimir.OnClientClick = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" & m_int_idReporte & "&acep=1&t=doc_documento_salida&key=rfi&id=" & a_int_idRegistroSeleccionado & "&exportPDF=1','_blank')"
                Else
                    imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
                End If
            Else
                imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
            End If

        Else
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
        End If


        ' Both panels are refreshed so a partial postback redraws the buttons and toolbar changed
        ' above.
        DirectCast(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

    End Sub

    ''' <summary>
    ''' Sorting moves rows, so the selection and form are cleared.
    ''' </summary>
    Public Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Paging moves rows, so the selection and form are cleared.
    ''' </summary>
    Public Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    Public Sub s_inicializarBotones()
        ' Permissions are recomputed on each request from the current role; each check uses the
        ' page file name as its key, which is the same value as m_str_tabla.
        Dim aut_seguridad As New samm_logica.Seguridad
        aut_seguridad.s_setPermisos(f_str_rolActual)

        m_bln_puedeEliminar = False

        imbImprimir.Enabled = aut_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = aut_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = aut_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' Only the first request sets the generic print handler. OnClientClick is kept in
        ' ViewState, so a record-specific handler set by s_seleccionarItemGrilla persists on later
        ' postbacks.
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        ' In a leaf company, create and share follow permissions. Otherwise a multi-company table
        ' disables create and leaves share unchanged, and a single-company table follows
        ' permissions.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = aut_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = aut_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If aplicacion.f_bol_tablaMultiempresa("doc_documento.entrada") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = aut_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = aut_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        ' Unless the page was opened from a source document (src), create also needs the document
        ' flow to allow this document type.
        If imbNuevo.Enabled And Request.QueryString("src") = "" Then
            imbNuevo.Enabled = Documento.f_bln_puedeCrear(New doc_documento(-1), m_enu_tipoDocumento, f_str_empresaActual("doc_flujoDocumento"))
        End If

        ' The form is given the same create, edit and search rights as the buttons, so its own
        ' actions match them.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = aut_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The rotate image shows the layout that a click switches to.
        If f_bol_formularioHorizontal() Then
            DirectCast(imbGirar, System.Web.UI.WebControls.Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            DirectCast(imbGirar, System.Web.UI.WebControls.Image).ImageUrl = "~/images/botones/girarH.gif"
        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = aut_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "duplicar")

        ' The help page is selected by this page's file name.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        'Asignar popup
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

        ' Re-registered on every request so the client function that posts back lnk_nuevoDoc is
        ' always present.
        s_scriptPostBackNuevoDoc()
    End Sub

#Region "Inicializacion"
    ''' <summary>
    ''' Views come first because s_llenarInformacion and the toolbar need the form; the initial
    ''' state is applied only on the first request, and ViewState restores it on postbacks.
    ''' </summary>
    Public Sub s_inicializarControles()

        s_crearViews()

        s_llenarInformacion()

        ' Adds the MultiView to the master's content placeholder during Init, so the views keep
        ' their ViewState and their events.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Fills the desktop panel and the mobile panel. Each receives the HTML of a table built by
    ''' f_tbl_Informacion or f_tbl_InformacionMovil, plus the table and id it is bound to.
    ''' </summary>
    Public Sub s_llenarInformacion()
        'Cargar informacion principal
        If a_int_idRegistroSeleccionado > 0 Then
            infPrincipal.a_str_tabla = m_str_tabla
            infPrincipal.a_int_id = a_int_idRegistroSeleccionado
            infPrincipal.s_eligeTabla()

            'Cargar informacion Movil'
            InformacionMovil.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_InformacionMovil, False)
            InformacionMovil.a_str_tabla = m_str_tabla
            InformacionMovil.a_int_id = a_int_idRegistroSeleccionado
            InformacionMovil.s_eligeTabla()
        Else
            InformacionMovil.a_str_textoHtml = ""
            InformacionMovil.a_str_tabla = m_str_tabla
            InformacionMovil.a_int_id = a_int_idRegistroSeleccionado
            InformacionMovil.s_eligeTabla()
        End If
        InformacionMovil.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_InformacionMovil, False)

        'Cargar informacion adicionl'
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion, False)
    End Sub

    ''' <summary>
    ''' Builds the desktop information table: a state row, then one cell with the document number,
    ''' description, linked equipment, document links and attributes.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim m_tbl_tabla As Table = New Table
        Dim m_tr_renglon As TableRow = New TableRow
        Dim m_td_celda As TableCell = New TableCell

        ' Loads the document lazily; an already loaded object is kept unless its id is 0, in which
        ' case it is reloaded for the selected id.
        If m_obj_documento Is Nothing AndAlso a_int_idRegistroSeleccionado > 0 Then
            m_obj_documento = New doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        ElseIf Not m_obj_documento Is Nothing Then
            If m_obj_documento.a_int_id = 0 Then
                m_obj_documento = New doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual)
            End If
        End If


        'Si el registro solicitado existe
        If Not m_obj_documento Is Nothing AndAlso m_obj_documento.a_int_id > 0 Then
            With m_obj_documento
                m_tbl_tabla.Controls.Add(f_tr_estadoDocumento(m_obj_documento))
                Dim m_lbl_info As Label = New Label
                Dim m_lbl_etiqueta As Label = New Label

                m_lbl_info.CssClass = "lbl_textoInformacion"
                m_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

                m_lbl_etiqueta.Text = Resources.res_metadata.doc_documento_documento & ": "
                m_lbl_info.Text = .a_str_documento
                m_td_celda.Controls.Add(f_lbl_numeroDoc(a_int_idRegistroSeleccionado, False))
                m_td_celda.Controls.Add(New LiteralControl("<br/>"))
                m_td_celda.Controls.Add(m_lbl_etiqueta)
                m_td_celda.Controls.Add(New LiteralControl("<br/>"))
                m_td_celda.Controls.Add(m_lbl_info)
                m_td_celda.Controls.Add(New LiteralControl("<br/>"))

                'Si es equipo
                If m_obj_documento.a_int_id_subtipoDocumento = 14 Then
                    ' Gets the equipment traced to this document, leaving out relation-type
                    ' traceability rows; each row's equ_equipo_equipo value becomes one label
                    ' line.
                    Dim m_dtt_equipos As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & samm_logica.enu_tipoTrazabilidad.EquipoRelacion & " and id_documento=" & m_obj_documento.a_int_id, "", "equ_equipo_equipo", f_str_empresaActual("equ_trazabilidad"))
                    If m_dtt_equipos.Rows.Count > 0 Then
                        m_lbl_etiqueta = New Label
                        m_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                        m_lbl_etiqueta.Text = Resources.res_metadata.equ_equipo_equipo & ": "
                        m_td_celda.Controls.Add(m_lbl_etiqueta)
                        For Each m_drr_equipo As DataRow In m_dtt_equipos.Rows
                            m_lbl_info = New Label
                            m_lbl_info.CssClass = "lbl_textoInformacion"
                            m_lbl_info.Text = m_drr_equipo("equ_equipo_equipo")
                            m_td_celda.Controls.Add(New LiteralControl("<br/>"))
                            m_td_celda.Controls.Add(m_lbl_info)
                        Next
                    End If
                End If

                'insertar links'
                m_td_celda.Controls.Add(f_tbl_linksDoc(a_int_idRegistroSeleccionado))

                m_td_celda.Controls.Add(New LiteralControl("<br/>"))
                s_agregarInfoAtributo(m_td_celda, m_obj_documento)

            End With
        Else
            m_td_celda.Style.Item("height") = "100px"
        End If

        m_tr_renglon.Controls.Add(m_td_celda)

        m_tbl_tabla.Controls.Add(m_tr_renglon)

        Return m_tbl_tabla

    End Function

    ''' <summary>
    ''' Mobile layout of the same data in two rows: the first has the state, number and description
    ''' cells, and the second has links and attributes.
    ''' </summary>
    Public Function f_tbl_InformacionMovil() As Table
        Dim m_tbl_tabla As Table = New Table
        Dim m_tr_renglon As TableRow = New TableRow
        Dim m_td_celda As TableCell = New TableCell

        ' Uses the same lazy-load rule as f_tbl_Informacion and shares the same document object.
        If m_obj_documento Is Nothing AndAlso a_int_idRegistroSeleccionado > 0 Then
            m_obj_documento = New doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        ElseIf Not m_obj_documento Is Nothing Then
            If m_obj_documento.a_int_id = 0 Then
                m_obj_documento = New doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual)
            End If
        End If

        'Si el registro solicitado existe
        If Not m_obj_documento Is Nothing AndAlso m_obj_documento.a_int_id > 0 Then
            With m_obj_documento
                m_tr_renglon.Controls.Add(f_tr_estadoDocumentoMovil(m_obj_documento))
                Dim m_lbl_info As Label = New Label
                Dim m_lbl_etiqueta As Label = New Label

                m_lbl_info.CssClass = "lbl_textoInformacion"
                m_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

                m_lbl_etiqueta.Text = Resources.res_metadata.doc_documento_documento & ": "
                m_lbl_info.Text = .a_str_documento

                m_td_celda = New TableCell
                m_td_celda.Controls.Add(f_lbl_numeroDoc(a_int_idRegistroSeleccionado, False))
                m_tr_renglon.Controls.Add(m_td_celda)

                m_td_celda = New TableCell
                m_td_celda.Controls.Add(m_lbl_etiqueta)
                m_td_celda.Controls.Add(New LiteralControl("<br/>"))
                m_td_celda.Controls.Add(m_lbl_info)
                m_tr_renglon.Controls.Add(m_td_celda)

                m_tbl_tabla.Controls.Add(m_tr_renglon)

                m_tr_renglon = New TableRow

                m_td_celda = New TableCell
                m_td_celda = New TableCell

                m_td_celda.Controls.Add(New LiteralControl("<br/>"))
                m_td_celda.Controls.Add(f_tbl_linksDoc(a_int_idRegistroSeleccionado))
                m_tr_renglon.Controls.Add(m_td_celda)


                m_lbl_info = New Label
                m_lbl_etiqueta = New Label

                m_lbl_info.CssClass = "lbl_textoInformacion"
                m_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

                Dim m_dtt_configuracion As DataTable = samm_datos.gen_config.f_dttgen_configes("modulo = 'param' and eid=" & f_str_empresaActual() & "", "eid", "config, valor, descripcion", f_str_empresaActual())

                Dim m_str_configuracion As String
                Dim m_str_descripcion As String

                For Each m_drr_configuracion As DataRow In m_dtt_configuracion.Rows
                    m_str_configuracion = m_drr_configuracion("valor")
                    m_str_descripcion = m_drr_configuracion("descripcion")

                    If m_drr_configuracion("config") = "CamposSolicitud" Then

                    End If
                Next

                m_td_celda = New TableCell
                m_td_celda.Controls.Add(New LiteralControl("<br/>"))
                s_agregarInfoAtributo(m_td_celda, m_obj_documento)
                m_tr_renglon.Controls.Add(m_td_celda)
                m_tbl_tabla.Controls.Add(m_tr_renglon)

            End With
        Else
            m_td_celda.Style.Item("height") = "100px"
        End If
        Return m_tbl_tabla
    End Function

    ''' <summary>
    ''' For each attribute row with a free-text value or an option id, adds "name: value". An option
    ''' id above 0 shows that option's name; otherwise the free text is shown.
    ''' </summary>
    Private Sub s_agregarInfoAtributo(ByRef p_td As TableCell, p_documento As doc_documento)
        'Agregar atributos si hay
        Dim m_lbl_dato As Label
        Dim m_dtt_atributos As New DataTable
        If m_dtt_atributos.Rows.Count > 0 Then
            p_td.Controls.Add(New LiteralControl("<br/>"))
            m_lbl_dato = New Label
            m_lbl_dato.CssClass = "lbl_etiquetaInformacion"

            m_lbl_dato.Text = Resources.res_metadata.equ_equipoatributo_equipoatributo & ": "
            p_td.Controls.Add(m_lbl_dato)
            p_td.Controls.Add(New LiteralControl("<br/>"))
        End If

        For Each m_drr_atributo As DataRow In m_dtt_atributos.Rows
            ' A column holds DBNull when its type name is "System.DBNull"; a row is shown if
            ' either the text or the option column is filled.
            If m_drr_atributo("documentoAtributo").GetType.ToString <> "System.DBNull" Or m_drr_atributo("id_opcionAtributo").GetType.ToString <> "System.DBNull" Then
                m_lbl_dato = New Label
                m_lbl_dato.CssClass = "lbl_etiquetaInformacion"
                m_lbl_dato.Text = m_drr_atributo("cat_atributo_atributo") & ": "
                p_td.Controls.Add(m_lbl_dato)

                m_lbl_dato = New Label
                m_lbl_dato.CssClass = "lbl_textoInformacion"
                If CInt(m_drr_atributo("id_opcionAtributo")) > 0 Then
                    m_lbl_dato.Text = New equ_opcionAtributo(m_drr_atributo("id_opcionAtributo"), f_int_usuarioActual).a_str_opcionAtributo
                Else
                    m_lbl_dato.Text = m_drr_atributo("documentoAtributo")
                End If
                p_td.Controls.Add(m_lbl_dato)
                p_td.Controls.Add(New LiteralControl("<br/>"))
            End If
        Next
        '/Fin atributos
    End Sub

    ''' <summary>
    ''' Activates and binds one tab by control name. Non-main tabs are first locked when the record
    ''' may not be edited; then the control's s_enlazar is called with the selected id.
    ''' </summary>
    Protected Sub s_mostrarTab(p_str_nombreControl As String)
        Dim controlFormulario As Object

        ' The comments tab is swapped for its older control when the UsarHilosConversacion setting
        ' contains "False", the same rule s_crearViews used to name that view.
        If m_str_tabla <> p_str_nombreControl AndAlso p_str_nombreControl = "inc_comentarios" Then
            ' Reads Rows(0), so the setting row must exist for the current company.
            Dim sti_configuracion As String = samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", f_str_empresaActual).Rows(0)("valor").ToString
            If sti_configuracion <> "" And sti_configuracion.Contains("False") Then
                p_str_nombreControl = "inc_comentariosAnt"
            End If
        End If


        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        controlFormulario = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        Try
            If m_str_tabla <> p_str_nombreControl Then
                ' Reflection requires each tab control to have public s_establecerBloqueo(Boolean)
                ' and s_enlazar(Integer) methods.
                controlFormulario.GetType().GetMethod("s_establecerBloqueo").Invoke(controlFormulario, New Object() {Not Documento.f_bln_puedeEditar(a_int_idRegistroSeleccionado)})
            End If

            controlFormulario.GetType().GetMethod("s_enlazar").Invoke(controlFormulario, New Object() {a_int_idRegistroSeleccionado})

            ' On postbacks with a record selected, the main form is locked again according to the
            ' document state after binding.
            If IsPostBack And a_int_idRegistroSeleccionado > 0 Then
                s_bloquearPorEstado(m_obj_formulario, a_int_idRegistroSeleccionado)
            End If
        Catch ex As Exception
            ' Invoke wraps errors in an outer exception; the inner exception is used where
            ' present, so its message is the one reported.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub
#End Region

#Region "Tabs"
    ''' <summary>
    ''' Finds the Tabla-type funcionalidad whose nombreControl is this page's table, then its
    ''' Tab-type children ordered by "orden", and builds one View per child. With no match m_mvw is
    ''' not created.
    ''' </summary>
    Public Sub s_crearViews()
        Dim m_vwe_registros As View
        Dim m_int_idTablaFuncionalidad As Integer
        Dim m_dtt_funcionalidades As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipofuncionalidad.Tabla & " and nombreControl='" & m_str_tabla & "'", "", "", "")

        If m_dtt_funcionalidades.Rows.Count > 0 Then
            m_int_idTablaFuncionalidad = m_dtt_funcionalidades.Rows(0).Item("id")
            m_dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipofuncionalidad.Tab & " and id_funcionalidad=" & m_int_idTablaFuncionalidad, "orden", "", "")

            m_mvw = New MultiView

            Dim m_nombreControl As String
            Dim m_ctrl_plantilla As Control
            Dim m_tbl_marco As Table
            Dim m_tr_renglon As TableRow
            Dim m_td_celda As TableCell
            Dim m_int_contadorViews As Integer = 0
            Dim m_img_esquina As Image

            For Each m_drr_funcionalidad As DataRow In m_dtt_funcionalidades.Rows
                m_vwe_registros = New View
                m_vwe_registros.ID = "svw_" & m_drr_funcionalidad("nombreControl")

                m_tbl_marco = New Table
                m_tbl_marco.CellPadding = 0
                m_tbl_marco.CellSpacing = 0
                m_tbl_marco.Width = New Unit(100, UnitType.Percentage)



                m_tr_renglon = New TableRow
                m_td_celda = New TableCell()
                m_td_celda.ColumnSpan = 3
                m_td_celda.CssClass = "tbl_marcoFormulario"

                ' Child tabs load from controles/doc; the main form loads from formsH or formsV
                ' using the same preference rule as Page_PreInit, so the form matches the master
                ' page.
                If m_drr_funcionalidad("nombreControl") <> m_str_tabla Then
                    m_nombreControl = m_drr_funcionalidad("nombreControl")

                    If m_nombreControl = "inc_comentarios" Then
                        'Verificar si usa hilos de conversacion
                        Dim sti_configuracion As String = samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", f_str_empresaActual).Rows(0)("valor").ToString
                        If sti_configuracion <> "" And sti_configuracion.Contains("False") Then
                            m_nombreControl = "inc_comentariosAnt"
                            ' The view ID is renamed too, so s_mostrarTab's "svw_" plus name
                            ' lookup finds the older comments control.
                            m_vwe_registros.ID = "svw_inc_comentariosAnt"
                        End If
                    End If

                    m_ctrl_plantilla = LoadControl("~/controles/doc/" & m_nombreControl & ".ascx")
                    ' Every tab can ask the page to rebind the grid; s_enlazarGrilla reads the
                    ' CommandEventArgs the tab raises.
                    AddHandler DirectCast(m_ctrl_plantilla, samm_componentes.Componente).ActualizaGrilla, AddressOf s_enlazarGrilla
                Else
                    m_nombreControl = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        m_ctrl_plantilla = LoadControl("~/controles/formsH/" & m_nombreControl & ".ascx")
                    Else
                        m_ctrl_plantilla = LoadControl("~/controles/formsV/" & m_nombreControl & ".ascx")
                    End If

                    m_obj_formulario = DirectCast(m_ctrl_plantilla, formularioASCX)
                    m_obj_formulario.popup = popupInterno
                    AddHandler DirectCast(m_ctrl_plantilla, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If

                ' The control ID equals its name, which s_mostrarTab relies on when calling
                ' FindControl with the tab name.
                m_ctrl_plantilla.ID = m_nombreControl

                m_td_celda.Controls.Add(m_ctrl_plantilla)
                m_tr_renglon.Controls.Add(m_td_celda)

                m_tbl_marco.Controls.Add(m_tr_renglon)

                ' Footer row: an 8-pixel left corner, a middle cell that fills the width, and an
                ' 8-pixel right corner; the content cell above spans these three columns.
                m_tr_renglon = New TableRow
                m_td_celda = New TableCell()
                m_img_esquina = New Image
                m_img_esquina.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                m_td_celda.Controls.Add(m_img_esquina)
                m_td_celda.HorizontalAlign = HorizontalAlign.Left
                m_td_celda.Width = New Unit(8, UnitType.Pixel)

                m_tr_renglon.Controls.Add(m_td_celda)

                m_td_celda = New TableCell()
                m_td_celda.CssClass = "td_pieFormulario"
                m_tr_renglon.Controls.Add(m_td_celda)

                m_td_celda = New TableCell()
                m_img_esquina = New Image
                m_img_esquina.ImageUrl = "../../images/interfaz/pieFormDer.png"
                m_td_celda.Controls.Add(m_img_esquina)
                m_td_celda.HorizontalAlign = HorizontalAlign.Right
                m_td_celda.Width = New Unit(8, UnitType.Pixel)
                m_tr_renglon.Controls.Add(m_td_celda)

                m_tbl_marco.Controls.Add(m_tr_renglon)
                m_vwe_registros.Controls.Add(m_tbl_marco)
                m_mvw.Views.Add(m_vwe_registros)

                m_int_contadorViews += 1
            Next
            ' The first tab is active by default, and the fixed ID keeps client IDs stable across
            ' postbacks.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

#End Region

#Region "Grilla"
    ''' <summary>
    ''' Works out the filter from the event, sets the export link, restricts the filter for clients
    ''' and providers, counts and loads the rows, binds the grid, and auto-selects a single result.
    ''' </summary>
    Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)

        Dim bln_esCliente As Boolean = Perfil.f_bool_esCliente(f_str_rolActual, f_str_empresaUsuario)
        Dim bln_esProveedor As Boolean = Perfil.f_bool_esProveedor(f_str_rolActual, f_str_empresaUsuario)
        Dim int_terceroActual As Integer = Perfil.f_int_terceroAutenticado(CStr(f_int_usuarioActual), f_str_empresaActual)

        Dim dtt_lineas As DataTable
        Dim strFiltro As String = ""
        Dim bln_negativo As Boolean
        Dim m_str_filtroAvanzado As String = ""
        Dim str_filtroPermisosEmpresa As String = samm_logica.Perfil.f_str_sucursalAutenticado(CStr(f_int_usuarioActual), f_str_empresaActual)

        'Ordenamiento y Paginado
        If e IsNot Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            If DirectCast(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                strFiltro = DirectCast(e, CommandEventArgs).CommandArgument

            ElseIf DirectCast(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                ' After a save the current filter is kept. When the grid is sorted by
                ' fechaModificacion or not sorted, the saved record is the newest, so index 0 is
                ' selected.
                strFiltro = griPrincipal.a_str_filtro

                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado

                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))

                'realizar accion de ver o no datosEquipo al guardar
                If DirectCast(e, CommandEventArgs).CommandArgument.ToString().Contains("inc_datosEquipo") Then
                    Tabs.s_inhabilitarLinks()
                    s_mostrarTab("inc_datosEquipo")
                    Tabs.a_str_tabActivo = "inc_datosEquipo"
                    Tabs.s_habilitarTab(m_str_tabla)
                    barraHerramientas.a_bln_inhabilitarTodos = True
                    barraHerramientas.a_int_idDocumento = 0
                    barraHerramientas.s_enlazar(False)
                End If
                'realizar actualizarGrilla
                If DirectCast(e, CommandEventArgs).CommandArgument.ToString().Contains("actualiza") Then
                    ' Drops the first ten characters of the argument and selects the record whose
                    ' id is the remainder.
                    s_seleccionarItemGrilla(Me, New CommandEventArgs("", DirectCast(e, CommandEventArgs).CommandArgument.ToString.Remove(0, 10)))
                End If
            ElseIf DirectCast(e, CommandEventArgs).CommandName = "filtroAvanzado" Then


                m_str_filtroAvanzado = DirectCast(e, CommandEventArgs).CommandArgument
                If m_str_filtroAvanzado <> "" Then
                    ' The argument is "filter@message@negate". For example "estado=1@Estado = 1@
                    ' True" gives negate True (after TrimStart), message "Estado = 1" and filter
                    ' "estado=1".
                    bln_negativo = Boolean.Parse(m_str_filtroAvanzado.Split("@")(2).TrimStart)
                    'Mostrar mensaje de filtro aplicado
                    griPrincipal.a_str_mensajeFiltro = m_str_filtroAvanzado.Split("@")(1)
                    'Quitar negativo
                    m_str_filtroAvanzado = m_str_filtroAvanzado.Split("@")(0)

                    If Request.QueryString("st") <> "" Then
                        ' With an st parameter, the subtype name is added to the message shown
                        ' above the grid.
                        griPrincipal.a_str_mensajeFiltro &= "," & Resources.res_metadata.cat_subtipocatalogo_subtipocatalogo & " = " & New cat_subtipoCatalogo(CInt(Request.QueryString("st")), f_int_usuarioActual).a_str_subtipoCatalogo
                    End If

                    If bln_negativo Then
                        ' For strings, comparing with Nothing is the same as comparing with "", so
                        ' an empty form filter is not appended.
                        If t_str_filtroFormulario <> Nothing Then
                            strFiltro = m_str_filtroAvanzado & " and " & t_str_filtroFormulario
                        Else
                            strFiltro = m_str_filtroAvanzado
                        End If
                    Else
                        strFiltro = m_str_filtroAvanzado
                    End If
                End If

            End If
        Else
            strFiltro = griPrincipal.a_str_filtro
        End If
        'Asignar popup
        If e Is Nothing OrElse Not (TypeOf (e) Is CommandEventArgs) OrElse Not DirectCast(e, CommandEventArgs).CommandArgument.ToString().Contains("inc_datosEquipo") Then
            If strFiltro Is Nothing Then
                Me.imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=','_blank');return false;"
            Else
                ' Quote and percent-quote pairs become placeholder tokens, and the filter is
                ' registered under a key; "+" in that key is escaped as %2B so the URL keeps it.
                Me.imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(strFiltro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")).Replace("+", "%2B") & "' ,'_blank');return false;"
            End If
        End If


        ' Client users see only documents where they are the client, with the branch filter ANDed
        ' when present; providers see only documents where they are the provider. A third-party id
        ' of 0 adds no restriction.
        If strFiltro Is Nothing Then

            If bln_esCliente Then
                If int_terceroActual > 0 Then
                    If str_filtroPermisosEmpresa <> "" Then
                        strFiltro = "doc_documento_entrada_id_tercero_cliente=" & int_terceroActual & " and " & str_filtroPermisosEmpresa
                    Else
                        strFiltro = "doc_documento_entrada_id_tercero_cliente=" & int_terceroActual
                    End If
                End If
            ElseIf bln_esProveedor Then
                If int_terceroActual > 0 Then
                    strFiltro = "doc_documento_entrada_id_tercero_proveedor=" & int_terceroActual
                End If
            End If
        Else
            If bln_esCliente Then
                If int_terceroActual > 0 Then
                    If str_filtroPermisosEmpresa <> "" Then
                        ' For example filter "estado=1", client 42 and no branch filter give
                        ' "(estado=1) and doc_documento_entrada_id_tercero_cliente=42".
                        strFiltro = "(" & strFiltro & ") and doc_documento_entrada_id_tercero_cliente=" & int_terceroActual & " and " & str_filtroPermisosEmpresa
                    Else
                        strFiltro = "(" & strFiltro & ") and doc_documento_entrada_id_tercero_cliente=" & int_terceroActual
                    End If
                End If
            ElseIf bln_esProveedor Then
                If int_terceroActual > 0 Then
                    strFiltro = "(" & strFiltro & ") and doc_documento_entrada_id_tercero_proveedor=" & int_terceroActual
                End If
            End If
        End If


        If strFiltro Is Nothing Then strFiltro = ""
        If e Is Nothing OrElse Not (TypeOf (e) Is CommandEventArgs) OrElse Not DirectCast(e, CommandEventArgs).CommandArgument.ToString().Contains("inc_datosEquipo") Then
            'Caragr Botones
            DirectCast(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

            'Establecer cantidad de registros
            dtt_lineas = doc_documento_entrada.f_dttdoc_documento_entradas(strFiltro, "1", "count(*) as cuenta", f_str_empresaActual("doc_documento.entrada"))
            griPrincipal.s_establecerCantidadTotalRegistros(dtt_lineas.Rows(0)("cuenta"))

            'Asignar datasource y enlazar
            dtt_lineas = doc_documento_entrada.f_dttdoc_documento_entradas(strFiltro, " fechaModificacion DESC " _
                                                      , aplicacion.f_str_topBusquedas(strFiltro, griPrincipal.s_obtenerNumeroRegistros) _
                                                      & f_str_columnasGrilla("doc_documento.entrada", False, True, False) _
                                                      , IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("doc_documento.entrada"), f_str_empresaActual(), ""))

            ' Stored so later calls with no event, such as paging or rebinding after delete, reuse
            ' this filter.
            griPrincipal.a_str_filtro = strFiltro
            griPrincipal.s_enlazar(dtt_lineas, False)

            'Cargar BPM si solo hay un registro y si el estado del formulario no es nuevo registro
            If dtt_lineas.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.NuevoRegistro Then
                griPrincipal.a_int_indiceSeleccionado = 0
                s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_lineas.Rows(0)("id")))
            Else
                s_llenarInformacion()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns to the neutral state: the temporary serialized file is removed, grid and form
    ''' selections are cleared, and the main tab is shown. Tab links and delete are disabled, and
    ''' the toolbar is disabled except for "buscar".
    ''' </summary>
    Public Sub s_estadoInicial()
        s_eliminarSerializado()

        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' Only the first request forces search mode, so callers that set new or duplicate mode on
        ' a postback keep it.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
        End If

        s_mostrarTab(m_str_tabla)

        Tabs.s_inhabilitarLinks()

        imbEliminar.Enabled = False

        barraHerramientas.a_str_mostrarBotonBarra = "buscar"
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.a_int_idDocumento = 0
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)
    End Sub
#End Region

#Region "Barras"

    Private Sub s_accionBarra(p_str_comando As String)
        ' The language code is the first three characters of the second-to-last URL segment; for a
        ' path ending "/abc/page.aspx" that is "abc".
        Dim str_lenguaje As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim rm_manager As New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_lenguaje, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' The second pipe part of the command names both the resource key for the title and the
        ' popup control file, for example "abc/name.ascx".
        popup.a_str_titulo = rm_manager.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_lenguaje & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub
#End Region

#Region "Popup"
    ''' <summary>
    ''' Handles the popup's OK for three commands: applying an advanced filter, confirming a delete,
    ''' and a state change.
    ''' </summary>
    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar

        If Not e Is Nothing Then
            If DirectCast(e, CommandEventArgs).CommandName = "filtroAvanzado" Then
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda

                s_estadoInicial()
                s_enlazarGrilla(sender, e)
            End If

            If DirectCast(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If DirectCast(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim msgError As String = ""
                    With New samm_datos.doc_documento_entrada(f_int_usuarioActual)
                        .a_int_id = a_int_idRegistroSeleccionado
                        ' The delete is a deactivation: the record is saved as inactive, and a
                        ' non-empty message from f_strActivar is thrown as an error.
                        .a_bol_active = False

                        msgError = .f_strActivar(Nothing)
                        If msgError <> "" Then Throw New Exception(msgError)

                        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
                        ' Rebinding with no event reuses the grid's stored filter, so the
                        ' deactivated record drops out of the list before the form resets.
                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                    End With
                End If

            End If

            If DirectCast(e, CommandEventArgs).CommandName = "cambioEstado" Then
                ' The command argument carries the record id, so the record is reselected and
                ' shows its new state.
                s_seleccionarItemGrilla(Nothing, e)
                DirectCast(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
                DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        End If

    End Sub

#End Region

#Region "Cargar URL"
    Private Sub s_parametrosURL()
        ' nuevo=1 opens an empty new-record form, just as clicking New does.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            ' The string id is converted to Integer here, so a non-numeric id throws. The grid is
            ' narrowed to "id=N" with its first row selected.
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        ' qry is a key for a filter registered earlier, and its text is ANDed onto any id filter;
        ' for id=57 this gives "id=57 and <registered filter>".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If

            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub
#End Region

    Public Overrides Sub s_estableceTipoDoc()
        ' The document type used by f_bln_puedeCrear and by the rest of the form logic.
        Me.m_enu_tipoDocumento = enu_tipoDocumento.entradaInventario
    End Sub
    Public Overrides Sub s_estableceGenerarDeOtroDoc()
        ' Only on the first request with a src id, and only when the document flow allows creating
        ' this type from that document, does the form open as a new record with no id.
        If Request.QueryString("src") <> "" And Not IsPostBack Then
            If samm_logica.Documento.f_bln_puedeCrear(New samm_datos.doc_documento(CInt(Request.QueryString("src")), -1), Me.m_enu_tipoDocumento, f_str_empresaActual("doc_flujodocumento")) Then

                Me.a_int_idRegistroSeleccionado = 0
                Me.m_obj_formulario.a_int_idRegistroSeleccionado = 0

                Me.m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.NuevoRegistro
                Me.m_obj_formulario.Focus()
            End If
        End If
    End Sub

    Private Sub s_scriptPostBackNuevoDoc()
        ' The key includes ClientID so the block registers once per page instance; it defines
        ' s_actualizarXNuevoDoc, which posts back as if lnk_nuevoDoc had been clicked.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "lnkCargarScriptDOC" & Me.ClientID, "function s_actualizarXNuevoDoc(){" & Page.ClientScript.GetPostBackClientHyperlink(lnk_nuevoDoc, "") & "}", True)
    End Sub

    ''' <summary>
    ''' Called from client script after a document is created elsewhere: rebinds with the stored
    ''' filter and reselects the current id.
    ''' </summary>
    Protected Sub lnk_nuevoDoc_Click(sender As Object, e As EventArgs) Handles lnk_nuevoDoc.Click
        s_enlazarGrilla(Nothing, Nothing)
        s_seleccionarItemGrilla(Me, New CommandEventArgs("", a_int_idRegistroSeleccionado))
    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' Duplicate mode clears the id so saving creates a new record; s_estadoInicial keeps this
        ' mode because this always runs on a postback.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.DuplicarRegistro
        a_int_idRegistroSeleccionado = 0
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

    Public Sub s_eliminarSerializado()
        ' The path is "archivos/temp/" plus the RawUrl text from "doc_" up to ".aspx", then "_"
        ' and the user id plus ".dat"; for example "/x/doc_documento_entrada.aspx?id=5" with user
        ' 12 gives "doc_documento_entrada_12.dat". Without both markers IndexOf returns -1 and
        ' Substring throws.
        Dim RutaSerializado As String = HttpContext.Current.Server.MapPath("../../archivos/temp/") & Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & f_int_usuarioActual() & ".dat"
        If System.IO.File.Exists(RutaSerializado) Then System.IO.File.Delete(RutaSerializado)
    End Sub
    Public Sub s_asociar(p_str_argumento As String)
        Dim m_frm_this As FormularioASPX = DirectCast(Page, FormularioASPX)

        ' The argument is "id|flag"; a flag of 0 gives the associate title, and any other value
        ' gives the disassociate title. The whole argument is passed to the popup control.
        m_frm_this.popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas", IIf(CInt(p_str_argumento.Split("|")(1)) = 0, "asociarDoc", "desasociarDoc"))
        m_frm_this.popup.a_str_control = "/doc/pop_asociarDocumento.ascx"
        m_frm_this.popup.a_str_parametro = p_str_argumento
        m_frm_this.popup.a_bol_mostrarSAMM = True
        m_frm_this.popup.a_bol_visible = True
        m_frm_this = Nothing
    End Sub

End Class
End Namespace
