' A list-and-detail page for service types: a grid of records sits beside a set of tabs, and each
' tab is a user control placed in a View that is built at run time. Page_PreInit picks a
' horizontal or vertical master page from a stored preference. Page_Init takes a table key from
' the page's file name and builds the views from functionality rows. Page_Load sets the buttons
' from role permissions and, on the first request, applies URL parameters and binds the grid.
' Choosing a grid row stores its id in ViewState, rebinds the active tab through reflection, and
' turns on the tabs and delete. Delete is confirmed through a popup and then marks the record
' inactive.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos

Namespace samm_web
    Public Class frm_gen_tipoServicio
        Inherits FormularioASPX

#Region "Propiedades"
        ''' <summary>
        ''' Rebuilt on every request in Page_Init, because views added at run time are not kept
        ''' across postbacks.
        ''' </summary>
        Private m_mvw As MultiView
        ''' <summary>
        ''' Set in s_crearViews to the tab control whose name equals m_str_tabla; most handlers use
        ''' it without a null check.
        ''' </summary>
        Private m_obj_formulario As formularioASCX
        ''' <summary>
        ''' The requested page's file name without ".aspx" (see Page_Init). It is the key for
        ''' permissions, functionality lookup, tab control names, export and popups.
        ''' </summary>
        Private m_str_tabla As String
        ''' <summary>
        ''' Computed again on each request in s_inicializarBotones and read when a grid row is
        ''' selected.
        ''' </summary>
        Private m_bln_puedeEliminar As Boolean

        ''' <summary>
        ''' Stored in ViewState so it survives postbacks; 0 means nothing is selected, and a missing
        ''' entry converts to 0 as well.
        ''' </summary>
        Public Property a_int_idRegistroSeleccionado() As Integer
            Get
                Return Me.ViewState("a_int_idRegistroSeleccionado")
            End Get
            Set(ByVal value As Integer)
                Me.ViewState("a_int_idRegistroSeleccionado") = value
            End Set
        End Property
#End Region

#Region "Eventos iniciales"
        Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
            'inicializar propiedades y controles
            m_str_tabla = Split(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length - 1), ".aspx")(0)

            ' Views and tab controls are created during Init so they exist before ViewState is
            ' restored and postback events are raised.
            s_inicializarControles()

            ' Toolbar popups (s_accionBarra) and the delete confirmation both go through this same
            ' control.
            popup = popupInterno
        End Sub

        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            ' Runs on every request because permission results such as m_bln_puedeEliminar are
            ' held in fields and are not kept in ViewState.
            s_inicializarBotones()

            If Not IsPostBack Then
                ' URL parameters set the grid filter before the grid is bound, so an id or qry
                ' parameter limits the first binding.
                s_parametrosURL()
                s_enlazarGrilla(sender, Nothing)

                ' With an id in the URL, the record is also selected so that the form and tabs
                ' load it.
                If Request.QueryString("id") <> "" Then
                    s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Request.QueryString("id")))
                End If
            End If
        End Sub
#End Region

