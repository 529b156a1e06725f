' Runs a list-and-detail page for contract type records: a grid, a multi-view form area built from
' configuration rows, an information panel, a toolbar and a confirmation popup. Page_PreInit picks
' a horizontal or vertical master page from a stored preference, Page_Init derives the table name
' from the URL and builds the views, and Page_Load applies permissions and, on the first request,
' reads query-string parameters and binds the grid. The selected record id lives in ViewState;
' s_seleccionarItemGrilla pushes it into the toolbar, tabs, form and information panel, and
' s_estadoInicial clears it everywhere. The embedded form raises ActualizaGrilla back into
' s_enlazarGrilla, which re-queries and may auto-select a lone result. Deletion is confirmed
' through the popup and then sets the record's active flag to False.
Imports samm_datos = capadatos.samm_datos
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Reflection
Imports System.Resources
Namespace samm_web
Partial Public Class frm_cnt_tipoContrato
    Inherits FormularioASPX
    ''' <summary>
    ''' Holds one View per section row; rebuilt by s_crearViews on every request and left Nothing
    ''' when no configuration row matches m_str_tabla.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main form control, loaded in s_crearViews for the section whose name equals m_str_tabla;
    ''' almost every handler reads or sets its state, so s_crearViews must have run first.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx", used as permission key, section name, control file name and
    ''' popup table name.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed by s_inicializarBotones on every request and read by s_seleccionarItemGrilla to
    ''' decide whether delete may be enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks; when never set, the Nothing read from
    ''' ViewState converts to 0, which the page treats as no selection.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal p_a_int_idRegistroSeleccionado As Integer)
            ViewState("a_int_idRegistroSeleccionado") = p_a_int_idRegistroSeleccionado
        End Set
    End Property

    ''' <summary>
    ''' Dynamic controls are created here, in Init, so they exist before view state and postback
    ''' events are processed; the page's own ViewState is not restored yet, so the selected id reads
    ''' 0 at this point.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Dim l_arr_partes() As String
        ' Example: path "/forms/cnt/frm_cnt_tipoContrato.aspx" gives last segment
        ' "frm_cnt_tipoContrato.aspx", and splitting on the whole string ".aspx" leaves
        ' "frm_cnt_tipoContrato" in element 0.
        l_arr_partes = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")
        m_str_tabla = l_arr_partes(0)
        s_inicializarControles()
        ' s_accionBarra opens its dialogs through popup, so it is pointed at this page's own popup
        ' control.
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request because the permission-driven button states and
        ' m_bln_puedeEliminar are not persisted.
        s_inicializarBotones()
        If Not Page.IsPostBack Then
            s_parametrosURL()
            ' Null event args make s_enlazarGrilla use griPrincipal.a_str_filtro, which
            ' s_parametrosURL may just have set from the query string.
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' When the "id" filter yields one row, s_enlazarGrilla has already selected it;
                ' this call repeats the selection either way.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar's CommandArgument is a pipe-separated string whose second part s_accionBarra
        ' uses.
        s_accionBarra(DirectCast(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, _
                             ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click

        ' The search button toggles: in search mode it runs the query with the form's filter;
        ' otherwise it only switches the form into search mode and clears the selection.
        If (m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.e_buscar) Then
            s_estadoInicial()
            ' CommandName "ActualizaGrilla" is matched case-insensitively in s_enlazarGrilla,
            ' which takes the argument as the filter.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.e_buscar
            ' Cleared before s_llenarInformacion so the information panel is built for id 0.
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If

    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, _
                           ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' s_estadoInicial forces search mode on a first request (s_parametrosURL calls this with
        ' "nuevo=1"), so e_nuevo must be set after it or it would be overwritten.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.e_nuevo
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, _
                         ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Builds "eliminar|message|table|id"; popup_aceptar only acts when the popup reports
        ' CommandName "aceptarConfirmar" with argument "eliminar".
        popupInterno.a_str_parametro = "eliminar|" _
                                & Resources.res_mensajes.confirmarEliminacion & "|" _
                                & m_str_tabla & "|" _
                                & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the toolbar update panel so the now-visible popup reaches the client during a
        ' partial postback.
        DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, _
                         ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim l_coo_disposicion As HttpCookie
        ' Writes the opposite layout: "1" when currently horizontal (Page_PreInit then picks
        ' vertical), "0" otherwise (horizontal).
        If f_bol_formularioHorizontal() Then
            l_coo_disposicion = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            l_coo_disposicion = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' A far-off expiry makes the cookie persistent instead of session-only.
        l_coo_disposicion.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(l_coo_disposicion)
        ' Redirecting reruns Page_PreInit and s_crearViews, which read the layout preference under
        ' the same key, so the new master page and form control are used.
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
        ' Empty or "1" selects the vertical master; any other value, such as "0", selects
        ' horizontal. The master page can only be assigned during PreInit.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso _
            f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Adapts an event-style call to the string overload, using the CommandArgument as the control
    ''' name.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        s_mostrarTab(DirectCast(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        a_int_idRegistroSeleccionado = DirectCast(e, CommandEventArgs).CommandArgument
        ' Example: id 7 gives "archivos,t=arc&tab=frm_cnt_tipoContrato&id=7".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' View IDs are "svw_" plus the control name, so dropping the first four characters
        ' recovers the name and rebinds the current tab for the new record;
        ' "svw_frm_cnt_tipoContrato" yields "frm_cnt_tipoContrato".
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' Delete needs both the permission and a record that f_bln_registroPorDefecto does not
        ' flag for the form's uid; a Nothing uid is passed as "".
        If m_bln_puedeEliminar Then
            imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sorting or paging moves rows, so the selection is cleared rather than pointing at a
    ''' different row.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    Public Sub s_inicializarBotones()
        Dim l_obj_seguridad As New samm_logica.Seguridad()
        l_obj_seguridad.s_setPermisos(f_str_rolActual())

        ' The permission key is the page name, the same value Page_Init stores in m_str_tabla.
        m_bln_puedeEliminar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbBuscar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' The form is told the same permissions the toolbar buttons received, so its own actions
        ' match them.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        If Not Page.IsPostBack Then
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If

        ' When f_bln_empresaActualEsHoja is False and the table is multi-company, create and
        ' duplicate are turned off and imbCompartir keeps the state it already had.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        Else
            If samm_logica.Aplicacion.f_bol_tablaMultiempresa("cnt_tipoContrato") Then
                imbNuevo.Enabled = False
                imbDuplicar.Enabled = False
            Else
                imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
                imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
            End If
        End If

        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        If f_bol_formularioHorizontal() Then
            ' The icon alternates with the current layout, girarV while horizontal and girarH
            ' while vertical.
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' Passes the page file name to the help page in a new window and returns false so no
        ' postback happens.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub

    Public Sub s_inicializarControles()
        ' m_mvw must exist before being added to the placeholder, and s_crearViews also assigns
        ' m_obj_formulario, which s_estadoInicial needs.
        s_crearViews()
        s_llenarInformacion()
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        ' On postbacks the selection and form state come back from view state, so they are reset
        ' only on the first request.
        If Not Page.IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    Public Sub s_llenarInformacion()
        ' The table is rendered to plain HTML text and handed to the panel together with the table
        ' name and selected id.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim l_tbl_tabla As New Table
        Dim l_tbr_fila As New TableRow
        Dim l_tbc_celda As New TableCell
        Dim l_lbl_valor As Label
        Dim l_lbl_etiqueta As Label
        ' Loads the record for the selected id and current user; both shown values are
        ' HTML-encoded because they end up inside raw HTML.
        Dim l_obj_tipoContrato As New samm_datos.cnt_tipoContrato(a_int_idRegistroSeleccionado, f_int_usuarioActual)


        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

        l_lbl_valor = New Label : l_lbl_etiqueta = New Label
        l_lbl_valor.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_lbl_etiqueta.Text = Resources.res_metadata.cnt_tipocontrato_tipocontrato & ": "
        l_lbl_valor.Text = HttpUtility.HtmlEncode(l_obj_tipoContrato.a_str_tipoContrato)
        l_tbc_celda.Controls.Add(l_lbl_etiqueta)
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tbc_celda.Controls.Add(l_lbl_valor)
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

        l_lbl_valor = New Label : l_lbl_etiqueta = New Label
        l_lbl_valor.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_lbl_etiqueta.Text = Resources.res_metadata.cnt_tipocontrato_tipocontrato_codigo & ": "
        l_lbl_valor.Text = HttpUtility.HtmlEncode(l_obj_tipoContrato.a_str_tipoContrato_codigo)
        l_tbc_celda.Controls.Add(l_lbl_etiqueta)
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tbc_celda.Controls.Add(l_lbl_valor)
        l_tbr_fila.Controls.Add(l_tbc_celda)
        l_tbl_tabla.Controls.Add(l_tbr_fila)

        f_tbl_Informacion = l_tbl_tabla

    End Function

    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        ' Finds the view "svw_" + name, then the control with that ID inside it, and calls its
        ' s_enlazar method by reflection because section controls are of different types, passing
        ' the selected id.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim l_obj_control As Object, m_met_metodo As MethodInfo
        l_obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        m_met_metodo = l_obj_control.GetType().GetMethod("s_enlazar")
        Try
            m_met_metodo.Invoke(l_obj_control, New Object() {a_int_idRegistroSeleccionado})

        Catch ex As Exception
            ' Reflection wraps the target's exception in an outer one, so the inner exception is
            ' preferred for the message and as the cause.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    Public Sub s_crearViews()
        Dim l_dtt_secciones As DataTable
        Dim l_int_idTabla As Integer

        ' First looks up the row of functionality type 3 named after this page (single quotes
        ' doubled for the SQL literal), then its child rows of type 1 ordered by "orden"; each
        ' child row becomes one view.
        l_dtt_secciones = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If l_dtt_secciones.Rows.Count > 0 Then
            l_int_idTabla = l_dtt_secciones.Rows(0)("id")
            l_dtt_secciones = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & l_int_idTabla, "orden", "", "")
            m_mvw = New MultiView
            Dim l_int_indice As Integer = 0
            Dim l_str_nombreArchivo As String
            Dim l_obj_tabla As Table
            Dim l_tbr_fila As TableRow
            Dim l_tbc_celda As TableCell
            Dim l_obj_control As Control
            Dim l_svw_vista As View
            Dim l_img_imagen As Image

            For Each l_dtr_temp As DataRow In l_dtt_secciones.Rows
                l_svw_vista = New View
                l_svw_vista.ID = "svw_" & l_dtr_temp("nombreControl")

                l_obj_tabla = New Table
                l_obj_tabla.CellPadding = 0
                l_obj_tabla.CellSpacing = 0
                l_obj_tabla.Width = New Unit(100, UnitType.Percentage)

                l_tbr_fila = New TableRow
                l_tbc_celda = New TableCell
                l_tbc_celda.ColumnSpan = 3
                l_tbc_celda.CssClass = "tbl_marcoFormulario"

                '------------------ Cabezote ----------------------------

                If l_dtr_temp("nombreControl") <> m_str_tabla Then
                    l_str_nombreArchivo = l_dtr_temp("nombreControl")
                    l_obj_control = LoadControl("~/controles/cnt/" & l_str_nombreArchivo & ".ascx")
                Else
                    l_str_nombreArchivo = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        l_obj_control = LoadControl("~/controles/formsH/" & l_str_nombreArchivo & ".ascx")
                    Else
                        l_obj_control = LoadControl("~/controles/formsV/" & l_str_nombreArchivo & ".ascx")
                    End If
                    m_obj_formulario = l_obj_control
                    ' Lets the form's save and search actions rebind the grid through
                    ' s_enlazarGrilla.
                    AddHandler DirectCast(l_obj_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' Giving the control its file name as ID is what lets s_mostrarTab find it by that
                ' name.
                l_obj_control.ID = l_str_nombreArchivo
                l_tbc_celda.Controls.Add(l_obj_control)
                l_tbr_fila.Controls.Add(l_tbc_celda)
                l_obj_tabla.Controls.Add(l_tbr_fila)

                '--------------------- Pie ------------------------------
                l_tbr_fila = New TableRow
                ' The footer row has three cells: fixed 8-pixel corner images on both sides and a
                ' styled middle cell.
                l_tbc_celda = New TableCell
                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tbc_celda.Controls.Add(l_img_imagen)
                l_tbc_celda.HorizontalAlign = HorizontalAlign.Left
                l_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                l_tbr_fila.Controls.Add(l_tbc_celda)

                l_tbc_celda = New TableCell
                l_tbc_celda.CssClass = "td_pieFormulario"
                l_tbr_fila.Controls.Add(l_tbc_celda)

                l_tbc_celda = New TableCell
                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tbc_celda.Controls.Add(l_img_imagen)
                l_tbc_celda.HorizontalAlign = HorizontalAlign.Right
                l_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                l_tbr_fila.Controls.Add(l_tbc_celda)

                l_obj_tabla.Controls.Add(l_tbr_fila)

                l_svw_vista.Controls.Add(l_obj_tabla)

                m_mvw.Views.Add(l_svw_vista)
                l_int_indice += 1
            Next
            ' The first section row, in "orden" order, is the one shown by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim l_dtt_Tabla As DataTable
        Dim l_str_filtro As String = ""
        ' Filter source: "actualizagrilla" takes the argument; "guardarregistro" keeps the grid's
        ' filter and selects the saved record; other command names leave it empty; null or other
        ' args use the grid's stored filter.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If DirectCast(e, CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then
                l_str_filtro = DirectCast(e, CommandEventArgs).CommandArgument
            ElseIf DirectCast(e, CommandEventArgs).CommandName.ToLower() = "guardarregistro" Then
                l_str_filtro = griPrincipal.a_str_filtro
                ' When sorting by modification date or by nothing stored, the just-saved record is
                ' expected first, so index 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado

                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            l_str_filtro = griPrincipal.a_str_filtro
        End If

        If l_str_filtro Is Nothing Then
            l_str_filtro = ""
        End If

        ' Quotes are replaced by tokens before registering the filter for the export link; "nombre
        ' like '%a%'" becomes "nombre like alt_491aalt_492".
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        ' Updates the button panel so the new export link reaches the client on partial postbacks.
        DirectCast(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        ' A count-only query with order "1" gives the grid its total; the second query fetches the
        ' displayed rows, newest modification first, limited by f_str_topBusquedas.
        l_dtt_Tabla = samm_datos.cnt_tipoContrato.f_dttcnt_tipoContratos(l_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("cnt_tipoContrato"))
        griPrincipal.s_establecerCantidadTotalRegistros(l_dtt_Tabla.Rows(0)("cuenta"))

        ' The company argument is passed only for multi-company tables, whereas the count query
        ' above always passes f_str_empresaActual("cnt_tipoContrato").
        l_dtt_Tabla = samm_datos.cnt_tipoContrato.f_dttcnt_tipoContratos(l_str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("cnt_tipoContrato", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("cnt_tipoContrato"), f_str_empresaActual(), ""))

        ' Stored so later bindings with null args, such as after a delete, reuse the same filter.
        griPrincipal.a_str_filtro = l_str_filtro
        griPrincipal.s_enlazar(l_dtt_Tabla, False)

        ' A lone result is auto-selected unless the form is creating a new record; otherwise only
        ' the information panel is refreshed.
        If l_dtt_Tabla.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> samm_logica.enu_estadoFormulario.e_nuevo Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", l_dtt_Tabla.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If

    End Sub

    Public Sub s_estadoInicial()


        ' Clears the selection in the page, grid and form together so none of them points at an
        ' old record.
        a_int_idRegistroSeleccionado = 0

        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        ' Only the first request forces search mode; on postbacks the mode set by a caller, such
        ' as e_duplicar in imbDuplicar_Click, survives the reset.
        If Not Page.IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.e_buscar
        End If

        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim l_rm_fuente As ResourceManager
        Dim l_str_prefijo As String

        ' Takes the first three characters of the folder segment; for
        ' ".../forms/cnt/frm_cnt_tipoContrato.aspx" the segment "cnt/" yields "cnt", so the folder
        ' name must be at least three characters long.
        l_str_prefijo = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)

        l_rm_fuente = New ResourceManager("Resources.res_etiquetas_" & l_str_prefijo, _
                                          System.Reflection.Assembly.Load("App_GlobalResources"))

        ' For a command "a|b" the title is resource "b" from res_etiquetas_cnt and the popup
        ' control is "cnt/b.ascx".
        popup.a_str_titulo = l_rm_fuente.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = l_str_prefijo & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        ' Any non-null event refreshes the detail panel, but only a confirmed "eliminar" changes
        ' data.
        If Not e Is Nothing Then

            If (DirectCast(e, CommandEventArgs).CommandName = "aceptarConfirmar") Then
                If DirectCast(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim l_ter_error As String = ""
                    ' Deletion clears the record's active flag; a non-empty returned string is
                    ' treated as the error and raised.
                    l_ter_error = New samm_datos.cnt_tipoContrato(f_int_usuarioActual) With {.a_int_id = a_int_idRegistroSeleccionado, .a_bol_active = False}.f_strActivar(Nothing)
                    If l_ter_error <> "" Then Throw New Exception(l_ter_error)
                    m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.e_buscar
                    ' Rebinding with null args reuses the grid's stored filter, then the selection
                    ' is cleared because the record is gone from the active set.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If
            DirectCast(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    Private Sub s_parametrosURL()
        ' "nuevo=1" opens the form in new mode without a sender, which imbNuevo_Click does not
        ' use.
        If (Request.QueryString("nuevo") = "1") Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' CInt makes a non-numeric id fail here before it reaches the filter text; id 12 gives
            ' "id=12".
            griPrincipal.a_str_filtro = "id=" & CInt(Request.QueryString("id"))
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            ' A registered filter is appended with " and "; with id 12 and registered filter F the
            ' grid filter becomes "id=12 and F".
            If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub


    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' Mode is set before s_estadoInicial, which leaves it unchanged on this postback, while
        ' all selected ids are reset to 0.
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.e_duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
End Class
End Namespace
