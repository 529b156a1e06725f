' Lists tax_nivelTax records in a grid and shows the selected one in a form control, a summary bar
' and tabbed views. Page_PreInit picks the horizontal or vertical master page from a stored
' preference. Page_Init takes the table name from the request path and builds a MultiView with one
' View per configured tab, wiring the main form's ActualizaGrilla event to s_enlazarGrilla.
' Page_Load sets each button from the current role's permissions and, on the first request,
' applies URL parameters and binds the grid. The selected record id lives in ViewState and is
' shared by grid selection, summary, tabs, toolbar and the delete confirmation, while
' s_estadoInicial resets it to zero. Deleting goes through the inner popup, whose aceptar callback
' deactivates the record and rebinds the grid.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica.Aplicacion
Imports controles
Imports capadatos
Imports System.Reflection
Imports System.Resources
Imports samm_logica
Imports System.Data.Common
Imports interfaces
Namespace samm_web
Partial Public Class frm_tax_nivelTax
    Inherits FormularioASPX
    ''' <summary>
    ''' Holds the tab views built in s_crearViews and is assigned only there, when a functionality
    ''' row matches the table name.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The tab control whose name equals m_str_tabla, set in s_crearViews; the page pushes
    ''' permission flags, selected id and form state into it.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page name taken from the request path, e.g. "/a/b/tax_nivelTax.aspx" gives "tax_nivelTax";
    ''' it drives tab lookup, control paths, popups and exports.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Set from the "eliminar" permission in s_inicializarBotones and checked in
    ''' s_seleccionarItemGrilla before the delete button is enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean
    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks; before the first assignment the entry
    ''' is Nothing, which converts to 0, meaning no selection.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last "/" segment and keeps the text before ".aspx"; this must run before
        ' s_inicializarControles because s_crearViews searches the tab configuration by this name.
        m_str_tabla = Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0)
        s_inicializarControles()
        ' Hands the inner popup to the base class so s_accionBarra, which uses popup, shows the
        ' same control.
        MyBase.popup = popupInterno
    End Sub
    
    ''' <summary>
    ''' Inicializa los controles de acuerdo a los permisos del usuario.
    ''' Se deben cargar primero los permisos de la pagina que lo contiene
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, postbacks included, so button permissions are evaluated again
        ' each time.
        s_inicializarBotones()

        If Not IsPostBack Then
            ' URL parameters come first so any id filter or registered filter is already on the
            ' grid when it is bound.
            s_parametrosURL()
            ' Passing Nothing makes s_enlazarGrilla use the grid's stored filter, which
            ' s_parametrosURL may have just set.
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' Selects the requested id explicitly, since binding only auto-selects when
                ' exactly one row comes back and the form is not creating.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The command argument is the pipe-delimited string whose second field s_accionBarra uses
        ' as resource key and control name.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' The search button toggles: in search state it runs the search with the form's filter,
        ' otherwise it switches the form into search state and clears the selection.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busca Then
            s_estadoInicial()
            ' The command name "ActualizaGrilla" is matched case-insensitively in s_enlazarGrilla,
            ' which then uses the argument as the filter.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busca
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' NUEVO must be set after this reset, because on the first request (via s_parametrosURL)
        ' s_estadoInicial forces search state.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.NUEVO
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        ' Builds the confirmation as "eliminar|message|table|id"; popup_aceptar acts when the
        ' popup answers with the command "aceptarConfirmar" and argument "eliminar".
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' The bar's update panel on the master page is refreshed so the popup appears during a
        ' partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cookieRedireccion As HttpCookie
        ' Stores "1" or 0 under the layout key; Page_PreInit picks the vertical master when the
        ' preference is empty or "1" and the horizontal one otherwise.
        If f_bol_formularioHorizontal() Then
            cookieRedireccion = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cookieRedireccion = New HttpCookie("samm_disposicionPantalla", 0)
        End If
        ' A hundred-year expiry keeps the layout choice across browser sessions.
        cookieRedireccion.Expires = System.DateTime.Now.AddYears(100)
        Response.Cookies.Add(cookieRedireccion)
        ' Redirecting to the same URL makes Page_PreInit run again, with the new cookie, to load
        ' the other master page.
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' The master page can only be changed in PreInit, before the control tree is built.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The command argument is the tab control name, e.g. "tax_nivelTax", which selects the
        ' view "svw_tax_nivelTax".
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        ' The argument is converted implicitly to Integer and becomes the id shared by toolbar,
        ' tabs, summary and delete.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' Toolbar links get the table and id, e.g. "archivos,t=arc&tab=tax_nivelTax&id=7".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Removes the 4-character "svw_" prefix from the active view's ID so the current tab is
        ' bound again for the new id.
        s_mostrarTab(Microsoft.VisualBasic.Right(m_mvw.Views.Item(m_mvw.ActiveViewIndex).ID, m_mvw.Views.Item(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            ' Delete is enabled only with the permission and when the form's uid is not a default
            ' record; a missing uid is passed as "".
            imbEliminar.Enabled = Not f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If    
    End Sub

    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        ' Sorting clears the selection and resets the form, toolbar and tabs.
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar 
            ' Paging resets the same way as sorting.
            s_estadoInicial()
    End Sub

    Public Sub s_inicializarBotones()
        Dim l_obj_seguridad As New Seguridad
        ' Loads the permissions of the current role; every check below asks about the page name
        ' derived from the path.
        l_obj_seguridad.s_setPermisos((f_str_rolActual()))

        m_bln_puedeEliminar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "imprimir")         
        imbExportar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "exportar")                  
        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbBuscar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "buscar")
        ' The form mirrors the search button so its own search action follows the same permission.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        'este shit fue creado pq el boton imprimir en ff lanza la ventana emergente y redirecciona la pagina padre a la misma pq no reconoce el return false de js
        '16-01-2014
        If Not IsPostBack Then
            ' Returning false opens the print popup window without posting the page back.
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If

        ' A leaf company uses the permissions; a multi-company table at a non-leaf company
        ' disables new and duplicate; otherwise permissions decide.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "compartir")
            imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "duplicar")
        ElseIf f_bol_tablaMultiempresa("tax_nivelTax") Then
            ' This branch leaves imbCompartir as it was.
            imbNuevo.Enabled = False
            imbDuplicar.Enabled = False
        Else
            imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "compartir")
            imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "duplicar")

        End If
        ' The form's create flag follows whichever branch set imbNuevo.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(UBound(Request.Path.Split("/"))), ".aspx")(0), "editar")
        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help link passes the page's file name with any "?" part removed.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/").Last().Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    Public Sub s_inicializarControles()
        ' Views are recreated and added on every request, since ASP.NET needs dynamic controls
        ' rebuilt before ViewState and postback events can reach them.
        s_crearViews()
        s_llenarInformacion()
        ' The MultiView goes into the "cph_general" placeholder inside the master page's form.
        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            ' The initial state is set only on the first request; postbacks keep the state
            ' restored from ViewState.
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Muestra los datos del registro actual en la barra superior del formulario.
    ''' </summary>
    Public Sub s_llenarInformacion()
        ' The summary table is rendered to a plain HTML string for the information bar.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Genera la tabla con la informacion que sera mostrada en la parte superior del formulario
    ''' </summary>
    ''' <returns>Un objeto table con el la informacion generada </returns>
    Public Function f_tbl_Informacion() As Table
        Dim tbl_informacion As New Table
        Dim tr_fila As New TableRow
        Dim l_tc_celda As New TableCell
        Dim l_ctrl_texto As WebControls.Label
        Dim l_ctrl_etiqueta As WebControls.Label
        Dim obj_tax_nivelTax As New capadatos.samm_datos.tax_nivelTax(a_int_idRegistroSeleccionado, f_int_usuarioActual())

        ' Both label and value pairs go into one cell of one row, separated by line breaks.
        l_tc_celda.Controls.Add(New LiteralControl("<br/>"))

        l_ctrl_texto = New WebControls.Label()
        l_ctrl_etiqueta = New WebControls.Label()
        l_ctrl_texto.CssClass = "lbl_textoInformacion"
        l_ctrl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        ' The label text comes from the res_metadata resources and the value from the record
        ' loaded for the selected id.
        l_ctrl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "tax_nivelTax_nivelTax") & ": "
        l_ctrl_texto.Text = obj_tax_nivelTax.a_str_nivelTax
        l_tc_celda.Controls.Add(l_ctrl_etiqueta)
        l_tc_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tc_celda.Controls.Add(l_ctrl_texto)
        l_tc_celda.Controls.Add(New LiteralControl("<br/>"))

        l_ctrl_texto = New WebControls.Label()
        l_ctrl_etiqueta = New WebControls.Label()
        l_ctrl_texto.CssClass = "lbl_textoInformacion"
        l_ctrl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        l_ctrl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "tax_nivelTax_nivelTax_codigo") & ": "
        l_ctrl_texto.Text = obj_tax_nivelTax.a_str_nivelTax_codigo
        l_tc_celda.Controls.Add(l_ctrl_etiqueta)
        l_tc_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tc_celda.Controls.Add(l_ctrl_texto)
        tr_fila.Controls.Add(l_tc_celda)
        tbl_informacion.Controls.Add(tr_fila)
        Return tbl_informacion
    End Function

    ''' <summary>
    ''' Ejecuta el método s_enlazar de una pestaña y la muestra 
    ''' </summary>
    ''' <param name="p_str_nombreControl">Nombre del nbcontrol que se va a mostrar ej: "Cargos"</param>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim l_obj_control, l_obj_metodo As Object
        ' View IDs are "svw_" plus the control name, and the control inside carries the bare name,
        ' set in s_crearViews.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        l_obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Found by reflection, so any tab control exposing s_enlazar taking the record id can be
        ' bound the same way.
        l_obj_metodo = l_obj_control.GetType.GetMethod("s_enlazar")

        Try
            l_obj_metodo.Invoke(l_obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' MethodInfo.Invoke wraps errors in TargetInvocationException, so the inner
            ' exception's message and the exception itself are passed on.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    Public Sub s_crearViews()
        Dim l_view_li As View
        Dim l_int_idForma As Integer
        ' Finds the form's functionality row (type 3) by control name, doubling single quotes in
        ' the name.
        Dim l_dtr_tabs As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If l_dtr_tabs.Rows.Count > 0 Then
            l_int_idForma = l_dtr_tabs.Rows(0)("id")
            ' Loads the form's child tabs (type 1) in "orden" order, one View per row.
            l_dtr_tabs = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & l_int_idForma, "orden", "", "")
            m_mvw = New MultiView()
            Dim l_str_control_destino As String
            Dim l_table As Table
            Dim l_tr_fila As TableRow
            Dim l_tc_celda As TableCell
            Dim l_int_contador As Integer = 0
            Dim l_ctrl_object As Control
            For Each l_fila As DataRow In l_dtr_tabs.Rows
                l_view_li = New View()
                l_view_li.ID = "svw_" & l_fila("nombreControl")
                '--- crear componente
                l_table = New Table
                l_table.CellPadding = 0
                l_table.CellSpacing = 0
                l_table.Width = New Unit(100, UnitType.Percentage)
                l_tr_fila = New TableRow
                l_tc_celda = New TableCell
                l_tc_celda.ColumnSpan = 3
                l_tc_celda.CssClass = "tbl_marcoFormulario"
                ' Tabs other than the main form load from controles/tax; the main form's control
                ' becomes m_obj_formulario.
                If l_fila("nombreControl") <> m_str_tabla Then
                    l_str_control_destino = l_fila("nombreControl")
                    l_ctrl_object = LoadControl("~/controles/tax/" & l_str_control_destino & ".ascx")
                Else
                    l_str_control_destino = m_str_tabla
                    If Not Request.Cookies("samm_disposicionPantalla") Is Nothing AndAlso Request.Cookies("samm_disposicionPantalla").Value <> "1" Then
                        l_ctrl_object = LoadControl("~/controles/formsV/" & l_str_control_destino & ".ascx")
                    Else
                        l_ctrl_object = LoadControl("~/controles/formsV/" & l_str_control_destino & ".ascx")
                    End If
                    ' The control must derive from formularioASCX for this assignment and for the
                    ' event hookup below.
                    m_obj_formulario = l_ctrl_object
                    ' Saving or searching in the form raises ActualizaGrilla, which rebinds the
                    ' grid through s_enlazarGrilla.
                    AddHandler CType(l_ctrl_object, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' The control ID equals the name s_mostrarTab searches for inside the view.
                l_ctrl_object.ID = l_str_control_destino
                l_tc_celda.Controls.Add(l_ctrl_object)
                l_tr_fila.Controls.Add(l_tc_celda)
                l_table.Controls.Add(l_tr_fila)

                ' Footer row: left corner image, a full-width filler cell, then the right corner
                ' image.
                l_tr_fila = New TableRow
                l_tc_celda = New TableCell
                Dim l_img_esquina As Image = New Image()
                l_img_esquina.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tc_celda.Controls.Add(l_img_esquina)
                l_tc_celda.HorizontalAlign = HorizontalAlign.Left
                l_tr_fila.Controls.Add(l_tc_celda)

                l_tc_celda = New TableCell
                l_tc_celda.CssClass = "td_pieFormulario"
                l_tc_celda.Width = New Unit(100, UnitType.Percentage)
                l_tr_fila.Controls.Add(l_tc_celda)

                l_tc_celda = New TableCell
                l_img_esquina = New Image()
                l_img_esquina.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tc_celda.Controls.Add(l_img_esquina)
                l_tc_celda.HorizontalAlign = HorizontalAlign.Right
                l_tr_fila.Controls.Add(l_tc_celda)
                l_table.Controls.Add(l_tr_fila)

                l_view_li.Controls.Add(l_table)
                '--- fin crear componente
                m_mvw.Views.Add(l_view_li)
                l_int_contador += 1
            Next
            ' The first configured tab is active until s_mostrarTab changes it.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)
        Dim l_str_filtro As String = ""
        Dim l_dtr_datos As DataTable

        ' "actualizagrilla" uses the argument as filter; "guardarregistro" keeps the current
        ' filter and selects the saved record; no arguments or other events use the stored filter.
        If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                l_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                l_str_filtro = griPrincipal.a_str_filtro
                ' With no sort column or a sort by fechaModificacion, the saved record is taken to
                ' be the first row, so index 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            l_str_filtro = griPrincipal.a_str_filtro               
        End If
        ' A null filter is turned into "" so the Replace calls and queries below work on a string.
        If l_str_filtro Is Nothing Then
            l_str_filtro = ""
        End If

        ' Quotes are replaced by tokens before the filter is registered, longer patterns first: "x
        ' like '%ab%'" becomes "x like alt_491abalt_492".
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' A first query returns only the row count (column "cuenta") for the grid's pager; the
        ' second fetches the rows, newest modification first.
        l_dtr_datos = capadatos.samm_datos.tax_nivelTax.f_dtttax_nivelTaxes(l_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("tax_nivelTax"))
        griPrincipal.s_establecerCantidadTotalRegistros(l_dtr_datos.Rows(0)("cuenta"))
        l_dtr_datos = capadatos.samm_datos.tax_nivelTax.f_dtttax_nivelTaxes(l_str_filtro, " fechaModificacion DESC ", f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("tax_nivelTax", False, True, False), IIf(f_bol_tablaMultiempresa("tax_nivelTax"), f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = l_str_filtro
        griPrincipal.s_enlazar(l_dtr_datos, False)

        ' A single result is selected automatically unless the form is creating a record; "And"
        ' evaluates both sides.
        If l_dtr_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.NUEVO Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", l_dtr_datos.Rows(0)("id")))
        Else
            ' Otherwise only the summary bar is refreshed.
            s_llenarInformacion()
        End If
    End Sub

    Public Sub s_estadoInicial()
        ' Clears the selection everywhere: page, grid index and value, and the form's own id.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then
            ' Search state is forced only on the first request, so callers can set NUEVO or
            ' DUPLICAR on postbacks and keep it.
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busca
        End If
        ' The main tab is bound again with id 0 and its links and toolbar are disabled.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    ''' <summary>
    ''' Procedimiento que se ejecuta cuando el usuario presiona un botón de la barra de herramientas
    ''' </summary>
    ''' <param name="p_str_comando">Cadena de parámetros del botón que se ejecutó</param>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim l_rsm_archivo As ResourceManager
        ' The language is the first three characters of the second-to-last URL segment, e.g.
        ' "/site/abc/page.aspx" gives "abc".
        Dim l_str_lang As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        l_rsm_archivo = New ResourceManager("Resources.res_etiquetas_" & l_str_lang, System.Reflection.Assembly.Load("App_GlobalResources"))
        ' The second pipe field is both the resource key for the title and the name of the control
        ' loaded as "lang/name.ascx".
        popup.a_str_titulo = l_rsm_archivo.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = l_str_lang & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        ' Acts only on the confirmation command whose argument is "eliminar".
        If Not e Is Nothing AndAlso CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
            If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim l_str_resultado As String = ""
          
                Dim obj_tax_nivelTax As New capadatos.samm_datos.tax_nivelTax(f_int_usuarioActual()) 

                obj_tax_nivelTax.a_int_id = a_int_idRegistroSeleccionado
                ' Deleting deactivates the record: active is set to False and saved through
                ' f_strActivar.
                obj_tax_nivelTax.a_bol_active = False
                l_str_resultado = obj_tax_nivelTax.f_strActivar(Nothing)

                ' A non-empty result is an error message and is raised as an exception.
                If l_str_resultado <> "" Then
                    Throw New Exception(l_str_resultado)
                Else
                    ' On success the form returns to search state and the grid is rebound with its
                    ' stored filter before the selection is reset.
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busca
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If
        End If
    End Sub

    Private Sub s_parametrosURL()
        ' "nuevo=1" opens the form in create mode on first load.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            ' An id parameter preselects that record and filters the grid to it, e.g. id=7 gives
            ' the filter "id=7".
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & a_int_idRegistroSeleccionado
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        ' "qry" is the key of a registered filter, appended with " and ", e.g. "id=7 and
        ' <registered filter>".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub
    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' Duplicate mode is set before the reset, which keeps it on postbacks, so the form starts
        ' from id 0 in DUPLICAR state.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
End Class
End Namespace
