' Lists holiday records in a grid and shows the selected one in tabbed views. Those views are
' built from functionality rows, and the page also handles search, create, duplicate, soft delete
' and a horizontal/vertical layout toggle. PreInit picks the master page from the layout cookie.
' Init takes the table name from the URL, builds the views and wires the main form's
' ActualizaGrilla event to s_enlazarGrilla. Load applies permissions and, on the first request
' only, applies the URL parameters, binds the grid and may select a record. The selected id lives
' in ViewState and is shared by every handler, and s_estadoInicial resets it together with the
' grid, the form and the toolbar.
Imports samm_logica
Imports samm_logica.Aplicacion
Imports controles.ScriptsBase
Imports controles.ScriptsBase.ComponenteBase
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Reflection
Imports System.Data.Common
Imports System.Resources

Namespace samm_web
Partial Class frm_gen_diaFestivo
    Inherits FormularioASPX

    ''' <summary>
    ''' Created in s_crearViews. It stays Nothing when no type-3 functionality row has a control
    ''' name equal to m_str_tabla.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The form control from the view whose control name equals m_str_tabla.
    ''' Search/create/duplicate state, focus and the permission flags all go through it.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed on every Load from the "eliminar" permission, because fields are not kept between
    ''' requests. Only s_seleccionarItemGrilla reads it.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean
    ''' <summary>
    ''' Kept in ViewState so it survives postbacks. Before any write the entry is Nothing, which
    ''' converts to 0, the "nothing selected" value used throughout.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#Region "eventos"
    ''' <summary>
    ''' The table name must be set before s_inicializarControles, because building the views and
    ''' loading the form control depend on it. The views are created here so the dynamic controls
    ''' exist before postback data and events are processed.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts it at ".aspx", e.g. "/app/es/abc.aspx" gives "abc".
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()
        MyBase.popup = popupInterno
    End Sub
    ''' <summary>
    ''' Permissions are applied on every request. On the first request the URL parameters run before
    ''' the grid is bound, so their filter is the one the bind uses, since e is Nothing.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        s_inicializarBotones()
        If Not IsPostBack Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If

    End Sub
    ''' <summary>
    ''' The command argument is a pipe-separated string, and s_accionBarra uses its second segment
    ''' as the resource and control name.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    ''' <summary>
    ''' Works as a two-step toggle. Outside search mode the first click clears the selection and
    ''' switches the form to BUSCAR. In search mode a click rebinds the grid with the filter the
    ''' form built.
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub
    ''' <summary>
    ''' CREAR is set after the reset on purpose. s_estadoInicial forces BUSCAR only when IsPostBack
    ''' is false, which covers the call from s_parametrosURL for "nuevo=1".
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.CREAR
        s_llenarInformacion()
    End Sub
    ''' <summary>
    ''' Nothing is deleted here. This only opens the confirmation popup with the parameter
    ''' "eliminar|message|table|id", and popup_aceptar deactivates the record once it is confirmed.
    ''' </summary>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" + Resources.res_mensajes.confirmarEliminacion + "|" + m_str_tabla + "|" & a_int_idRegistroSeleccionado

        popupInterno.a_bol_visible = True
        ' The master's upp_barra panel is refreshed so the popup appears during a partial
        ' postback.
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub
    ''' <summary>
    ''' When f_bol_formularioHorizontal is true the cookie is written as "1", which PreInit maps to
    ''' the vertical master. Otherwise it is written as "0", which maps to the horizontal one. The
    ''' redirect makes PreInit run again with the new cookie.
    ''' </summary>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim objCookieDisposicionPantalla As HttpCookie
        If f_bol_formularioHorizontal() Then
            objCookieDisposicionPantalla = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            objCookieDisposicionPantalla = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        objCookieDisposicionPantalla.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(objCookieDisposicionPantalla)
        Response.Redirect(Request.RawUrl)
    End Sub
    ''' <summary>
    ''' The master page can only be changed in PreInit. An empty value or "1" selects the vertical
    ''' master, and any other value selects the horizontal one. s_crearViews repeats the same test
    ''' to choose between formsH and formsV.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile() = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile() = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
    ''' <summary>
    ''' Adapts a command event to the string overload, using CommandArgument as the control name.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    ''' <summary>
    ''' Stores the chosen id, points the toolbar's file link at it, rebinds the visible tab with it
    ''' and refreshes the info panel and tab links.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)

        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" + m_str_tabla + "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' The view ID minus its four-character "svw_" prefix gives the control name, e.g.
        ' "svw_abc" (length 7) gives Right(…, 3), which is "abc".
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            ' Delete is enabled only with permission and when the record's uid is not a default
            ' record. A Nothing uid is passed as "".
            CType(imbEliminar, ImageButton).Enabled = Not f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            CType(imbEliminar, ImageButton).Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Sorting or paging the grid clears the current selection.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

#End Region

    ''' <summary>
    ''' Enables each button from the current role's permissions on m_str_tabla and copies the
    ''' relevant flags to the form so it applies the same rules.
    ''' </summary>
    Public Sub s_inicializarBotones()

        Dim objSeguridad As New samm_logica.Seguridad
        objSeguridad.s_setPermisos(f_str_rolActual)
        m_bln_puedeEliminar = objSeguridad.f_bln_tienePermiso(m_str_tabla, "eliminar")
        CType(imbImprimir, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "imprimir")
        CType(imbExportar, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "exportar")
        CType(imbBuscar, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "buscar")
        m_obj_formulario.a_bln_puedeBuscar = CType(imbBuscar, ImageButton).Enabled
        If Not IsPostBack Then
            CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp');return false;"
        End If
        ' In a leaf company, create and share follow permissions. Otherwise a multi-company table
        ' disables create and leaves share as it was. A table that is not multi-company falls back
        ' to the permissions.
        If f_bln_empresaActualEsHoja() Then
            CType(imbNuevo, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "crear")
            CType(imbCompartir, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
        Else
            If f_bol_tablaMultiempresa("gen_diaFestivo") Then
                CType(imbNuevo, ImageButton).Enabled = False
            Else
                CType(imbNuevo, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "crear")
                CType(imbCompartir, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
            End If
        End If
        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        CType(imbDuplicar, ImageButton).Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "duplicar")
        m_obj_formulario.a_bln_puedeCrear = CType(imbNuevo, ImageButton).Enabled
        CType(imbCompartir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = objSeguridad.f_bln_tienePermiso(m_str_tabla, "editar")

        ' The rotate button shows the layout the page would switch to.
        If f_bol_formularioHorizontal() Then
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' Opens help with the page's file name as the frm parameter.
        CType(imbAyuda, ImageButton).OnClientClick = "window.open('" + f_str_sitioWeb() + "/ayuda/indice/ayuda.aspx?frm=" + (Request.Path.Split("/")(Request.Path.Split("/").Length - 1)).Split("?")(0) + " ','_blank','');return false;"
        CType(imbColumnas, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"
    End Sub

    ''' <summary>
    ''' The MultiView is built first and then added to the master form's cph_general placeholder.
    ''' The reset runs only on the first request, because later requests restore the state from
    ''' ViewState.
    ''' </summary>
    Public Sub s_inicializarControles()

        s_crearViews()
        s_llenarInformacion()

        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the info panel from the current id. After a reset that id is 0, so the record shown
    ''' is whatever gen_diaFestivo loads for id 0.
    ''' </summary>
    Public Sub s_llenarInformacion()
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Returns a one-cell table with two caption/value pairs for the selected record: holiday and
    ''' holiday code. objTexto holds the caption and objEtiqueta holds the value.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim objTabla As New Table
        Dim objFilas As TableRow
        Dim objCeldas As TableCell
        Dim objEtiqueta As Label
        Dim objTexto As Label
        Dim objDiaFestivo As New capadatos.samm_datos.gen_diaFestivo(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        objFilas = New TableRow
        objCeldas = New TableCell
        objCeldas.Controls.Add(New LiteralControl("<br/>"))

        objEtiqueta = New Label
        objTexto = New Label
        objEtiqueta.CssClass = "lbl_textoInformacion"
        objTexto.CssClass = "lbl_etiquetaInformacion"
        objTexto.Text = Resources.res_metadata.gen_diafestivo_diafestivo & ": "
        objEtiqueta.Text = objDiaFestivo.a_str_diaFestivo
        objCeldas.Controls.Add(objTexto)
        objCeldas.Controls.Add(New LiteralControl("<br/>"))
        objCeldas.Controls.Add(objEtiqueta)
        objCeldas.Controls.Add(New LiteralControl("<br/>"))

        objEtiqueta = New Label
        objTexto = New Label
        objEtiqueta.CssClass = "lbl_textoInformacion"
        objTexto.CssClass = "lbl_etiquetaInformacion"
        objTexto.Text = Resources.res_metadata.gen_diafestivo_diafestivo_codigo & ": "
        objEtiqueta.Text = objDiaFestivo.a_str_diaFestivo_codigo
        objCeldas.Controls.Add(objTexto)
        objCeldas.Controls.Add(New LiteralControl("<br/>"))
        objCeldas.Controls.Add(objEtiqueta)

        objFilas.Controls.Add(objCeldas)
        objTabla.Controls.Add(objFilas)

        Return objTabla
    End Function
    ''' <summary>
    ''' Activates view "svw_" + name, finds the control with that name inside it and calls its
    ''' s_enlazar with the selected id through reflection. Each tab control therefore needs a public
    ''' s_enlazar taking one argument.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim objControl As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl), metMetodo As MethodInfo
        metMetodo = objControl.GetType.GetMethod("s_enlazar")
        Try
            metMetodo.Invoke(objControl, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps the callee's exception, so the inner exception's message is the one
            ' surfaced. If the control has no s_enlazar, the call on Nothing fails inside the Try
            ' and is reported with its own message.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub
    ''' <summary>
    ''' Runs two lookups. A type-3 row whose control name matches the table gives the functionality
    ''' id. The type-1 rows for that id, ordered by "orden", then each become one View. Single
    ''' quotes in the table name are doubled before being put into the filter.
    ''' </summary>
    Public Sub s_crearViews()
        Dim objVisor As View
        Dim dttFunc As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If dttFunc.Rows.Count > 0 Then
            Dim intNumFunc As Integer = dttFunc.Rows(0).Item("id")
            dttFunc = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & intNumFunc, "orden", "", "")
            Dim strControl As String
            Dim ctlGeneral As Control
            Dim objTabla As Table
            Dim objTR As TableRow
            Dim objTD As TableCell
            Dim intIndex As Integer = 0
            Dim objImagen As Image

            m_mvw = New MultiView
            For Each drwFila As DataRow In dttFunc.Rows
                objVisor = New View()
                objVisor.ID = "svw_" & drwFila.Item("nombreControl")
                objTabla = New Table
                objTabla.CellPadding = 0
                objTabla.CellSpacing = 0
                objTabla.Width = New Unit(100, UnitType.Percentage)

                objTR = New TableRow
                objTD = New TableCell
                objTD.ColumnSpan = 3
                objTD.CssClass = "tbl_marcoFormulario"
                ' Rows naming other controls load a generic tab from ~/controles/gen/. The row
                ' naming the table itself loads the main form from formsH or formsV.
                If drwFila.Item("nombreControl") <> m_str_tabla Then
                    strControl = drwFila.Item("nombreControl")
                    ctlGeneral = LoadControl("~/controles/gen/" & strControl & ".ascx")
                Else
                    strControl = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        ctlGeneral = LoadControl("~/controles/formsH/" & strControl & ".ascx")
                    Else
                        ctlGeneral = LoadControl("~/controles/formsV/" & strControl & ".ascx")
                    End If
                    ' The loaded control must be a formularioASCX, because it is assigned to the
                    ' form field and cast for the event hookup.
                    m_obj_formulario = ctlGeneral
                    ' Saves made in the form raise ActualizaGrilla, which brings s_enlazarGrilla
                    ' back with a "guardarregistro" command.
                    AddHandler CType(ctlGeneral, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' Giving the control the same ID as its row name is what lets s_mostrarTab find it
                ' with FindControl.
                ctlGeneral.ID = strControl
                objTD.Controls.Add(ctlGeneral)
                objTR.Controls.Add(objTD)
                objTabla.Controls.Add(objTR)

                ' Footer row: an 8-pixel left image, a styled filler cell and an 8-pixel right
                ' image, under the form cell that spans all three columns.
                objTR = New TableRow
                objTD = New TableCell
                objImagen = New Image
                objImagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                objTD.Controls.Add(objImagen)
                objTD.HorizontalAlign = HorizontalAlign.Left
                objTD.Width = New Unit(8, UnitType.Pixel)
                objTR.Controls.Add(objTD)
                objTD = New TableCell
                objTD.CssClass = "td_pieFormulario"
                objTR.Controls.Add(objTD)
                objTD = New TableCell
                objImagen = New Image
                objImagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                objTD.Controls.Add(objImagen)
                objTD.HorizontalAlign = HorizontalAlign.Right
                objTD.Width = New Unit(8, UnitType.Pixel)
                objTR.Controls.Add(objTD)
                objTabla.Controls.Add(objTR)
                objVisor.Controls.Add(objTabla)
                m_mvw.Views.Add(objVisor)
                intIndex += 1
            Next
            ' The first view, in "orden" order, starts active.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If

    End Sub

    ''' <summary>
    ''' Chooses the filter from the event. "actualizagrilla" uses the argument. "guardarregistro"
    ''' keeps the grid's filter and selects the saved record. Any other command name leaves the
    ''' filter "". Nothing, or a non-command event, uses the grid's stored filter.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
        Dim dttBusqueda As DataTable
        Dim strFiltro As String = ""
        If Not (e Is Nothing) AndAlso TypeOf (e) Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                strFiltro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                strFiltro = griPrincipal.a_str_filtro
                ' Newest changes sort first by fechaModificacion. When that column is the sort, or
                ' no sort is set, the saved record is at index 0.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            strFiltro = griPrincipal.a_str_filtro
        End If
        If strFiltro Is Nothing Then
            strFiltro = ""
        End If
        ' The export link registers the filter after replacing quote and percent-quote sequences
        ' with fixed tokens, so the link carries a registered reference to the filter.
        CType(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(strFiltro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        ' The first query returns one row with a "cuenta" column, which gives the grid its total.
        ' The second fetches the page of rows, and its company argument is used only when the
        ' table is multi-company.
        dttBusqueda = capadatos.samm_datos.gen_diaFestivo.f_dttgen_diaFestivos(strFiltro, "1", "count(*) as cuenta", f_str_empresaActual("gen_diaFestivo"))
        griPrincipal.s_establecerCantidadTotalRegistros(dttBusqueda.Rows(0).Item("cuenta"))
        dttBusqueda = capadatos.samm_datos.gen_diaFestivo.f_dttgen_diaFestivos(strFiltro, " fechaModificacion DESC ", f_str_topBusquedas(strFiltro, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("gen_diaFestivo", False, True, False), IIf(f_bol_tablaMultiempresa("gen_diaFestivo"), f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = strFiltro
        griPrincipal.s_enlazar(dttBusqueda, False)
        ' A search that returns exactly one row selects that row automatically, except while
        ' creating a record.
        If dttBusqueda.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.CREAR Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dttBusqueda.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection in the page, the grid (index -1, value 0) and the form, then shows the
    ''' main tab bound to id 0. It also disables the tab links, delete and the whole toolbar.
    ''' </summary>
    Public Sub s_estadoInicial()

        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR
        End If
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        CType(imbEliminar, ImageButton).Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True

        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    ''' <summary>
    ''' Reads the language from the first three characters of the second-to-last URL segment, e.g.
    ''' ".../abc/page.aspx" gives "abc". It then loads the matching res_etiquetas resources. A
    ''' command "x|name" produces the title from resource "name" and the control "abc/name.ascx".
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim strIdioma As String
        strIdioma = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim objRecursos As New ResourceManager("Resources.res_etiquetas_" & strIdioma, System.Reflection.Assembly.Load("App_GlobalResources"))
        popup.a_str_titulo = objRecursos.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = strIdioma + "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub
    ''' <summary>
    ''' Only a confirmation whose argument is "eliminar" changes data. It soft-deletes the record by
    ''' setting it inactive through f_strActivar. A non-empty result is thrown as an exception, and
    ''' the grid is then rebound with its own filter before the reset.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim strResult As String = ""
                Dim objGenDiaFestivo As New capadatos.samm_datos.gen_diaFestivo(f_int_usuarioActual)
                objGenDiaFestivo.a_int_id = a_int_idRegistroSeleccionado
                objGenDiaFestivo.a_bol_active = False
                strResult = objGenDiaFestivo.f_strActivar(Nothing)
                If strResult <> "" Then
                    Throw New Exception(strResult)
                End If
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR
                s_enlazarGrilla(Nothing, Nothing)
                s_estadoInicial()
            End If
            ' upp_detalle is refreshed for every popup acceptance, not only deletes.
            CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub
    ''' <summary>
    ''' Applies the URL parameters. "nuevo=1" starts a new record. "id" preselects a record and
    ''' filters the grid to it, and it must be numeric because it is assigned to an Integer. "qry"
    ''' looks up a registered filter and ANDs it on, e.g. id=5 plus a registered "x" gives "id=5 and
    ''' x".
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub
    ''' <summary>
    ''' DUPLICAR is set before the reset and survives it, because the reset forces BUSCAR only on
    ''' the first request. The reset still sets the form's selected id to 0.
    ''' </summary>
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
End Class
End Namespace
