' Shows a paged grid of equipment-status records next to a detail form and tabs, with toolbar
' actions for searching, creating, duplicating, soft-deleting, printing, exporting and sharing.
' Page_PreInit picks a horizontal or vertical master page from a stored preference. Page_Init
' takes the table name from the page's own file name and builds a MultiView whose views hold user
' controls listed in gui_funcionalidad metadata. Page_Load applies role permissions on every
' request and, on the first load only, binds the grid and applies URL parameters. The selected
' record id lives in ViewState and ties the grid, form, tabs, info panel and delete confirmation
' together.
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_controles
Imports System.Reflection

Namespace samm_web
Partial Public Class frm_equ_estadoEquipo
    Inherits FormularioASPX

    ''' <summary>
    ''' Built in s_crearViews; it stays Nothing when the metadata query finds no row for this page.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main form control: the loaded control whose metadata name equals m_str_tabla, so most
    ''' handlers depend on that row existing.
    ''' </summary>
    Private m_obj_formulario As formularioASCX

    ''' <summary>
    ''' The page file name without ".aspx"; it is the table key used in permissions, popups, links,
    ''' export and metadata.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed by s_inicializarBotones on every request and read by s_seleccionarItemGrilla to
    ''' decide whether delete can be enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' Kept in ViewState so it survives postbacks; before any value is stored CInt(Nothing)
            ' yields 0, which means no selection.
            Return CInt(ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#Region "Eventos"

    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        ' For a request path ending in "/frm_equ_estadoEquipo.aspx" the last segment is split on
        ' ".aspx", leaving "frm_equ_estadoEquipo".
        m_str_tabla = Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0)

        ' Dynamic views and controls are created in Init so they exist before ASP.NET restores
        ' view state and raises postback events for them.
        s_inicializarControles()
        ' s_accionBarra shows its dialogs through popup, which from here on refers to this page's
        ' popupInterno.
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on postbacks as well, because the permission flags and client-click scripts are
        ' reassigned on every request.
        Call s_inicializarBotones()
        'Si es la primera vez que carga la pagina...
        If Not IsPostBack Then
            lbl_tituloPagina.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_equ_estadoEquipo")
            Call s_parametrosURL()
            ' With no event args the grid binds with its own filter, which s_parametrosURL may
            ' just have set to "id=N".
            Call s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' The id from the query string is selected explicitly, so the form, tabs and
                ' toolbar are loaded even when the filtered grid does not auto-select a single
                ' row.
                Call s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If

    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The command argument is a pipe-delimited string whose second field names the resource
        ' label and the control file opened by s_accionBarra.
        Call s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' The button toggles: a first click puts the form into search mode and clears the
        ' selection, and a second click while in search mode filters the grid with the form's
        ' criteria.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            Call s_estadoInicial()
            Call s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
            Me.a_int_idRegistroSeleccionado = 0
            Call s_llenarInformacion()
            Call s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        Call s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.nuevo
        Call s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' The parameter is "eliminar|message|table|id"; once confirmed, popup_aceptar receives
        ' CommandName "aceptarConfirmar" with CommandArgument "eliminar".
        popupInterno.a_str_parametro = "eliminar|" + Resources.res_mensajes.confirmarEliminacion + "|" + m_str_tabla + "|" & Me.a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshing this update panel makes the popup appear during an asynchronous postback.
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cookie As HttpCookie
        ' When f_bol_formularioHorizontal is true the cookie gets "1", which Page_PreInit maps to
        ' the vertical master; otherwise "0" selects the horizontal one.
        If f_bol_formularioHorizontal() Then
            cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        cookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cookie)
        ' The master page can only be changed in PreInit, so the page is reloaded to read the new
        ' cookie.
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        ' An empty preference or "1" gives the vertical layout, and any other value gives the
        ' horizontal one.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Adapter that lets command events such as tab clicks call the string overload with their
    ''' CommandArgument.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        Call s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        ' The command argument is converted to Integer, so it must hold a numeric record id.
        Me.a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & Me.a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' View IDs are "svw_" plus the control name, so the 4-character prefix is stripped; for
        ' example "svw_equ_x" becomes "equ_x", and the active tab is rebound to the new id.
        Call s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        Call s_llenarInformacion()
        m_obj_formulario.Focus()
        Call Tabs.s_habilitarLinks(Me.a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            ' Delete needs the permission and also a record that Aplicacion does not report as a
            ' default record for its uid; a missing uid is passed as "".
            imbEliminar.Enabled = Not (Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid)))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sorting or paging clears the selection, because the previous row index no longer matches the
    ''' same record.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        Call s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        Call s_estadoInicial()
    End Sub