#Region "Eventos controles"
        Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
            ' The argument holds pipe-separated parts; s_accionBarra uses the second part as both
            ' resource key and control name.
            s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
        End Sub

        Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
            ' Search works as a toggle. If the form is already in search mode, a click runs the
            ' search with the form's filter. Otherwise the click switches the form into search
            ' mode and clears the selection.
            If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
                s_estadoInicial()
                s_enlazarGrilla(sender, New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
                m_obj_formulario.Focus()
            Else
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscando
                a_int_idRegistroSeleccionado = 0
                s_llenarInformacion()
                s_estadoInicial()
            End If
        End Sub

        Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
            ' s_estadoInicial leaves the form state alone on postbacks, so the insert state set
            ' next is kept.
            s_estadoInicial()
            m_obj_formulario.Focus()
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.insertando
            s_llenarInformacion()
        End Sub

        Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
            popupInterno.a_str_titulo = Resources.res_controles.eliminar
            popupInterno.a_str_control = ""
            popupInterno.a_bol_mostrarSAMM = True
            ' The pipe-separated parameter carries the action, the message, the table and the id.
            ' popup_aceptar acts only when the confirmation comes back with command argument
            ' "eliminar".
            popupInterno.a_str_parametro = "eliminar" & "|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
            popupInterno.a_bol_visible = True

            ' Refreshes the master's toolbar UpdatePanel so the popup shows during a partial
            ' postback.
            CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        End Sub

        Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
            Dim m_hck_cookie As HttpCookie

            ' The stored value chooses the opposite layout: from horizontal it stores "1", which
            ' Page_PreInit maps to vertical, and any other layout stores "0". The expiry is set
            ' far ahead so the choice persists, and the redirect reloads the page so PreInit
            ' applies the new master.
            If f_bol_formularioHorizontal() Then
                m_hck_cookie = New HttpCookie("samm_disposicionPantalla", "1")
            Else
                m_hck_cookie = New HttpCookie("samm_disposicionPantalla", "0")
            End If
            m_hck_cookie.Expires = Date.Now.AddYears(100)
            Response.Cookies.Add(m_hck_cookie)

            Me.Response.Redirect(Request.RawUrl)
        End Sub

        Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
            ' An empty preference or "1" gives the vertical master; any other value gives the
            ' horizontal one. MasterPageFile can only be assigned this early in the page
            ' lifecycle.
            If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        End Sub

        ''' <summary>
        ''' Event-handler overload that passes the command argument on as the tab control's name.
        ''' </summary>
        Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
            s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
        End Sub

        Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim m_str_objeto As String

            ' CommandArgument holds the record id and is converted to Integer as it is stored.
            a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
            ' Gives the toolbar link parameters that point at this table and record.
            barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
            barraHerramientas.a_bln_inhabilitarTodos = False
            barraHerramientas.s_enlazar(True)
            ' Removes the 4-character "svw_" prefix from the active view's ID, e.g.
            ' "svw_tiposervicio" gives "tiposervicio". The tab the user is on is then rebound with
            ' the new id.
            m_str_objeto = Right(m_mvw.Views(CType(m_mvw.ActiveViewIndex, Integer)).ID, m_mvw.Views(CType(m_mvw.ActiveViewIndex, Integer)).ID.Length - 4)
            s_mostrarTab(m_str_objeto)
            s_llenarInformacion()
            m_obj_formulario.Focus()

            'HABILITAR LOS LINKS DE LAS TABS
            Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

            'HABILITAR BOTON ELIMINAR
            If m_bln_puedeEliminar Then
                ' Delete is enabled only with permission and when f_bln_registroPorDefecto is
                ' false for the form's uid. A missing uid is passed as "".
                imbEliminar.Enabled = Not f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
            Else
                imbEliminar.Enabled = False
            End If

        End Sub

        Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
            ' Sorting or paging clears the selection because the selected row may move to another
            ' position or page.
            s_estadoInicial()
        End Sub

        Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
            s_estadoInicial()
        End Sub
#End Region

#Region "Controles"
        Public Sub s_inicializarBotones()
            Dim m_seg_seguridad As New Seguridad

            ' Loads the current role's permissions; every later check below is made against
            ' m_str_tabla.
            m_seg_seguridad.s_setPermisos(f_str_rolActual())

            m_bln_puedeEliminar = m_seg_seguridad.f_bln_tienePermiso(m_str_tabla, "eliminar")
            imbImprimir.Enabled = m_seg_seguridad.f_bln_tienePermiso(m_str_tabla, "imprimir")
            imbExportar.Enabled = m_seg_seguridad.f_bln_tienePermiso(m_str_tabla, "exportar")
            imbBuscar.Enabled = m_seg_seguridad.f_bln_tienePermiso(m_str_tabla, "buscar")

            ' The form's search permission follows the button state, so both stay in step.
            m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

            If Not IsPostBack Then
                ' Set only on the first request; on postbacks the value comes back from the
                ' button's ViewState.
                imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
            End If

            ' For a leaf company, create and share follow permissions. Otherwise a multi-company
            ' table disables create and leaves the share button as it was. A table that is not
            ' multi-company uses the permission checks in both cases.
            If f_bln_empresaActualEsHoja() Then
                imbNuevo.Enabled = m_seg_seguridad.f_bln_tienePermiso(m_str_tabla, "crear")
                imbCompartir.Enabled = m_seg_seguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
            Else
                If Aplicacion.f_bol_tablaMultiempresa("gen_tipoServicio") Then
                    imbNuevo.Enabled = False
                Else
                    imbNuevo.Enabled = m_seg_seguridad.f_bln_tienePermiso(m_str_tabla, "crear")
                    imbCompartir.Enabled = m_seg_seguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
                End If
            End If

            imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
            imbDuplicar.Enabled = m_seg_seguridad.f_bln_tienePermiso(m_str_tabla, "duplicar")

            ' Read after the block above, so the form's create permission also reflects the
            ' multi-company rule.
            m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

            imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

            m_obj_formulario.a_bln_puedeEditar = m_seg_seguridad.f_bln_tienePermiso(m_str_tabla, "editar")

            ' The button image shows the layout a click will switch to.
            If f_bol_formularioHorizontal() Then
                imbGirar.ImageUrl = "~/images/botones/girarV.gif"
            Else
                imbGirar.ImageUrl = "~/images/botones/girarH.gif"
            End If

            ' The help link is given the page's own file name, taken from the last segment of
            ' Request.Path.
            imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
            imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
        End Sub

        Public Sub s_inicializarControles()

            ' Views must exist, and m_obj_formulario must be set, before the information panel is
            ' filled and the MultiView is added to the cph_general placeholder.
            s_crearViews()
            s_llenarInformacion()

            Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
            Tabs.s_enlazar()
            barraHerramientas.s_enlazar(False)

            ' On postbacks the selection comes from ViewState, so the reset runs only on the first
            ' request.
            If Not IsPostBack Then
                s_estadoInicial()
            End If
        End Sub

#Region "Información"
        Public Sub s_llenarInformacion()
            ' The information table is built as controls, turned into plain HTML, and handed to
            ' the panel along with the table key and the selected id.
            infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
            infPrincipal.a_str_tabla = m_str_tabla
            infPrincipal.a_int_id = a_int_idRegistroSeleccionado
            infPrincipal.s_eligeTabla()
        End Sub

        ''' <summary>
        ''' Builds a table with one row and one cell holding label/value pairs for the record's
        ''' service type and its code. With no selection, the data object is created with id 0.
        ''' </summary>
        Public Function f_tbl_Informacion() As Table
            Dim m_tbl_tabla As New Table
            Dim m_tbr_fila As TableRow
            Dim m_tbc_columna As TableCell
            Dim m_lbl_etiqueta As Label
            Dim m_lbl_texto As Label

            Dim m_obj_datos As New capadatos.samm_datos.gen_tipoServicio(a_int_idRegistroSeleccionado, f_int_usuarioActual())

            m_tbr_fila = New TableRow

            m_tbc_columna = New TableCell
            m_tbc_columna.Controls.Add(New LiteralControl("<br/>"))

            m_lbl_texto = New Label
            m_lbl_etiqueta = New Label

            m_lbl_texto.CssClass = "lbl_textoInformacion"
            m_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

            m_lbl_etiqueta.Text = Resources.res_metadata.gen_tiposervicio_tiposervicio & ": "
            m_lbl_texto.Text = m_obj_datos.a_str_tipoServicio

            m_tbc_columna.Controls.Add(m_lbl_etiqueta)
            m_tbc_columna.Controls.Add(New LiteralControl("<br/>"))
            m_tbc_columna.Controls.Add(m_lbl_texto)
            m_tbc_columna.Controls.Add(New LiteralControl("<br/>"))

            m_lbl_texto = New Label
            m_lbl_etiqueta = New Label

            m_lbl_texto.CssClass = "lbl_textoInformacion"
            m_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

            m_lbl_etiqueta.Text = Resources.res_metadata.gen_tiposervicio_tiposervicio_codigo & ": "
            m_lbl_texto.Text = m_obj_datos.a_str_tipoServicio_codigo

            m_tbc_columna.Controls.Add(m_lbl_etiqueta)
            m_tbc_columna.Controls.Add(New LiteralControl("<br/>"))
            m_tbc_columna.Controls.Add(m_lbl_texto)
            m_tbr_fila.Controls.Add(m_tbc_columna)

            m_tbl_tabla.Controls.Add(m_tbr_fila)

            Return m_tbl_tabla
        End Function
#End Region

#Region "Ayuda"

#End Region

#End Region

#Region "Navegacion"
        Protected Sub s_mostrarTab(p_str_nombreControl As String)
            Dim m_mtd_metodo As System.Reflection.MethodInfo
            Dim m_ctr_control As Object

            ' Tab views are named "svw_" plus the control name, and the control inside has the
            ' plain name (set in s_crearViews).
            m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
            m_ctr_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
            ' Any tab control can be used as long as it has a public s_enlazar method taking the
            ' record id. Reflection avoids needing a shared type.
            m_mtd_metodo = m_ctr_control.GetType.GetMethod("s_enlazar")
            Try
                m_mtd_metodo.Invoke(m_ctr_control, New Object() {a_int_idRegistroSeleccionado})
            Catch ex As Exception
                ' Invoke wraps errors from the method it calls in an exception whose
                ' InnerException holds the real cause. That cause is unwrapped so its message
                ' appears.
                Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
            End Try

        End Sub

        'Se crea un view por cada tab
        Public Sub s_crearViews()
            Dim m_dtt_tablas As DataTable
            Dim m_vw_Vista As View
            Dim m_tbl_tabla As Table
            Dim m_tbc_columna As TableCell
            Dim m_trw_fila As TableRow
            Dim m_ctr_controlTab As Control
            Dim m_int_idFuncionalidadPadre As Integer
            Dim m_str_tipoFormulario As String
            Dim m_int_orden As Integer

            'Buscar la funcionalidad
            m_dtt_tablas = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.Tabla & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

            If m_dtt_tablas.Rows.Count > 0 Then
                ' Only the first match is used, as the parent of the tab controls.
                m_int_idFuncionalidadPadre = m_dtt_tablas.Rows(0).Item("id")

                'Buscar los controles que se deben crear y que forma tienen
                'Lo que se hace es buscar los controles que tienen como padre a la funcionalidad actual
                m_dtt_tablas = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.control & " and id_funcionalidad=" & m_int_idFuncionalidadPadre, "orden", "", "")

                m_mvw = New MultiView()

                ' Each row becomes one View. Its table has a content row spanning three columns,
                ' then a footer row with left image, middle cell and right image.
                For Each m_drw_row As DataRow In m_dtt_tablas.Rows
                    m_vw_Vista = New View
                    m_vw_Vista.ID = "svw_" & m_drw_row.Item("nombreControl")

                    m_tbl_tabla = New Table
                    m_tbl_tabla.CellPadding = 0
                    m_tbl_tabla.CellSpacing = 0
                    m_tbl_tabla.Width = New Unit(100, UnitType.Percentage)

                    m_trw_fila = New TableRow
                    m_tbc_columna = New TableCell
                    m_tbc_columna.ColumnSpan = 3
                    m_tbc_columna.CssClass = "tbl_marcoFormulario"

                    'buscar y adicionar el control
                    If m_drw_row("nombreControl") <> m_str_tabla Then
                        m_str_tipoFormulario = m_drw_row("nombreControl")
                        m_ctr_controlTab = LoadControl("~/controles/gen/" & m_str_tipoFormulario & ".ascx")
                    Else
                        m_str_tipoFormulario = m_str_tabla
                        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            m_ctr_controlTab = LoadControl("~/controles/formsH/" & m_str_tipoFormulario & ".ascx")
                        Else
                            m_ctr_controlTab = LoadControl("~/controles/formsV/" & m_str_tipoFormulario & ".ascx")
                        End If
                        m_obj_formulario = CType(m_ctr_controlTab, formularioASCX)
                        ' The form's ActualizaGrilla event rebinds the grid, carrying either a
                        ' search filter or a save notice.
                        AddHandler CType(m_ctr_controlTab, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                    End If

                    ' The ID equals the control name so that s_mostrarTab can find the control
                    ' with FindControl.
                    m_ctr_controlTab.ID = m_str_tipoFormulario
                    m_tbc_columna.Controls.Add(m_ctr_controlTab)
                    m_trw_fila.Controls.Add(m_tbc_columna)
                    m_tbl_tabla.Controls.Add(m_trw_fila)

                    m_trw_fila = New TableRow

                    m_tbc_columna = New TableCell
                    Dim m_img_imagen_3 = New Image
                    m_img_imagen_3.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                    m_tbc_columna.Controls.Add(m_img_imagen_3)
                    m_tbc_columna.HorizontalAlign = HorizontalAlign.Left
                    m_tbc_columna.Width = New Unit(8, UnitType.Pixel)
                    m_trw_fila.Controls.Add(m_tbc_columna)

                    m_tbc_columna = New TableCell
                    m_tbc_columna.CssClass = "td_pieFormulario"
                    m_trw_fila.Controls.Add(m_tbc_columna)

                    m_tbc_columna = New TableCell
                    Dim m_img_imagen_4 = New Image
                    m_img_imagen_4.ImageUrl = "../../images/interfaz/pieFormDer.png"
                    m_tbc_columna.Controls.Add(m_img_imagen_4)
                    m_tbc_columna.HorizontalAlign = HorizontalAlign.Right
                    m_tbc_columna.Width = New Unit(8, UnitType.Pixel)
                    m_trw_fila.Controls.Add(m_tbc_columna)

                    m_tbl_tabla.Controls.Add(m_trw_fila)
                    m_vw_Vista.Controls.Add(m_tbl_tabla)
                    m_mvw.Views.Add(m_vw_Vista)
                    m_int_orden += 1
                Next

                ' The first tab in "orden" order is shown by default.
                m_mvw.ActiveViewIndex = 0
                m_mvw.ID = "mvw_secciones"
            End If
        End Sub

        Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim m_dtt_datos As DataTable
            Dim m_str_filtro As String = ""

            ' Choosing the filter: "actualizagrilla" uses the argument as the filter.
            ' "guardarregistro" keeps the grid's filter and selects the saved record. No args, or
            ' args that are not CommandEventArgs, reuse the grid's filter. A CommandEventArgs with
            ' any other name leaves the filter empty.
            If e IsNot Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
                If CType(e, CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then
                    m_str_filtro = CType(e, CommandEventArgs).CommandArgument
                ElseIf CType(e, CommandEventArgs).CommandName.ToLower() = "guardarregistro" Then
                    m_str_filtro = griPrincipal.a_str_filtro
                    ' The grid is ordered by fechaModificacion DESC, so when that is the sort
                    ' column or none is set, the record just saved is expected in the first row.
                    If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                        griPrincipal.a_int_indiceSeleccionado = 0
                    End If

                    griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado

                    s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
                End If
            Else
                m_str_filtro = griPrincipal.a_str_filtro
            End If

            If m_str_filtro Is Nothing Then m_str_filtro = ""

            ' Quotes in the filter are swapped for tokens before the filter is registered for
            ' export. The "'%" and "%'" pairs are replaced before single quotes so they are not
            ' broken up: "nombre like '%ab%'" becomes "nombre like alt_491abalt_492".
            imbExportar.OnClientClick = "javascript: window.open('" & "../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(m_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

            CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

            ' The first query only counts rows for the grid's paging total. The second fetches the
            ' rows shown, newest first, with a top clause and the configured grid columns.
            m_dtt_datos = samm_datos.gen_tipoServicio.f_dttgen_tipoServicios(m_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("gen_tipoServicio"))

            griPrincipal.s_establecerCantidadTotalRegistros(m_dtt_datos.Rows(0)("cuenta"))
            m_dtt_datos = samm_datos.gen_tipoServicio.f_dttgen_tipoServicios(m_str_filtro, " fechaModificacion DESC ", f_str_topBusquedas(m_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("gen_tipoServicio", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("gen_tipoServicio") = True, f_str_empresaActual(), ""))

            griPrincipal.a_str_filtro = m_str_filtro
            griPrincipal.s_enlazar(m_dtt_datos, False)

            ' When the filter yields exactly one row, e.g. "id=5" from the URL, it is selected
            ' automatically, except while inserting.
            If m_dtt_datos.Rows.Count = 1 And CType(m_obj_formulario.a_enu_estadoFormulario, Integer) <> enu_estadoFormulario.insertando Then
                griPrincipal.a_int_indiceSeleccionado = 0
                s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", m_dtt_datos.Rows(0)("id")))
            Else
                s_llenarInformacion()
            End If
        End Sub

        ''' <summary>
        ''' Clears the selection in page, grid and form, and shows the main form tab, which rebinds
        ''' with id 0. Tab links, delete and toolbar are disabled. Form mode is forced to search
        ''' only on the first request, so callers that set a mode before calling it on a postback
        ''' keep that mode.
        ''' </summary>
        Public Sub s_estadoInicial()
            a_int_idRegistroSeleccionado = 0
            griPrincipal.a_int_indiceSeleccionado = -1
            griPrincipal.a_int_valorSeleccionado = 0
            m_obj_formulario.a_int_idRegistroSeleccionado = 0

            If Not IsPostBack Then
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscando
            End If

            s_mostrarTab(m_str_tabla)
            Tabs.s_inhabilitarLinks()
            imbEliminar.Enabled = False
            barraHerramientas.a_bln_inhabilitarTodos = True
            barraHerramientas.s_enlazar(False)
            s_removerSeleccionGrilla(griPrincipal)
        End Sub
#End Region

#Region "Barra herramientas"
        Private Sub s_accionBarra(ByVal p_str_comando As String)
            ' The resource set name comes from the first three characters of the URL's
            ' second-to-last segment; that segment must be at least three characters long.
            Dim m_rme_resources = New System.Resources.ResourceManager("Resources.res_etiquetas_" & Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3), System.Reflection.Assembly.Load("App_GlobalResources"))

            ' For a command of the form "a|filtro", the title is resource key "filtro" and the
            ' control is "<prefix>/filtro.ascx".
            popup.a_str_titulo = m_rme_resources.GetString(p_str_comando.Split("|")(1))
            popup.a_str_control = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3) & "/" & p_str_comando.Split("|")(1) & ".ascx"
            popup.a_bol_visible = True
        End Sub

        Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar
            If e IsNot Nothing Then
                ' Delete marks the record inactive through f_strActivar rather than removing it. A
                ' non-empty error string is thrown; on success the grid is rebound and the page
                ' reset.
                If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim m_int_idUsuario As Integer
                    Dim m_str_error As String = ""

                    m_int_idUsuario = f_int_usuarioActual()

                    Dim m_gen_datos As New capadatos.samm_datos.gen_tipoServicio(m_int_idUsuario)
                    m_gen_datos.a_int_id = a_int_idRegistroSeleccionado
                    m_gen_datos.a_bol_active = False
                    m_str_error = m_gen_datos.f_strActivar(Nothing)

                    If m_str_error <> "" Then
                        Throw New Exception(m_str_error)
                    Else
                        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscando
                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                    End If
                End If
                ' The detail panel is refreshed for any non-null popup result, whether or not it
                ' was a delete.
                CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
            End If
        End Sub
#End Region

#Region "Navegar a la url"
        Private Sub s_parametrosURL()
            ' nuevo=1 opens the form in insert mode as if the New button had been clicked.
            If Request.QueryString("nuevo") = "1" Then
                imbNuevo_Click(Nothing, Nothing)
            End If

            If Request.QueryString("id") <> "" Then
                a_int_idRegistroSeleccionado = Request.QueryString("id")
                griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
                ' CInt makes the filter numeric; text that is not a number throws here.
                griPrincipal.a_str_filtro = "id=" & CInt(Request.QueryString("id"))
                griPrincipal.a_int_indiceSeleccionado = 0
                s_mostrarTab(m_str_tabla)
            End If

            If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
                ' A registered filter from "qry" is joined with " and " to any id filter already
                ' set.
                If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
                griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
            End If

        End Sub
#End Region

#Region "Metodos Formulario"
        Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
            ' The mode is set before s_estadoInicial, which leaves it unchanged on postbacks, so
            ' the form stays in duplicate mode.
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicando

            s_estadoInicial()
            m_obj_formulario.Focus()
            s_llenarInformacion()
        End Sub
#End Region

    End Class
End Namespace
