' Drives the attribute catalog page: a grid of records, an information panel for the selected
' record, a toolbar and a set of tabs, with a detail form in each tab. Page_PreInit picks a
' horizontal or vertical master page from the layout preference. Page_Init builds the tab views
' from functionality metadata and loads the main form control into m_obj_formulario, which most
' later methods need. Page_Load sets button permissions on every request and, on the first request
' only, applies URL parameters and binds the grid. The selected record id is kept in ViewState; 0
' means no selection, and selecting a record refreshes the info panel, toolbar, tabs and delete
' button together.
Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Class frm_cat_atributo
    Inherits FormularioASPX

#Region "Atributos"
    ''' <summary>
    ''' m_mvw holds the tab views built by s_crearViews, and m_obj_formulario is the main form
    ''' loaded there. m_str_tabla is the page file name without ".aspx", set in Page_Init.
    ''' m_bln_puedeEliminar is recomputed on each load by s_inicializarBotones and read when a
    ''' record is selected.
    ''' </summary>
    Private m_mvw As System.Web.UI.WebControls.MultiView, _
            m_obj_formulario As formularioASCX, _
            m_str_tabla As String, _
            m_bln_puedeEliminar As Boolean

    '''<summary>Almacena el identificador del registro seleccionado del informe en el ViewState de la página.
    '''
    '''</summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' CInt of a missing ViewState entry (Nothing) yields 0, so the property reads 0 until
            ' a record is selected, and the page treats 0 as no selection.
            Return CInt(ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
#End Region

#Region "w..."

#Region "Eventos"

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts it at ".aspx", so "/a/b/x.aspx" gives "x". It must
        ' be set before s_inicializarControles, because s_crearViews queries tabs by this name and
        ' loads the form control named after it.
        m_str_tabla = Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0)
        s_inicializarControles()
        ' Points the popup reference used by s_accionBarra at this page's popupInterno control.
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on postbacks too, because permissions depend on the current role and the enabled
        ' states and client scripts are assigned here on every request.
        s_inicializarBotones()

        If Not Page.IsPostBack Then
            ' URL parameters are applied first so the filter and selection they put on
            ' griPrincipal are used by the binding below.
            s_parametrosURL()

            ' With e Nothing, s_enlazarGrilla keeps griPrincipal.a_str_filtro, which
            ' s_parametrosURL may have just set.
            s_enlazarGrilla(sender, Nothing)

            If Not Request.QueryString("id") = "" Then
                ' Explicit selection loads the info panel, toolbar link, tabs and delete state for
                ' the id from the query string.
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' s_accionBarra expects a command argument of the form "x|name" and uses the part after
        ' the first "|".
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' The search button toggles. In search state it applies the form's filter to the grid;
        ' otherwise it puts the form into search state and clears the current selection.
        If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.BUSQUEDA Then
            s_estadoInicial()
            ' s_estadoInicial resets the selection first, so a rebind that auto-selects a single
            ' matching row starts from a clean state.
            s_enlazarGrilla(sender, New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.BUSQUEDA
            ' The id is cleared before s_llenarInformacion so the info panel is rebuilt with no
            ' record.
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_removerSeleccionGrilla(griPrincipal)
            s_estadoInicial()
        End If

    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' s_estadoInicial runs before INSERCION is set because, on a first request (for example
        ' "nuevo=1" via s_parametrosURL), it forces BUSQUEDA; setting the state afterwards keeps
        ' insert mode.
        s_estadoInicial()

        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.INSERCION
        s_llenarInformacion()

        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameter: action, confirmation text, table, id. For id 15 it ends in
        ' "|15". popup_aceptar acts only when the popup returns the argument "eliminar".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & CStr(a_int_idRegistroSeleccionado)
        popupInterno.a_bol_visible = True
        ' Refreshes the master's upp_barra update panel so the change is rendered on a partial
        ' postback.
        DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim k As System.Web.HttpCookie
        ' Writes the opposite layout. When the layout is currently horizontal it stores "1", which
        ' Page_PreInit maps to the vertical master; otherwise it stores "0", which maps to
        ' horizontal.
        If web.f_bol_formularioHorizontal() Then
            k = New System.Web.HttpCookie("samm_disposicionPantalla", "1")
        Else
            k = New System.Web.HttpCookie("samm_disposicionPantalla", "0")
        End If
        k.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(k)
        ' Reloads the same URL, because the master page can only be switched in Page_PreInit of a
        ' new request.
        Response.Redirect(Request.RawUrl)
    End Sub
#End Region

#End Region

#Region "Procedimientos"

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' An empty preference or "1" gives the vertical master, and any other value gives the
        ' horizontal one. s_crearViews uses the same rule to choose between formsH and formsV.
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Re-evaluates the options tab, which updates Tabs.a_str_tabsOcultos, before switching to
        ' the tab named in the command argument.
        f_bol_habilitarTabOpciones()
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The command argument is converted implicitly to Integer. Callers pass an id from the
        ' query string, the saved form or the first grid row.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        s_llenarInformacion()

        ' The toolbar's "archivos" link gets the table and record id, so id 42 ends in "&id=42".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & CStr(a_int_idRegistroSeleccionado)
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        ' View IDs are "svw_" plus a control name, so Right(ID, Length - 4) strips the prefix
        ' ("svw_inc_opciones" becomes "inc_opciones"). The first view is shown only when the
        ' options tab is not allowed and Tabs reports the table's own tab as active; otherwise the
        ' current view is rebound for the new id.
        If f_bol_habilitarTabOpciones Then
            s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        Else
            If Tabs.a_str_tabActivo = m_str_tabla Then
                s_mostrarTab(Right(m_mvw.Views(0).ID, m_mvw.Views(0).ID.Length - 4))
            Else
                s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
            End If
        End If

        If m_bln_puedeEliminar Then
            ' Even with delete permission, delete stays disabled for a record whose uid
            ' f_bln_registroPorDefecto accepts. A Nothing uid is passed as "".
            imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        ' Sorting and paging both drop the current selection and return the page to its initial
        ' state.
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    Public Sub s_inicializarBotones()
        Dim seg As New samm_logica.Seguridad
        ' Permissions are loaded for the current role. Each check below uses the page file name
        ' from the request path, which is the same value as m_str_tabla.
        seg.s_setPermisos(CInt(web.f_str_rolActual()))

        'Se determina si el rol activo tiene permiso de eliminación para este formulario antes de modificarlo
        m_bln_puedeEliminar = seg.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "eliminar")

        imbImprimir.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "exportar")
        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbBuscar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "buscar")

        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' The print button opens a window on the client and returns false, so it never posts back.
        If Page.IsPostBack = False Then Me.imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        ' For a leaf company, create, share and duplicate follow permissions. Otherwise, for a
        ' multi-company table, create and duplicate are disabled and share is left untouched.
        If web.f_bln_empresaActualEsHoja Then
            imbNuevo.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "compartir")
            imbDuplicar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "duplicar")
        Else
            If samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_atributo") Then
                imbNuevo.Enabled = False
                imbDuplicar.Enabled = False
            Else
                imbNuevo.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "compartir")
                imbDuplicar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "duplicar")
            End If
        End If

        ' The form's create, search and edit flags mirror the toolbar decisions, so the form
        ' applies the same permissions.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        Me.imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = seg.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "editar")

        If web.f_bol_formularioHorizontal Then
            Me.imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            Me.imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help URL receives the page file name with any "?" part removed.
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1).Split("?"c)(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    Public Sub s_inicializarControles()
        ' Called from Page_Init on every request, so the dynamic views and form control exist
        ' again before view state and postback events are processed.
        s_crearViews()

        s_llenarInformacion()
        ' The tab MultiView is placed in the master's cph_general placeholder inside the form
        ' named FORM_NAME.
        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Me.Tabs.s_enlazar()

        barraHerramientas.s_enlazar(False)
        If Page.IsPostBack = False Then
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Renders f_tbl_Informacion to plain HTML for the info panel and passes the table and selected
    ''' id so the panel can pick its source.
    ''' </summary>
    Public Sub s_llenarInformacion()

        Me.infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(Me.f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Loads the selected record (id 0 when nothing is selected) and builds a single-cell table
    ''' with label and value pairs for the attribute and its code, separated by line breaks.
    ''' </summary>
    Public Function f_tbl_Informacion() As System.Web.UI.WebControls.Table
        Dim k_tbl As New System.Web.UI.WebControls.Table
        Dim k_row As New System.Web.UI.WebControls.TableRow
        Dim k_cel As New System.Web.UI.WebControls.TableCell

        Dim k_lbl_valor As System.Web.UI.WebControls.Label,
            k_lbl_etiqueta As System.Web.UI.WebControls.Label

        Dim o_obj_registro As New capadatos.samm_datos.cat_atributo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        k_cel.Controls.Add(New LiteralControl("<br/>"))

        k_lbl_valor = New System.Web.UI.WebControls.Label()
        k_lbl_etiqueta = New System.Web.UI.WebControls.Label

        k_lbl_valor.CssClass = "lbl_textoInformacion"
        k_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        k_lbl_etiqueta.Text = Resources.res_metadata.cat_atributo_atributo & ": "
        k_lbl_valor.Text = o_obj_registro.a_str_atributo
        k_cel.Controls.Add(k_lbl_etiqueta)
        k_cel.Controls.Add(New LiteralControl("<br/>"))
        k_cel.Controls.Add(k_lbl_valor)
        k_cel.Controls.Add(New LiteralControl("<br/>"))

        k_lbl_valor = New System.Web.UI.WebControls.Label()
        k_lbl_etiqueta = New System.Web.UI.WebControls.Label

        k_lbl_valor.CssClass = "lbl_textoInformacion"
        k_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        k_lbl_etiqueta.Text = Resources.res_metadata.cat_atributo_atributo_codigo & ": "
        k_lbl_valor.Text = o_obj_registro.a_str_atributo_codigo
        k_cel.Controls.Add(k_lbl_etiqueta)
        k_cel.Controls.Add(New LiteralControl("<br/>"))
        k_cel.Controls.Add(k_lbl_valor)

        k_row.Controls.Add(k_cel)
        k_tbl.Controls.Add(k_row)
        Return k_tbl
    End Function

    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        ' Activates the view "svw_" plus the name, finds the control with that same name inside
        ' it, and calls its public s_enlazar through reflection with the selected id. Every tab
        ' control must expose that method.
        Dim m_view As System.Web.UI.WebControls.View = m_mvw.FindControl("svw_" & p_str_nombreControl)
        Dim k_obj As Object = Nothing, k_met As System.Reflection.MethodInfo = Nothing

        m_mvw.SetActiveView(m_view)

        k_obj = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        k_met = k_obj.GetType.GetMethod("s_enlazar")
        Try
            k_met.Invoke(k_obj, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Reflection wraps errors from the invoked method, so the inner exception's message
            ' and the exception itself are passed on when present.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    Public Sub s_crearViews()
        Dim k_view As System.Web.UI.WebControls.View,
            k_int_funcion As Integer
        ' Two lookups: first the type-3 functionality whose nombreControl equals the table, then
        ' its type-1 children ordered by "orden", each of which becomes a tab view. Single quotes
        ' in the table name are doubled inside the literal.
        Dim k_dtt_tabs As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        Dim k_str_controlFormulario As String
        Dim k_ctrl As System.Web.UI.Control
        Dim k_tbl As System.Web.UI.WebControls.Table
        Dim k_row As System.Web.UI.WebControls.TableRow
        Dim k_cel As System.Web.UI.WebControls.TableCell
        Dim k_ind_contador As Integer = 0
        Dim k_img As System.Web.UI.WebControls.Image

        If k_dtt_tabs.Rows.Count > 0 Then
            k_int_funcion = k_dtt_tabs.Rows(0)("id")

            k_dtt_tabs = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & k_int_funcion, "orden", "", "")

            m_mvw = New System.Web.UI.WebControls.MultiView

            For Each k_dtw_fila As DataRow In k_dtt_tabs.Rows
                k_view = New System.Web.UI.WebControls.View
                k_view.ID = "svw_" & k_dtw_fila("nombreControl")
                k_tbl = New System.Web.UI.WebControls.Table
                k_tbl.CellPadding = 0
                k_tbl.CellSpacing = 0
                k_tbl.Width = New System.Web.UI.WebControls.Unit(100, System.Web.UI.WebControls.UnitType.Percentage)

                k_row = New System.Web.UI.WebControls.TableRow
                k_cel = New System.Web.UI.WebControls.TableCell
                k_cel.ColumnSpan = 3
                k_cel.CssClass = "tbl_marcoFormulario"

                ' Rows other than the table load a control from ~/controles/cat/. The row matching
                ' the table loads the main form from formsH or formsV and becomes
                ' m_obj_formulario, and its ActualizaGrilla event rebinds the grid.
                If k_dtw_fila("nombreControl") <> m_str_tabla Then
                    k_str_controlFormulario = k_dtw_fila("nombreControl")

                    k_ctrl = LoadControl("~/controles/cat/" & k_str_controlFormulario & ".ascx")
                Else
                    k_str_controlFormulario = m_str_tabla

                    If Not (web.f_str_leerPreferencia("samm_disposicionPantalla") = "") AndAlso Not (web.f_str_leerPreferencia("samm_disposicionPantalla") = "1") Then
                        k_ctrl = LoadControl("~/controles/formsH/" & k_str_controlFormulario & ".ascx")
                    Else
                        k_ctrl = LoadControl("~/controles/formsV/" & k_str_controlFormulario & ".ascx")
                    End If
                    m_obj_formulario = k_ctrl
                    AddHandler CType(k_ctrl, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The control ID equals its name so s_mostrarTab can find it by name inside the
                ' view.
                k_ctrl.ID = k_str_controlFormulario
                k_cel.Controls.Add(k_ctrl)
                k_row.Controls.Add(k_cel)
                k_tbl.Controls.Add(k_row)

                ' Pie
                k_row = New System.Web.UI.WebControls.TableRow
                ' Footer row: an 8 px left image cell, a styled middle cell, and an 8 px right
                ' image cell.
                k_cel = New System.Web.UI.WebControls.TableCell
                k_img = New System.Web.UI.WebControls.Image
                k_img.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                k_cel.Controls.Add(k_img)
                k_cel.HorizontalAlign = HorizontalAlign.Left
                k_cel.Width = New System.Web.UI.WebControls.Unit(8, System.Web.UI.WebControls.UnitType.Pixel)
                k_row.Controls.Add(k_cel)
                k_cel = New System.Web.UI.WebControls.TableCell
                k_cel.CssClass = "td_pieFormulario"
                k_row.Controls.Add(k_cel)
                k_cel = New System.Web.UI.WebControls.TableCell
                k_img = New System.Web.UI.WebControls.Image
                k_img.ImageUrl = "../../images/interfaz/pieFormDer.png"
                k_cel.Controls.Add(k_img)
                k_cel.HorizontalAlign = HorizontalAlign.Right
                k_cel.Width = New System.Web.UI.WebControls.Unit(8, System.Web.UI.WebControls.UnitType.Pixel)
                k_row.Controls.Add(k_cel)
                k_tbl.Controls.Add(k_row)
                k_view.Controls.Add(k_tbl)
                m_mvw.Views.Add(k_view)

                k_ind_contador += 1
            Next
            ' The first view is active until s_mostrarTab switches it.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim k_dtt_datos As DataTable
        Dim k_str_columnas As String = "", _
            k_str_filtro As String = ""

        ' The filter source depends on the event. "actualizagrilla" uses the argument;
        ' "guardarregistro" keeps the grid filter and selects the saved record; any other or
        ' Nothing event keeps the grid filter.
        If (Not e Is Nothing) AndAlso TypeOf e Is System.Web.UI.WebControls.CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                k_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                k_str_filtro = griPrincipal.a_str_filtro
                ' When sorting is by modification date or absent, the grid index is set to 0, the
                ' top row.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            k_str_filtro = griPrincipal.a_str_filtro
        End If

        If k_str_filtro Is Nothing Then k_str_filtro = ""

        ' Quote and percent wrappers are replaced before the filter is registered, and order
        ' matters. "a like '%x%'" becomes "a like alt_491xalt_492", and only lone quotes left over
        ' become alt_39.
        Me.imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(k_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        DirectCast(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query only counts the matching rows for the grid's total. The second fetches
        ' the rows ordered by modification date descending, passing the current company only when
        ' the table is multi-company.
        k_dtt_datos = capadatos.samm_datos.cat_atributo.f_dttcat_atributos(k_str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("cat_atributos"))
        griPrincipal.s_establecerCantidadTotalRegistros(k_dtt_datos.Rows(0)("cuenta"))

        k_dtt_datos = capadatos.samm_datos.cat_atributo.f_dttcat_atributos(k_str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(k_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("cat_atributo", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_atributo"), web.f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = k_str_filtro
        griPrincipal.s_enlazar(k_dtt_datos, False)

        ' A single matching row is auto-selected unless the form is inserting; otherwise only the
        ' info panel is refreshed.
        If k_dtt_datos.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.INSERCION Then
            griPrincipal.a_int_indiceSeleccionado = 0

            s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", k_dtt_datos.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    Public Sub s_estadoInicial()
        ' Clears the selection in the page, grid and form, shows the main form tab, and disables
        ' the tab links, delete and all toolbar items. Search state is forced only on a first
        ' request.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        If Page.IsPostBack = False Then
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.BUSQUEDA
        End If

        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False

        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' The language is the first three characters of the second-to-last URL segment, so
        ' "/app/abc/page.aspx" gives "abc". It selects Resources.res_etiquetas_abc from
        ' App_GlobalResources for the title, and command "x|name" loads "abc/name.ascx".
        Dim k_str_idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3),
            k_resources As System.Resources.ResourceManager = New System.Resources.ResourceManager("Resources.res_etiquetas_" & k_str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))

        popup.a_str_titulo = k_resources.GetString(p_str_comando.Split("|"c)(1))
        popup.a_str_control = k_str_idioma & "/" & p_str_comando.Split("|"c)(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar
        Dim k_str_error As String = ""

        ' Handles only "aceptarConfirmar" with argument "eliminar", as set up in
        ' imbEliminar_Click. Deletion marks the record inactive via f_strActivar, and a non-empty
        ' result is thrown as an error.
        If Not e Is Nothing AndAlso CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument = "eliminar" Then
            k_str_error = (New capadatos.samm_datos.cat_atributo(web.f_int_usuarioActual) With {.a_int_id = Me.a_int_idRegistroSeleccionado, .a_bol_active = False}).f_strActivar(Nothing)

            If Not k_str_error = "" Then
                Throw New Exception(k_str_error)
            Else
                ' Search state is set before the grid is rebound with its current filter.
                ' s_estadoInicial then clears any auto-selection, and the detail panel is
                ' refreshed.
                m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.BUSQUEDA

                s_enlazarGrilla(Nothing, Nothing)
                s_estadoInicial()

                DirectCast(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
            End If
        End If

    End Sub

    Private Sub s_parametrosURL()

        ' "nuevo=1" opens an empty insert form. "id" preselects that record and sets the grid
        ' filter to "id=<n>". A registered "qry" filter is appended with " and ", so id 7 with
        ' filter x gives "id=7 and x".
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Not Request.QueryString("id") = "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & CStr(a_int_idRegistroSeleccionado)
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        If Not web.f_str_filtroRegistrado(Request.QueryString("qry")) = "" Then
            If Not griPrincipal.a_str_filtro = "" Then
                griPrincipal.a_str_filtro = griPrincipal.a_str_filtro & " and "
            End If

            griPrincipal.a_str_filtro = griPrincipal.a_str_filtro & web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Private Function f_bol_habilitarTabOpciones() As Boolean
        Dim k_obt_atri As capadatos.samm_datos.cat_atributo

        ' Without a selected record it returns False and leaves the hidden tabs unchanged.
        ' Otherwise "inc_opciones" is shown only for id_tipoAtributo 4, 5, 9 or 10 and hidden for
        ' any other type.
        If a_int_idRegistroSeleccionado > 0 Then
            k_obt_atri = New capadatos.samm_datos.cat_atributo(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
            If Not (k_obt_atri.a_int_id_tipoAtributo = 4 Or k_obt_atri.a_int_id_tipoAtributo = 10 Or k_obt_atri.a_int_id_tipoAtributo = 9 Or k_obt_atri.a_int_id_tipoAtributo = 5 Or k_obt_atri.a_int_id_tipoAtributo = 9) Then
                Me.Tabs.a_str_tabsOcultos = "inc_opciones"

                Return False
            Else
                Me.Tabs.a_str_tabsOcultos = ""
                Return True
            End If
        Else
            Return False
        End If
    End Function

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' Duplicate state is set first; s_estadoInicial keeps it because it forces search state
        ' only on a first request. The selection is then cleared and the info panel is shown
        ' empty.
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.DUPLICAR
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()

        s_removerSeleccionGrilla(griPrincipal)
    End Sub

#End Region

End Class
End Namespace