#End Region

#Region "Metodos de la Pagina"

    Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicado
        Call s_estadoInicial()
        m_obj_formulario.Focus()
        Call s_llenarInformacion()
    End Sub

    Public Sub s_inicializarBotones()
        ' Every permission check uses the page file name, the same value as m_str_tabla, as its
        ' key for the current role.
        Dim Seguridad = New Seguridad
        Call Seguridad.s_setPermisos(f_str_rolActual())

        m_bln_puedeEliminar = Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "buscar")
        ' The form receives the same search, create and edit rights so its own controls can follow
        ' them.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        If Not IsPostBack Then
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If

        ' Create and share follow permissions when the current company is a leaf or the table is
        ' not multi-company; otherwise Nuevo is disabled and Compartir is left as it was.
        If f_bln_empresaActualEsHoja Then
            imbNuevo.Enabled = Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("equ_estadoEquipo") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "compartir")
            End If
        End If
        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "duplicar")
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "editar")

        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help page is opened with the page file name, with any query part removed and the
        ' name JavaScript-encoded, inside the inline script.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & HttpUtility.JavaScriptStringEncode(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1).Split("?"c)(0)) & " ','_blank','');return false;"

        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    Public Sub s_inicializarControles()
        'metodo que activa el layout
        Call s_crearViews()
        ' The MultiView is placed in the master's cph_general placeholder and needs s_crearViews
        ' to have found metadata.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Call Tabs.s_enlazar()
        ' The initial reset runs only on the first load, so postbacks keep the current selection.
        If Not IsPostBack Then
            Call s_estadoInicial()
        End If
    End Sub

    Public Sub s_llenarInformacion()
        ' The info panel receives plain HTML rendered from f_tbl_Informacion together with the
        ' table key and the selected id.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = Me.a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Loads the selected record for the current user and returns a one-row, one-cell table with
    ''' label/value pairs for the status name and its code.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim tbl_Informacion = New Table
        Dim tbr_Fila As TableRow
        Dim tbc_Celda As TableCell
        Dim lbl_Etiqueta As Label
        Dim lbl_Texto As Label
        Dim equ_estadoEquipo = New equ_estadoEquipo(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual())
        tbr_Fila = New TableRow
        tbc_Celda = New TableCell
        tbc_Celda.Controls.Add(New LiteralControl("<br/>"))
        lbl_Texto = New Label
        lbl_Etiqueta = New Label
        lbl_Texto.CssClass = "lbl_textoInformacion"
        lbl_Etiqueta.CssClass = "lbl_etiquetaInformacion"

        '====================================
        'lectura de estadoEquipo_estadoEquipo
        '------------------------------------
        lbl_Etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_estadoequipo_estadoequipo") + ": "
        lbl_Texto.Text = equ_estadoEquipo.a_str_estadoEquipo
        tbc_Celda.Controls.Add(lbl_Etiqueta)
        tbc_Celda.Controls.Add(New LiteralControl("<br/>"))
        tbc_Celda.Controls.Add(lbl_Texto)
        tbc_Celda.Controls.Add(New LiteralControl("<br/>"))

        '====================================
        'lectura de estadoEquipo_estadoEquipo_codigo
        '------------------------------------
        lbl_Texto = New Label
        lbl_Etiqueta = New Label
        lbl_Texto.CssClass = "lbl_textoInformacion"
        lbl_Etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_Etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_estadoequipo_estadoequipo_codigo") + ": "
        lbl_Texto.Text = equ_estadoEquipo.a_str_estadoEquipo_codigo
        tbc_Celda.Controls.Add(lbl_Etiqueta)
        tbc_Celda.Controls.Add(New LiteralControl("<br/>"))
        tbc_Celda.Controls.Add(lbl_Texto)

        'add contenedores
        tbr_Fila.Controls.Add(tbc_Celda)
        tbl_Informacion.Controls.Add(tbr_Fila)
        Return tbl_Informacion
    End Function

    Protected Sub s_mostrarTab(p_str_nombreControl As String)
        ' Activates the view whose ID is "svw_" plus the given control name, as built in
        ' s_crearViews.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        ' Each tab control has the metadata name as its ID, so it can be found inside its view.
        Dim oControl As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        Dim oClass As Type = oControl.[GetType]()
        'Get metodo de la clase.
        Dim mi As MethodInfo = oClass.GetMethod("s_enlazar")

        'Invocar metodo.
        Try
            ' Every tab control must expose a public s_enlazar(Integer); exceptions from the
            ' invoked method arrive wrapped, so the inner exception is unwrapped to keep the real
            ' message.
            mi.Invoke(oControl, New Object() {Me.a_int_idRegistroSeleccionado})
        Catch e As Exception
            Throw New Exception("Error no controlado: " & If(e.InnerException, e).Message, If(e.InnerException, e))
        End Try

    End Sub

    Public Sub s_crearViews()
        Dim m_dtt_tablas As DataTable

        'selecciona el tab principal del formulario
        m_dtt_tablas = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CStr(3) & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If m_dtt_tablas.Rows.Count > 0 Then
            Dim control_padre As Integer = CInt(m_dtt_tablas.Rows(0)("id"))
            'obtiene las properties
            m_dtt_tablas = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CStr(1) & " and id_funcionalidad=" & control_padre, "orden", "", "")

            m_mvw = New MultiView

            Dim svw_view As View
            Dim str_tabla As String
            Dim ctl_control As Control
            Dim tbl As Table, tbr_Fila As TableRow, tbc_Celda As TableCell
            Dim cont = 0
            For Each rw_dataRow As DataRow In m_dtt_tablas.Rows
                svw_view = New View
                svw_view.ID = "svw_" & rw_dataRow("nombreControl")

                tbl = New Table
                tbl.CellPadding = 0
                tbl.CellSpacing = 0
                tbl.Width = New Unit(100, UnitType.Percentage)

                tbr_Fila = New TableRow
                tbc_Celda = New TableCell
                tbc_Celda.ColumnSpan = 3
                tbc_Celda.CssClass = "tbl_marcoFormulario"

                ' Child rows load their control from ~/controles/equ/, while the row named like
                ' the page loads the main form.
                If rw_dataRow("nombreControl") <> m_str_tabla Then
                    str_tabla = rw_dataRow("nombreControl")
                    ctl_control = LoadControl("~/controles/equ/" & str_tabla & ".ascx")
                Else
                    str_tabla = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        ctl_control = LoadControl("~/controles/formsV/" + str_tabla + ".ascx")
                    Else
                        ctl_control = LoadControl("~/controles/formsV/" + str_tabla + ".ascx")
                    End If
                    m_obj_formulario = ctl_control
                    ' When the form raises ActualizaGrilla, for example after a save, the grid is
                    ' rebound through s_enlazarGrilla.
                    AddHandler CType(ctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' Setting the ID to the metadata name is what lets s_mostrarTab find the control
                ' again.
                ctl_control.ID = str_tabla
                tbc_Celda.Controls.Add(ctl_control)
                tbr_Fila.Controls.Add(tbc_Celda)
                tbl.Controls.Add(tbr_Fila)

                'diseno
                tbr_Fila = New TableRow
                tbc_Celda = New TableCell
                Dim img_Imagen As Image = New Image
                img_Imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tbc_Celda.Controls.Add(img_Imagen)
                tbc_Celda.HorizontalAlign = HorizontalAlign.Left
                tbc_Celda.Width = New Unit(8, UnitType.Pixel)
                tbr_Fila.Controls.Add(tbc_Celda)

                tbc_Celda = New TableCell
                tbc_Celda.CssClass = "td_pieFormulario"
                tbr_Fila.Controls.Add(tbc_Celda)

                tbc_Celda = New TableCell
                img_Imagen = New Image
                img_Imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tbc_Celda.Controls.Add(img_Imagen)
                tbc_Celda.HorizontalAlign = HorizontalAlign.Right
                tbc_Celda.Width = New Unit(8, UnitType.Pixel)
                tbr_Fila.Controls.Add(tbc_Celda)
                tbl.Controls.Add(tbr_Fila)

                svw_view.Controls.Add(tbl)
                m_mvw.Views.Add(svw_view)
                cont = cont + 1
            Next
            ' The first view in metadata order is shown by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
        Dim dtt_datos As DataTable
        Dim str_filtro = ""

        ' An "actualizagrilla" command uses its argument as the filter, "guardarregistro" keeps
        ' the grid's filter and selects the saved record, no args use the grid's filter, and any
        ' other command leaves the filter empty.
        If (e IsNot Nothing) AndAlso (TypeOf e Is CommandEventArgs) Then
            If (CType(e, CommandEventArgs).CommandName.ToLower() = "actualizagrilla") Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf (CType(e, CommandEventArgs).CommandName.ToLower() = "guardarregistro") Then
                str_filtro = griPrincipal.a_str_filtro
                ' With the default fechaModificacion order the saved record is the newest, so the
                ' selection moves to the first row.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                Call s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
        End If
        If str_filtro Is Nothing Then str_filtro = ""
        ' Before the filter is registered for export its quotes are replaced with tokens; for
        ' example "x like '%a%'" becomes "x like alt_491aalt_492".
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        ' A first query counts the matching rows so the grid can size its paging.
        dtt_datos = equ_estadoEquipo.f_dttequ_estadoEquipos(str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("equ_estadoEquipo"))
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_datos.Rows(0)("cuenta"))

        ' A second query fetches a limited set of rows with the configured columns, newest
        ' modification first; the company filter applies only to multi-company tables.
        dtt_datos = equ_estadoEquipo.f_dttequ_estadoEquipos(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("equ_estadoEquipo", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("equ_estadoEquipo"), f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dtt_datos, False)
        ' A single result is selected automatically unless the form is creating a new record.
        If dtt_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.nuevo Then
            griPrincipal.a_int_indiceSeleccionado = 0
            Call s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_datos.Rows(0)("id")))

        Else
            Call s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection in the page, the grid and the form, shows the main tab, disables the
    ''' tab links and delete, and resets the toolbar; the form is set to search mode only on the
    ''' first load.
    ''' </summary>
    Public Sub s_estadoInicial(Optional ByVal p_bln_inhabilitar As Boolean = True)
        Me.a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
        End If
        Call s_mostrarTab(m_str_tabla)
        Call Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = p_bln_inhabilitar
        barraHerramientas.s_enlazar(False)
        Call s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(p_str_comando As String)
        ' The first three characters of the parent URL folder are used; for a path ending
        ' "/equ/frm_x.aspx" the segment "equ/" gives "equ".
        Dim str_control = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim rm As System.Resources.ResourceManager
        ' The label resources come from res_etiquetas_ plus that prefix, and the command's second
        ' field is both the resource key and the .ascx file name.
        rm = New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_control, System.Reflection.Assembly.Load("App_GlobalResources"))
        popup.a_str_titulo = rm.GetString(p_str_comando.Split("|"c)(1))
        popup.a_str_control = str_control + "/" & p_str_comando.Split("|"c)(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        If e IsNot Nothing Then
            ' Only a confirmed delete acts; it is a soft delete that sets the record inactive
            ' through f_strActivar.
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim m_str_resultado As String = ""
                Dim m_obj_objeto = New equ_estadoEquipo(f_int_usuarioActual())
                m_obj_objeto.a_int_id = Me.a_int_idRegistroSeleccionado
                m_obj_objeto.a_bol_active = False
                m_str_resultado = m_obj_objeto.f_strActivar(Nothing)
                ' A non-empty result string is an error message and is raised as an exception.
                If m_str_resultado <> "" Then
                    Throw New Exception(m_str_resultado)
                Else
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
                    ' The grid is rebound with its current filter before the selection is reset,
                    ' so the inactive record disappears from the list.
                    Call s_enlazarGrilla(Nothing, Nothing)
                    Call s_estadoInicial()
                End If
            End If
            ' The detail panel is refreshed for every popup acceptance that has event args, not
            ' only for deletes.
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    Private Sub s_parametrosURL()
        ' With "nuevo=1" the page opens directly in new-record mode.
        If Request.QueryString("nuevo") = "1" Then
            Call imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            ' A non-numeric id makes this conversion throw.
            Me.a_int_idRegistroSeleccionado = CType(Request.QueryString("id"), Integer)
            griPrincipal.a_int_valorSeleccionado = CType(Request.QueryString("id"), Integer)
            griPrincipal.a_str_filtro = "id=" & Me.a_int_idRegistroSeleccionado
            griPrincipal.a_int_indiceSeleccionado = 0
            Call s_mostrarTab(m_str_tabla)
        End If
        ' The "qry" value is a token for a previously registered filter; when it resolves to text,
        ' that filter is joined to any id filter with " and ".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro += " and "
            End If
            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

#End Region

End Class
End Namespace
