' Code-behind for a loan-record page that pairs a paged grid of equ_prestamo rows with a tabbed
' detail area built at runtime. PreInit reads a layout cookie and picks the horizontal or vertical
' master page. Init takes the table name from the request path, builds one MultiView view per
' configured tab control, and binds the tabs and toolbar. Load applies permissions on every
' request, and on first load it reads URL parameters and binds the grid. Selecting a row stores
' its id in ViewState, rebinds the active tab through its s_enlazar method, rebuilds the
' information panel and sets the toolbar, sign and print buttons from the loan state. The main
' form control raises ActualizaGrilla back into s_enlazarGrilla, and the popup's aceptar event
' handles filtering, deletion and the lending tab.
Imports samm_logica
Imports System.Reflection
Imports System.Resources
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos

Namespace samm_web

    Partial Public Class frm_equ_prestamo
        Inherits FormularioASPX

#Region "Variables"

        ''' <summary>
        ''' Holds one View per configured tab, each with ID svw_&lt;control name&gt;; it is assigned
        ''' in s_crearViews only when a configuration row for this table is found.
        ''' </summary>
        Private m_mvw As MultiView
        ''' <summary>
        ''' Main form user control, loaded for the tab whose name equals m_str_tabla; its state
        ''' (Buscar, Insertar, Duplicar) decides how the grid and buttons behave.
        ''' </summary>
        Private m_obj_formulario As formularioASCX
        ''' <summary>
        ''' Page file name without .aspx, so a path ending in /page.aspx gives page; used as the
        ''' main tab name, the popup table name and the name of the main form control.
        ''' </summary>
        Private m_str_tabla As String
        ''' <summary>
        ''' Set on each request by s_inicializarBotones from the eliminar permission, then read when
        ''' a row is selected to decide whether delete can be enabled.
        ''' </summary>
        Private m_bln_puedeEliminar As Boolean

#End Region

#Region "Propiedades"

        ''' <summary>
        ''' Selected loan id, kept in ViewState so it survives postbacks; before any set the
        ''' ViewState entry is Nothing and CType gives 0, which the page treats as no selection.
        ''' </summary>
        Public Property a_int_idRegistroSeleccionado As Integer
            Set(value As Integer)
                Me.ViewState("a_int_idRegistroSeleccionado") = value
            End Set
            Get
                Return CType(Me.ViewState("a_int_idRegistroSeleccionado"), Integer)
            End Get
        End Property

#End Region

