' Lists ter_estadoTercero records in a paged grid, shows a tabbed detail form for the selected
' record, and runs a permission-driven toolbar. In PreInit the page picks a horizontal or vertical
' master page from a stored layout preference. In Init it derives the page name from the URL and
' builds one MultiView tab per functionality row. It also loads the record form control, whose
' ActualizaGrilla event feeds s_enlazarGrilla. In Load it enables buttons by role and, on the
' first request, applies URL parameters and binds the grid. The selected record id lives in
' ViewState and is shared by the grid, form, tabs, toolbar and information panel.
Imports samm_logica
Imports samm_logica.Aplicacion
Imports System.Linq
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Text
Imports System.Data

Namespace samm_web
Partial Public Class frm_ter_estadoTercero
    Inherits FormularioASPX
    ''' <summary>
    ''' Built by s_crearViews with one View per tab row; it stays Nothing when no view functionality
    ''' row matches m_str_tabla.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' Form control loaded for the tab whose control name equals m_str_tabla; its ActualizaGrilla
    ''' event is wired to s_enlazarGrilla.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without the extension, for example "/x/frm_ter_estadoTercero.aspx" gives
    ''' "frm_ter_estadoTercero"; it is used as the table key for queries, links and popups.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed on every request by s_inicializarBotones from the "eliminar" permission, and
    ''' consulted when a record is selected.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Kept in ViewState because page fields are rebuilt on every request; 0 means no record is
    ''' selected, and an unset entry converts to 0.
    ''' </summary>
    Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
        ' Must run before s_inicializarControles, because building the views queries by this name
        ' and loads controls named after it.
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        Me.s_inicializarControles()

        ' Points the inherited popup property at this page's popup control, so s_accionBarra shows
        ' it.
        MyBase.popup = popupInterno
    End Sub

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Runs on every request so permission flags and client scripts match the current role.
        Me.s_inicializarBotones()

        If Not IsPostBack Then
            ' URL parameters are applied before binding, so a filter such as "id=5" limits the
            ' first grid load.
            s_parametrosURL()
            Me.s_enlazarGrilla(sender, Nothing)

            ' Explicitly selects the requested id after binding so the form, tabs and toolbar are
            ' enabled for it.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar's CommandArgument is expected in "prefix|key" form; s_accionBarra uses the
        ' part after the bar.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' Acts as a toggle: in search mode a click runs the search with the form's filter;
        ' otherwise it enters search mode and clears the selection.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscando
            Me.a_int_idRegistroSeleccionado = 0
            Me.s_llenarInformacion()
            s_estadoInicial()
        End If

    End Sub

    Protected Sub imbNuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' Clears the selection first so the new record does not inherit the id of the previous
        ' one.
        Me.s_estadoInicial()

        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.creando
        Me.s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Deletion only opens a confirmation here; the parameter reads
        ' "eliminar|message|table|id", for example ending "|frm_ter_estadoTercero|42", and
        ' popup_aceptar performs it.
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & CStr(a_int_idRegistroSeleccionado)
        popupInterno.a_bol_visible = True

        ' Refreshes the update panel so the popup appears during a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim lkcoo_disposicionPantalla As HttpCookie

        ' Stores the opposite layout: when the form is horizontal it writes "1", which PreInit
        ' turns into the vertical master.
        If f_bol_formularioHorizontal() = True Then
            lkcoo_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            lkcoo_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        lkcoo_disposicionPantalla.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(lkcoo_disposicionPantalla)

        ' Redirects to the same URL because the master page can only change in PreInit of a new
        ' request.
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        ' An empty value or "1" selects the vertical master, and any other value selects the
        ' horizontal one; s_crearViews applies the same test to choose the form folder.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    Protected Sub s_mostrarTab(sender As Object, e As System.EventArgs)
        ' Event-handler overload that forwards the command argument as the tab's control name.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

#Region "Metodos_Seleccionar"
    Protected Sub s_seleccionarItemGrilla(sender As Object, e As System.EventArgs)
        ' CommandArgument is converted implicitly to Integer, so a non-numeric argument raises a
        ' cast error.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument

        ' Gives the toolbar's attached-files link the table and record id.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False

        barraHerramientas.s_enlazar(True)

        ' Strips the four-character "svw_" prefix from the active view ID, so "svw_abc" gives
        ' "abc", and rebinds that tab to the new id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        Me.s_llenarInformacion()

        m_obj_formulario.Focus()

        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        ' Delete needs the permission and also a record that f_bln_registroPorDefecto does not
        ' report as default for the form's uid; a Nothing uid is passed as "".
        If m_bln_puedeEliminar = True Then
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    Public Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar
        ' Sorting clears the selection and returns the form to its initial state.
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar
        ' Paging clears the selection and returns the form to its initial state.
        s_estadoInicial()
    End Sub
