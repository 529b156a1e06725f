' Drives a catalog screen with a record grid, a detail form and extra tabs, and a toolbar whose
' buttons follow the current role's permissions. During Init the page takes its table name from
' the URL and builds a MultiView with one view per configured tab; the page's own form control
' becomes m_obj_formulario. Load applies the permissions and, on the first request, reads URL
' parameters and binds the grid. The selected record id is kept in ViewState and passed to the
' grid, form, tabs and information panel on each selection or reset. Deletion goes through a
' confirmation popup whose accept event deactivates the record and rebinds the grid.
Option Strict Off

Imports system.data.sqlclient
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports baseDatos
Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.UI.WebControls


Namespace samm_web
Partial Public Class frm_cat_pruebaCheckList
    Inherits FormularioASPX

#Region "Variables"
    Private m_mvw As MultiView
    Private m_obj_formulario As formularioASCX
    Private m_str_tabla As String
    Private m_bln_puedeEliminar As Boolean

#End Region

#Region "Eventos"

#Region "Página"

    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks; 0 means nothing selected. An unset
    ''' entry returns Nothing, which the implicit conversion under Option Strict Off turns into 0.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts it at ".aspx", so a path ending in
        ' "/frm_cat_pruebaCheckList.aspx" gives "frm_cat_pruebaCheckList". It must be set before
        ' s_inicializarControles, because s_crearViews uses it to find the tab configuration and
        ' to choose the form control.
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length() - 1), ".aspx")(0)
        ' Dynamic controls are created in Init so they exist before view state is restored and
        ' postback events are raised.
        s_inicializarControles()
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, before the first-request logic below, so m_bln_puedeEliminar is
        ' already set when s_seleccionarItemGrilla reads it.
        s_inicializarBotones()
        If Not IsPostBack Then
            ' URL parameters come first because they set the grid filter (for example "id=5") that
            ' the following bind uses when it is called with no event arguments.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

#Region "Barra y botones principales"

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As EventArgs) Handles barraHerramientas.AccionBarra
        ' The command argument is a "|"-separated string; s_accionBarra uses its second part as a
        ' resource key and a control name.
        s_accionBarra(DirectCast(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' Works as a two-step toggle: from query mode a press applies the form's filter to the
        ' grid; from any other mode it first switches the form to query mode and clears the
        ' selection.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.CONSULTA Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.CONSULTA
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        '----------Limpiando las cosas y poniendo el form en modo de Inserción
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.INSERCION
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = website.Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' The popup parameter has four "|"-separated parts: action, confirmation message, table
        ' and record id. popup_aceptar reacts when the confirm argument is "eliminar".
        popupInterno.a_str_parametro = "eliminar|" & website.Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & CStr(a_int_idRegistroSeleccionado)
        popupInterno.a_bol_visible = True
        DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim pref_disposicion As System.Web.HttpCookie
        ' Stores the opposite of the current layout: PreInit treats "1" as vertical, so a
        ' horizontal screen writes "1" and a vertical one writes "0". The redirect reloads the
        ' page so PreInit can pick the other master.
        If web.f_bol_formularioHorizontal() Then
            pref_disposicion = New System.Web.HttpCookie("samm_disposicionPantalla", "1")
        Else
            pref_disposicion = New System.Web.HttpCookie("samm_disposicionPantalla", "0")
        End If
        pref_disposicion.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(pref_disposicion)
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' The master page can only be changed in PreInit. An empty preference or "1" gives the
    ''' vertical master, and any other value gives the horizontal one.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso _
            web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
#End Region

#Region "Grilla y selección"
    ''' <summary>
    ''' Adapts a command event to the string overload; the command argument is the tab's control
    ''' name.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        s_mostrarTab(DirectCast(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        ' The string argument is converted implicitly to Integer under Option Strict Off.
        a_int_idRegistroSeleccionado = DirectCast(e, CommandEventArgs).CommandArgument

        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        ' View IDs are "svw_" plus the control name, so dropping the first four characters gives
        ' the name back (for example "svw_abc" gives "abc"). The active tab is then rebound with
        ' the newly selected id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        '-------Enviando el foco al formulario
        m_obj_formulario.Focus()

        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            ' Delete stays enabled only with the permission and when the form's uid is not a
            ' default record; a Nothing uid is passed as "".
            imbEliminar.Enabled = Not (Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid)))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sorting and paging both clear the selection, because the selected row may no longer be on
    ''' the visible page.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub
