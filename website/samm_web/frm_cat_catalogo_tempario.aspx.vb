' Runs a catalog page that pairs a filtered, paged grid with a form for tempario records, and
' keeps the grid, the form control, the bottom information panel, the tab links and the toolbar in
' step with one selected record id. Init takes the table name from the URL and builds a MultiView
' of section controls from configuration rows; this comes first because every later method uses
' m_mvw and m_obj_formulario. Load checks button permissions on every request. On the first
' request only, it also applies URL parameters and binds the grid. Most handlers end in
' s_estadoInicial, which clears the selection, or in s_seleccionarItemGrilla, which sets it and
' rebinds the views. Deleting goes through the internal popup. PreInit picks the horizontal or
' vertical master page from a cookie that the rotate button toggles.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_web
Partial Class frm_cat_catalogo_tempario
    Inherits FormularioASPX

#Region " Declaraciones "

    ''' <summary>
    ''' Built by s_crearViews on each Init, with one View per configured section, each named "svw_"
    ''' plus the section's control name; it stays Nothing when no configuration row matches the
    ''' table name.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The section whose control name equals m_str_tabla, loaded from formsH or formsV. It holds
    ''' the form state (search, new, duplicate) and its own selected id, and its ActualizaGrilla
    ''' event is wired to s_enlazarGrilla.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' The last URL segment, cut at ".aspx"; e.g. ".../cat_catalogo_tempario.aspx?id=5" gives
    ''' "cat_catalogo_tempario". It serves as permission key, form control name and table name in
    ''' links and popups.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Set on every request by s_inicializarBotones from the "eliminar" permission, and read by
    ''' s_seleccionarItemGrilla before it enables the delete button.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks, and 0 means no selection; before any
    ''' value is stored, the Nothing read converts to 0.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#End Region

#Region " Page "

    ''' <summary>
    ''' The table name must be known before s_inicializarControles, which uses it to find the
    ''' section configuration. The dynamic controls are rebuilt here on every request so they exist
    ''' before ASP.NET restores their state and raises their events. The inherited popup property is
    ''' then pointed at popupInterno so that s_accionBarra can use it.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        'Indicar que hace el programa cuando el formulario es cargado por primera vez

        m_str_tabla = Split(Request.RawUrl.Split(CChar("/"))(Request.RawUrl.Split(CChar("/")).Length - 1), ".aspx")(0)
        s_inicializarControles()
        'Se establece el popup interno si falta el property estandard
        popup = popupInterno
    End Sub

    ''' <summary>
    ''' Permissions are checked again on every request, postbacks included, because
    ''' s_inicializarBotones also rebuilds the client-side handlers of several buttons.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Inicializar botones
        s_inicializarBotones()

        If Not IsPostBack Then
            ' Runs before the grid bind, so the "id=" and registered query filters it stores on
            ' griPrincipal are the filter that s_enlazarGrilla reads when called with e Nothing.
            s_parametrosURL()

            'Enlazar los datos a la grilla
            s_enlazarGrilla(sender, Nothing)

            'Seleccionar el elemento consultado por URL
            If Request.QueryString("id") <> "" Then
                ' Selects the URL id again once the grid is bound, so the tabs, info panel and
                ' toolbar are rebuilt from the bound state.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

#End Region

