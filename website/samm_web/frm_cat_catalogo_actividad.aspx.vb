' Lists catalogue-activity records in a grid and shows the selected one in a tabbed form, an
' information panel and a toolbar. In PreInit a stored layout preference picks a horizontal or
' vertical master page. In Init one MultiView tab is built per configured control and the main
' form is loaded. In Load the buttons get role permissions, and on the first request URL
' parameters are read and the grid is bound. The selected record id lives in view state:
' s_seleccionarItemGrilla pushes it into the grid, tabs, form, info panel and toolbar, and
' s_estadoInicial clears it everywhere.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Public Class frm_cat_catalogo_actividad
    Inherits FormularioASPX

#Region "Variables"
    ''' <summary>
    ''' Holds one View per configured tab. It is built in s_crearViews and stays Nothing when no
    ''' configuration row matches m_str_tabla.
    ''' </summary>
    Dim m_mvw As System.Web.UI.WebControls.MultiView
    ''' <summary>
    ''' The main form of the page, loaded as the tab whose control name equals m_str_tabla. Its
    ''' state (searching, inserting, duplicating) steers the grid and button handlers.
    ''' </summary>
    Dim m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Kept in view state so the selection survives postbacks; an unset entry converts to 0, which
    ''' the page treats as "no record selected".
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
    ''' The page file name without ".aspx". It serves as the permission key, the name of the main
    ''' tab and form control, and the table name passed to popups and links.
    ''' </summary>
    Dim m_str_tabla As String
    ''' <summary>
    ''' Set on every load from the role's "eliminar" permission and read when a record is selected
    ''' to decide whether the delete button can be enabled.
    ''' </summary>
    Dim m_bln_puedeEliminar As Boolean

#End Region

