' Runs a list-and-detail page for gas_gasto records: a paged grid, a detail area whose tabs come
' from configured sections, a summary panel, and a toolbar whose buttons depend on the selected
' record's type and document state. PreInit picks the horizontal or vertical master page from a
' stored layout preference. Init takes the page name from the URL and builds the section views.
' Load then applies role permissions and, on the first request, reads URL parameters and binds the
' grid. Selecting a record goes through s_seleccionarItemGrilla, which refreshes the section,
' toolbar, summary and buttons, and s_estadoInicial clears that selection everywhere.
' m_obj_formulario is set in Init, so every later handler depends on s_crearViews having run
' first.
Imports System.Resources
Imports System.Reflection
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Class frm_gas_gasto
    Inherits FormularioASPX
    ''' <summary>
    ''' One View per configured section, named "svw_" plus the section's control name; it stays
    ''' Nothing when no tab row matches the page name.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main form section, the one whose name equals m_str_tabla; its state, permissions and
    ''' selected id are driven from this page.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page name taken from the URL; it is the key for permissions, tab configuration, the main
    ''' form control, popups and links.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Delete permission from the current role, recomputed on each Load and combined with the
    ''' default-record check when a row is selected.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean
    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        ' Takes the last path segment and keeps the text before ".aspx", so a path ending in
        ' "/gas/gas_gasto.aspx" gives "gas_gasto".
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        ' Dynamic controls are rebuilt here on every request, before Load, so their ViewState and
        ' events (such as ActualizaGrilla) are restored on postbacks.
        s_inicializarControles()
    End Sub
    ''' <summary>
    ''' Selected record id, kept in ViewState so it survives postbacks; 0 means no selection.
    ''' </summary>
    Property a_int_idRegistroSeleccionado As Integer
        Get
            ' An unset ViewState entry returns Nothing, which converts to 0, the same value
            ' s_estadoInicial writes for no selection.
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles Me.Load

        ' Permissions are reapplied on every request because button states are set here rather
        ' than persisted.
        s_inicializarBotones()
        If Not IsPostBack Then
            s_parametrosURL()
            ' The filter that s_parametrosURL put on the grid is used here, because a Nothing
            ' argument makes s_enlazarGrilla fall back to the grid's own filter.
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
        ' Points the inherited popup at this page's popup control so s_accionBarra can use it on
        ' every request.
        popup = popupInterno
    End Sub

    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar sends a "prefix|name" command string that s_accionBarra splits.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' Acts as a two-step toggle: in state value 1 it runs the search with the form's filter,
        ' otherwise it puts the form into search mode and clears the selection.
        If m_obj_formulario.a_enu_estadoFormulario = 1 Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        ' State 0 is set after the reset; s_enlazarGrilla also checks for this value and then
        ' skips selecting a single matching row automatically.
        m_obj_formulario.a_enu_estadoFormulario = 0
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Parameter format is "eliminar|message|page name|id"; popup_aceptar reacts to CommandName
        ' "aceptarConfirmar" with argument "eliminar".
        popupInterno.a_str_parametro = "eliminar" & "|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim m_cok_MyCookie As HttpCookie
        ' Writes the opposite layout: "1" is read by PreInit as vertical, "0" as horizontal.
        If f_bol_formularioHorizontal() = True Then
            m_cok_MyCookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            m_cok_MyCookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        m_cok_MyCookie.Expires = Date.Now.AddYears(100)
        Response.Cookies.Add(m_cok_MyCookie)
        ' Redirects to the same URL because the master page can only change in PreInit, on a new
        ' request.
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        ' Only a non-empty value other than "1" selects the horizontal master; a missing
        ' preference falls back to vertical, the same rule s_crearViews uses for the form control.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Event adapter: the tab name comes in as the CommandArgument.
        Call s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim gasto As gas_gasto
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' View IDs are "svw_" plus the control name, so dropping the first four characters reloads
        ' the current tab, e.g. "svw_gas_gasto" becomes "gas_gasto".
        Call s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        'Se agrega logica para ocultar o mostrar el boton aprobarGasto
        gasto = New gas_gasto(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        barraHerramientas.a_bln_inhabilitarTodos = False
        ' Each assignment replaces the whole list of hidden buttons rather than adding to it. Type
        ' 2 always hides aprobarGasto; state CER also hides legalizar, NUE and APR hide
        ' deslegalizar, ANU hides both, and any other state hides only aprobarGasto.
        If gasto.a_int_id_tipogasto = 2 Then
            barraHerramientas.a_str_ocultarBotonBarra = "aprobarGasto"
            Dim gasto_estadoTipoDocumento As doc_estadoTipoDocumento
            gasto_estadoTipoDocumento = New doc_estadoTipoDocumento(gasto.a_int_id_estadoTipoDocumento, -1)
            If gasto_estadoTipoDocumento.a_str_estadoTipoDocumento_codigo = "CER" Then
                barraHerramientas.a_str_ocultarBotonBarra = "aprobarGasto,legalizar"
            End If
            If gasto_estadoTipoDocumento.a_str_estadoTipoDocumento_codigo = "NUE" Then
                barraHerramientas.a_str_ocultarBotonBarra = "aprobarGasto,deslegalizar"
            End If
            If gasto_estadoTipoDocumento.a_str_estadoTipoDocumento_codigo = "APR" Then
                barraHerramientas.a_str_ocultarBotonBarra = "aprobarGasto,deslegalizar"
            End If
            If gasto_estadoTipoDocumento.a_str_estadoTipoDocumento_codigo = "ANU" Then
                barraHerramientas.a_str_ocultarBotonBarra = "aprobarGasto,legalizar,deslegalizar"
            End If
        ElseIf gasto.a_int_id_tipogasto = 1 Then
            Dim gasto_estadoTipoDocumento As doc_estadoTipoDocumento = New doc_estadoTipoDocumento(gasto.a_int_id_estadoTipoDocumento, -1)
            If gasto_estadoTipoDocumento.a_str_estadoTipoDocumento_codigo = "NUE" Then
                barraHerramientas.a_str_ocultarBotonBarra = "legalizar"
            ElseIf gasto_estadoTipoDocumento.a_str_estadoTipoDocumento_codigo = "APR" Then
                barraHerramientas.a_str_ocultarBotonBarra = "aprobarGasto"
            Else
                barraHerramientas.a_str_ocultarBotonBarra = "aprobarGasto,legalizar"
            End If


        End If

        ' Link parameters are in the form "archivos,t=arc&tab=<page>&id=<id>", so the attachments
        ' link targets the selected record.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.s_enlazar(True)
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar = True Then
            ' Delete needs both the role permission and a record that the application does not
            ' mark as a default record; a missing uid is checked as an empty string.
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
        ' Replaces the print script set in s_inicializarBotones so the printout is for the
        ' selected id.
        imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub


    ''' <summary>
    ''' Sorting or paging puts the page back to its initial state, with no row selected and the
    ''' toolbar disabled.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar

        s_estadoInicial()
    End Sub
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    Public Sub s_inicializarBotones()
        Dim miSeguridad As Seguridad
        miSeguridad = New Seguridad()
        miSeguridad.s_setPermisos(f_str_rolActual)


        ' Each permission is checked against the page name from the URL, the same value Page_Init
        ' stores in m_str_tabla.
        m_bln_puedeEliminar = miSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = miSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = miSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = miSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        ' On postbacks the print script keeps whatever s_seleccionarItemGrilla last set, including
        ' the record id.
        If IsPostBack = False Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        ' New and Share follow the role when the current company is a leaf. Otherwise, for a
        ' multi-company table, New is disabled and Share is left as it was.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = miSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = miSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("gas_gasto") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = miSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = miSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If
        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = miSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' The form's create, search and edit flags mirror the buttons so the form control applies
        ' the same permissions.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('gas_detalleGasto','gas');return false;"
        m_obj_formulario.a_bln_puedeEditar = miSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        If f_bol_formularioHorizontal() = True Then
            ' The icon shows the orientation the page will switch to.
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub


    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()
        ' The MultiView must be in the control tree during Init for its views and the ViewState of
        ' its child controls to work across postbacks.
        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        ' Initial state only on the first request; on postbacks the selection restored from
        ' ViewState is kept.
        If IsPostBack = False Then s_estadoInicial()
    End Sub
    Public Sub s_llenarInformacion()
        ' The summary table is rendered to plain HTML and passed to the info control with the page
        ' name and selected id.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub
    ''' <summary>
    ''' Builds a single-cell table with the label and value of the selected record's name and code,
    ''' loaded for the current user.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim lit_etiqueta, lit_valor As Label
        Dim gasto As gas_gasto

        f_tbl_Informacion = New Table()
        gasto = New gas_gasto(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        Dim tr As New TableRow()
        Dim tc As New TableCell()

        tc.Controls.Add(New LiteralControl("<br/>"))

        lit_valor = New Label()
        lit_etiqueta = New Label()
        lit_valor.CssClass = "lbl_textoInformacion"
        lit_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lit_etiqueta.Text = Resources.res_metadata.gas_gasto_gasto & ": "
        lit_valor.Text = gasto.a_str_gasto
        tc.Controls.Add(lit_etiqueta)
        tc.Controls.Add(New LiteralControl("<br/>"))
        tc.Controls.Add(lit_valor)
        tc.Controls.Add(New LiteralControl("<br/>"))

        lit_valor = New Label()
        lit_etiqueta = New Label()
        lit_valor.CssClass = "lbl_textoInformacion"
        lit_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lit_etiqueta.Text = Resources.res_metadata.gas_gasto_gasto_codigo & ": "
        lit_valor.Text = gasto.a_str_gasto_codigo
        tc.Controls.Add(lit_etiqueta)
        tc.Controls.Add(New LiteralControl("<br/>"))
        tc.Controls.Add(lit_valor)

        tr.Controls.Add(tc)
        f_tbl_Informacion.Controls.Add(tr)
    End Function
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim m_met_metodo As Reflection.MethodInfo
        Dim m_obj_control As Object
        ' Relies on the naming set in s_crearViews: view "svw_<name>" contains a control whose ID
        ' is "<name>".
        m_mvw.SetActiveView(DirectCast(m_mvw.FindControl("svw_" & p_str_nombreControl), View))
        m_obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Late binding lets any section control type work as long as it has a public s_enlazar
        ' that takes the record id.
        m_met_metodo = m_obj_control.GetType().GetMethod("s_enlazar")
        Try
            m_met_metodo.Invoke(m_obj_control, {a_int_idRegistroSeleccionado})
        Catch m_exc_excepcion As Exception
            ' Invoke wraps exceptions thrown inside the control in an outer exception, so the
            ' inner one, when present, supplies the message and cause.
            Throw New Exception("Error no controlado: " & If(m_exc_excepcion.InnerException, m_exc_excepcion).Message, If(m_exc_excepcion.InnerException, m_exc_excepcion))
        End Try
    End Sub
    Public Sub s_crearViews()
        Dim m_dtt_tabsForm As DataTable
        Dim m_int_idDetalle As Integer
        Dim m_vew_seccion As View
        Dim m_ctl_control As Control
        Dim m_str_nombreControl As String
        Dim m_tbl_tabla As Table
        Dim m_trw_fila As TableRow
        Dim m_tdc_celda As TableCell
        Dim m_int_indice As Integer = 0

        ' Looks up the tab entry whose control name equals the page name; single quotes are
        ' doubled so the name stays a valid string literal in the filter.
        m_dtt_tabsForm = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.tab & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If m_dtt_tabsForm.Rows.Count > 0 Then
            m_int_idDetalle = m_dtt_tabsForm.Rows(0)("id")
            ' Loads that tab's sections in "orden" order; the first one becomes the active view.
            m_dtt_tabsForm = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.seccion & " and id_funcionalidad=" & m_int_idDetalle, "orden", "", "")
            m_mvw = New MultiView()

            For Each m_drw_fila As DataRow In m_dtt_tabsForm.Rows
                m_vew_seccion = New View()
                m_vew_seccion.ID = "svw_" & m_drw_fila("nombreControl")
                m_tbl_tabla = New Table()
                'elimina los espacios que separan a los controles en las secciones
                m_tbl_tabla.CellPadding = 0
                m_tbl_tabla.CellSpacing = 0
                m_tbl_tabla.Width = New Unit(100, UnitType.Percentage)
                m_trw_fila = New TableRow()
                m_tdc_celda = New TableCell()
                m_tdc_celda.ColumnSpan = 3
                m_tdc_celda.CssClass = "tbl_marcoFormulario"
                ' The section with the page's own name is the main form. It is loaded from formsH
                ' or formsV by the layout preference, and its ActualizaGrilla event rebinds the
                ' grid. Other sections come from the gas folder.
                If m_drw_fila("nombreControl") <> m_str_tabla Then
                    m_str_nombreControl = m_drw_fila("nombreControl")
                    m_ctl_control = LoadControl("~/controles/gas/" & m_str_nombreControl & ".ascx")
                Else
                    m_str_nombreControl = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        m_ctl_control = LoadControl("~/controles/formsH/" & m_str_nombreControl & ".ascx")
                    Else
                        m_ctl_control = LoadControl("~/controles/formsV/" & m_str_nombreControl & ".ascx")
                    End If
                    m_obj_formulario = CType(m_ctl_control, formularioASCX)
                    AddHandler CType(m_ctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If
                ' The ID must equal the section name, because s_mostrarTab looks the control up by
                ' that name.
                m_ctl_control.ID = m_str_nombreControl
                m_tdc_celda.Controls.Add(m_ctl_control)
                m_trw_fila.Controls.Add(m_tdc_celda)
                m_tbl_tabla.Controls.Add(m_trw_fila)

                ' Footer row: 8-pixel left and right corner images around a styled middle cell.
                m_trw_fila = New TableRow()
                m_tdc_celda = New TableCell()
                Dim m_img_pieIzq As New Image
                m_img_pieIzq.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                m_tdc_celda.Controls.Add(m_img_pieIzq)
                m_tdc_celda.HorizontalAlign = HorizontalAlign.Left
                m_tdc_celda.Width = New Unit(8, UnitType.Pixel)
                m_trw_fila.Controls.Add(m_tdc_celda)
                m_tdc_celda = New TableCell()
                m_tdc_celda.CssClass = "td_pieFormulario"
                m_trw_fila.Controls.Add(m_tdc_celda)
                m_tdc_celda = New TableCell()
                Dim m_img_pieDer As New Image
                m_img_pieDer.ImageUrl = "../../images/interfaz/pieFormDer.png"
                m_tdc_celda.Controls.Add(m_img_pieDer)
                m_tdc_celda.HorizontalAlign = HorizontalAlign.Right
                m_tdc_celda.Width = New Unit(8, UnitType.Pixel)
                m_trw_fila.Controls.Add(m_tdc_celda)
                m_tbl_tabla.Controls.Add(m_trw_fila)

                m_vew_seccion.Controls.Add(m_tbl_tabla)
                m_mvw.Views.Add(m_vew_seccion)
                m_int_indice += 1
            Next
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim m_dtt_tabla As DataTable
        Dim m_str_filtro As String = ""

        ' Picks the filter: "actualizagrilla" uses the command argument, "guardarregistro" keeps
        ' the grid's filter and selects the saved record, and a Nothing or non-command argument
        ' reuses the grid's filter.
        If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                m_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then     'Asignación de página inicial y filtro para la grilla
                m_str_filtro = griPrincipal.a_str_filtro
                ' After a save the grid goes back to its first row position when sorting is by
                ' modification date or not set.
                If (Session("columna_Ordenar") = "fechaModificacion") Or (Session("columna_Ordenar") = Nothing) Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If

        Else
            m_str_filtro = griPrincipal.a_str_filtro
        End If
        If m_str_filtro Is Nothing Then m_str_filtro = ""
        'actualizar página de exportación
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(m_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query gets only the count for the paging control; its company argument is
        ' always passed, unlike the data query below.
        m_dtt_tabla = gas_gasto.f_dttgas_gastos(m_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("gas_gasto"))
        griPrincipal.s_establecerCantidadTotalRegistros(m_dtt_tabla.Rows(0)("cuenta"))

        ' The data query is ordered by newest modification; the company restriction is passed only
        ' for multi-company tables.
        m_dtt_tabla = gas_gasto.f_dttgas_gastos(m_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(m_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("gas_gasto", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("gas_gasto") = True, f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = m_str_filtro
        griPrincipal.s_enlazar(m_dtt_tabla, False)

        ' A single result is selected automatically unless the form is in state 0.
        If m_dtt_tabla.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> 0 Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", m_dtt_tabla.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub
    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' On postbacks the form keeps its current state, so callers that set Buscar or Duplicar
        ' before calling this are not overridden.
        If IsPostBack = False Then m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False

        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)
    End Sub
    
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' This local name hides the field: it is the first three characters of the folder segment,
        ' so ".../gas/page.aspx" gives "gas", which selects the resource set "res_etiquetas_gas".
        Dim m_str_tabla = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim m_rsm_manejadorRecursos As New ResourceManager("Resources.res_etiquetas_" & m_str_tabla, Assembly.Load("App_GlobalResources"))
        If p_str_comando.Split("|")(0) = "importarGastos" Then
            ScriptManager.RegisterStartupScript(Me.Page, GetType(System.Web.UI.Page), "importar", "javascript: popup_ventanaNuevo('gas_detalleGasto','gas')", True)
        Else
            ' The part after "|" is both the resource key for the title and the popup's control
            ' file, e.g. "x|pop_deslegalizar" loads "gas/pop_deslegalizar.ascx".
            popup.a_str_titulo = m_rsm_manejadorRecursos.GetString(p_str_comando.Split("|")(1))
            popup.a_str_control = m_str_tabla & "/" & p_str_comando.Split("|")(1) & ".ascx"
            popup.a_str_parametro = a_int_idRegistroSeleccionado

            If popup.a_str_control = "gas/pop_deslegalizar.ascx" Then
                popup.a_str_titulo = "Deslegalizado"
            End If
            popup.a_bol_visible = True
        End If
    End Sub

    Protected Sub popup_aceptar(sender As Object, e As System.EventArgs) Handles popupInterno.aceptar

        Dim mensaje As String
        'se revisa si se invoca el evento aceptar desde el popup de confirmar
        If e Is Nothing = False Then
            Dim ordenes As String = CType(e, CommandEventArgs).CommandName
            If ordenes = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim obj_tabla As gas_gasto = New gas_gasto(f_int_usuarioActual)
                    mensaje = ""
                    obj_tabla.a_int_id = a_int_idRegistroSeleccionado
                    ' Delete marks the record inactive through f_strActivar; any non-empty message
                    ' returned is raised as an exception.
                    obj_tabla.a_bol_active = False
                    mensaje = obj_tabla.f_strActivar(Nothing)
                    If mensaje <> "" Then
                        Throw New Exception(mensaje)
                    Else
                        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
                        ' The grid is rebound with its current filter before the reset so the
                        ' inactive row is no longer listed.
                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                        CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
                    End If
                End If
            End If
            If ordenes = "legalizar" Or ordenes = "aprobar" Then
                ' Selecting the record again after legalizing or approving recomputes the hidden
                ' toolbar buttons for its new document state.
                s_seleccionarItemGrilla(Nothing, New CommandEventArgs("", a_int_idRegistroSeleccionado))
                CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        End If

    End Sub
    Private Sub s_parametrosURL()
        ' "nuevo=1" behaves exactly like pressing the New button.
        If Request.QueryString("nuevo") = "1" Then imbNuevo_Click(Nothing, Nothing)
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' With an id the grid is limited to that record and its first row is marked selected,
            ' for example "id=5".
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        ' A registered filter named by "qry" is joined with " and ", e.g. "id=5 and <registered
        ' filter>".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro += " and "
            End If
            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' Duplicar must be set before s_estadoInicial; on this postback the reset keeps the state
        ' and only clears the selection.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()

    End Sub
End Class
End Namespace