#Region " Barra de herramientas "

    ''' <summary>
    ''' The command argument is pipe-separated; s_accionBarra uses its second part as both the
    ''' resource key for the title and the popup control name.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Works as a toggle: a click outside search mode switches the form to search and clears the
    ''' selection, and a click while already in search mode rebinds the grid with the form's filter.
    ''' </summary>
    Protected Sub imbBuscar_Click(sender As Object, e As ImageClickEventArgs) Handles imbBuscar.Click

        'Actualizar la grilla en el primer número de página

        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            ' The selection is reset before the bind so an old id does not linger; the bind then
            ' reselects by itself when exactly one row matches.
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda
            a_int_idRegistroSeleccionado = 0

            'Llenar informacion inferior
            s_llenarInformacion()
            'Inicializar Variables para que parezca un reinicio
            s_estadoInicial()
        End If


    End Sub

    ''' <summary>
    ''' Also called by s_parametrosURL with Nothing arguments when the URL carries nuevo=1, so it
    ''' must not use sender or e.
    ''' </summary>
    Protected Sub imbNuevo_Click(sender As Object, e As ImageClickEventArgs) Handles imbNuevo.Click
        'Inicializar Variables
        s_estadoInicial()

        m_obj_formulario.Focus()
        ' Set after s_estadoInicial, because on a first request that method forces search mode and
        ' would overwrite "nuevo".
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.nuevo

        'Llenar informacion inferior
        s_llenarInformacion()

    End Sub

    ''' <summary>
    ''' The popup parameter has the form "eliminar|message|table|id". popup_aceptar does the
    ''' deactivation when the accept event comes back with command argument "eliminar".
    ''' </summary>
    Protected Sub imbEliminar_Click(sender As Object, e As ImageClickEventArgs) Handles imbEliminar.Click

        'Visualizar la pagina de confirmacion de borrar
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True

        ' Refreshes the master's upp_barra update panel so the popup change shows up on a partial
        ' postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Stores the opposite layout and reloads the page. When the layout is horizontal, "1" is
    ''' written, and PreInit treats "1" as vertical; in every other case "0" is written, which
    ''' PreInit treats as horizontal.
    ''' </summary>
    Protected Sub imbGirar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGirar.Click

        Dim cook_disposicionPantalla As HttpCookie

        'Girar de horizontal a vertical
        If f_bol_formularioHorizontal() Then
            cook_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cook_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' A hundred-year expiry makes the layout choice last across browser sessions.
        cook_disposicionPantalla.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cook_disposicionPantalla)

        ' A redirect is needed because the master page can only be chosen in PreInit of the next
        ' request.
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' An empty value or "1" selects the vertical master, and any other value the horizontal one.
    ''' s_crearViews makes the same test to choose formsH or formsV, so the master and the form
    ''' control always match.
    ''' </summary>
    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit

        'Definir el master a cargar
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

#End Region

#Region "Manejo de controles"

    ''' <summary>
    ''' Event-style entry point that takes the section control name from the CommandArgument and
    ''' passes it to the string overload.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Acciones necesarias al seleccionar un elemento de la grilla
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)

        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument

        'Definir los parametros de las tabs
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|detalleTempario,ct=" & a_int_idRegistroSeleccionado & "|precios,t=pre&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|"
        barraHerramientas.a_bln_inhabilitarTodos = False
        ' Rebinds the toolbar with everything enabled, the reverse of s_estadoInicial. The active
        ' view is then rebound by stripping the four-character "svw_" prefix from its ID; e.g.
        ' "svw_precios" gives "precios".
        barraHerramientas.s_enlazar(True)

        'Mostrar el control del combo tab seleccionado
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        'Llenar informacion inferior
        s_llenarInformacion()

        'Activar formulario
        m_obj_formulario.Focus()

        ' Enables the tab links for this id; s_estadoInicial disables them again.
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        ' Delete needs both the permission and a record that Aplicacion.f_bln_registroPorDefecto
        ' does not flag as a default record; a Nothing uid is passed as "".
        If m_bln_puedeEliminar Then
            'Validar registros por defecto
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If

        'Redefinir propiedades del imprimir segun los roles del usuario primero ver si el id se encuentra definido por el rol
        Dim rep As Integer = Catalogo.f_int_obtener_idReporte(f_str_empresaActual(), f_int_usuarioActual())
        ' A positive report id means a report is configured for this company and user. With the
        ' exportarTextoPDF preference set to "1", print opens exportarReporte as a PDF in a new
        ' window. Every other case uses popup_ventanaNuevo in "imp" mode with the id.
        If rep > 0 Then
            'Ver si se exporta el text a PDF
            If f_str_leerPreferencia(enu_preferencias.exportarTextoPDF.ToString) <> "" Then
                If (f_str_leerPreferencia(enu_preferencias.exportarTextoPDF.ToString) = "1") Then
                    imbImprimir.OnClientClick = "javascript:window.open('" & "../../forms/rep/exportarReporte.aspx?r=" & rep & "&acep=1&t=doc_documento_salida&key=rfi&id=" & a_int_idRegistroSeleccionado & "&exportPDF=1" & "','_blank')"
                Else
                    imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
                End If
            Else
                imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
            End If
        Else
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
        End If

        'Actualizar la barra de herramientas
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        ' Both panels are refreshed so the buttons and the toolbar reflect the new selection on a
        ' partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Acciones necesarias al ordenar la grilla
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar
        ' Sorting clears the selection, because the stored row index would point at a different
        ' record after the reorder.
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Acciones necesarias al paginar la grilla
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar
        ' Paging clears the selection for the same reason: the selected index refers to a row on
        ' the previous page.
        s_estadoInicial()
    End Sub