#End Region

#Region "Metodos_Personalizados"

    Public Sub s_inicializarBotones()
        ' Permissions are loaded for the current role and keyed by the page file name, the same
        ' value as m_str_tabla.
        Dim lobj_Seguridad As New Seguridad

        lobj_Seguridad.s_setPermisos(f_str_rolActual())
        m_bln_puedeEliminar = lobj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        imbImprimir.Enabled = lobj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = lobj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = lobj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' Copies the search permission into the form so the form can apply it to itself.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        If IsPostBack = False Then
            ' Set only on the first request; on postbacks the control's state carries the value.
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If

        ' For a leaf company, create and share follow the permissions; otherwise multi-company
        ' tables disable creation and leave share unchanged, and other tables follow the
        ' permissions.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = lobj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = lobj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If f_bol_tablaMultiempresa("ter_estadoTercero") = True Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = lobj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = lobj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = lobj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' Copied after the branch above, so the form sees the final state of imbNuevo.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = lobj_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help link passes the page file name with any query part removed.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    Public Sub s_inicializarControles()
        ' Views must exist before s_llenarInformacion and before the MultiView is added, because
        ' both read the form control.
        s_crearViews()
        Me.s_llenarInformacion()

        ' The dynamic MultiView is added during Init so its controls take part in state restore
        ' and postback events.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        Tabs.s_enlazar()

        barraHerramientas.s_enlazar(False)

        If Not IsPostBack Then
            ' Reset only on the first request, so postbacks keep the current selection.
            s_estadoInicial()
        End If
    End Sub

    Public Sub s_llenarInformacion()
        ' The information panel receives the table from f_tbl_Informacion rendered as plain HTML,
        ' plus the table key and the selected id.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado

        infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim ltbl_informacion As New Table
        Dim ltro_fila As New TableRow
        Dim ltro_celda As New TableCell
        Dim lwc_texto As Label
        Dim lwc_etiqueta As Label
        ' Loads the selected record for the current user; the panel shows its name and code
        ' fields.
        Dim lobj_ter_estadoTercero As New capadatos.samm_datos.ter_estadoTercero(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        ' All label and value pairs go into one cell, separated by line breaks.
        ltro_celda.Controls.Add(New LiteralControl("<br/>"))

        'Creando controles
        lwc_texto = New Label
        lwc_etiqueta = New Label

        lwc_texto.CssClass = "lbl_textoInformacion"
        lwc_etiqueta.CssClass = "lbl_etiquetaInformacion"

        lwc_etiqueta.Text = Resources.res_metadata.ter_estadotercero_estadotercero & ": "
        lwc_texto.Text = lobj_ter_estadoTercero.a_str_estadoTercero

        ltro_celda.Controls.Add(lwc_etiqueta)
        ltro_celda.Controls.Add(New LiteralControl("<br/>"))
        ltro_celda.Controls.Add(lwc_texto)
        ltro_celda.Controls.Add(New LiteralControl("<br/>"))


        lwc_texto = New Label
        lwc_etiqueta = New Label

        lwc_texto.CssClass = "lbl_textoInformacion"
        lwc_etiqueta.CssClass = "lbl_etiquetaInformacion"

        lwc_etiqueta.Text = Resources.res_metadata.ter_estadotercero_estadotercero_codigo & ": "
        lwc_texto.Text = lobj_ter_estadoTercero.a_str_estadoTercero_codigo

        ltro_celda.Controls.Add(lwc_etiqueta)
        ltro_celda.Controls.Add(New LiteralControl("<br/>"))
        ltro_celda.Controls.Add(lwc_texto)

        'Termine de añadir controles
        ltro_fila.Controls.Add(ltro_celda)
        ltbl_informacion.Controls.Add(ltro_fila)

        Return ltbl_informacion
    End Function

    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim lobj_informacion As Object
        Dim lobj_metodoMostrar As System.Reflection.MethodInfo

        ' Activates the View named "svw_" plus the control name; the control inside has the bare
        ' name because s_crearViews sets it that way.
        m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), View))

        lobj_informacion = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Each tab control is bound through reflection by calling its public s_enlazar method with
        ' the selected id.
        lobj_metodoMostrar = lobj_informacion.GetType.GetMethod("s_enlazar")

        Try
            lobj_metodoMostrar.Invoke(lobj_informacion, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Reflection wraps errors thrown by the invoked method, so the inner exception is
            ' unwrapped to show the real cause and message.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    Public Sub s_crearViews()
        Dim ltsv_view As View
        Dim llng_idFuncionalidad As Integer
        Dim ldtt_funcionalidades As DataTable
        Dim lstr_nombreControl As String
        Dim lctl_control As Control
        Dim ltbl_secciones As Table
        Dim ltbl_fila As TableRow
        Dim ltbc_columna As TableCell
        Dim lint_contador As Integer = 0
        Dim limg_imagen As Image

        ' Single quotes in the name are doubled so the filter string stays well formed.
        ldtt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & TipoFuncionalidad.Vista & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If ldtt_funcionalidades.Rows.Count > 0 Then
            ' Only the first matching view row is used; its id then finds the tab rows, ordered by
            ' "orden".
            llng_idFuncionalidad = ldtt_funcionalidades.Rows(0)("id")
            ldtt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & TipoFuncionalidad.Pestaña & " and id_funcionalidad=" & llng_idFuncionalidad, "orden", "", "")

            m_mvw = New MultiView

            For Each lwtr_fila As DataRow In ldtt_funcionalidades.Rows
                ltsv_view = New View

                ' The view ID prefix "svw_" is what s_mostrarTab and s_seleccionarItemGrilla rely
                ' on.
                ltsv_view.ID = "svw_" & lwtr_fila("nombreControl")

                ltbl_secciones = New Table
                ltbl_secciones.CellPadding = 0
                ltbl_secciones.CellSpacing = 0
                ltbl_secciones.Width = New Unit(100, UnitType.Percentage)

                ltbl_fila = New TableRow
                ltbc_columna = New TableCell
                ' Spans three columns to match the three footer cells added below.
                ltbc_columna.ColumnSpan = 3
                ltbc_columna.CssClass = "tbl_marcoFormulario"

                ' Only the tab named after the table loads the record form, from formsH or formsV;
                ' other tabs load from controles/ter.
                If lwtr_fila("nombreControl") <> m_str_tabla Then
                    lstr_nombreControl = CStr(lwtr_fila("nombreControl"))
                    lctl_control = LoadControl("~/controles/ter/" & lstr_nombreControl & ".ascx")
                Else
                    lstr_nombreControl = m_str_tabla

                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        lctl_control = LoadControl("~/controles/formsH/" & lstr_nombreControl & ".ascx")
                    Else
                        lctl_control = LoadControl("~/controles/formsV/" & lstr_nombreControl & ".ascx")
                    End If

                    ' Implicit cast: the form control must derive from formularioASCX, and the
                    ' grid refreshes it raises go to s_enlazarGrilla.
                    m_obj_formulario = lctl_control
                    AddHandler m_obj_formulario.ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The ID equals the control name so FindControl in s_mostrarTab can locate it.
                lctl_control.ID = lstr_nombreControl
                ltbc_columna.Controls.Add(lctl_control)
                ltbl_fila.Controls.Add(ltbc_columna)
                ltbl_secciones.Controls.Add(ltbl_fila)

                'Pie Izquierdo
                ltbl_fila = New TableRow
                ltbc_columna = New TableCell
                limg_imagen = New Image
                limg_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                ltbc_columna.Controls.Add(limg_imagen)
                ltbc_columna.HorizontalAlign = HorizontalAlign.Left
                ltbc_columna.Width = New Unit(8, UnitType.Pixel)
                ltbl_fila.Controls.Add(ltbc_columna)

                'Pie Central
                ltbc_columna = New TableCell
                ltbc_columna.CssClass = "td_pieFormulario"
                ltbl_fila.Controls.Add(ltbc_columna)

                'Pie Derecho
                ltbc_columna = New TableCell
                limg_imagen = New Image
                limg_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                ltbc_columna.Controls.Add(limg_imagen)
                ltbc_columna.HorizontalAlign = HorizontalAlign.Right
                ltbc_columna.Width = New Unit(8, UnitType.Pixel)
                ltbl_fila.Controls.Add(ltbc_columna)

                ltbl_secciones.Controls.Add(ltbl_fila)

                ltsv_view.Controls.Add(ltbl_secciones)
                m_mvw.Views.Add(ltsv_view)
                lint_contador = lint_contador + 1
            Next

            ' The first tab in "orden" is shown by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(sender As Object, e As System.EventArgs)
        Dim ldtt_origen As DataTable
        Dim lstr_filtro As String = ""

        ' Filter choice: "ActualizaGrilla" takes the argument, "GuardarRegistro" keeps the grid's
        ' filter, other command names leave it empty, and a missing or non-command argument keeps
        ' the grid's filter.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                lstr_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                lstr_filtro = griPrincipal.a_str_filtro

                ' Rows are ordered by fechaModificacion DESC, so a record just saved lands first
                ' and index 0 is selected when that is the sort column or none is set.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado

                ' Reselects the saved record so the form and tabs show its stored state.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            lstr_filtro = griPrincipal.a_str_filtro
        End If

        ' Normalizes Nothing to "" so the string handling and queries below receive text.
        If lstr_filtro Is Nothing Then
            lstr_filtro = ""
        End If

        ' Before registering the filter for export, quote characters are replaced by tokens so
        ' they cannot break the JavaScript string literal.
        imbExportar.OnClientClick = "javascript: window.open('" & "../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & _
                    web.f_str_registrarFiltro(lstr_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        ' Refreshes the button panel so the new export script reaches the browser during a partial
        ' postback.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query returns only count(*) for the pager total; the second fetches the grid
        ' columns, with a limit built by f_str_topBusquedas from the filter and page size.
        ldtt_origen = capadatos.samm_datos.ter_estadoTercero.f_dttter_estadoTerceros(lstr_filtro, "1", "count(*) as cuenta", f_str_empresaActual("ter_estadoTercero"))
        Me.griPrincipal.s_establecerCantidadTotalRegistros(CType(ldtt_origen.Rows(0)("cuenta"), Integer))
        ldtt_origen = capadatos.samm_datos.ter_estadoTercero.f_dttter_estadoTerceros(lstr_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(lstr_filtro, Me.griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("ter_estadoTercero", False, True, False), IIf(f_bol_tablaMultiempresa("ter_estadoTercero") = True, f_str_empresaActual, ""))

        ' The filter is stored on the grid so later rebinds, saves and paging reuse it.
        Me.griPrincipal.a_str_filtro = lstr_filtro

        griPrincipal.s_enlazar(ldtt_origen, False)

        ' A single result, for example from the URL filter "id=5", is selected automatically
        ' unless the form is creating a record.
        If ldtt_origen.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.creando Then
            griPrincipal.a_int_indiceSeleccionado = 0
            Me.s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", ldtt_origen.Rows(0)("id")))
        Else
            ' Otherwise only the information panel is refreshed for the current id.
            Me.s_llenarInformacion()
        End If
    End Sub

    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        ' Index -1 clears the grid's highlighted row.
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        ' Search mode is forced only on the first request, so a mode chosen on a postback survives
        ' the reset.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscando
        End If

        ' Shows the record form tab, disables tab links, delete and the toolbar until a record is
        ' selected again.
        Me.s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(p_str_comando As String)
        Dim lstr_idioma As String
        Dim lobj_resources As System.Resources.ResourceManager

        ' The language code is the first three characters of the second-to-last URL segment, so
        ' "/app/xyz/page.aspx" gives "xyz".
        lstr_idioma = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        ' Labels come from the global resource set named for that language.
        lobj_resources = New System.Resources.ResourceManager("Resources.res_etiquetas_" & lstr_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))
        popup.a_str_titulo = lobj_resources.GetString(p_str_comando.Split("|")(1))
        ' The popup loads a control named after the command key inside the language folder, so
        ' "a|b" gives title key "b" and control "xyz/b.ascx".
        popup.a_str_control = lstr_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(sender As Object, e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            ' Only a confirmed "eliminar" deletes; any other non-null acceptance just refreshes
            ' the detail panel.
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim lstr_resultado As String = ""
                    Dim lobj_DTtablas As capadatos.samm_datos.ter_estadoTercero

                    lobj_DTtablas = New capadatos.samm_datos.ter_estadoTercero(f_int_usuarioActual)
                    lobj_DTtablas.a_int_id = a_int_idRegistroSeleccionado
                    ' Deletion deactivates the record through f_strActivar instead of removing it;
                    ' a non-empty result is raised as an error.
                    lobj_DTtablas.a_bol_active = False
                    lstr_resultado = lobj_DTtablas.f_strActivar(Nothing)

                    If lstr_resultado <> "" Then
                        Throw New Exception(lstr_resultado)
                    Else
                        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscando
                        ' Rebinds with the grid's current filter, then clears the selection.
                        Me.s_enlazarGrilla(Nothing, Nothing)
                        Me.s_estadoInicial()
                    End If
                End If
            End If

            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    Private Sub s_parametrosURL()
        ' With nuevo=1 the page opens with the form in creation mode.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            ' CInt raises an error on a non-numeric id; the grid is filtered to that id and its
            ' first row is preselected.
            a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0

            s_mostrarTab(m_str_tabla)
        End If

        ' A registered filter from "qry" is appended with " and ", for example id=5 plus qry gives
        ' "id=5 and <filter>".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If

            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' Duplicate mode is set before the reset so s_estadoInicial does not overwrite it on
        ' postback.
        Me.m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicando
        s_estadoInicial()
        m_obj_formulario.Focus()
        Me.s_llenarInformacion()
    End Sub

#End Region

   End Class
End Namespace
