' Drives a list-and-detail page for seg_cargo records, with a grid, a tabbed form area, an info
' panel and a toolbar. PreInit picks the vertical or horizontal master from a saved preference.
' Init builds a MultiView of user controls from gui_funcionalidad rows and keeps the main form
' control in m_obj_formulario. Load then applies permissions and, on the first request, binds the
' grid from URL parameters. Selecting a row stores its id in ViewState, rebinds the active tab,
' refreshes the info panel and enables the toolbar. Deleting goes through a confirmation popup and
' deactivates the record rather than removing it.
Imports samm_logica
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Reflection
Imports System.Resources
Imports system.web.ui
Imports capadatos
Imports capadatos.samm_datos

Namespace samm_web
Partial Public Class frm_seg_cargo
    Inherits FormularioASPX

    ''' <summary>
    ''' Holds one View per form section; it is rebuilt on every Init by s_crearViews, and
    ''' s_mostrarTab searches it by "svw_" plus the control name.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' Main form control, assigned while the views are built; s_inicializarBotones and the click
    ''' handlers rely on it, so the views must exist before Load.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx", used as the main control name, the toolbar table name and
    ''' the export/print key.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed on every Load from the "eliminar" permission and read when a row is selected to
    ''' decide whether the delete button is enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' A missing ViewState entry converts to 0, which every caller treats as "no record
            ' selected".
            Return Me.ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last segment of the request path and cuts it at ".aspx"; for example, a path
        ' ending in "/abc.aspx" gives "abc".
        m_str_tabla = Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0)
        ' Dynamic controls are created here, in Init, so they exist before ViewState and postback
        ' events are processed.
        s_inicializarControles()
        Me.popup = Me.popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs on postbacks too, so button enabled states follow the current role on every
        ' request.
        s_inicializarBotones()

        If Not IsPostBack Then
            s_parametrosURL()
            ' Passing Nothing makes s_enlazarGrilla use the grid's current filter, which
            ' s_parametrosURL may have just set from the query string.
            Me.s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' Selects the URL record again after binding, because binding may have reset the
                ' info panel or chosen another row.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If

    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' A first click switches the form into search mode; a second click, while already in
        ' search mode, runs the search with the filter the form builds.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR
            Me.a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' On the first request s_estadoInicial forces BUSCAR, so NUEVO must be set afterwards, for
        ' instance when s_parametrosURL calls this handler.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.NUEVO
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        Me.popupInterno.a_str_titulo = Resources.res_controles.eliminar
        Me.popupInterno.a_str_control = ""
        Me.popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameter: action, confirmation text, table name and selected id; its
        ' "eliminar" token is what popup_aceptar checks.
        Me.popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & Me.a_int_idRegistroSeleccionado
        Me.popupInterno.a_bol_visible = True
        Dim updPanel As UpdatePanel = CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel)
        ' The master's toolbar UpdatePanel is refreshed explicitly so the popup appears during a
        ' partial postback.
        updPanel.Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click

        ' Stores the opposite layout: "1" is the value PreInit maps to the vertical master and "0"
        ' maps to the horizontal one.
        If f_bol_formularioHorizontal() Then
            Dim cookie As New HttpCookie("samm_disposicionPantalla", "1")
            cookie.Expires = Date.Now.AddYears(100)
            Response.Cookies.Add(cookie)
        Else
            Dim cookie As New HttpCookie("samm_disposicionPantalla", "0")
            cookie.Expires = Date.Now.AddYears(100)
            Response.Cookies.Add(cookie)
        End If

        ' Reloads the same URL so the new cookie is read in PreInit, which is the only stage where
        ' the master page can change.
        Response.Redirect(Request.RawUrl)

    End Sub

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit

        ' An empty preference or "1" selects the vertical master; any other value selects the
        ' horizontal one.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
            If f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            End If
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If

    End Sub

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Adapter for command events: the CommandArgument is the tab's control name.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The CommandArgument is an id from the grid or the query string, converted to Integer
        ' here.
        Me.a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & Me.a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Strips the 4-character "svw_" prefix from the active view ID, for example
        ' "svw_seg_cargo" gives "seg_cargo", so the visible tab is rebound for the new id.
        s_mostrarTab(Microsoft.VisualBasic.Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(Me.a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            ' Records flagged as defaults by their uid can't be deleted; a Nothing uid is passed
            ' as an empty string.
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sorting or paging clears the current selection and resets the form.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    Public Sub s_inicializarBotones()
        Dim objSeguridad As New Seguridad
        objSeguridad.s_setPermisos(f_str_rolActual)
        ' Every permission check uses the same page name that Page_Init derives into m_str_tabla.
        m_bln_puedeEliminar = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' Search, create and edit permissions are also pushed into the form control so it can gate
        ' its own actions.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        If Not IsPostBack Then
            ' The print handler is set only on the first request; the other client handlers below
            ' are reassigned on every request.
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp');return false;"
        End If
        ' For a leaf company, create and share follow permissions; otherwise, on a multi-company
        ' table, New is disabled and Share keeps its earlier state.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
        ElseIf Aplicacion.f_bol_tablaMultiempresa("seg_cargo") Then
            imbNuevo.Enabled = False
        Else
            imbNuevo.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
        End If
        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "duplicar")
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = objSeguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "editar")
        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help link receives the page file name, with anything after a "?" dropped.
        imbAyuda.OnClientClick = "window.open('" + f_str_sitioWeb() + "/ayuda/indice/ayuda.aspx?frm=" + Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1).Split("?")(0) + " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"
    End Sub

    Public Sub s_inicializarControles()

        s_crearViews()
        s_llenarInformacion()

        ' Attaches the MultiView to the "cph_general" placeholder inside the master's form, so the
        ' master must already define both.
        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            ' The reset runs only on the first request; postbacks keep the state restored from
            ' ViewState.
            s_estadoInicial()
        End If

    End Sub

    Public Sub s_llenarInformacion()
        ' The info table is rendered to plain HTML and passed as text, along with the table name
        ' and the id.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = Me.a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim objTabla As New Table
        Dim objFila As New TableRow
        Dim objCelda As New TableCell
        Dim objValor As Label
        Dim objEtiqueta As Label
        ' Loads the record for the selected id; with nothing selected the id is 0.
        Dim objCargo As New samm_datos.seg_cargo(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual())
        objCelda.Controls.Add(New LiteralControl("<br/>"))

        objValor = New Label
        objEtiqueta = New Label
        objValor.CssClass = "lbl_textoInformacion"
        objEtiqueta.CssClass = "lbl_etiquetaInformacion"
        objEtiqueta.Text = Resources.res_metadata.seg_cargo_cargo & ": "
        objValor.Text = objCargo.a_str_cargo
        objCelda.Controls.Add(objEtiqueta)
        objCelda.Controls.Add(New LiteralControl("<br/>"))
        objCelda.Controls.Add(objValor)
        objCelda.Controls.Add(New LiteralControl("<br/>"))

        objValor = New Label
        objEtiqueta = New Label
        objValor.CssClass = "lbl_textoInformacion"
        objEtiqueta.CssClass = "lbl_etiquetaInformacion"
        objEtiqueta.Text = Resources.res_metadata.seg_cargo_cargo_codigo & ": "
        objValor.Text = objCargo.a_str_cargo_codigo
        objCelda.Controls.Add(objEtiqueta)
        objCelda.Controls.Add(New LiteralControl("<br/>"))
        objCelda.Controls.Add(objValor)
        objCelda.Controls.Add(New LiteralControl("<br/>"))

        objValor = New Label
        objEtiqueta = New Label
        objValor.CssClass = "lbl_textoInformacion"
        objEtiqueta.CssClass = "lbl_etiquetaInformacion"
        objEtiqueta.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_seg", "usuariosCargo")
        ' The user count for this cargo is queried only when a record is selected; otherwise the
        ' value label stays empty.
        If Me.a_int_idRegistroSeleccionado > 0 Then
            Dim objTablaTemp As DataTable = seg_usuario.f_dttseg_usuarios("id_cargo=" & Me.a_int_idRegistroSeleccionado, "", "id", "")
            ' Shows the number of seg_usuario rows whose id_cargo equals the selected id.
            objValor.Text = objTablaTemp.Rows.Count.ToString
        End If
        objCelda.Controls.Add(objEtiqueta)
        objCelda.Controls.Add(New LiteralControl("<br/>"))
        objCelda.Controls.Add(objValor)
        objFila.Controls.Add(objCelda)
        objTabla.Controls.Add(objFila)

        Return objTabla

    End Function

    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        ' Views are named "svw_" plus the control name, and the control inside has that name as
        ' its ID (set in s_crearViews).
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim mtdEnlazarFija As MethodInfo
        Dim objControl As Object
        objControl = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Any section control is bound by late binding: its public s_enlazar method is looked up
        ' by name and receives the selected id.
        mtdEnlazarFija = objControl.GetType().GetMethod("s_enlazar")
        Try
            mtdEnlazarFija.Invoke(objControl, New Object() {Me.a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps errors from the target method in an outer exception, so the inner one
            ' is unwrapped when present; if the control has no s_enlazar, the null-reference error
            ' is rethrown as is.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    Public Sub s_crearViews()

        Dim objView As View
        Dim strNombreControl As String
        ' Finds the form's functionality row (type 3) by control name, doubling any single quote
        ' so the name stays inside the SQL literal.
        Dim tblTablaTemp As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=3 and nombreControl='" + m_str_tabla.Replace("'", "''") + "'", "", "", "")
        If tblTablaTemp.Rows.Count > 0 Then
            Dim intIdFormulario As Integer = tblTablaTemp.Rows(0).Item("id")
            ' Loads the form's sections (type 1) in "orden" order; that order becomes the view
            ' order, and view 0 is active by default.
            tblTablaTemp = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=1 and id_funcionalidad=" & intIdFormulario, "orden", "", "")

            m_mvw = New MultiView
            Dim objTabla As Table
            Dim objFila As TableRow
            Dim objCelda As TableCell
            Dim objFormulario As Control
            Dim objImagen As Image
            Dim intPosicion As Integer = 0
            For Each drwFila As DataRow In tblTablaTemp.Rows

                objView = New View
                objView.ID = "svw_" & drwFila.Item("nombreControl")

                objTabla = New Table
                objTabla.CellPadding = 0
                objTabla.CellSpacing = 0
                objTabla.Width = New Unit(100, UnitType.Percentage)

                objFila = New TableRow
                objCelda = New TableCell
                objCelda.ColumnSpan = 3
                objCelda.CssClass = "tbl_marcoFormulario"
                ' Secondary sections load from ~/controles/seg/; the main form loads from formsV
                ' or formsH, with the same preference rule as PreInit.
                If drwFila.Item("nombreControl") <> m_str_tabla Then
                    strNombreControl = drwFila.Item("nombreControl")
                    objFormulario = Page.LoadControl("~/controles/seg/" & strNombreControl & ".ascx")
                Else
                    strNombreControl = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
                        If f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                            objFormulario = Page.LoadControl("~/controles/formsV/" & strNombreControl & ".ascx")
                        Else
                            objFormulario = Page.LoadControl("~/controles/formsH/" & strNombreControl & ".ascx")
                        End If
                    Else
                        objFormulario = Page.LoadControl("~/controles/formsV/" & strNombreControl & ".ascx")
                    End If
                    m_obj_formulario = objFormulario
                    ' Saves from the form raise ActualizaGrilla, which rebinds the grid through
                    ' s_enlazarGrilla.
                    AddHandler CType(objFormulario, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                objFormulario.ID = strNombreControl
                objCelda.Controls.Add(objFormulario)
                objFila.Controls.Add(objCelda)
                objTabla.Controls.Add(objFila)

                ' Footer row: left image, stretching middle cell and right image, each image cell
                ' 8 pixels wide.
                objFila = New TableRow

                objCelda = New TableCell
                objImagen = New Image
                objImagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                objCelda.Controls.Add(objImagen)
                objCelda.HorizontalAlign = HorizontalAlign.Left
                objCelda.Width = New Unit(8, UnitType.Pixel)
                objFila.Controls.Add(objCelda)

                objCelda = New TableCell
                objCelda.CssClass = "td_pieFormulario"
                objFila.Controls.Add(objCelda)

                objCelda = New TableCell
                objImagen = New Image
                objImagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                objCelda.Controls.Add(objImagen)
                objCelda.HorizontalAlign = HorizontalAlign.Right
                objCelda.Width = New Unit(8, UnitType.Pixel)
                objFila.Controls.Add(objCelda)

                objTabla.Controls.Add(objFila)

                objView.Controls.Add(objTabla)

                m_mvw.Views.Add(objView)
                intPosicion += 1
            Next
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If


    End Sub

    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)

        'cadena que contendrá el filtro
        Dim strFiltro As String = ""
        ' The filter depends on the call: an ActualizaGrilla command brings a new filter,
        ' guardarregistro and missing or non-command arguments reuse the grid's filter, and any
        ' other command name leaves it empty.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then
                'si sólo se quiere actualizar los registros entonces deja el filtro que ya tiene la grilla
                strFiltro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower() = "guardarregistro" Then

                strFiltro = griPrincipal.a_str_filtro

                'Si se está haciendo una actualización del registro porque viene de los botones
                'y se necesita que toda la pantalla quede bloqueada,
                'específicamente la grilla, por lo tanto es necesario
                'buscar en esta ultima consulta (la que se hace después del guardar?) el registro que se acaba
                'de guardar y seleccionarlo, se hace con el if y el else de abajo
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    ' The listing is sorted by fechaModificacion DESC, so the record just saved
                    ' comes first.
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            strFiltro = griPrincipal.a_str_filtro
        End If

        If strFiltro = Nothing Then
            strFiltro = ""
        End If

        ' Pair quotes are replaced before lone quotes so they aren't consumed first; for example,
        ' "x like '%jefe%'" becomes "x like alt_491jefealt_492".
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(strFiltro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        Dim dtt As DataTable
        ' The first query only counts matching rows, which gives the grid its total for paging.
        dtt = samm_datos.seg_cargo.f_dttseg_cargos(strFiltro, "1", "count(*) as cuenta", f_str_empresaActual("seg_cargo"))
        griPrincipal.s_establecerCantidadTotalRegistros(dtt.Rows(0).Item("cuenta"))
        ' The second query fetches the visible page columns, newest first, and filters by company
        ' only when the table is multi-company.
        dtt = samm_datos.seg_cargo.f_dttseg_cargos(strFiltro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(strFiltro, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("seg_cargo", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("seg_cargo"), f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = strFiltro
        griPrincipal.s_enlazar(dtt, False)
        'si en la grilla sólo hay un registro y no se está creando un registro nuevo entonces selecciona ese registro
        If dtt.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.NUEVO Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If

    End Sub

    Public Sub s_estadoInicial()
        ' Clears the selection in the page, the grid and the form together so the three stay in
        ' step.
        Me.a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR
        End If
        ' Shows the main tab again, which rebinds it with id 0.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' Takes the first three characters of the folder holding the page, for example "seg" from
        ' ".../seg/page.aspx", to pick the resource set and control folder.
        Dim strControl As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim Manager As ResourceManager = New ResourceManager("Resources.res_etiquetas_" + strControl, Reflection.Assembly.Load("App_GlobalResources"))
        ' The command must look like "something|name"; the name is both the resource key for the
        ' title and the .ascx file name.
        popup.a_str_titulo = Manager.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = strControl & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    ' Deleting only deactivates: a_bol_active is set to False and saved through
                    ' f_strActivar.
                    Dim objCargo As New samm_datos.seg_cargo(f_int_usuarioActual)
                    objCargo.a_int_id = a_int_idRegistroSeleccionado
                    objCargo.a_bol_active = False
                    Dim strValor As String = ""
                    strValor = objCargo.f_strActivar(Nothing)
                    ' A non-empty return from f_strActivar is an error message and is raised as an
                    ' exception.
                    If strValor <> "" Then
                        Throw New Exception(strValor)
                    End If

                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR
                    ' Rebinding with Nothing keeps the grid's filter, so the list refreshes
                    ' without the deactivated record.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If

            ' The detail UpdatePanel is refreshed for any popup acceptance, not only for
            ' deletions.
            CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    Private Sub s_parametrosURL()

        If Request.QueryString("nuevo") = "1" Then
            ' Behaves as if New were clicked when the URL has nuevo=1.
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            Me.a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            ' A URL id narrows the grid to that record and preselects its first row.
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                ' A registered "qry" filter is appended to the id filter with " and " when both
                ' are present.
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub

    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' DUPLICAR is set before the reset; because this runs on a postback, s_estadoInicial
        ' doesn't change it back to BUSCAR.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub


End Class
End Namespace