#End Region

#Region " Metodos "

    ''' <summary>
    ''' Inicializa los botones del formulario y de la grilla
    ''' </summary>
    ''' <remarks></remarks>
    Sub s_inicializarBotones()

        ' Loads the current role's permissions. Each button below checks its permission name
        ' against the same URL-derived key that Page_Init stores in m_str_tabla.
        Dim objSeguridad As New Seguridad
        objSeguridad.s_setPermisos(CInt(f_str_rolActual()))

        m_bln_puedeEliminar = objSeguridad.f_bln_tienePermiso(Split(Request.RawUrl.Split(CChar("/"))(Request.RawUrl.Split(CChar("/")).Length - 1), ".aspx")(0), "eliminar")

        'Saber si el usuario tiene permisos para usar los botones
        imbImprimir.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.RawUrl.Split(CChar("/"))(Request.RawUrl.Split(CChar("/")).Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.RawUrl.Split(CChar("/"))(Request.RawUrl.Split(CChar("/")).Length - 1), ".aspx")(0), "exportar")
        ' Only the tooltip is set here; duplicate is enabled further down, depending on the
        ' company type.
        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")

        imbBuscar.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.RawUrl.Split(CChar("/"))(Request.RawUrl.Split(CChar("/")).Length - 1), ".aspx")(0), "buscar")
        ' The form receives the search permission so its own search mode follows the same rule as
        ' the button.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        'Redefinir propiedades del imprimir segun los roles del usuario primero ver si el id se encuentra definido por el rol
        If Not IsPostBack Then
            ' Generic print handler for the first request only; s_seleccionarItemGrilla replaces
            ' it with one that carries the selected id.
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If

        ' In a leaf company, permissions decide. Otherwise a multi-company table disables create
        ' and duplicate, and leaves imbCompartir untouched in that branch.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.RawUrl.Split(CChar("/"))(Request.RawUrl.Split(CChar("/")).Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.RawUrl.Split(CChar("/"))(Request.RawUrl.Split(CChar("/")).Length - 1), ".aspx")(0), "compartir")
            imbDuplicar.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.RawUrl.Split(CChar("/"))(Request.RawUrl.Split(CChar("/")).Length - 1), ".aspx")(0), "duplicar")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("cat_catalogo.tempario") Then
                imbNuevo.Enabled = False
                imbDuplicar.Enabled = False
            Else
                imbNuevo.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.RawUrl.Split(CChar("/"))(Request.RawUrl.Split(CChar("/")).Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.RawUrl.Split(CChar("/"))(Request.RawUrl.Split(CChar("/")).Length - 1), ".aspx")(0), "compartir")
                imbDuplicar.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.RawUrl.Split(CChar("/"))(Request.RawUrl.Split(CChar("/")).Length - 1), ".aspx")(0), "duplicar")
            End If
        End If

        ' Copied after the branch, so the form's "new" mode follows the same company and
        ' permission outcome as the button.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        ' Edit permission has no button on this page and is passed only to the form.
        m_obj_formulario.a_bln_puedeEditar = objSeguridad.f_bln_tienePermiso(Split(Request.RawUrl.Split(CChar("/"))(Request.RawUrl.Split(CChar("/")).Length - 1), ".aspx")(0), "editar")

        'Manejar imagen de girar
        If f_bol_formularioHorizontal() Then
            ' The icon shows the layout the button switches to: the horizontal layout shows the
            ' vertical icon.
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If

        'Ayuda
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.RawUrl.Split(CChar("/"))(Request.RawUrl.Split(CChar("/")).Length - 1).Split(CChar("?"))(0) & " ','_blank','');return false;"

        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub

    ''' <summary>
    ''' Inicializa todos los controles del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Sub s_inicializarControles()

        ' s_crearViews must run first, because it creates m_mvw and m_obj_formulario, which the
        ' Add below and s_estadoInicial use.
        s_crearViews()
        ' During Init, ViewState is not yet restored on postbacks, so the selected id reads 0
        ' here; the handlers that run later fill the panel again with the real id.
        s_llenarInformacion()

        'Definir la zona de formularios
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        'Enlazar las tabs
        Tabs.s_enlazar()

        'Enlazar la barra
        barraHerramientas.s_enlazar(False)

        ' On postbacks the restored ViewState keeps the selection, so the reset runs only on the
        ' first request.
        If Not IsPostBack Then
            s_estadoInicial()

        End If

    End Sub

    ''' <summary>
    ''' Llena informacion del panel inferior
    ''' </summary>
    ''' <remarks></remarks>
    Sub s_llenarInformacion()
        'Llenar informacion inferior
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        ' Table and id must be set before s_eligeTabla is called.
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()

    End Sub

    ''' <summary>
    ''' Builds a one-cell table with two label/value pairs, tempario name and catalog code, for the
    ''' selected record; s_llenarInformacion renders it to plain HTML for the info panel.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim tbl_Informacion As New Table
        Dim tbr_Informacion As New TableRow
        Dim tbc_Informacion As New TableCell
        Dim lbl_texto As Label
        Dim lbl_etiqueta As Label

        Dim cat_catalogo_tempario_a As New cat_catalogo_tempario(a_int_idRegistroSeleccionado, f_int_usuarioActual())

        ' Line breaks put each label and its value on separate lines, with a leading break before
        ' the first pair.
        tbc_Informacion.Controls.Add(New LiteralControl("<br/>"))

        lbl_texto = New Label
        lbl_etiqueta = New Label

        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.cat_catalogo_tempario_catalogo_tempario & ": "
        lbl_texto.Text = cat_catalogo_tempario_a.a_str_catalogo_tempario

        tbc_Informacion.Controls.Add(lbl_etiqueta)
        tbc_Informacion.Controls.Add(New LiteralControl("<br/>"))
        tbc_Informacion.Controls.Add(lbl_texto)
        tbc_Informacion.Controls.Add(New LiteralControl("<br/>"))

        lbl_texto = New Label
        lbl_etiqueta = New Label

        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.cat_catalogo_catalogo_codigo & ": "
        lbl_texto.Text = cat_catalogo_tempario_a.a_str_catalogo_codigo

        tbc_Informacion.Controls.Add(lbl_etiqueta)
        tbc_Informacion.Controls.Add(New LiteralControl("<br/>"))
        tbc_Informacion.Controls.Add(lbl_texto)

        tbr_Informacion.Controls.Add(tbc_Informacion)

        tbl_Informacion.Controls.Add(tbr_Informacion)

        Return tbl_Informacion

    End Function

    ''' <summary>
    ''' Elegir un control para mostrar
    ''' </summary>
    ''' <param name="p_str_nombreControl"></param>
    ''' <remarks></remarks>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)

        Dim tempUserControl As Control
        Dim info As System.Reflection.MethodInfo

        ' Activates the view "svw_" plus the name, then finds the control whose ID is that name,
        ' as set in s_crearViews.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        'Obtener lo metodos del control user
        tempUserControl = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' The section controls share no type here, so s_enlazar is found by name through
        ' reflection and called with the selected id.
        info = tempUserControl.GetType().GetMethod("s_enlazar")

        Try
            'Enlazar el formulario
            info.Invoke(tempUserControl, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Errors thrown inside s_enlazar arrive wrapped by Invoke, so the inner exception's
            ' message is used; when there is no inner exception, for example when info is Nothing,
            ' the caught exception itself is used.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    ''' <summary>
    ''' Crear estructura de apartados y secciones
    ''' </summary>
    ''' <remarks></remarks>
    Sub s_crearViews()

        Dim svw_view As View
        Dim dtt_secciones As DataTable
        Dim int_funcionalidad As Integer
        Dim str_userControl As String
        Dim uco_Control As Control
        Dim tbl_marco As Table
        Dim tbr_seccion As TableRow
        Dim tbc_seccion As TableCell
        Dim i As Integer = 0
        Dim img_secReducir As Image

        ' First query: the form-type configuration row whose nombreControl equals the table name,
        ' with apostrophes doubled. Second query: that row's sections, ordered by "orden".
        dtt_secciones = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CInt(samm_logica.enu_tipoFuncionalidad.form) & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        ' When no configuration row matches, no MultiView is created.
        If dtt_secciones.Rows.Count > 0 Then

            'Obtener funcionalidad
            int_funcionalidad = dtt_secciones.Rows(0)("id")
            'Itera cada apartado por funcionalidad (solo vieneuna)
            dtt_secciones = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CInt(enu_tipoFuncionalidad.secc) & " and id_funcionalidad=" & int_funcionalidad, "orden", "", "")

            'Crear el multiview
            m_mvw = New MultiView

            For Each seccion As DataRow In dtt_secciones.Rows

                'Crear el view para cada apartado
                svw_view = New View
                ' View IDs follow the "svw_" prefix that s_mostrarTab and s_seleccionarItemGrilla
                ' rely on.
                svw_view.ID = "svw_" & seccion("nombreControl")

                'Crear la nueva tabla
                tbl_marco = New Table
                tbl_marco.CellPadding = 0
                tbl_marco.CellSpacing = 0
                tbl_marco.Width = New Unit(100, UnitType.Percentage)

                'Crear la fila de la sección
                tbr_seccion = New TableRow

                tbc_seccion = New TableCell
                ' Spans three columns to line up with the footer row's left corner, middle and
                ' right corner cells.
                tbc_seccion.ColumnSpan = 3
                tbc_seccion.CssClass = "tbl_marcoFormulario"


                'Obtener los controles de sección y cargarlos
                If seccion("nombreControl") <> m_str_tabla Then

                    ' Sections other than the form load from ~/controles/cat/ under their
                    ' configured name.
                    str_userControl = seccion("nombreControl")
                    uco_Control = LoadControl("~/controles/cat/" & str_userControl & ".ascx")

                Else

                    ' The form section makes the same cookie test as PreInit to pick the
                    ' horizontal or vertical form, becomes m_obj_formulario, and has its
                    ' ActualizaGrilla event routed to s_enlazarGrilla.
                    str_userControl = m_str_tabla

                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        uco_Control = LoadControl("~/controles/formsH/" & str_userControl & ".ascx")
                    Else
                        uco_Control = LoadControl("~/controles/formsV/" & str_userControl & ".ascx")
                    End If

                    'Definir el control del formulario
                    m_obj_formulario = CType(uco_Control, formularioASCX)

                    'Poner a la escucha de eventos
                    AddHandler CType(uco_Control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If

                ' The ID equals the control name so s_mostrarTab's FindControl(name) can find it.
                uco_Control.ID = str_userControl
                tbc_seccion.Controls.Add(uco_Control)
                tbr_seccion.Controls.Add(tbc_seccion)
                tbl_marco.Controls.Add(tbr_seccion)

                'Pie seccion
                tbr_seccion = New TableRow

                tbc_seccion = New TableCell
                img_secReducir = New Image
                img_secReducir.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tbc_seccion.Controls.Add(img_secReducir)
                tbc_seccion.HorizontalAlign = HorizontalAlign.Left
                tbc_seccion.Width = New Unit(8, UnitType.Pixel)
                tbr_seccion.Controls.Add(tbc_seccion)

                tbc_seccion = New TableCell
                tbc_seccion.CssClass = "td_pieFormulario"
                tbr_seccion.Controls.Add(tbc_seccion)

                tbc_seccion = New TableCell
                img_secReducir = New Image
                img_secReducir.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tbc_seccion.Controls.Add(img_secReducir)
                tbc_seccion.HorizontalAlign = HorizontalAlign.Right
                tbc_seccion.Width = New Unit(8, UnitType.Pixel)
                tbr_seccion.Controls.Add(tbc_seccion)

                tbl_marco.Controls.Add(tbr_seccion)

                svw_view.Controls.Add(tbl_marco)
                m_mvw.Views.Add(svw_view)

                i += 1

            Next

            ' The first section is active by default; s_estadoInicial later switches to the form's
            ' view.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"

        End If


    End Sub

    ''' <summary>
    ''' Callers: Page_Load and popup_aceptar pass no args, so the grid's stored filter is used.
    ''' Search passes "ActualizaGrilla" with the form's filter. The form's event may also pass
    ''' "guardarregistro". Command names are compared in lower case.
    ''' </summary>
    Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
        Dim dtt_datos As DataTable
        Dim str_filtro As String = ""

        'Obtener el filtro de la grilla si proviene de una actualización o búsqueda
        If e IsNot Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                ' After a save, the current filter is kept and the saved record is selected. The
                ' index goes to 0 when sorting is by fechaModificacion or unset, since the
                ' just-saved record then comes first.
                str_filtro = griPrincipal.a_str_filtro

                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado

                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
        End If

        'Validar filtro
        If str_filtro Is Nothing Then str_filtro = ""

        ' Quote and percent sequences are swapped for placeholder tokens before the filter is
        ' registered. The two-character pairs go first, or the lone-quote swap would consume their
        ' quotes; e.g. "x like '%a%'" becomes "x like alt_491aalt_492".
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        'Obtener los datos para la grilla
        dtt_datos = cat_catalogo_tempario.f_dttcat_catalogo_temparios(str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("cat_catalogo.tempario"))
        ' A count(*) query first gives the grid the total row count for paging.
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_datos.Rows(0)("cuenta"))
        ' The row query sorts by fechaModificacion DESC, limits rows with f_str_topBusquedas, and
        ' passes a company only when the table is multi-company.
        dtt_datos = cat_catalogo_tempario.f_dttcat_catalogo_temparios(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("cat_catalogo.tempario", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("cat_catalogo.tempario"), f_str_empresaActual(), ""))

        'Definir el filtro actual
        griPrincipal.a_str_filtro = str_filtro

        'Enlazar los datos a la grilla
        griPrincipal.s_enlazar(dtt_datos, False)

        ' A single result outside "new" mode is opened directly; e.g. a search that matches one
        ' code selects that record.
        If dtt_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.nuevo Then

            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_datos.Rows(0)("id")))

        Else
            'Actualizar informacion inferior
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection in the page, the grid and the form, shows the form view, and disables
    ''' tabs, delete and toolbar. Search mode is forced only on the first request, so a state set
    ''' before the call on a postback, such as duplicar, is kept.
    ''' </summary>
    Sub s_estadoInicial()

        'Remover id seleccionado desde la grilla
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0

        'Remover id seleccionado desde formulario
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        If Not IsPostBack Then
            'Volver al estado de formulario buscar
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda
        End If

        'Mostrar la vista del formulario
        s_mostrarTab(m_str_tabla)

        'Inhabilitar Menu
        Tabs.s_inhabilitarLinks()

        'Inhabilitar Eliminar
        imbEliminar.Enabled = False

        'Inhabilitar la barra
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)

    End Sub

    'Menu de opciones
    Private Sub s_accionBarra(ByVal p_str_comando As String)

        'Obtener el directorio al que pertenece
        Dim str_directorio As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)

        'obtener el modulo al que pertenece el formulario
        Dim objResourceManager As New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_directorio, System.Reflection.Assembly.Load("App_GlobalResources"))
        ' The folder is the first three characters of the URL's parent segment; e.g.
        ' ".../cat/frm_x.aspx" gives "cat", the resources Resources.res_etiquetas_cat and the
        ' control "cat/<name>.ascx".
        popup.a_str_titulo = objResourceManager.GetString(p_str_comando.Split(CChar("|"))(1))

        'establecer la siguiente pagina en el popup base
        popup.a_str_control = str_directorio & "/" & p_str_comando.Split(CChar("|"))(1) & ".ascx"

        'Mandarle el id del registro seleccionado
        If a_int_idRegistroSeleccionado > 0 Then
            ' The popup opens only when a record is selected; with id 0 nothing is shown.
            popup.a_str_parametro = a_int_idRegistroSeleccionado
            popup.a_bol_visible = True
        End If

    End Sub

    'Acción del botón aceptar del popup
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        ' Deletion is a deactivation: the record's active flag is set to False and saved through
        ' f_strActivar, and a non-empty error string is thrown.
        If e IsNot Nothing AndAlso CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
            If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim str_error As String = ""

                Dim cat_catalogo_tempario_a As New cat_catalogo_tempario(f_int_usuarioActual())

                cat_catalogo_tempario_a.a_int_id = a_int_idRegistroSeleccionado
                cat_catalogo_tempario_a.a_bol_active = False
                str_error = cat_catalogo_tempario_a.f_strActivar(Nothing)

                If str_error <> "" Then
                    Throw (New Exception(str_error))
                End If

                'Volver al estado de formulario BUSCAR
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda

                'Actualizar la grilla
                s_enlazarGrilla(Nothing, Nothing)

                'Inicializar Variables para que parezca  que se reinició
                s_estadoInicial()

                ' Refreshes the upp_detalle panel so the cleared detail area shows on a partial
                ' postback.
                CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()

            End If
        End If
    End Sub

    'Parametros que le llegan a la página por URL
    Private Sub s_parametrosURL()

        ' nuevo=1 opens the form in "new" mode, just as a click on the new button would.
        If Request.QueryString("nuevo") = "1" Then
            'Click en nuevo registro
            imbNuevo_Click(Nothing, Nothing)

        End If


        If Request.QueryString("id") <> "" Then
            Dim objCommandArgument As New CommandEventArgs("regIni", Request.QueryString("id"))

            ' The URL id becomes the grid's filter ("id=7" for id=7) and its selected value, with
            ' index 0 since only one row can match.
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_str_filtro = "id=" & CInt(Request.QueryString("id"))

            griPrincipal.a_int_indiceSeleccionado = 0

            s_seleccionarItemGrilla(Me, objCommandArgument)

        End If

        ' A registered query filter is appended with " and "; e.g. id=7 gives "id=7 and
        ' <registered filter>".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro += " and "
            End If
            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub

    'Clic en el imboton de duplicar
    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click

        'establecer el estado del formulario de acuerdo al valor
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicar

        'Actualizar la pagina
        s_estadoInicial()

        ' The duplicar state is set before s_estadoInicial, and on postbacks that method leaves
        ' the state alone, so the form stays in duplicate mode while the selection is cleared.
        m_obj_formulario.Focus()

        'Llenar informacion inferior
        s_llenarInformacion()
    End Sub

#End Region

End Class
End Namespace
