' Code-behind for a grid-plus-form page that lists, searches, creates, duplicates and soft-deletes
' payment-method records. On every request, Page_PreInit picks a horizontal or vertical master
' from a stored preference. Page_Init then rebuilds the tab views and loads the main form control,
' and Page_Load applies role permissions, with URL parameters and the first grid binding handled
' only on the first request. Grid selection, toolbar, tab links and the information panel all key
' off the selected id kept in view state, while s_estadoInicial returns them together to the
' unselected state. The main form raises ActualizaGrilla back into s_enlazarGrilla after a search
' or save.
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace samm_web
Partial Class frm_doc_formaPago
    Inherits FormularioASPX

#Region "Variables Locales"

    ''' <summary>
    ''' Created in s_crearViews during Init with one View per configured tab, then added to the
    ''' master's cph_general placeholder so s_mostrarTab can switch views by ID.
    ''' </summary>
    Private m_mvw As System.Web.UI.WebControls.MultiView
    ''' <summary>
    ''' Main form control (the tab whose name equals m_str_tabla), set only inside s_crearViews;
    ''' most handlers here read its state and selected id, so they need s_crearViews to have found
    ''' that tab.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Name of the record table derived from the request path in Page_Init; used for permission
    ''' checks, resource links, control paths and the delete popup parameter.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Kept in view state so the selection survives postbacks; an unset entry reads back as 0,
    ''' which the code treats as no record selected.
    ''' </summary>
    Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Recomputed on every Load by s_inicializarBotones and consulted by s_seleccionarItemGrilla
    ''' when deciding whether delete can be enabled.
    ''' </summary>
    Dim m_bln_puedeEliminar As Boolean

#Region "Eventos pagina"
    'Inicializacion de los controles
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and drops everything from ".aspx" on; a path ending in
        ' /forms/doc_formaPago.aspx gives "doc_formaPago".
        m_str_tabla = Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0)

        ' Views and the main form are created dynamically, so they must be rebuilt on every
        ' request, postbacks included, for their events and state to work.
        s_inicializarControles()

        ' Se asigna el popupInterno al popup general de la página
        MyBase.popup = popupInterno
    End Sub

    'Carga de datos de los controles
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on postbacks too, because the permission flags and client scripts are set on the
        ' controls each time.
        s_inicializarBotones()
        If Not IsPostBack Then
            ' URL parameters must be applied before the first grid binding, because they seed the
            ' grid filter and selection that s_enlazarGrilla reads.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)

            If Request.QueryString("id") <> "" Then
                ' With an id in the URL, the grid is already filtered to that record by
                ' s_parametrosURL; this also enables the toolbar, tabs and delete button for it.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

#End Region
#Region "Eventos Formulario"

    ''' <summary>
    ''' Maneja los clicks en los botones de la barra de herramientas.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar reports its command as a pipe-delimited CommandArgument, which s_accionBarra
        ' splits.
        s_accionBarra(DirectCast(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Responde a la carga de los filtros de búsqueda
    ''' </summary>
    Protected Sub imbBuscar_Click(sender As Object, e As ImageClickEventArgs) Handles imbBuscar.Click
        ' The search button toggles: the first click puts the form into search mode, and a click
        ' while already in search mode runs the search with the filter the form builds.
        If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then
            s_estadoInicial()
            ' Routed through the "ActualizaGrilla" command so s_enlazarGrilla uses the argument as
            ' the new filter instead of the grid's stored one.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            ' The state is set before s_estadoInicial, whose s_mostrarTab rebinds the main form,
            ' so the form is bound already in search mode.
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Nuevo registro
    ''' </summary>
    Protected Sub imbNuevo_Click(sender As Object, e As ImageClickEventArgs) Handles imbNuevo.Click
        ' The reset runs first; on postbacks s_estadoInicial leaves the form state alone, so the
        ' Nuevo state set afterwards is kept.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo
        s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Mostrar popup eliminar
    ''' </summary>
    Protected Sub imbEliminar_Click(sender As Object, e As ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Global.website.Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Parameter is pipe-delimited as action, message, table and id, so with id 42 it reads
        ' "eliminar|<confirmation text>|doc_formaPago|42"; popup_aceptar later checks the
        ' "eliminar" command.
        popupInterno.a_str_parametro = "eliminar|" & Global.website.Resources.res_mensajes.confirmarEliminacion _
                                    & "|" & m_str_tabla _
                                    & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' The popup is shown during a partial postback, so the toolbar update panel is refreshed
        ' explicitly for it to appear.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Girar(Vertical-Horizontal). 
    ''' </summary>
    Protected Sub imbGirar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGirar.Click
        Dim cookie_disposicion As HttpCookie

        ' Writes the opposite of the current layout: when horizontal, "1" is stored, which
        ' Page_PreInit maps to the vertical master, and otherwise "0" selects the horizontal one.
        If f_bol_formularioHorizontal() Then
            cookie_disposicion = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cookie_disposicion = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        cookie_disposicion.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cookie_disposicion)
        ' The master page can only be chosen in PreInit, so the page is requested again for the
        ' new layout to take effect.
        Response.Redirect(Request.RawUrl)
    End Sub

#End Region
#Region "Métodos"

    ''' <summary>
    ''' Define el master page del sitio web a cargar.
    ''' </summary>
    ''' <param name="sender">Control</param>
    ''' <param name="e">Evento</param>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' An empty preference or "1" selects the vertical master; any other value selects the
        ' horizontal one, the same rule s_crearViews uses to pick the form control folder.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Mostrar Tab que se seleccionó
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        ' Event adapter for the tab headers: their CommandArgument is the control name passed to
        ' the string overload.
        s_mostrarTab(DirectCast(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' seleciona el item de la grilla cuando le dan click al item. 
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        ' CommandArgument is converted to Integer on assignment, so callers must pass a numeric
        ' id.
        a_int_idRegistroSeleccionado = DirectCast(e, CommandEventArgs).CommandArgument
        ' Toolbar links carry the table and record id so actions opened from the toolbar apply to
        ' this record.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Strips the four-character "svw_" prefix from the active view ID, so "svw_doc_formaPago"
        ' becomes "doc_formaPago", and rebinds whatever tab is visible to the newly selected
        ' record.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()

        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            ' Delete stays disabled for records the application reports as default ones; a missing
            ' uid is passed as an empty string.
            imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' ordena la grilla por posiciones
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        ' Sorting and paging both drop the current selection, since the previously selected row
        ' may no longer be on screen.
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Selecciona la pagina en la  que va despues de darle click
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Inicializa los botones de la pagina
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim l_seguridad As New samm_logica.Seguridad

        ' Permissions are loaded for the current role and then queried per table and action name.
        l_seguridad.s_setPermisos(f_str_rolActual)

        m_bln_puedeEliminar = l_seguridad.f_bln_tienePermiso(m_str_tabla, "eliminar")
        imbImprimir.Enabled = l_seguridad.f_bln_tienePermiso(m_str_tabla, "imprimir")
        imbExportar.Enabled = l_seguridad.f_bln_tienePermiso(m_str_tabla, "exportar")
        imbBuscar.Enabled = l_seguridad.f_bln_tienePermiso(m_str_tabla, "buscar")
        ' The main form receives the same permission flags as the buttons so it can enforce them
        ' on its own controls.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        If Not IsPostBack Then
            ' Client scripts open a new window and return false, so these buttons never post back.
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp');return false;"
        End If

        ' Outside a leaf company, tables marked multi-company cannot get new records, and in that
        ' branch the share button is not set here.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = l_seguridad.f_bln_tienePermiso(m_str_tabla, "crear")
            imbCompartir.Enabled = l_seguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
        Else
            If samm_logica.Aplicacion.f_bol_tablaMultiempresa("doc_formaPago") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = l_seguridad.f_bln_tienePermiso(m_str_tabla, "crear")
                imbCompartir.Enabled = l_seguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
            End If
        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = l_seguridad.f_bln_tienePermiso(m_str_tabla, "duplicar")
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = l_seguridad.f_bln_tienePermiso(m_str_tabla, "editar")

        ' Renderiza imagen girar.
        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help link passes the page file name with any query string part removed.
        imbAyuda.OnClientClick = "window.open('" + f_str_sitioWeb() + "/ayuda/indice/ayuda.aspx?frm=" + Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1).Split("?"c)(0) + " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"
    End Sub

    ''' <summary>
    ''' Inicializa los Controles
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()

        ' Reads the selected id from view state, which ASP.NET has not yet restored during Init,
        ' so here the panel is built for id 0; later handlers refresh it.
        s_llenarInformacion()

        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            ' On postbacks the grid and form keep their restored state, so the reset is only done
            ' on the first request.
            s_estadoInicial()
        End If
    End Sub

#Region "Informacion"

    ''' <summary>
    ''' llenar los datos
    ''' </summary>
    Public Sub s_llenarInformacion()
        ' The table built by f_tbl_Informacion is rendered to plain HTML and handed to the
        ' information panel together with the table name and selected id.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Devuelve html que se renderizará como panel de información del detalle.
    ''' </summary>
    ''' <returns>Objeto Table</returns>
    Function f_tbl_Informacion() As Table
        Dim m_tbl_informacion = New Table
        Dim m_tbr_fila = New TableRow
        Dim m_tbc_celda = New TableCell
        Dim m_lbl_valorInformacion As Label
        Dim m_lbl_etiquetaInformacion As Label
        ' Loads the selected record for the current user; with id 0 the labels show whatever the
        ' empty record holds.
        Dim oDTO = New capadatos.samm_datos.doc_formaPago(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        ' One cell holds label/value pairs for the payment method and its code, each label and
        ' value separated by line breaks.
        m_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        m_lbl_valorInformacion = New Label
        m_lbl_etiquetaInformacion = New Label
        m_lbl_valorInformacion.CssClass = "lbl_textoInformacion"
        m_lbl_etiquetaInformacion.CssClass = "lbl_etiquetaInformacion"
        m_lbl_etiquetaInformacion.Text = Global.website.Resources.res_metadata.doc_formapago_formapago & ": "
        m_lbl_valorInformacion.Text = oDTO.a_str_formaPago
        m_tbc_celda.Controls.Add(m_lbl_etiquetaInformacion)
        m_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        m_tbc_celda.Controls.Add(m_lbl_valorInformacion)
        m_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

        m_lbl_valorInformacion = New Label
        m_lbl_etiquetaInformacion = New Label
        m_lbl_valorInformacion.CssClass = "lbl_textoInformacion"
        m_lbl_etiquetaInformacion.CssClass = "lbl_etiquetaInformacion"
        m_lbl_etiquetaInformacion.Text = Global.website.Resources.res_metadata.doc_formapago_formapago_codigo & ": "
        m_lbl_valorInformacion.Text = oDTO.a_str_formaPago_codigo
        m_tbc_celda.Controls.Add(m_lbl_etiquetaInformacion)
        m_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        m_tbc_celda.Controls.Add(m_lbl_valorInformacion)

        m_tbr_fila.Controls.Add(m_tbc_celda)
        m_tbl_informacion.Controls.Add(m_tbr_fila)

        Return m_tbl_informacion
    End Function
#End Region

#Region "Multivista"

    ''' <summary>
    ''' Muestra el control que viene en el argumento a partir del botón que se haya pulsado.
    ''' </summary>
    ''' <param name="p_str_nombreControl">Nombre del control del ascx que se debe mostrar.</param>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim lbj_objeto As Object
        Dim lmi_metodo As MethodInfo

        ' Views are named "svw_" plus the control name and each control's ID is the name itself,
        ' as set in s_crearViews, so both lookups depend on that naming.
        m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), View))
        lbj_objeto = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Every tab control must expose a public s_enlazar that takes the record id; it is located
        ' by reflection because the controls share no common type here.
        lmi_metodo = lbj_objeto.GetType.GetMethod("s_enlazar")

        Try
            lmi_metodo.Invoke(lbj_objeto, New Object() {a_int_idRegistroSeleccionado})
        Catch m_excepcion As Exception
            ' Invoke wraps the control's exception in an outer one, so the inner exception, when
            ' present, supplies both the message and the inner cause of the new exception.
            Throw New Exception("Error no controlado: " & If(m_excepcion.InnerException, m_excepcion).Message, If(m_excepcion.InnerException, m_excepcion))
        End Try
    End Sub

    ''' <summary>
    ''' Crea las vistas a partir de las tablas hijas, la tabla padre y las tablas de referencia necesarias en el formulario.
    ''' </summary>
    Public Sub s_crearViews()
        Dim m_vwf_vista As View
        Dim m_int_idFormulario As Integer
        Dim m_dtt_hijas As DataTable
        Dim m_ctl_objetoVista As Control
        Dim m_str_nombreControl As String

        Dim m_tbl_tabla As Table
        Dim m_tbr_fila As TableRow
        Dim m_tbc_celda As TableCell
        Dim m_int_contador As Integer = 0
        Dim m_img_imagen As Image

        ' The first query finds the form's own functionality entry (type 3) by control name, with
        ' single quotes doubled for the filter string; its id then selects the type 1 child
        ' entries ordered by "orden", and each becomes one tab.
        m_dtt_hijas = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If m_dtt_hijas.Rows.Count > 0 Then
            m_int_idFormulario = m_dtt_hijas.Rows(0).Item("id")

            m_dtt_hijas = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & m_int_idFormulario, "orden", "", "")

            m_mvw = New MultiView

            For Each row As DataRow In m_dtt_hijas.Rows

                m_vwf_vista = New View
                m_vwf_vista.ID = "svw_" & row("nombreControl")

                m_tbl_tabla = New Table
                m_tbl_tabla.CellPadding = 0
                m_tbl_tabla.CellSpacing = 0
                m_tbl_tabla.Width = New Unit(100, UnitType.Percentage)

                m_tbr_fila = New TableRow
                m_tbc_celda = New TableCell
                m_tbc_celda.ColumnSpan = 3
                m_tbc_celda.CssClass = "tbl_marcoFormulario"

                ' Tabs other than the main one load from the doc controls folder; the tab whose
                ' name equals the table loads the main form from the horizontal or vertical folder
                ' according to the layout preference.
                If row("nombreControl") <> m_str_tabla Then
                    m_str_nombreControl = row("nombreControl")
                    m_ctl_objetoVista = Me.LoadControl("~/controles/doc/" & m_str_nombreControl & ".ascx")
                Else
                    m_str_nombreControl = m_str_tabla

                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        m_ctl_objetoVista = Me.LoadControl("~/controles/formsH/" & m_str_nombreControl & ".ascx")
                    Else
                        m_ctl_objetoVista = Me.LoadControl("~/controles/formsV/" & m_str_nombreControl & ".ascx")
                    End If

                    m_obj_formulario = m_ctl_objetoVista

                    ' Saves and searches inside the form raise ActualizaGrilla, which rebinds the
                    ' grid through s_enlazarGrilla.
                    AddHandler CType(m_ctl_objetoVista, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The ID must equal the name for s_mostrarTab's FindControl to locate the control.
                m_ctl_objetoVista.ID = m_str_nombreControl

                m_tbc_celda.Controls.Add(m_ctl_objetoVista)
                m_tbr_fila.Controls.Add(m_tbc_celda)
                m_tbl_tabla.Controls.Add(m_tbr_fila)

                ' Footer row of three cells: left corner image, a stretching middle cell, and
                ' right corner image, with both corners 8 pixels wide.
                m_tbr_fila = New TableRow
                m_tbc_celda = New TableCell
                m_img_imagen = New Image
                m_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                m_tbc_celda.Controls.Add(m_img_imagen)
                m_tbc_celda.HorizontalAlign = HorizontalAlign.Left
                m_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                m_tbr_fila.Controls.Add(m_tbc_celda)
                m_tbc_celda = New TableCell
                m_tbc_celda.CssClass = "td_pieFormulario"
                m_tbr_fila.Controls.Add(m_tbc_celda)
                m_tbc_celda = New TableCell
                m_img_imagen = New Image
                m_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                m_tbc_celda.Controls.Add(m_img_imagen)
                m_tbc_celda.HorizontalAlign = HorizontalAlign.Right
                m_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                m_tbr_fila.Controls.Add(m_tbc_celda)
                m_tbl_tabla.Controls.Add(m_tbr_fila)

                m_vwf_vista.Controls.Add(m_tbl_tabla)
                m_mvw.Views.Add(m_vwf_vista)
                m_int_contador = m_int_contador + 1
            Next

            ' The first tab in "orden" order is active until s_mostrarTab switches views.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Carga los registros que se deben mostrar en la grilla
    ''' </summary>
    ''' <param name="e">An System.EventArgs that contains the event data.</param>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
        Dim m_dtt_datos As DataTable
        Dim l_str_filtro As String = ""

        ' The filter comes from the command argument for "actualizagrilla", is kept from the grid
        ' for "guardarregistro" and for calls without command arguments, and stays empty for any
        ' other command name.
        If e IsNot Nothing AndAlso TypeOf (e) Is CommandEventArgs Then

            If DirectCast(e, CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then
                l_str_filtro = DirectCast(e, CommandEventArgs).CommandArgument
            ElseIf DirectCast(e, CommandEventArgs).CommandName.ToLower() = "guardarregistro" Then
                l_str_filtro = griPrincipal.a_str_filtro

                ' The grid sorts by fechaModificacion descending, so a just-saved record moves to
                ' the first row unless another sort column is set in the session.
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

        ' Quote and percent sequences in the filter are replaced with fixed tokens before the
        ' filter is registered and passed to the export page by the value registration returns.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        ' Refreshes the buttons panel so the new export script reaches the browser during a
        ' partial postback.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' A count query first gives the grid its total for paging, read from the "cuenta" column
        ' of the single row returned.
        m_dtt_datos = capadatos.samm_datos.doc_formaPago.f_dttdoc_formaPagos(l_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("doc_formaPago"))

        griPrincipal.s_establecerCantidadTotalRegistros(m_dtt_datos.Rows(0).Item("cuenta"))

        ' The page query limits rows through f_str_topBusquedas and the grid's page size, adds the
        ' configured grid columns, and filters by current company only for multi-company tables.
        m_dtt_datos = capadatos.samm_datos.doc_formaPago.f_dttdoc_formaPagos(l_str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("doc_formaPago", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("doc_formaPago"), f_str_empresaActual(), ""))

        griPrincipal.a_str_filtro = l_str_filtro
        griPrincipal.s_enlazar(m_dtt_datos, False)

        ' A result of exactly one row is selected automatically, except while creating a new
        ' record, so a search by code opens the record directly.
        If m_dtt_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> samm_logica.enu_estadoFormulario.Nuevo Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", m_dtt_datos.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Establece el formulario y la grilla en el estado inicial, necesario para que permiitan establecer el registro que se cargará.
    ''' Este método se llama cada vez que se hace click en las cabeceras de las pestañas o se cargan los controles nuevos.
    ''' </summary>
    Public Sub s_estadoInicial()
        ' The ids are cleared before s_mostrarTab so the main form is rebound with id 0.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        If Not IsPostBack Then m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar

        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()

        imbEliminar.Enabled = False

        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        ' Clears the grid's visual selection to match the zeroed index and value set above.
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim lrm_resources As System.Resources.ResourceManager
        Dim l_str_lenguaje_recurso As String

        ' The resource language is the first three characters of the second-to-last URL segment; a
        ' URL /a/esp/doc.aspx gives "esp", so that segment must have at least three characters.
        l_str_lenguaje_recurso = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        lrm_resources = New System.Resources.ResourceManager("Resources.res_etiquetas_" + l_str_lenguaje_recurso,
                                        System.Reflection.Assembly.Load("App_GlobalResources"))
        ' The command must contain a "|"; for "x|nombre" the title comes from resource key
        ' "nombre" and the popup loads "esp/nombre.ascx".
        popup.a_str_titulo = lrm_resources.GetString(p_str_comando.Split("|"c)(1))
        popup.a_str_control = l_str_lenguaje_recurso + "/" + p_str_comando.Split("|"c)(1) + ".ascx"
        popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Llama la funcion que se acepta en el popup del boton eliminar o aceptar
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        Dim m_str_error As String
        If e IsNot Nothing Then
            ' Only an accepted confirmation with the "eliminar" argument deletes; every other
            ' accepted popup only refreshes the detail panel below.
            If DirectCast(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If DirectCast(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim oDatos As New capadatos.samm_datos.doc_formaPago(f_int_usuarioActual)
                    oDatos.a_int_id = a_int_idRegistroSeleccionado
                    ' Deletion is a deactivation: the record is saved with active set to false,
                    ' and a non-empty returned string is raised as an error.
                    oDatos.a_bol_active = False
                    m_str_error = oDatos.f_strActivar(Nothing)

                    If m_str_error <> "" Then
                        Throw New Exception(m_str_error)
                    Else
                        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar
                        ' The grid is rebound with its stored filter before the reset so the
                        ' deactivated record's row is gone when selection is cleared.
                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                    End If
                End If
            End If

            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    ''' <summary>
    ''' Proceso de parámetros desde la URL
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        ' An id in the URL narrows the grid filter to that record and preselects its first row;
        ' Page_Load then selects it fully.
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" + Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        ' A registered filter named by the qry parameter is appended with " and ", so id=7 plus a
        ' stored filter "x=1" gives "id=7 and x=1".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then

            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro += " and "
            End If

            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    ''' <summary>
    ''' Duplicar registro
    ''' </summary>
    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' Unlike imbNuevo_Click, the state is set before the reset, so s_estadoInicial's rebinding
        ' of the main form sees the Duplicar state.
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()

        s_llenarInformacion()
    End Sub

#End Region

End Class
End Namespace