#Region "Eventos"

        ''' <summary>
        ''' The dynamic views are built in Init so they exist on every request before ViewState and
        ''' postback events are processed.
        ''' </summary>
        Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
            ' Takes the last path segment and cuts it at .aspx; this must run before
            ' s_inicializarControles, which looks up the tab configuration and loads the main
            ' control by this name.
            m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
            s_inicializarControles()
            ' Points the base class popup at this page's popup control, so s_accionBarra, which
            ' uses popup, reaches the same control as the handlers that use popupInterno.
            Me.popup = popupInterno
        End Sub

        Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load

            ' Runs on postbacks as well, because m_bln_puedeEliminar is a plain field and has to
            ' be recomputed on every request.
            s_inicializarBotones()
            If Not IsPostBack Then
                ' URL parameters seed the grid filter and selection before the first bind, so a
                ' request with id shows only that record.
                s_parametrosURL()
                s_enlazarGrilla(sender, Nothing)
                ' Selects the URL id explicitly, even when the filtered grid returns more than one
                ' row and so did not select it itself.
                If (Request.QueryString("id") <> "") Then
                    s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Request.QueryString("id")))
                End If
            End If
        End Sub

        Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
            ' The toolbar sends an argument of the form prefix|name; s_accionBarra uses the part
            ' after the bar.
            s_accionBarra(CType(e, WebControls.CommandEventArgs).CommandArgument)
        End Sub

        ''' <summary>
        ''' Works as a two-step toggle: the first click puts the form into Buscar mode and clears
        ''' the selection, and a click while already in Buscar runs the search with the form's
        ''' filter.
        ''' </summary>
        Protected Sub imbBuscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
            If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
                s_estadoInicial()
                ' The ActualizaGrilla command name sends the form's filter through the first
                ' branch of s_enlazarGrilla.
                s_enlazarGrilla(sender, New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
                m_obj_formulario.Focus()
            Else
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
                a_int_idRegistroSeleccionado = 0
                s_llenarInformacion()
                s_estadoInicial()
            End If
        End Sub

        Protected Sub imbNuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
            ' s_estadoInicial runs before Insertar is set because on a first request, such as
            ' nuevo=1 from s_parametrosURL, it resets the form state to Buscar.
            s_estadoInicial()
            m_obj_formulario.Focus()
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Insertar
            s_llenarInformacion()
        End Sub

        ''' <summary>
        ''' Nothing is deleted here; the popup opens with the string eliminar|message|table|id, and
        ''' the record is deactivated in popup_aceptar once the user confirms.
        ''' </summary>
        Protected Sub imbEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
            popupInterno.a_str_titulo = Resources.res_controles.eliminar
            popupInterno.a_str_control = ""
            popupInterno.a_bol_mostrarSAMM = True
            popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & CType(a_int_idRegistroSeleccionado, String)
            popupInterno.a_bol_visible = True
            ' Refreshes the toolbar update panel so the popup appears in a partial postback.
            DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        End Sub

        ''' <summary>
        ''' Toggles the layout preference: a horizontal form writes 1, which Page_PreInit reads as
        ''' vertical, and a vertical form writes 0, which it reads as horizontal.
        ''' </summary>
        Protected Sub imbGirar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
            Dim l_cookie As HttpCookie

            If f_bol_formularioHorizontal() Then
                l_cookie = New HttpCookie("samm_disposicionPantalla", "1")
            Else
                l_cookie = New HttpCookie("samm_disposicionPantalla", "0")
            End If

            ' The hundred-year expiry keeps the preference in the browser for good.
            l_cookie.Expires = DateTime.Now.AddYears(100)
            Response.Cookies.Add(l_cookie)
            ' A redirect is needed because the master page can only change during PreInit of a new
            ' request.
            Response.Redirect(Request.RawUrl)

        End Sub

        ''' <summary>
        ''' A missing or empty preference, or the value 1, selects the vertical master; any other
        ''' value such as 0 selects horizontal. s_crearViews repeats this test so it loads the
        ''' matching formsH or formsV control.
        ''' </summary>
        Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
            Dim l_str_vistaPrederminiada As String = f_str_leerPreferencia("samm_disposicionPantalla")
            If (l_str_vistaPrederminiada <> "") AndAlso (l_str_vistaPrederminiada <> "1") Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        End Sub

        ''' <summary>
        ''' Tab-link handler: the clicked tab's command argument is the control name, which maps to
        ''' view svw_&lt;name&gt;.
        ''' </summary>
        Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
            s_mostrarTab(CType(e, WebControls.CommandEventArgs).CommandArgument)
        End Sub

        ''' <summary>
        ''' Shared selection routine, called for grid clicks, the URL id, a single search result and
        ''' a just-saved record.
        ''' </summary>
        Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)
            ' The Object argument is converted to Integer, so a non-numeric id throws an
            ' InvalidCastException.
            a_int_idRegistroSeleccionado = CType(e, WebControls.CommandEventArgs).CommandArgument
            ' Loads the loan for the current user; its state drives the toolbar, the sign buttons
            ' and the information panel below.
            Dim l_obj_equ_prestamo As New equ_prestamo(a_int_idRegistroSeleccionado, f_int_usuarioActual)

            ' Shows the active tab again so it rebinds to the new id; view IDs are svw_<name>, so
            ' dropping four characters gives the name, e.g. svw_inc_x gives inc_x.
            s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
            s_llenarInformacion(l_obj_equ_prestamo)

            m_obj_formulario.Focus()

            ' Tab links are enabled only once a record is selected, and s_estadoInicial disables
            ' them again.
            Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
            ' Link parameters are pipe-separated name,query entries; for id 42 this gives
            ' prestar,id=42|archivos,t=arc&tab=<table>&id=42.
            barraHerramientas.a_str_parametrosLink = "prestar,id=" & CType(a_int_idRegistroSeleccionado, String) & "|archivos,t=arc&tab=" & m_str_tabla & "&id=" & CType(a_int_idRegistroSeleccionado, String)
            ' This runs after s_llenarInformacion, so the hidden-button and enable settings that
            ' method applies for states 2 and 3 are replaced here before the toolbar is bound
            ' again.
            barraHerramientas.a_str_ocultarBotonBarra = ""

            ' Toolbar actions stay enabled only while the loan is in state 1 (solicitado); any
            ' other state disables all of them.
            barraHerramientas.a_bln_inhabilitarTodos = IIf(l_obj_equ_prestamo.a_int_id_estadoPrestamo = 1, False, True)

            barraHerramientas.s_enlazar(True)
            ' Even with delete permission, a record that Aplicacion reports as a default, checked
            ' by the form's uid with Nothing read as an empty string, cannot be deleted.
            If m_bln_puedeEliminar Then
                imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
            Else
                imbEliminar.Enabled = False
            End If
            ' Both panels are refreshed because this can run inside a partial postback that
            ' changed buttons and toolbar.
            DirectCast(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
            DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            ' Finds this page's configuration row; the sign buttons change only if a firmarReporte
            ' functionality under it exists for the current company.
            Dim l_dtt_gui As DataTable = samm_datos.tablas.f_dtt_ejecutarcomando("select top 1 id FROM [gui_funcionalidad] where  nombreControl = 'equ_prestamo' and active = 1 and id_tipoFuncionalidad = 3")
            If (l_dtt_gui.Rows.Count > 0 AndAlso samm_datos.gui_funcionalidad.f_dttgui_funcionalidades(" nombreControl= 'firmarReporte' and id_funcionalidad = " + CType(l_dtt_gui.Rows(0).Item("id"), String), "", "", f_str_empresaActual()).Rows.Count > 0) Then
                ' Signing is hidden while the loan is in state 1 and shown in any other state.
                If (l_obj_equ_prestamo.a_int_id_estadoPrestamo = 1) Then
                    CType(barraHerramientas.FindControl("imb_firmar"), controles.BotonImagen).Visible = False
                    CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).Visible = False
                Else
                    CType(barraHerramientas.FindControl("imb_firmar"), controles.BotonImagen).Visible = True
                    CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).Visible = True
                End If
            End If
            ' Resolves the report id for the loan format; the id is embedded in the sign and print
            ' popup queries below.
            Dim l_int_idreportePrestamo As Integer = reportes.samm_logica.RFI.f_int_idReporteXRDL("formatos/PrestamoHerramientas", f_str_empresaActual("rep_reporte"))
            ' Sign scripts are set only when the image button exists and is enabled; the link
            ' opens the report as PDF, and the image button also passes guardarPDF=1.
            If (Not barraHerramientas.FindControl("imb_firmar") Is Nothing AndAlso CType(barraHerramientas.FindControl("imb_firmar"), controles.BotonImagen).Enabled) Then
                CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','firma',null,null,'&qry=r=" & l_int_idreportePrestamo & "|id=" & a_int_idRegistroSeleccionado & "|acep=1&acep=1&exportPDF=1&key=rfi');return false;"
                CType(barraHerramientas.FindControl("imb_firmar"), controles.BotonImagen).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','firma',null,null,'&qry=r=" & l_int_idreportePrestamo & "|id=" & a_int_idRegistroSeleccionado & "|acep=1&acep=1&exportPDF=1&key=rfi&guardarPDF=1');return false;"
            End If

            ' Replaces the generic print handler set on first load in s_inicializarBotones with
            ' the loan report for the selected id.
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','firma',null,null,'&qry=r=" & l_int_idreportePrestamo & "|id=" & a_int_idRegistroSeleccionado & "&key=rfi&acep=1&exportPDF=1&guardarPDF=1');return false;"

        End Sub

        ''' <summary>
        ''' Sorting changes the visible rows, so the selection is cleared and the main tab returns
        ''' to its initial state.
        ''' </summary>
        Public Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar
            s_estadoInicial()
        End Sub

        ''' <summary>
        ''' Paging is handled the same way as sorting.
        ''' </summary>
        Public Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar
            s_estadoInicial()
        End Sub

#End Region

#Region "Métodos/Funciones"

        ''' <summary>
        ''' Recomputes button permissions from the current role on each request; the permission key
        ''' is the page file name, derived the same way as m_str_tabla.
        ''' </summary>
        Public Sub s_inicializarBotones()
            Dim l_obj_seguridad As New Seguridad
            l_obj_seguridad.s_setPermisos(f_str_rolActual)
            m_bln_puedeEliminar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
            imbImprimir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
            imbExportar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
            imbBuscar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
            ' The form control gets the same flags so its own buttons match the page's.
            m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

            If Not IsPostBack Then
                ' Set only on first load, because a later selection replaces this handler with the
                ' loan report and the value persists across postbacks.
                imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
            End If

            ' In a leaf company, create and share follow permissions; otherwise, for a table
            ' marked multi-company, create is disabled and share is left unchanged.
            If f_bln_empresaActualEsHoja() Then
                imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            Else
                If (Aplicacion.f_bol_tablaMultiempresa("equ_prestamo")) Then
                    imbNuevo.Enabled = False
                Else
                    imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                    imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
                End If
            End If
            imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
            imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
            ' Read after the company branch so the form gets the final create flag.
            m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

            imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
            m_obj_formulario.a_bln_puedeEditar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

            ' The icon shows the layout the rotate button switches to: a horizontal form shows the
            ' vertical icon.
            If f_bol_formularioHorizontal() Then
                imbGirar.ImageUrl = "~/images/botones/girarV.gif"
            Else
                imbGirar.ImageUrl = "~/images/botones/girarH.gif"
            End If

            ' The help URL carries the page file name, with any query string cut off, URL-encoded.
            imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & HttpUtility.UrlEncode(Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0)) & " ','_blank','');return false;"

            imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

        End Sub

        ''' <summary>
        ''' Builds the dynamic page structure; the MultiView is added to the master's cph_general
        ''' placeholder on every request so its controls and state come back on postbacks.
        ''' </summary>
        Public Sub s_inicializarControles()
            s_crearViews()
            ' Fills the information panel with an empty table, since no loan is loaded yet.
            s_llenarInformacion()

            Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

            Tabs.s_enlazar()
            barraHerramientas.s_enlazar(False)

            ' Only on first load; on postbacks the selection and tab state come back from
            ' ViewState.
            If Not IsPostBack Then
                s_estadoInicial()
            End If

        End Sub

        ''' <summary>
        ''' Renders the information table to plain HTML for infPrincipal and passes it the table
        ''' name and selected id, so callers set a_int_idRegistroSeleccionado first. With no loan
        ''' the panel is empty.
        ''' </summary>
        Public Sub s_llenarInformacion(Optional ByVal p_prestamo As equ_prestamo = Nothing)
            infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(p_prestamo), False)
            infPrincipal.a_str_tabla = m_str_tabla
            infPrincipal.a_int_id = a_int_idRegistroSeleccionado
            infPrincipal.s_eligeTabla()
        End Sub

        ''' <summary>
        ''' Builds a one-cell table of label and value pairs: name and code always, and state and
        ''' returned count once an id is selected. For states 2 and 3 it also rebinds the toolbar
        ''' with prestar hidden, so it changes more than the returned table.
        ''' </summary>
        Public Function f_tbl_Informacion(Optional ByVal p_prestamo As equ_prestamo = Nothing) As WebControls.Table
            Dim l_tbl_informacion As New WebControls.Table
            ' Nothing gives an empty table, which s_llenarInformacion renders as an empty panel.
            If p_prestamo Is Nothing Then
                Return l_tbl_informacion
            End If

            Dim l_tr_fila As New WebControls.TableRow
            Dim l_tbc_celda As New WebControls.TableCell

            With p_prestamo

                l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                Dim l_lbl_Texto, l_lbl_Etiqueta As Label
                l_lbl_Texto = New Label
                l_lbl_Etiqueta = New Label
                l_lbl_Texto.CssClass = "lbl_textoInformacion"
                l_lbl_Etiqueta.CssClass = "lbl_etiquetaInformacion"
                l_lbl_Etiqueta.Text = Resources.res_metadata.equ_prestamo_prestamo & ": "
                l_lbl_Texto.Text = .a_str_prestamo
                l_tbc_celda.Controls.Add(l_lbl_Etiqueta)
                l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                l_tbc_celda.Controls.Add(l_lbl_Texto)

                l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                l_lbl_Texto = New Label
                l_lbl_Etiqueta = New Label
                l_lbl_Texto.CssClass = "lbl_textoInformacion"
                l_lbl_Etiqueta.CssClass = "lbl_etiquetaInformacion"
                l_lbl_Etiqueta.Text = Resources.res_metadata.equ_prestamo_prestamo_codigo & ": "
                l_lbl_Texto.Text = .a_str_prestamo_codigo
                l_tbc_celda.Controls.Add(l_lbl_Etiqueta)
                l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                l_tbc_celda.Controls.Add(l_lbl_Texto)

                ' Tests the page's selected id, not the loan's own id, so after New, Duplicate or
                ' Search resets it to 0, the state section is skipped.
                If a_int_idRegistroSeleccionado > 0 Then
                    l_lbl_Texto = New Label
                    l_lbl_Etiqueta = New Label
                    l_lbl_Texto.CssClass = "lbl_textoInformacion"
                    l_lbl_Etiqueta.CssClass = "lbl_etiquetaInformacion"
                    l_lbl_Etiqueta.Text = Resources.res_metadata.equ_estadoprestamo_estadoprestamo & ": "
                    ' Only states 1, 2 and 3 have labels; any other value leaves the state text
                    ' empty.
                    Select Case p_prestamo.a_int_id_estadoPrestamo
                        Case 1
                            l_lbl_Texto.Text = Resources.res_etiquetas_equ.solicitado
                        Case 2
                            l_lbl_Texto.Text = Resources.res_etiquetas_equ.prestado
                            barraHerramientas.a_str_ocultarBotonBarra = "prestar"
                            barraHerramientas.a_bln_inhabilitarTodos = False
                            barraHerramientas.s_enlazar(True)
                        Case 3
                            l_lbl_Texto.Text = Resources.res_etiquetas_equ.devuelto
                            barraHerramientas.a_str_ocultarBotonBarra = "prestar"
                            barraHerramientas.a_bln_inhabilitarTodos = False
                            barraHerramientas.s_enlazar(True)
                    End Select
                    l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                    l_tbc_celda.Controls.Add(l_lbl_Etiqueta)
                    l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                    l_tbc_celda.Controls.Add(l_lbl_Texto)
                    ' Appends the returned-items ratio, which s_infoadicional adds only for state
                    ' 2.
                    s_infoadicional(l_tbc_celda, p_prestamo)
                End If
            End With
            l_tr_fila.Controls.Add(l_tbc_celda)
            l_tbl_informacion.Controls.Add(l_tr_fila)
            Return l_tbl_informacion
        End Function
        ''' <summary>
        ''' For a loan in state 2, adds a label with the count of returned items over lent items;
        ''' other states add nothing.
        ''' </summary>
        Public Sub s_infoadicional(ByRef td As WebControls.TableCell, ByRef t_obj As equ_prestamo)
            If t_obj.a_int_id_estadoPrestamo = 2 Then
                td.Controls.Add(New LiteralControl("<br/>"))
                Dim l_lbl_Texto, l_lbl_Etiqueta As Label
                l_lbl_Texto = New Label
                l_lbl_Etiqueta = New Label
                l_lbl_Texto.CssClass = "lbl_textoInformacion"
                l_lbl_Etiqueta.CssClass = "lbl_etiquetaInformacion"
                l_lbl_Etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "pestadoDevuelto")
                l_lbl_Texto.Text = f_str_equiposPrestados_devueltos(t_obj)
                td.Controls.Add(l_lbl_Etiqueta)
                td.Controls.Add(New LiteralControl("<br/>"))
                td.Controls.Add(l_lbl_Texto)
            End If
        End Sub
        ''' <summary>
        ''' Loads the active equipment rows of this loan in state 2, then counts those with a return
        ''' date after 1900-01-01 against the total; 5 rows with 2 dated returns gives 2/5.
        ''' </summary>
        Public Function f_str_equiposPrestados_devueltos(ByVal t_obj As equ_prestamo) As String
            Dim l_dtt_datos As DataTable = equ_prestamo_equipo.f_dttequ_prestamo_equipos("active = 1 and id_prestamo=" & CType(t_obj.a_int_id, String) + "and equ_prestamo_id_estadoPrestamo =" + CType(2, String), "", "id,fechaDevolucion_ff,id_equipo,equ_prestamo_id_estadoPrestamo", "")
            Dim l_dvw_datos As DataView
            l_dvw_datos = New DataView(l_dtt_datos)
            l_dvw_datos.RowFilter = "fechaDevolucion_ff > '1900-01-01 00:00:00'"
            Return l_dvw_datos.ToTable.Rows.Count & "/" & l_dtt_datos.Rows.Count
        End Function
        ''' <summary>
        ''' Activates view svw_&lt;name&gt;, finds the control of the same name inside it and calls
        ''' its public s_enlazar by reflection with the selected id, so each tab control must offer
        ''' s_enlazar taking one argument.
        ''' </summary>
        Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
            m_mvw.SetActiveView(DirectCast(m_mvw.FindControl("svw_" & p_str_nombreControl), WebControls.View))
            Dim l_mth_ordernarGrilla As MethodInfo
            Dim l_obj_asx As Object
            l_obj_asx = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
            ' If the control has no s_enlazar, GetMethod returns Nothing and the Invoke below
            ' throws inside the Try, so that error is rewrapped too.
            l_mth_ordernarGrilla = l_obj_asx.GetType.GetMethod("s_enlazar")

            Try
                l_mth_ordernarGrilla.Invoke(l_obj_asx, New Object() {a_int_idRegistroSeleccionado})
            Catch ex As Exception
                ' Invoke wraps errors raised in s_enlazar in a TargetInvocationException; the
                ' inner exception's message is shown and the inner exception is kept.
                Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
            End Try
        End Sub

        ''' <summary>
        ''' Reads this page's configuration row by control name, then its child rows ordered by
        ''' orden, and creates one view per child. Each view holds a full-width table: a
        ''' three-column cell with the loaded control, then a footer row with two 8-pixel corner
        ''' images around a filler cell.
        ''' </summary>
        Public Sub s_crearViews()
            Dim l_dtt_funcionalidaes As DataTable
            Dim l_dta_fila As DataRow
            Dim l_int_idfuncionalidad As Integer
            Dim l_tec_tabla As WebControls.Table
            Dim l_svw_view As WebControls.View
            Dim l_str_nombreControl As String
            Dim l_ctr_control As Control
            Dim l_tr_fila As WebControls.TableRow
            Dim l_tc_celda As WebControls.TableCell
            Dim l_int_indice As Integer = 0
            Dim l_img_imagen As WebControls.Image

            ' Single quotes in the table name are doubled inside the filter string.
            l_dtt_funcionalidaes = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CType(3, String) & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
            If (l_dtt_funcionalidaes.Rows.Count > 0) Then
                ' Only the first matching row is used when several exist.
                l_int_idfuncionalidad = CInt(l_dtt_funcionalidaes.Rows(0).Item("id"))
                l_dtt_funcionalidaes = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CType(1, String) & " and id_funcionalidad=" & CType(l_int_idfuncionalidad, String), "orden", "", "")

                m_mvw = New WebControls.MultiView
                For Each l_dta_fila In l_dtt_funcionalidaes.Rows
                    l_svw_view = New WebControls.View
                    l_svw_view.ID = "svw_" & CType(l_dta_fila("nombreControl"), String)
                    l_tec_tabla = New Table
                    l_tec_tabla.CellPadding = 0
                    l_tec_tabla.CellSpacing = 0
                    l_tec_tabla.Width = Unit.Percentage(100)

                    l_tr_fila = New WebControls.TableRow
                    l_tc_celda = New WebControls.TableCell
                    l_tc_celda.ColumnSpan = 3
                    l_tc_celda.CssClass = "tbl_marcoFormulario"

                    ' Child tabs load from the equ controls folder; the row whose name equals the
                    ' page name is the main form, loaded from formsH or formsV to match the master
                    ' chosen in PreInit.
                    If l_dta_fila("nombreControl") <> m_str_tabla Then
                        l_str_nombreControl = l_dta_fila("nombreControl")
                        l_ctr_control = LoadControl("~/controles/equ/" & l_str_nombreControl & ".ascx")
                    Else
                        l_str_nombreControl = m_str_tabla
                        Dim l_str_vistaPrederminiada As String = f_str_leerPreferencia("samm_disposicionPantalla")
                        If (l_str_vistaPrederminiada <> "") AndAlso (l_str_vistaPrederminiada <> "1") Then
                            l_ctr_control = LoadControl("~/controles/formsH/" & l_str_nombreControl & ".ascx")
                        Else
                            l_ctr_control = LoadControl("~/controles/formsV/" & l_str_nombreControl & ".ascx")
                        End If
                        ' The assignment requires the main control to derive from formularioASCX;
                        ' its ActualizaGrilla event, such as after a save, rebinds the grid
                        ' through s_enlazarGrilla.
                        m_obj_formulario = l_ctr_control
                        AddHandler CType(l_ctr_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                    End If
                    ' The ID equals the control name so s_mostrarTab can find it inside
                    ' svw_<name>.
                    l_ctr_control.ID = l_str_nombreControl
                    l_tc_celda.Controls.Add(l_ctr_control)

                    l_tr_fila.Controls.Add(l_tc_celda)
                    l_tec_tabla.Controls.Add(l_tr_fila)

                    l_tr_fila = New WebControls.TableRow

                    l_tc_celda = New WebControls.TableCell
                    l_img_imagen = New Image
                    l_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"

                    l_tc_celda.Controls.Add(l_img_imagen)
                    l_tc_celda.HorizontalAlign = HorizontalAlign.Left
                    l_tc_celda.Width = Unit.Pixel(8)
                    l_tr_fila.Controls.Add(l_tc_celda)

                    l_tc_celda = New WebControls.TableCell
                    l_tc_celda.CssClass = "td_pieFormulario"
                    l_tr_fila.Controls.Add(l_tc_celda)

                    l_tc_celda = New WebControls.TableCell
                    l_img_imagen = New Image
                    l_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                    l_tc_celda.Controls.Add(l_img_imagen)
                    l_tc_celda.HorizontalAlign = HorizontalAlign.Right
                    l_tc_celda.Width = Unit.Pixel(8)
                    l_tr_fila.Controls.Add(l_tc_celda)
                    l_tec_tabla.Controls.Add(l_tr_fila)

                    l_svw_view.Controls.Add(l_tec_tabla)
                    m_mvw.Views.Add(l_svw_view)
                    l_int_indice = l_int_indice + 1
                Next
                ' The first view by orden is active by default, and the fixed ID keeps child
                ' control IDs stable across postbacks.
                m_mvw.ActiveViewIndex = 0
                m_mvw.ID = "mvw_secciones"
            End If
        End Sub

        ''' <summary>
        ''' Rebinds the grid. ActualizaGrilla and filtroAvanzado take the filter from the argument,
        ''' guardarregistro keeps the grid's filter and selects the saved record, and any other
        ''' event or Nothing reuses the stored grid filter.
        ''' </summary>
        Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)
            Dim l_str_filtro As String = ""
            Dim l_dta_datos As DataTable 'tabla de datos

            If e IsNot Nothing AndAlso TypeOf e Is WebControls.CommandEventArgs Then
                ' The first two command names are compared lowercased; filtroAvanzado must match
                ' exactly.
                If CType(e, WebControls.CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then
                    l_str_filtro = CType(e, WebControls.CommandEventArgs).CommandArgument
                ElseIf CType(e, WebControls.CommandEventArgs).CommandName.ToLower() = "guardarregistro" Then
                    l_str_filtro = griPrincipal.a_str_filtro
                    ' When the grid is sorted by modification date or not sorted at all, the saved
                    ' record is the newest and sits in the first row, so index 0 is selected.
                    If (Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing) Then
                        griPrincipal.a_int_indiceSeleccionado = 0
                    End If
                    griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                    s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
                ElseIf CType(e, WebControls.CommandEventArgs).CommandName = "filtroAvanzado" Then
                    l_str_filtro = CType(e, WebControls.CommandEventArgs).CommandArgument
                    ' Advanced filters come as filter@message, so a=1@Text gives filter a=1 and
                    ' message Text; a non-empty value without @ throws on index 1.
                    If (l_str_filtro <> "") Then
                        griPrincipal.a_str_mensajeFiltro = l_str_filtro.Split("@")(1)
                        l_str_filtro = l_str_filtro.Split("@")(0)
                    End If
                End If
            Else
                l_str_filtro = griPrincipal.a_str_filtro
            End If

            If l_str_filtro Is Nothing Then
                l_str_filtro = ""
            End If

            ' Quotes and percent-quote pairs are swapped for tokens before registering, and the
            ' export URL carries whatever f_str_registrarFiltro returns for that string.
            imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" + web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
            DirectCast(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

            ' The first query only counts matching rows, using the company filter for
            ' equ_prestamo, to size the pager.
            l_dta_datos = equ_prestamo.f_dttequ_prestamos(l_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("equ_prestamo"))
            griPrincipal.s_establecerCantidadTotalRegistros(CInt(l_dta_datos.Rows(0).Item("cuenta")))
            ' The second query fetches the rows, newest modification first, with a row limit from
            ' Aplicacion and the configured grid columns; the company filter applies only when the
            ' table is multi-company.
            l_dta_datos = equ_prestamo.f_dttequ_prestamos(l_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("equ_prestamo", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("equ_prestamo"), f_str_empresaActual(), ""))
            griPrincipal.a_str_filtro = l_str_filtro
            griPrincipal.s_enlazar(l_dta_datos, False)
            ' A single result selects itself unless the form is inserting; And evaluates both
            ' sides, so m_obj_formulario must already exist.
            If l_dta_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Insertar Then
                griPrincipal.a_int_indiceSeleccionado = 0
                s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", l_dta_datos.Rows(0).Item("id")))
            Else
                s_llenarInformacion()
            End If

        End Sub

        ''' <summary>
        ''' Resets the selection in page, grid and form (0, -1, 0, 0), shows the main tab, and
        ''' disables tab links, delete and every toolbar button except buscar. The form state is
        ''' forced to Buscar only on first load, so callers on postbacks keep Insertar or Duplicar.
        ''' </summary>
        Public Sub s_estadoInicial()
            a_int_idRegistroSeleccionado = 0
            griPrincipal.a_int_indiceSeleccionado = -1
            griPrincipal.a_int_valorSeleccionado = 0
            m_obj_formulario.a_int_idRegistroSeleccionado = 0

            If Not IsPostBack Then
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
            End If

            ' Rebinds the main form with id 0 through s_mostrarTab.
            s_mostrarTab(m_str_tabla)

            Tabs.s_inhabilitarLinks()
            imbEliminar.Enabled = False
            barraHerramientas.a_bln_inhabilitarTodos = True
            barraHerramientas.a_str_mostrarBotonBarra = "buscar"
            barraHerramientas.s_enlazar(False)
            s_removerSeleccionGrilla(griPrincipal)
        End Sub

        ''' <summary>
        ''' Opens a module popup for a toolbar command prefix|name. The module is the first three
        ''' letters of the folder above the page, so .../equ/page.aspx gives equ; the title comes
        ''' from resource set res_etiquetas_&lt;module&gt; and the control is
        ''' &lt;module&gt;/&lt;name&gt;.ascx.
        ''' </summary>
        Private Sub s_accionBarra(ByVal p_str_comando As String)

            Dim l_str_modulo As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)


            Dim l_ResourceManager As System.Resources.ResourceManager
            l_ResourceManager = New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_modulo, Assembly.Load("App_GlobalResources"))


            popup.a_str_titulo = l_ResourceManager.GetString(p_str_comando.Split("|")(1))


            popup.a_str_control = l_str_modulo & "/" & p_str_comando.Split("|")(1) & ".ascx"
            ' The popup parameter is the selected id, converted to text.
            popup.a_str_parametro = a_int_idRegistroSeleccionado
            popup.a_bol_visible = True

        End Sub

        ''' <summary>
        ''' Handles a confirmed popup by command name: filtroAvanzado rebinds with the advanced
        ''' filter, aceptarConfirmar with eliminar deactivates the record, and prestar rebinds the
        ''' lending tab; the detail panel is refreshed whenever e is not Nothing.
        ''' </summary>
        Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar
            If e IsNot Nothing Then
                If CType(e, WebControls.CommandEventArgs).CommandName = "filtroAvanzado" Then
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
                    s_enlazarGrilla(sender, e)
                    s_estadoInicial()
                End If

                If CType(e, WebControls.CommandEventArgs).CommandName = "aceptarConfirmar" Then
                    If CType(e, WebControls.CommandEventArgs).CommandArgument = "eliminar" Then
                        Dim l_str_resultado As String = ""

                        ' Deletion only deactivates: the loan is saved with active False through
                        ' f_strActivar, and a non-empty result is an error message, which is
                        ' thrown.
                        l_str_resultado = New equ_prestamo(f_int_usuarioActual) With {.a_int_id = a_int_idRegistroSeleccionado, .a_bol_active = False}.f_strActivar(Nothing)

                        If l_str_resultado <> "" Then
                            Throw New Exception(l_str_resultado)
                        End If

                        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
                        ' The grid is rebound with its stored filter, then the selection is
                        ' cleared, since the deactivated id is no longer listed.
                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                    End If
                End If
                If CType(e, WebControls.CommandEventArgs).CommandName = "prestar" Then
                    ' The lending tab is rebound only when the second view (index 1) is active.
                    If m_mvw.ActiveViewIndex = 1 Then
                        s_mostrarTab("inc_herramientasPrestamo")
                    End If
                End If
                DirectCast(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
            End If
        End Sub
        ''' <summary>
        ''' Applies first-load URL options: nuevo=1 starts a new record, id=&lt;n&gt; preselects
        ''' that id and filters the grid to it, and qry=&lt;key&gt; adds a registered filter.
        ''' </summary>
        Private Sub s_parametrosURL()
            If Request.QueryString("nuevo") = "1" Then
                imbNuevo_Click(Nothing, Nothing)
            End If
            If Request.QueryString("id") <> "" Then
                ' CInt throws on a non-numeric id.
                a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
                griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
                griPrincipal.a_str_filtro = "id=" & CType(CInt(Request.QueryString("id")), String)
                griPrincipal.a_int_indiceSeleccionado = 0
                s_mostrarTab(m_str_tabla)
            End If
            ' With id=7 and a registered filter F, the grid filter becomes id=7 and F.
            If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
                If griPrincipal.a_str_filtro <> "" Then
                    griPrincipal.a_str_filtro += " and "
                End If
                griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
            End If
        End Sub

        Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
            ' Duplicar is set before s_estadoInicial, which changes the form state only on first
            ' load, so the mode survives while the selected id is reset to 0.
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
            s_estadoInicial()
            m_obj_formulario.Focus()
            s_llenarInformacion()
        End Sub

#End Region

    End Class
End Namespace
