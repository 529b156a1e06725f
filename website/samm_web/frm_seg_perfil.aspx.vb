' Drives a grid-plus-form page for seg_perfil records. At Init it takes the page name from the
' request path and builds a MultiView holding one View per component row found in
' gui_funcionalidad, then adds it to the master's cph_general placeholder. Load sets button
' permissions for the current role, and on the first request it applies URL parameters and binds
' the grid. Selecting a row stores its id in ViewState, enables the toolbar and tabs, and rebinds
' the active tab control through reflection; s_estadoInicial undoes all of that. The main form
' control raises ActualizaGrilla to rebind the grid, and PreInit chooses the master page from the
' samm_disposicionPantalla preference that imbGirar toggles.
Imports Microsoft.AspNet.FriendlyUrls
Imports System.Data.Common
Imports System.Web.HttpServerUtility
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports samm_logica

Namespace samm_web
Partial Public Class frm_seg_perfil
    Inherits FormularioASPX

    ''' <summary>
    ''' Rebuilt on every request by s_crearViews; each View has the ID "svw_" plus its control name,
    ''' and s_mostrarTab and s_seleccionarItemGrilla depend on that prefix.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The loaded component whose nombreControl equals m_str_tabla, assigned in s_crearViews; it
    ''' serves as the main search/edit form on this page.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' The page file name without ".aspx". It is used to build control paths, permission keys,
    ''' popup parameters and export links.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed on every Load by s_inicializarBotones; s_seleccionarItemGrilla reads it to decide
    ''' whether the delete button may be enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks; CInt of a missing entry gives 0, and
    ''' assigning Nothing stores 0, so 0 means no record is selected.
    ''' </summary>
    Property a_int_idRegistroSeleccionado As Integer
        Get
            Return CInt(ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        ' Takes the last "/" segment of the path and cuts it at ".aspx", e.g.
        ' "/forms/seg/frm_seg_perfil.aspx" gives "frm_seg_perfil"; Request.Path carries no query
        ' string.
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        ' Dynamic controls are created in Init so their view state and events are restored on
        ' postback.
        s_inicializarControles()
        ' The inherited popup is the one s_accionBarra fills in.
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Runs on every request, postbacks included, so the permission flags and client scripts
        ' are always set.
        s_inicializarBotones()
        If Not IsPostBack Then
            ' URL parameters are applied before binding, so an id or qry filter is already on the
            ' grid when s_enlazarGrilla reads it.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)

            If Request.QueryString("id") <> "" Then
                ' After binding, the record named in the URL is selected exactly as if its grid
                ' row had been clicked.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        ' The command argument is expected in pipe-separated form; s_accionBarra uses the field
        ' after the first pipe.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' Acts as a toggle: in Busqueda state the click runs the search with the form's filter,
        ' otherwise it switches the form into Busqueda and clears the selection.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
            a_int_idRegistroSeleccionado = Nothing
            s_llenarInformacion()
            s_estadoInicial()
        End If

    End Sub

    Protected Sub imbNuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' s_estadoInicial runs first because on a first request it sets Busqueda; setting Nuevo
        ' afterwards makes Nuevo win, as when s_parametrosURL calls this for nuevo=1.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameter of action, message, table and id; popup_aceptar deletes only
        ' when the event carries command name aceptarConfirmar and argument eliminar.
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Forces a partial refresh of upp_barra so the popup appears during an asynchronous
        ' postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim HideNavCookie As HttpCookie

        ' Stores the layout to switch to: a horizontal form writes "1", which PreInit maps to the
        ' vertical master, and any other layout writes "0", which maps to horizontal.
        If f_bol_formularioHorizontal() Then
            HideNavCookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            HideNavCookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        HideNavCookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(HideNavCookie)

        ' The master page can only be changed in PreInit, so a fresh request to the same URL is
        ' needed to apply the new layout.
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
        ' An empty preference or "1" selects the vertical master, and any other value selects the
        ' horizontal one; s_crearViews applies the same rule to choose the formsH or formsV
        ' folder.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
        ' Event-signature overload used by tab links; it forwards the command argument as the
        ' control name.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub


    Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)
        ' The command argument is converted to Integer when it is stored in ViewState.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Strips the 4-character "svw_" prefix from the active view's ID, e.g.
        ' "svw_frm_seg_perfil" becomes "frm_seg_perfil", so the tab already on screen is rebound
        ' with the new id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            ' Even with delete permission, records for which f_bln_registroPorDefecto returns True
            ' keep delete disabled; a missing uid is passed as an empty string.
            imbEliminar.Enabled = Not (Aplicacion.f_bln_registroPorDefecto(If(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid)))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sorting or paging drops the current selection, because the selected row may no longer be on
    ''' screen.
    ''' </summary>
    Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    Sub s_inicializarBotones()
        Dim v_obj_seguridad As New Seguridad()

        v_obj_seguridad.s_setPermisos(f_str_rolActual())

        ' Permission keys combine the page name, derived here the same way as m_str_tabla, with an
        ' action name.
        m_bln_puedeEliminar = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' The form receives its permissions so it can hide or enable its own search, create and
        ' edit actions.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        If Not IsPostBack Then
            ' OnClientClick is kept in view state, so setting it only on the first request is
            ' enough.
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If
        ' When the current company is a leaf, create and share follow permissions; otherwise a
        ' multi-company table disables create and leaves share unchanged.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("seg_perfil") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled


        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' Opens help for this page, passing the page file name JavaScript-encoded in the frm
        ' parameter.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & HttpUtility.JavaScriptStringEncode(Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0)) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    Public Sub s_inicializarControles()
        ' s_crearViews must run first, because s_estadoInicial and s_mostrarTab use m_mvw and
        ' m_obj_formulario.
        s_crearViews()
        s_llenarInformacion()
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    Public Sub s_llenarInformacion()
        ' Renders the summary table to plain HTML for the info panel, then tells the panel which
        ' table and record it belongs to.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Loads the profile for the selected id and current user and returns a single-row, single-cell
    ''' table of label/value pairs for perfil and perfil_codigo, separated by line breaks.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim v_tbl_Contenedor As New Table
        Dim v_tbr_fila As TableRow
        Dim v_tbc_columna As TableCell

        Dim v_lbl_atributo As Label
        Dim v_lbl_etiqueta As Label



        Dim v_obj_codigo As New capadatos.samm_datos.seg_perfil(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        v_tbr_fila = New TableRow

        v_tbc_columna = New TableCell
        v_tbc_columna.Controls.Add(New LiteralControl("<br/>"))

        v_lbl_atributo = New Label
        v_lbl_etiqueta = New Label

        v_lbl_atributo.CssClass = "lbl_textoInformacion"
        v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        v_lbl_etiqueta.Text = Resources.res_metadata.seg_perfil_perfil & ": "
        v_lbl_atributo.Text = v_obj_codigo.a_str_perfil
        v_tbc_columna.Controls.Add(v_lbl_etiqueta)
        v_tbc_columna.Controls.Add(New LiteralControl("<br/>"))
        v_tbc_columna.Controls.Add(v_lbl_atributo)
        v_tbc_columna.Controls.Add(New LiteralControl("<br/>"))

        v_lbl_atributo = New Label
        v_lbl_etiqueta = New Label

        v_lbl_atributo.CssClass = "lbl_textoInformacion"
        v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        v_lbl_etiqueta.Text = Resources.res_metadata.seg_perfil_perfil_codigo & ": "
        v_lbl_atributo.Text = v_obj_codigo.a_str_perfil_codigo
        v_tbc_columna.Controls.Add(v_lbl_etiqueta)
        v_tbc_columna.Controls.Add(New LiteralControl("<br/>"))
        v_tbc_columna.Controls.Add(v_lbl_atributo)

        v_tbr_fila.Controls.Add(v_tbc_columna)

        v_tbl_Contenedor.Controls.Add(v_tbr_fila)

        Return v_tbl_Contenedor
    End Function

    ''' <summary>
    ''' Activates the View "svw_" plus the name, finds the control with that exact ID inside it and
    ''' calls its s_enlazar by reflection with the selected id, so every tab control must expose an
    ''' s_enlazar taking one argument.
    ''' </summary>
    Protected Sub s_mostrarTab(p_str_nombreControl As String)
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim v_mtd As System.Reflection.MethodInfo
        Dim v_obj_control

        v_obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        v_mtd = v_obj_control.GetType.GetMethod("s_enlazar")

        Try
            v_mtd.Invoke(v_obj_control, {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps the callee's errors in a TargetInvocationException, so the inner
            ' exception's message and the inner exception itself are rethrown when present.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    Public Sub s_crearViews()
        Dim v_viw_vista As View
        Dim v_int_funcionalidad As Integer
        Dim v_str_nombreControl As String
        Dim v_con_elementoHTML As Control
        Dim v_tbl_contenedor As Table
        Dim v_tbr_fila As TableRow
        Dim v_tbc_celda As TableCell
        Dim v_int_indice As Integer
        Dim v_img_pie As Image

        ' Looks up the type-3 functionality row whose nombreControl is this page, with single
        ' quotes doubled for the filter string.
        Dim v_dtt_componentes As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If v_dtt_componentes.Rows.Count > 0 Then
            v_int_funcionalidad = CInt(v_dtt_componentes.Rows(0)("id"))
            ' Its type-1 children, ordered by orden, become the tabs, one View each, in that
            ' order.
            v_dtt_componentes = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & v_int_funcionalidad, "orden", "", "")
            m_mvw = New MultiView
            For Each v_drw_componente As DataRow In v_dtt_componentes.Rows
                v_viw_vista = New View
                v_viw_vista.ID = "svw_" & v_drw_componente("nombreControl")

                v_tbl_contenedor = New Table
                v_tbl_contenedor.CellPadding = 0
                v_tbl_contenedor.CellSpacing = 0
                v_tbl_contenedor.Width = Unit.Percentage(100)

                v_tbr_fila = New TableRow
                v_tbc_celda = New TableCell
                v_tbc_celda.ColumnSpan = 3
                v_tbc_celda.CssClass = "tbl_marcoFormulario"

                ' Only the component named after the page is the main form; all other components
                ' load from the seg controls folder.
                If v_drw_componente("nombreControl") <> m_str_tabla Then
                    v_str_nombreControl = v_drw_componente("nombreControl")
                    v_con_elementoHTML = LoadControl("~/controles/seg/" & v_str_nombreControl & ".ascx")
                Else
                    v_str_nombreControl = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        v_con_elementoHTML = LoadControl("~/controles/formsH/" & v_str_nombreControl & ".ascx")
                    Else
                        v_con_elementoHTML = LoadControl("~/controles/formsV/" & v_str_nombreControl & ".ascx")
                    End If
                    m_obj_formulario = v_con_elementoHTML
                    ' Saving or searching in the form raises ActualizaGrilla, which rebinds the
                    ' grid through s_enlazarGrilla.
                    AddHandler CType(v_con_elementoHTML, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The ID must equal the component name, because s_mostrarTab finds the control by
                ' that name.
                v_con_elementoHTML.ID = v_str_nombreControl
                v_tbc_celda.Controls.Add(v_con_elementoHTML)
                v_tbr_fila.Controls.Add(v_tbc_celda)
                v_tbl_contenedor.Controls.Add(v_tbr_fila)

                v_tbr_fila = New TableRow

                'Pie
                v_tbc_celda = New TableCell
                v_img_pie = New Image
                v_img_pie.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                v_tbc_celda.Controls.Add(v_img_pie)
                v_tbc_celda.HorizontalAlign = HorizontalAlign.Left
                v_tbc_celda.Width = Unit.Pixel(8)
                v_tbr_fila.Controls.Add(v_tbc_celda)

                v_tbc_celda = New TableCell
                v_tbc_celda.CssClass = "td_pieFormulario"
                v_tbr_fila.Controls.Add(v_tbc_celda)

                v_tbc_celda = New TableCell
                v_img_pie = New Image
                v_img_pie.ImageUrl = "../../images/interfaz/pieFormDer.png"
                v_tbc_celda.Controls.Add(v_img_pie)
                v_tbc_celda.HorizontalAlign = HorizontalAlign.Right
                v_tbc_celda.Width = Unit.Pixel(8)
                v_tbr_fila.Controls.Add(v_tbc_celda)
                v_tbl_contenedor.Controls.Add(v_tbr_fila)

                v_viw_vista.Controls.Add(v_tbl_contenedor)

                m_mvw.Views.Add(v_viw_vista)
                v_int_indice += 1
            Next
            ' The first component in orden is shown by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)
        Dim v_str_filtro As String = ""
        Dim v_dtt_datos As DataTable

        ' The filter comes from the command argument for ActualizaGrilla and from the grid's
        ' current filter in every other case.
        If Not (e Is Nothing) AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                v_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                v_str_filtro = griPrincipal.a_str_filtro
                ' When the grid is sorted by fechaModificacion or not sorted at all, the saved
                ' record comes first, so index 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            v_str_filtro = griPrincipal.a_str_filtro
        End If

        If v_str_filtro Is Nothing Then
            v_str_filtro = ""
        End If

        ' Sequences with single quotes are swapped for alt_ tokens before the filter is
        ' registered, and the export page receives only the key that is returned.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(v_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query only counts rows, so the grid can size its paging.
        v_dtt_datos = capadatos.samm_datos.seg_perfil.f_dttseg_perfiles(v_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("seg_perfil"))
        griPrincipal.s_establecerCantidadTotalRegistros(CInt(v_dtt_datos.Rows(0)("cuenta")))
        ' The second query returns the newest records first, with a top clause from
        ' f_str_topBusquedas and the grid's column list; the company filter applies only to
        ' multi-company tables.
        v_dtt_datos = capadatos.samm_datos.seg_perfil.f_dttseg_perfiles(v_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(v_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("seg_perfil", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("seg_perfil"), f_str_empresaActual(), ""))

        griPrincipal.a_str_filtro = v_str_filtro
        griPrincipal.s_enlazar(v_dtt_datos, False)

        ' A search that yields exactly one row, while the form state is set, selects that row
        ' automatically; otherwise only the info panel is refreshed.
        If v_dtt_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> Nothing Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", v_dtt_datos.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    Sub s_estadoInicial()
        ' Clears the selection in ViewState, the grid and the form; Busqueda is forced only on a
        ' first request, so a state a handler has just set survives postbacks.
        a_int_idRegistroSeleccionado = Nothing
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = Nothing
        m_obj_formulario.a_int_idRegistroSeleccionado = Nothing
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
        End If

        ' Returns to the main form tab and disables the record-dependent tabs, the delete button
        ' and the toolbar.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()

        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(p_str_comando As String)
        ' The language code is the first three characters of the second-to-last URL segment, e.g.
        ' segments "/", "forms/", "abc/", "page.aspx" give "abc".
        Dim v_str_idioma = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        ' Labels are read from the Resources.res_etiquetas_ set for that language in
        ' App_GlobalResources.
        Dim v_man_recursos = New System.Resources.ResourceManager("Resources.res_etiquetas_" & v_str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))
        popup.a_str_titulo = v_man_recursos.GetString(p_str_comando.Split("|")(1))
        ' The same command field serves as both the resource key for the title and the name of the
        ' .ascx file under the language folder.
        popup.a_str_control = v_str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar
        ' upp_detalle is refreshed for any confirmation, even when no delete is performed.
        If Not (e Is Nothing) Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim v_str_resultado As String = ""
                    ' The record is deleted by marking it inactive through f_strActivar rather
                    ' than by removing it.
                    Dim v_obj_objeto As New capadatos.samm_datos.seg_perfil(f_int_usuarioActual) With {.a_int_id = a_int_idRegistroSeleccionado, .a_bol_active = False}
                    v_str_resultado = v_obj_objeto.f_strActivar(Nothing)
                    ' A non-empty result is an error message and is raised as an exception, so the
                    ' grid is left unchanged.
                    If v_str_resultado <> "" Then
                        Throw New Exception(v_str_resultado)
                    End If
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
                    ' With null arguments the grid is rebound with its current filter, and the
                    ' selection is then cleared.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    Private Sub s_parametrosURL()
        ' nuevo=1 opens the empty form, exactly as the New button does.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            ' An id parameter narrows the grid to that record and preselects its first row.
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        ' A qry key is resolved to a previously registered filter and joined with " and " to any
        ' id filter.
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' The Duplicar state is set first; on postback s_estadoInicial does not override it, so
        ' the form starts a copy with no record selected.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

End Class
End Namespace
