' Drives a grid-plus-form page for commission records, using a table name taken from the page's
' own file name. Init builds one MultiView tab per configured functionality, loads the main form
' control into one of them and wires that form's ActualizaGrilla event back to the grid binder.
' Load then sets the toolbar buttons from role permissions and, on the first request only, applies
' URL parameters and binds the grid. Selecting a grid row stores its id in ViewState, rebinds the
' active tab through reflection, refreshes the information panel and enables the toolbar and tab
' links, while s_estadoInicial undoes all of that. Deletion goes through a confirmation popup and
' deactivates the record instead of removing it.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports website.samm_controles

Namespace samm_web
Public Class frm_com_comision
    Inherits FormularioASPX

    ''' <summary>
    ''' Holds one View per tab and is created in s_crearViews. Every later method that shows a tab
    ''' depends on it.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main form control, which s_crearViews assigns when it loads the tab whose control name
    ''' equals m_str_tabla.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx". It is used as the permission key, the tab and control name,
    ''' and the table name passed to popups and links.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Set from the "eliminar" permission on every request. It is checked again on each selection,
    ''' together with the default-record test.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Id of the selected record, kept in ViewState so it survives postbacks. A value of 0 means
    ''' nothing is selected.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado As Integer
        Get
            ' If the key has never been set, ViewState returns Nothing, and the Integer conversion
            ' turns it into 0.
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' For a path such as /forms/com/com_comision.aspx, the last segment is com_comision.aspx,
        ' and splitting it on ".aspx" leaves com_comision.
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        ' Runs in Init so the dynamically loaded tab controls exist before ViewState and postback
        ' events are processed.
        s_inicializarControles()
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, because permissions and client-side scripts are set up again each
        ' time.
        s_inicializarBotones()
        If (Not Page.IsPostBack) Then
            ' Must run before the grid is bound: it can preset griPrincipal.a_str_filtro, and the
            ' binder reads that filter when it gets no event arguments.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            ' The selection is repeated after binding so the form, tabs and toolbar reflect the
            ' record named in the query string.
            If (Request.QueryString("id") <> "") Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar passes a pipe-separated command, and s_accionBarra uses its second field.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Actualiza la grilla con el filtro de búsqueda especificado
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' Works as a two-step toggle. The first click puts the form into search mode and clears
        ' the selection, and a click while already in search mode applies the form's filter to the
        ' grid.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            Call s_estadoInicial()
            ' Selection is reset before rebinding. If the filter returns exactly one row, the
            ' binder then selects that row automatically.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            Call s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' Clearing the selection first keeps the form from showing the previous record when it
        ' switches into create mode.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.crear
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated payload for the popup: action, confirmation message, table name and id.
        ' For example "eliminar|<message>|com_comision|42".
        popupInterno.a_str_parametro = "eliminar" & "|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the master page's upp_barra UpdatePanel so the popup change is rendered during
        ' an asynchronous postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cok_girar As HttpCookie
        ' Writes the value that PreInit compares. "1" selects the vertical master, and any other
        ' non-empty value selects the horizontal one.
        If f_bol_formularioHorizontal() Then
            cok_girar = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cok_girar = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' A 100-year expiry makes the layout choice effectively permanent for this browser.
        cok_girar.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cok_girar)
        ' Redirecting reloads the page so that PreInit picks the master page again. In ASP.NET the
        ' master page can only be changed during PreInit.
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' An empty preference or "1" leads to the vertical master. Any other value leads to the
        ' horizontal one.
        If (f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1") Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Event-handler overload that forwards the command argument, which is the tab's control name,
    ''' to the string overload.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The command argument is converted implicitly to Integer. Callers pass either the
        ' query-string id, the grid row id or the form's saved id.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' Gives the toolbar's "archivos" link the table and record id, for example
        ' t=arc&tab=com_comision&id=42.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Strips the four-character "svw_" prefix from the active view's ID, so the tab currently
        ' shown is rebound with the new record id. For example svw_com_comision becomes
        ' com_comision.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            ' Delete stays disabled for records that Aplicacion reports as default ones, judged by
            ' the form's uid. A missing uid is passed as an empty string.
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sorting or paging the grid drops the current selection, because the selected row no longer
    ''' matches the displayed index.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    Public Sub s_inicializarBotones()
        Dim logSeguridad As New Seguridad
        ' Loads the permissions for the current role. Each button is then checked against this
        ' page's name and an action name.
        logSeguridad.s_setPermisos(f_str_rolActual)

        'Botones
        m_bln_puedeEliminar = logSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = logSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = logSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = logSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' The form receives the same search, create and edit rights as the toolbar, so it can
        ' enforce them itself.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        ' Set only on the first request. Later requests keep the value that was set then.
        If Page.IsPostBack = False Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        ' In a leaf company both create and share follow permissions. Otherwise create is disabled
        ' for multi-company tables, and share is left with its markup value.
        If (f_bln_empresaActualEsHoja() = True) Then
            imbNuevo.Enabled = logSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = logSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If (Aplicacion.f_bol_tablaMultiempresa("com_comision")) Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = logSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = logSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = logSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The icon shows the layout the button will switch to: girarV when the form is currently
        ' horizontal, girarH otherwise.
        If (f_bol_formularioHorizontal()) Then
            CType(imbGirar, System.Web.UI.WebControls.Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(imbGirar, System.Web.UI.WebControls.Image).ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help page receives this page's file name with any query part cut off.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?"c)(0) & " ','_blank',''" + ");return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"
    End Sub

    Public Sub s_inicializarControles()
        ' Order matters here. The views must exist and m_obj_formulario must be set before the
        ' information panel, the placeholder and s_estadoInicial use them.
        s_crearViews()
        s_llenarInformacion()
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If (Not IsPostBack) Then
            ' On postbacks the selection state comes back from ViewState, so it is only reset on
            ' the first request.
            s_estadoInicial()
        End If
    End Sub

    Public Sub s_llenarInformacion()
        ' Renders the information table to plain HTML for the info panel, and passes the table
        ' name and id so the panel can choose its data.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim tbl_info As New Table
        Dim row_info As New TableRow
        Dim cel_info As New TableCell
        Dim obj_item1 As Label
        Dim obj_item2 As Label
        ' Loads the selected record for the current user. With id 0 this is the same call, and the
        ' labels show whatever the loader returns for it.
        Dim log_comision As New capadatos.samm_datos.com_comision(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        'HTML DE LA INFORMACION QUE SE VA A DESPLEGAR
        cel_info.Controls.Add(New LiteralControl("<br/>"))
        obj_item1 = New Label
        obj_item2 = New Label
        obj_item1.CssClass = "lbl_textoInformacion"
        obj_item2.CssClass = "lbl_etiquetaInformacion"
        obj_item2.Text = Resources.res_metadata.com_comision_comision & ": "
        obj_item1.Text = log_comision.a_str_comision
        cel_info.Controls.Add(obj_item2)
        cel_info.Controls.Add(New LiteralControl("<br/>"))
        cel_info.Controls.Add(obj_item1)
        cel_info.Controls.Add(New LiteralControl("<br/>"))
        obj_item1 = New Label
        obj_item2 = New Label
        obj_item1.CssClass = "lbl_textoInformacion"
        obj_item2.CssClass = "lbl_etiquetaInformacion"
        obj_item2.Text = Resources.res_metadata.com_comision_comision_codigo & ": "
        obj_item1.Text = log_comision.a_str_comision_codigo
        cel_info.Controls.Add(obj_item2)
        cel_info.Controls.Add(New LiteralControl("<br/>"))
        cel_info.Controls.Add(obj_item1)

        row_info.Controls.Add(cel_info)
        tbl_info.Controls.Add(row_info)
        Return tbl_info
    End Function

    ''' <summary>
    ''' Muestra el tab especificado
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim obj_metodo As System.Reflection.MethodInfo
        Dim obj_control As Object

        ' Tab views are named "svw_" plus the control name, and the control inside has the bare
        ' name as its ID (set in s_crearViews).
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Every tab control is expected to expose an s_enlazar method that takes the record id.
        ' Reflection lets the tabs be of different control types.
        obj_metodo = obj_control.GetType().GetMethod("s_enlazar")
        Try
            obj_metodo.Invoke(obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch e As Exception
            ' Reflection wraps errors thrown by the invoked method, so the inner exception's
            ' message and the inner exception itself are used when present.
            Throw New Exception("Error no controlado: " & If(e.InnerException, e).Message, If(e.InnerException, e))
        End Try
    End Sub

    ''' <summary>
    ''' Crea las vistas de los controles de los diferentes tabs
    ''' </summary>
    Public Sub s_crearViews()
        Dim dtt_tabs As DataTable
        Dim view_tab As View
        Dim int_nodoGeneral As Integer
        Dim str_control As String
        Dim ctl_control As Control
        Dim tb_contenidoTab As Table
        Dim tr_contenidoTab As TableRow
        Dim td_contenidoTab As TableCell
        Dim int_contador As Integer = 0
        Dim img_imagen As Image

        ' First looks up the type-3 functionality whose control name is this table, escaping
        ' single quotes for the filter. Its id is the parent of the tabs.
        dtt_tabs = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If dtt_tabs.Rows.Count > 0 Then
            int_nodoGeneral = dtt_tabs.Rows(0)("id")
            ' The parent's type-1 child functionalities, sorted by "orden", become the tabs. The
            ' first one is active by default.
            dtt_tabs = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & int_nodoGeneral, "orden", "", "")
            m_mvw = New MultiView
            For Each dr_tabs As DataRow In dtt_tabs.Rows
                view_tab = New View
                view_tab.ID = "svw_" & dr_tabs("nombreControl")
                tb_contenidoTab = New Table
                tb_contenidoTab.CellPadding = 0
                tb_contenidoTab.CellSpacing = 0
                tb_contenidoTab.Width = New Unit(100, UnitType.Percentage)
                tr_contenidoTab = New TableRow
                td_contenidoTab = New TableCell()
                td_contenidoTab.ColumnSpan = 3
                td_contenidoTab.CssClass = "tbl_marcoFormulario"
                ' Ordinary tabs load from ~/controles/com/. The tab named after the table is the
                ' main form, which is kept in m_obj_formulario and wired so that saving or
                ' searching rebinds the grid.
                If dr_tabs("nombreControl") <> m_str_tabla Then
                    str_control = dr_tabs("nombreControl")
                    ctl_control = CType(LoadControl("~/controles/com/" & str_control & ".ascx"), Control)
                Else
                    str_control = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        ctl_control = CType(LoadControl("~/controles/formsV/" & str_control & ".ascx"), Control)
                    Else
                        ctl_control = CType(LoadControl("~/controles/formsV/" & str_control & ".ascx"), Control)
                    End If
                    m_obj_formulario = ctl_control
                    AddHandler CType(ctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' The control ID is set to the tab's name, which is what s_mostrarTab later looks
                ' up with FindControl.
                ctl_control.ID = str_control
                td_contenidoTab.Controls.Add(ctl_control)
                tr_contenidoTab.Controls.Add(td_contenidoTab)
                tb_contenidoTab.Controls.Add(tr_contenidoTab)
                'pie
                tr_contenidoTab = New TableRow
                td_contenidoTab = New TableCell()
                img_imagen = New Image()
                img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                td_contenidoTab.Controls.Add(img_imagen)
                td_contenidoTab.HorizontalAlign = HorizontalAlign.Left
                td_contenidoTab.Width = New Unit(8, UnitType.Pixel)
                tr_contenidoTab.Controls.Add(td_contenidoTab)
                td_contenidoTab = New TableCell()
                td_contenidoTab.CssClass = "td_pieFormulario"
                tr_contenidoTab.Controls.Add(td_contenidoTab)
                td_contenidoTab = New TableCell()
                img_imagen = New Image()
                img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                td_contenidoTab.Controls.Add(img_imagen)
                td_contenidoTab.HorizontalAlign = HorizontalAlign.Right
                td_contenidoTab.Width = New Unit(8, UnitType.Pixel)
                tr_contenidoTab.Controls.Add(td_contenidoTab)
                tb_contenidoTab.Controls.Add(tr_contenidoTab)
                view_tab.Controls.Add(tb_contenidoTab)
                m_mvw.Views.Add(view_tab)
                int_contador += 1
            Next
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dtt_datos As DataTable
        Dim str_filtroActual As String = ""

        ' Three cases. "actualizagrilla" takes the filter from the argument. "guardarregistro"
        ' keeps the grid's filter and selects the saved record. Any other call, including Nothing
        ' arguments, reuses the grid's current filter.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtroActual = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                str_filtroActual = griPrincipal.a_str_filtro
                ' When sorting by fechaModificacion, or by nothing, the just-saved record is
                ' expected in the first row, so index 0 is selected.
                If (Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing) Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            str_filtroActual = griPrincipal.a_str_filtro
        End If

        If str_filtroActual Is Nothing Then str_filtroActual = ""
        ' Quote characters in the filter are replaced with tokens before the filter is registered.
        ' The export window receives only the registered reference and the table name.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtroActual.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' First query returns just count(*) for the current company, which sets the grid's total
        ' for paging.
        dtt_datos = capadatos.samm_datos.com_comision.f_dttcom_comisiones(str_filtroActual, "1", "count(*) as cuenta", f_str_empresaActual("com_comision"))
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_datos.Rows(0)("cuenta"))
        ' Second query fetches the rows newest-modified first, limited by the grid's record count
        ' and restricted to the current company only for multi-company tables.
        dtt_datos = capadatos.samm_datos.com_comision.f_dttcom_comisiones(str_filtroActual, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(str_filtroActual, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("com_comision", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("com_comision"), f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = str_filtroActual
        griPrincipal.s_enlazar(dtt_datos, False)

        ' A single result is selected automatically unless the form is creating a new record.
        ' Otherwise only the information panel is refreshed.
        If (dtt_datos.Rows.Count = 1 And CType(m_obj_formulario.a_enu_estadoFormulario, enu_estadoFormulario) <> enu_estadoFormulario.crear) Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_datos.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    Public Sub s_estadoInicial()
        ' Clears the selection on the page, the grid (index -1, value 0) and the form together, so
        ' that none of them shows a stale record.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' The search mode is forced only on the first request. On postbacks the form keeps its
        ' current mode.
        If Not IsPostBack Then m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
        ' Returns to the main form tab and disables the tab links, delete and the toolbar until a
        ' row is selected.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim str_pagina As String
        ' Takes the folder above the page and keeps its first three letters. For
        ' /forms/com/com_comision.aspx the segments end in "com/" and "com_comision.aspx", giving
        ' "com".
        str_pagina = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        ' Titles come from the resource set res_etiquetas_ plus that prefix, and the popup loads a
        ' control named after the command's second field, for example com/<name>.ascx.
        Dim res_etiquetas As New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_pagina, System.Reflection.Assembly.Load("App_GlobalResources"))
        popup.a_str_titulo = res_etiquetas.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_pagina & "/" + p_str_comando.Split("|")(1) + ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            ' Only a confirmed "eliminar" changes data. Every other popup result just refreshes
            ' the detail panel.
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim str_resultado As String = ""
                    Dim log_com_comision As New capadatos.samm_datos.com_comision(f_int_usuarioActual())
                    log_com_comision.a_int_id = a_int_idRegistroSeleccionado
                    ' Deletion is a soft delete: the record is marked inactive and saved through
                    ' f_strActivar. A non-empty result is the error text and is thrown.
                    log_com_comision.a_bol_active = False
                    str_resultado = log_com_comision.f_strActivar(Nothing)
                    If str_resultado <> "" Then
                        Throw New Exception(str_resultado)
                    End If
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
                    ' Rebinding with Nothing arguments keeps the grid's current filter, and the
                    ' selection is cleared afterwards.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    Private Sub s_parametrosURL()
        ' nuevo=1 behaves exactly like clicking the New button.
        If (Request.QueryString("nuevo") = "1") Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If (Request.QueryString("id") <> "") Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' An id parameter narrows the grid to that single record and preselects its first row.
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        ' A qry parameter refers to a registered filter. It is appended to any id filter with "
        ' and ", so both conditions apply.
        If (web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "") Then
            If (griPrincipal.a_str_filtro <> "") Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub

End Class
End Namespace