#End Region

#End Region

#End Region

#Region "Métodos"

    Public Sub s_inicializarBotones()

        ' Permissions are loaded for the current role. Every f_bln_tienePermiso call below uses
        ' the same page name that Page_Init stores in m_str_tabla.
        Dim seg As New Seguridad()
        seg.s_setPermisos(web.f_str_rolActual())

        'aqui va validacion por tabla
        m_bln_puedeEliminar = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length() - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length() - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length() - 1), ".aspx")(0), "exportar")

        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")

        imbBuscar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length() - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        If Not IsPostBack Then
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If
        ' For a leaf company, create, share and duplicate follow the permissions. Otherwise, a
        ' multi-company table turns off create and duplicate and leaves share unchanged, and any
        ' other table falls back to the permissions.
        If web.f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length() - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length() - 1), ".aspx")(0), "compartir")
            imbDuplicar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length() - 1), ".aspx")(0), "duplicar")
        ElseIf Aplicacion.f_bol_tablaMultiempresa("cat_pruebaCheckList") Then
            imbNuevo.Enabled = False
            imbDuplicar.Enabled = False
        Else
            imbNuevo.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length() - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length() - 1), ".aspx")(0), "compartir")
            imbDuplicar.Enabled = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length() - 1), ".aspx")(0), "duplicar")
        End If
        ' Copied after the branch so the form sees the same create right as the New button.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length() - 1), ".aspx")(0), "editar")

        If web.f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help link passes the page file name with any query string removed.
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length() - 1).Split("?")(0) & " ','_blank','');return false;"

        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    Public Sub s_inicializarControles()
        ' Views must exist first: s_estadoInicial uses m_mvw and m_obj_formulario, and both are
        ' assigned in s_crearViews.
        s_crearViews()
        '-------Llenando la información general
        s_llenarInformacion()

        '-------Cargando la interfaz
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    Public Sub s_llenarInformacion()
        ' The panel receives the information table rendered as HTML, plus the table name and id so
        ' that s_eligeTabla can choose what to show.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)

        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim tbl As New Table
        Dim fila As New TableRow
        Dim col As New TableCell
        Dim etqDato As Label
        Dim etqTitulo As Label

        ' The record is loaded with the selected id; after s_estadoInicial that id is 0.
        Dim registro As New capadatos.samm_datos.cat_pruebaCheckList(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())

        'Aquí se definen las columnas
        col.Controls.Add(New LiteralControl("<br/>"))

        '--------------------
        etqDato = New Label()
        etqTitulo = New Label()

        etqDato.CssClass = "lbl_textoInformacion"
        etqTitulo.CssClass = "lbl_etiquetaInformacion"

        etqTitulo.Text = website.Resources.res_metadata.cat_pruebachecklist_pruebachecklist & ": "
        etqDato.Text = registro.a_str_pruebaCheckList

        col.Controls.Add(etqTitulo)
        col.Controls.Add(New LiteralControl("<br/>"))
        col.Controls.Add(etqDato)
        col.Controls.Add(New LiteralControl("<br/>"))

        '-------------------
        etqDato = New Label()
        etqTitulo = New Label()

        etqDato.CssClass = "lbl_textoInformacion"
        etqTitulo.CssClass = "lbl_etiquetaInformacion"

        etqTitulo.Text = website.Resources.res_metadata.cat_pruebachecklist_pruebachecklist_codigo & ": "
        etqDato.Text = registro.a_str_pruebaCheckList_codigo

        col.Controls.Add(etqTitulo)
        col.Controls.Add(New LiteralControl("<br/>"))
        col.Controls.Add(etqDato)

        fila.Controls.Add(col)
        tbl.Controls.Add(fila)

        Return tbl


    End Function

    '--Método de la suicida---
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        ' Views are found by the "svw_" prefix, and the control inside a view has the bare name as
        ' its ID (set in s_crearViews).
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim met_enlazarGrilla As System.Reflection.MethodInfo
        Dim objControl As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Reflection allows any tab control with a public s_enlazar method taking the record id to
        ' be bound without sharing a base type.
        met_enlazarGrilla = objControl.GetType().GetMethod("s_enlazar")
        Try
            met_enlazarGrilla.Invoke(objControl, New System.Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps errors from the called method, so the inner exception's message and
            ' object are used when one is present.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message(), If(ex.InnerException, ex))
        End Try
    End Sub

    Public Sub s_crearViews()
        Dim vw_nueva As View
        Dim int_id As Integer

        ' Looks up the type-3 functionality row whose control name is this page, doubling single
        ' quotes for the SQL literal. Its id then selects the type-1 rows, ordered by "orden", and
        ' each of those rows becomes one tab.
        Dim dtt_tablas As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        Dim str_tabla As String
        Dim ctr_control As Control
        Dim tbl_estructura As Table
        Dim tbr_fila As TableRow
        Dim tcd_columna As TableCell

        ' With no matching configuration row, no MultiView is created and no views are built.
        If dtt_tablas.Rows.Count > 0 Then
            int_id = dtt_tablas.Rows(0).Item("id")

            dtt_tablas = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & int_id, "orden", "", "")
            m_mvw = New MultiView
            For Each dtr_Tabla As DataRow In dtt_tablas.Rows
                vw_nueva = New View
                vw_nueva.ID = "svw_" & dtr_Tabla.Item("nombreControl")
                tbl_estructura = New Table
                tbl_estructura.CellPadding = 0
                tbl_estructura.CellSpacing = 0
                tbl_estructura.Width = New Unit(100, UnitType.Percentage)

                tbr_fila = New TableRow
                tcd_columna = New TableCell
                tcd_columna.ColumnSpan = 3
                tcd_columna.CssClass = "tbl_marcoFormulario"

                ' Tabs other than the page's own load from the "cat" folder. The page's own form
                ' loads from formsH or formsV using the same preference test as Page_PreInit.
                If dtr_Tabla.Item("nombreControl") <> m_str_tabla Then
                    str_tabla = dtr_Tabla.Item("nombreControl")
                    ctr_control = LoadControl("~/controles/cat/" & str_tabla & ".ascx")
                Else
                    str_tabla = m_str_tabla
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso _
                        web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        ctr_control = LoadControl("~/controles/formsH/" & str_tabla & ".ascx")
                    Else
                        ctr_control = LoadControl("~/controles/formsV/" & str_tabla & ".ascx")
                    End If

                    ' This tab's control becomes the shared form, and its ActualizaGrilla event is
                    ' routed to s_enlazarGrilla so saves and searches refresh the grid.
                    m_obj_formulario = ctr_control
                    AddHandler DirectCast(ctr_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The ID is set to the bare name so s_mostrarTab's FindControl can locate it.
                ctr_control.ID = str_tabla
                tcd_columna.Controls.Add(ctr_control)
                tbr_fila.Controls.Add(tcd_columna)
                tbl_estructura.Controls.Add(tbr_fila)

                ' Footer row of three cells: an 8-pixel left image, a styled middle cell and an
                ' 8-pixel right image. The content cell above spans three columns to match.
                tbr_fila = New TableRow
                tcd_columna = New TableCell
                Dim img_Imagen As New Image
                img_Imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tcd_columna.Controls.Add(img_Imagen)
                tcd_columna.HorizontalAlign = HorizontalAlign.Left
                tcd_columna.Width = New Unit(8, UnitType.Pixel)
                tbr_fila.Controls.Add(tcd_columna)
                tcd_columna = New TableCell
                tcd_columna.CssClass = "td_pieFormulario"

                tbr_fila.Controls.Add(tcd_columna)
                tcd_columna = New TableCell
                img_Imagen = New Image
                img_Imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tcd_columna.Controls.Add(img_Imagen)
                tcd_columna.HorizontalAlign = HorizontalAlign.Right
                tcd_columna.Width = New Unit(8, UnitType.Pixel)
                tbr_fila.Controls.Add(tcd_columna)
                tbl_estructura.Controls.Add(tbr_fila)

                vw_nueva.Controls.Add(tbl_estructura)
                m_mvw.Views.Add(vw_nueva)
            Next

            ' The first view, which has the lowest "orden", starts out active.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"

        End If
    End Sub
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dtt_registros As DataTable
        Dim str_filtro As String = ""

        ' Chooses the filter source. "ActualizaGrilla" uses the command argument,
        ' "GuardarRegistro" keeps the grid's current filter and reselects the saved record, and a
        ' Nothing or non-command event also uses the grid filter. A command with any other name
        ' leaves the filter empty.
        If e IsNot Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If DirectCast(e, CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then
                str_filtro = DirectCast(e, CommandEventArgs).CommandArgument
            ElseIf DirectCast(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                'Guardó un registro
                str_filtro = griPrincipal.a_str_filtro

                'Si guardó, se ordena ponen por la fechaModificacion, no importa si ya se había ordenado por otro criterio
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado

                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            'se esta ordenando la grilla
            str_filtro = griPrincipal.a_str_filtro
        End If

        If str_filtro Is Nothing Then
            str_filtro = ""
        End If

        ' Quote characters in the filter are replaced with fixed tokens before it is registered;
        ' the export page receives the returned key in "f".
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro((str_filtro).Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' A first query with "count(*)" gives the total for the pager. The second query fetches
        ' the visible rows, newest fechaModificacion first, with the grid's columns; its company
        ' argument is passed only for multi-company tables.
        dtt_registros = capadatos.samm_datos.cat_pruebaCheckList.f_dttcat_pruebaCheckListes(str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("cat_pruebaCheckList"))
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_registros.Rows(0).Item("cuenta"))

        dtt_registros = capadatos.samm_datos.cat_pruebaCheckList.f_dttcat_pruebaCheckListes(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & web.f_str_columnasGrilla("cat_pruebaCheckList", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("cat_pruebaCheckList"), web.f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dtt_registros, False)

        ' A single result is selected automatically unless the form is inserting; otherwise only
        ' the information panel is refreshed. "And" evaluates both conditions.
        If dtt_registros.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.INSERCION Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_registros.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection in every place that holds it: page, grid and form.
    ''' </summary>
    Public Sub s_estadoInicial()
        '-------Reseteando---------
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        ' On postbacks the form state is left as it is, so callers such as imbNuevo_Click (after
        ' this call) and imbDuplicar_Click (before it) decide the mode.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.CONSULTA
        End If

        ' Shows the form tab and binds it with id 0.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()

        imbEliminar.Enabled = False

        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        'Obtenemos el lenguaje del sitio
        Dim str_lang As String = Me.Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim manejador As System.Resources.ResourceManager
        manejador = New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_lang, System.Reflection.Assembly.Load("App_GlobalResources"))

        popup.a_str_titulo = manejador.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_lang & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True

    End Sub


    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        ' Only a confirmation whose argument is "eliminar" acts here. Deletion is logical: the
        ' record's active flag is set to False through f_strActivar.
        If e IsNot Nothing AndAlso DirectCast(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso DirectCast(e, CommandEventArgs).CommandArgument = "eliminar" Then

            Dim registro As New cat_pruebaCheckList(web.f_int_usuarioActual())
            Dim str_resultado As String = ""

            registro.a_int_id = a_int_idRegistroSeleccionado
            registro.a_bol_active = False
            str_resultado = registro.f_strActivar(Nothing)

            ' A non-empty result is an error message, and throwing stops the grid refresh below.
            If str_resultado <> "" Then
                Throw New Exception(str_resultado)
            End If

            '--------Enviando el formulario al estado de Consulta
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.CONSULTA

            '-------Enlazando la grilla de nuevo
            s_enlazarGrilla(Nothing, Nothing)

            '-----Inicializando el estado de los controles
            s_estadoInicial()
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    Private Sub s_parametrosURL()
        '####Parámetro para dejar el formulario en modo Inserción
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        '####Parámetro para cargar un registro específico
        If Request.QueryString("id") <> "" Then
            ' "id" preselects the record and limits the grid filter to "id=N" so the bind in
            ' Page_Load finds that row.
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        '####Parámetro para enviar un filtro a la grilla
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            '----Agregando texto al filtro de la grilla existente
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' The mode is set before the reset, because on a postback s_estadoInicial does not change
        ' the form state.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.DUPLICACION
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

#End Region


End Class
End Namespace