#Region "Page Events"
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        ' Request.Path excludes the query string, so for a path ending in
        ' "/frm_cat_catalogo_actividad.aspx" the last segment split at ".aspx" gives
        ' "frm_cat_catalogo_actividad".
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)

        ' Dynamic views and user controls are created during Init so they already exist when view
        ' state is restored and postback events are raised.
        s_inicializarControles()

        ' Points the base-class popup at this page's popup control, so s_accionBarra works through
        ' the same instance that raises popup_aceptar.
        popup = popupInterno

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs on postbacks too, because button enabled states and client-side scripts are
        ' recomputed on every request.
        s_inicializarBotones()

        If Not IsPostBack Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            ' Selection from the URL comes after the grid is bound, so the grid rows and form
            ' already reflect the "id=" filter set in s_parametrosURL.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar passes a CommandEventArgs whose argument has the form
        ' "something|resourceName", which s_accionBarra splits.
        s_accionBarra(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' The search button toggles. The first click switches the form to searching and clears the
        ' selection; a click while already searching applies the form's filter to the grid.
        If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' Resets first and sets the inserting state afterwards. On a first request s_estadoInicial
        ' forces the searching state, so the reverse order would lose the insert state when this
        ' runs from the "nuevo=1" URL parameter.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.insertando
        s_llenarInformacion()
    End Sub
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Packs the confirmation into a pipe-separated string, e.g.
        ' "eliminar|<message>|frm_cat_catalogo_actividad|42" for record 42. popup_aceptar only
        ' acts when the popup later reports "eliminar" as its command argument.
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the master's upp_barra update panel so the popup change is rendered during a
        ' partial postback.
        CType(Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim l_cook_preferencia As HttpCookie
        ' Stores the opposite of the current layout: "1" makes Page_PreInit choose the vertical
        ' master and "0" the horizontal one. The redirect then reloads the page so PreInit can
        ' apply it.
        If f_bol_formularioHorizontal() Then
            l_cook_preferencia = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            l_cook_preferencia = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' A far-future expiry keeps the layout choice across browser sessions.
        l_cook_preferencia.Expires = DateTime.Now.AddYears(100)

        Me.Response.Cookies.Add(l_cook_preferencia)
        Me.Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' The master page can only be changed in PreInit. "1" or no stored value selects the vertical
    ''' layout, and any other non-empty value selects the horizontal one; s_crearViews applies the
    ''' same rule to choose the form control.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        If Not f_str_leerPreferencia("samm_disposicionPantalla") = "" Then
            If Not f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
#End Region

#Region "Métodos"

    ''' <summary>
    ''' Adapter with an event-handler signature: the tab's command argument is the control name that
    ''' the string overload shows.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        s_mostrarTab(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        a_int_idRegistroSeleccionado = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
        ' View IDs are "svw_" plus the control name, so dropping the first four characters
        ' re-binds the currently visible tab with the new id, e.g.
        ' "svw_frm_cat_catalogo_actividad" gives "frm_cat_catalogo_actividad".
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' Each toolbar link is "name,query" and links are separated by "|". Both the archivos and
        ' precios links carry this table and the selected id.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|" & "precios,t=pre&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|"
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        If m_bln_puedeEliminar Then
            ' Even with delete permission, the button stays disabled for records that samm_logica
            ' reports as default records by their uid; a missing uid is checked as an empty
            ' string.
            imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(CType(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid), String))
        Else
            imbEliminar.Enabled = False
        End If

        ' Replaces the generic print script set on the first request with one that passes the
        ' selected id.
        imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
        CType(Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub
    ''' <summary>
    ''' Sorting or paging changes which rows are visible, so the selection and form are reset.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub
    Public Sub s_paginarGrilla(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub
    Public Sub s_inicializarBotones()
        Dim l_seg_seguridad As New samm_logica.Seguridad
        ' The role is converted to Integer before loading permissions, so a non-numeric role value
        ' throws here.
        l_seg_seguridad.s_setPermisos(CType(f_str_rolActual(), Integer))

        m_bln_puedeEliminar = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbBuscar.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")

        ' The permissions are copied into the form so it can apply the same limits to its own
        ' actions.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        If Not IsPostBack Then
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If

        ' Outside a leaf company, creating and duplicating are turned off for multi-company
        ' tables; in that branch imbCompartir keeps whatever state it already had.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            imbDuplicar.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        Else
            If (samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_catalogo.actividad")) Then
                imbNuevo.Enabled = False
                imbDuplicar.Enabled = False
            Else

                imbNuevo.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
                imbDuplicar.Enabled = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
            End If
        End If

        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = l_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' Splitting the last segment at "?" keeps only the page file name for the help page's frm
        ' parameter.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub
    ''' <summary>
    ''' Order matters: the views and main form must exist before the info panel is filled, the
    ''' MultiView is added to the master's cph_general placeholder, and tabs and toolbar are bound.
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()

        ' Adding the MultiView to the control tree on every request, including postbacks, lets its
        ' views and child controls take part in view state and events.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()

        barraHerramientas.s_enlazar(False)

        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub
    Public Sub s_llenarInformacion()

        ' The info panel receives the table from f_tbl_Informacion rendered as plain HTML,
        ' together with the table name and current id.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub
    Public Function f_tbl_Informacion() As Table
        Dim l_tbl_tablaIF As New Table
        Dim l_tre_filaIF As New TableRow
        Dim l_tce_celdaIF As New TableCell
        Dim l_lbl_textoIF As System.Web.UI.WebControls.Label
        Dim l_lbl_etiquetaIF As System.Web.UI.WebControls.Label
        ' Loads the record for the current selection and user; with id 0 the labels show whatever
        ' the data class holds for an empty record.
        Dim l_cat_catalogo_actividad As New capadatos.samm_datos.cat_catalogo_actividad(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        ' A single cell stacks two label/value pairs (activity and catalogue code), separated by
        ' line breaks.
        l_tce_celdaIF.Controls.Add(New LiteralControl("<br/>"))

        l_lbl_textoIF = New Label
        l_lbl_etiquetaIF = New Label

        l_lbl_textoIF.CssClass = "lbl_textoInformacion"
        l_lbl_etiquetaIF.CssClass = "lbl_etiquetaInformacion"

        l_lbl_etiquetaIF.Text = Resources.res_metadata.cat_catalogo_actividad_catalogo_actividad & ": "

        l_lbl_textoIF.Text = l_cat_catalogo_actividad.a_str_catalogo_actividad

        l_tce_celdaIF.Controls.Add(l_lbl_etiquetaIF)
        l_tce_celdaIF.Controls.Add(New LiteralControl("<br/>"))
        l_tce_celdaIF.Controls.Add(l_lbl_textoIF)
        l_tce_celdaIF.Controls.Add(New LiteralControl("<br/>"))

        l_lbl_textoIF = New Label
        l_lbl_etiquetaIF = New Label

        l_lbl_textoIF.CssClass = "lbl_textoInformacion"
        l_lbl_etiquetaIF.CssClass = "lbl_etiquetaInformacion"

        l_lbl_etiquetaIF.Text = Resources.res_metadata.cat_catalogo_catalogo_codigo & ": "

        l_lbl_textoIF.Text = l_cat_catalogo_actividad.a_str_catalogo_codigo

        l_tce_celdaIF.Controls.Add(l_lbl_etiquetaIF)
        l_tce_celdaIF.Controls.Add(New LiteralControl("<br/>"))
        l_tce_celdaIF.Controls.Add(l_lbl_textoIF)

        l_tre_filaIF.Controls.Add(l_tce_celdaIF)
        l_tbl_tablaIF.Controls.Add(l_tre_filaIF)
        Return l_tbl_tablaIF
    End Function
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        ' Views are looked up by "svw_" plus the name, and the bound control inside has exactly
        ' that name as its ID, so both must match the configuration's nombreControl.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim method As Reflection.MethodInfo
        Dim obj_control As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' The tab's control is bound by reflection through a public s_enlazar method that takes
        ' the record id.
        method = obj_control.GetType.GetMethod("s_enlazar")

        Try
            method.Invoke(obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Reflection wraps errors from the invoked method in an outer exception, so the inner
            ' exception's message is surfaced when there is one.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub
    Public Sub s_crearViews()
        ' Type 3 rows describe the form itself and are matched by control name, with single quotes
        ' doubled for the filter. The first row's id then selects its type 1 child rows, the tabs,
        ' in "orden" order.
        Dim l_dtt_tabla As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        Dim l_view_actual As View
        Dim l_int_id_funcionalidad As Integer
        Dim l_dtt_tabs As DataTable

        If l_dtt_tabla.Rows.Count > 0 Then
            l_int_id_funcionalidad = CType(l_dtt_tabla.Rows(0).Item("id"), Integer)
            ' Each tab row becomes one View, holding a table with the control in a
            ' three-column-wide cell followed by a footer row of left image, filler and right
            ' image.
            l_dtt_tabs = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & l_int_id_funcionalidad, "orden", "", "")
            m_mvw = New System.Web.UI.WebControls.MultiView

            For Each l_dtr_tab As DataRow In l_dtt_tabs.Rows
                l_view_actual = New View
                l_view_actual.ID = "svw_" & l_dtr_tab.Item("nombreControl")


                '...........usercontrol.....................

                Dim l_tbl_tabla As New Table
                l_tbl_tabla.CellPadding = 0
                l_tbl_tabla.CellSpacing = 0
                l_tbl_tabla.Width = Unit.Percentage(100)

                Dim l_trFF As TableRow
                Dim l_tcFF As TableCell


                l_trFF = New TableRow
                l_tcFF = New TableCell
                l_tcFF.ColumnSpan = 3
                l_tcFF.CssClass = "tbl_marcoFormulario"


                Dim l_str_control As String
                Dim l_obj_control As Control

                ' Secondary tabs load from the cat folder. Only the tab named after the page loads
                ' the main form, from formsH or formsV according to the same preference rule as
                ' Page_PreInit.
                If l_dtr_tab.Item("nombreControl") <> m_str_tabla Then
                    l_str_control = l_dtr_tab.Item("nombreControl")
                    l_obj_control = Me.LoadControl("~/controles/cat/" & l_str_control & ".ascx")
                Else
                    l_str_control = m_str_tabla

                    If Not f_str_leerPreferencia("samm_disposicionPantalla") = "" Then
                        If Not f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                            l_obj_control = Me.LoadControl("~/controles/formsH/" & l_str_control & ".ascx")
                        Else
                            l_obj_control = Me.LoadControl("~/controles/formsV/" & l_str_control & ".ascx")
                        End If
                    Else
                        l_obj_control = Me.LoadControl("~/controles/formsV/" & l_str_control & ".ascx")
                    End If

                    m_obj_formulario = l_obj_control

                    ' The form's ActualizaGrilla event carries a CommandEventArgs that
                    ' s_enlazarGrilla interprets.
                    AddHandler CType(l_obj_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If

                ' The ID must equal the configured name so s_mostrarTab can find the control
                ' inside its view.
                l_obj_control.ID = l_str_control

                l_tcFF.Controls.Add(l_obj_control)
                l_trFF.Controls.Add(l_tcFF)
                l_tbl_tabla.Controls.Add(l_trFF)

                l_trFF = New TableRow
                l_tcFF = New TableCell
                Dim l_Image As System.Web.UI.WebControls.Image

                l_Image = New System.Web.UI.WebControls.Image
                l_Image.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tcFF.Controls.Add(l_Image)
                l_tcFF.HorizontalAlign = HorizontalAlign.Left
                l_tcFF.Width = Unit.Pixel(8)
                l_trFF.Controls.Add(l_tcFF)


                l_tcFF = New TableCell
                l_tcFF.CssClass = "td_pieFormulario"
                l_trFF.Controls.Add(l_tcFF)

                l_tcFF = New TableCell
                l_Image = New System.Web.UI.WebControls.Image
                l_Image.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tcFF.Controls.Add(l_Image)
                l_tcFF.HorizontalAlign = HorizontalAlign.Right
                l_tcFF.Width = Unit.Pixel(8)
                l_trFF.Controls.Add(l_tcFF)

                l_tbl_tabla.Controls.Add(l_trFF)

                l_view_actual.Controls.Add(l_tbl_tabla)

                m_mvw.Views.Add(l_view_actual)
            Next

            ' The first tab in "orden" order is visible until s_mostrarTab switches views.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dtt_tabla As DataTable
        Dim p_str_filtro As String = ""
        ' The filter comes from the event. "actualizagrilla" uses its argument and
        ' "guardarregistro" keeps the grid's stored filter and reselects the saved record. A
        ' Nothing or non-command argument also keeps the stored filter, while any other command
        ' name leaves the filter empty.
        If Not e Is Nothing AndAlso TypeOf e Is System.Web.UI.WebControls.CommandEventArgs Then
            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                p_str_filtro = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
            ElseIf CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                p_str_filtro = griPrincipal.a_str_filtro
                ' The list is ordered by newest modification first, so when sorting by
                ' fechaModificacion or no sort is stored, the saved record is expected at index 0.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            p_str_filtro = griPrincipal.a_str_filtro
        End If

        If p_str_filtro Is Nothing Then
            p_str_filtro = ""
        End If

        ' The "'%" and "%'" pairs are replaced before lone quotes, so "name like '%ab%'" becomes
        ' "name like alt_491abalt_492" and is registered as a filter for the export page.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(p_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"


        CType(Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' A count-only query with the same filter gives the grid its total for paging; the current
        ' company comes from f_str_empresaActual for this table.
        dtt_tabla = capadatos.samm_datos.cat_catalogo_actividad.f_dttcat_catalogo_actividades(p_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("cat_catalogo.actividad"))
        griPrincipal.s_establecerCantidadTotalRegistros(CType(dtt_tabla.Rows(0).Item("cuenta"), Integer))

        ' The row query is ordered newest-modified first, limited by a top clause from
        ' f_str_topBusquedas, and scoped by company only when the table is multi-company.
        dtt_tabla = capadatos.samm_datos.cat_catalogo_actividad.f_dttcat_catalogo_actividades(p_str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(p_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("cat_catalogo.actividad", False, True, False), CType(IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_catalogo.actividad"), f_str_empresaActual(), ""), String))
        griPrincipal.a_str_filtro = p_str_filtro
        griPrincipal.s_enlazar(dtt_tabla, False)

        ' A single result is selected automatically unless the form is inserting. Otherwise only
        ' the info panel is refreshed.
        If dtt_tabla.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.insertando Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", dtt_tabla.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub
#End Region

#Region "Metodos Generales"
    Public Sub s_estadoInicial()

        a_int_idRegistroSeleccionado = 0

        ' An index of -1 and a value of 0 clear the grid's highlighted row.
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0


        ' The searching state is forced only on the first request, so postback handlers that set
        ' inserting or duplicating before calling this keep their state.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando
        End If

        ' Re-binds the main tab with id 0 and disables the tab links, delete button and toolbar,
        ' since they all need a selected record.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False

        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' The language is the first three characters of the URL's folder segment, e.g.
        ' "/forms/esp/page.aspx" gives "esp", which selects both the resource set and the control
        ' folder.
        Dim l_str_lenguaje As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)

        Dim l_res_recurso As System.Resources.ResourceManager
        l_res_recurso = New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_lenguaje, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' The second pipe-separated part of the command is used as both the title resource key and
        ' the control file name, e.g. "x|notas" loads "esp/notas.ascx".
        popup.a_str_titulo = l_res_recurso.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = l_str_lenguaje & "/" & p_str_comando.Split("|")(1) & ".ascx"

        ' Title and control are always set, but the popup opens only when a record is selected,
        ' and it receives that id as its parameter.
        If a_int_idRegistroSeleccionado > 0 Then
            popup.a_str_parametro = a_int_idRegistroSeleccionado
            popup.a_bol_visible = True
        End If
    End Sub
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        ' Only a confirmed delete is handled: the command name must be "aceptarConfirmar" and the
        ' argument "eliminar".
        If Not e Is Nothing AndAlso CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument = "eliminar" Then

            Dim l_str_resultado As String = ""

            ' Para Tablas Sin Versiones, Cuando se Inactiva se Elimina el Registro
            Dim l_cat_catalogo_actividad As New capadatos.samm_datos.cat_catalogo_actividad(f_int_usuarioActual)

            l_cat_catalogo_actividad.a_int_id = a_int_idRegistroSeleccionado
            l_cat_catalogo_actividad.a_bol_active = False
            ' Deletion is carried out as deactivation. A non-empty result string is an error
            ' message and is raised as an exception, so the grid is not refreshed.
            l_str_resultado = l_cat_catalogo_actividad.f_strActivar(Nothing)

            If l_str_resultado <> "" Then
                Throw New Exception(l_str_resultado)
            End If

            ' Returns to search mode, rebinds with the stored filter, clears the selection and
            ' refreshes the master's detail panel.
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando
            s_enlazarGrilla(Nothing, Nothing)
            s_estadoInicial()
            CType(Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub
    Private Sub s_parametrosURL()


        ' "nuevo=1" opens the form in insert mode on arrival.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            ' An "id" parameter makes the grid show only that record at index 0 and opens the main
            ' tab. The value is converted to Integer, so it must be numeric.
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = CType(Request.QueryString("id"), Integer)
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        ' "qry" is a key for a filter registered earlier through web.f_str_registrarFiltro; it is
        ' combined with any "id=" filter using " and ".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub


    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click

        ' The duplicating state is set before the reset so the main tab is re-bound while the form
        ' already knows it is duplicating; on postback s_estadoInicial leaves that state alone.
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicando
        s_estadoInicial()
        m_obj_formulario.Focus()

        s_llenarInformacion()
    End Sub
#End Region
End Class
End Namespace
