' Code-behind for a page that edits zone records shown as a tree: it works out its table name from
' the request path and builds one tabbed view per configured section. It also sets the toolbar
' buttons from the current role's permissions and keeps the tree, the summary panel and the main
' form in step. Page_Init must run s_inicializarControles first, because it creates m_mvw and
' m_obj_formulario, which every later handler uses. The selected record and zone ids live in
' ViewState, while the views and form control are rebuilt on every request. Toolbar actions change
' the form's state, reset the page through s_estadoInicial and refresh the master's upp_detalle
' and upp_barra update panels.
Imports System.Data
Imports System.Data.Common
Imports System.Reflection
Imports System.Resources
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.AspNet.FriendlyUrls.Resolvers
Imports website.samm_componentes
Imports website.samm_controles

Namespace samm_web
Partial Public Class frm_gen_zona
    Inherits FormularioASPX
    ''' <summary>
    ''' Rebuilt on every request by s_crearViews and added to the master's cph_general placeholder;
    ''' each View is named "svw_" plus a section control name.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The section control whose name equals m_str_tabla, loaded from formsH or formsV; its
    ''' ActualizaGrilla event rebinds the tree.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx"; it doubles as the main view suffix, the main control ID, the
    ''' export table name and the popup parameter.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed on each request from the role's "eliminar" permission and read when a tree node
    ''' is selected.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean
    ''' <summary>
    ''' Backed by ViewState so it survives postbacks; an empty entry reads as 0, which the page
    ''' treats as "no record selected".
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
    ''' <summary>
    ''' Set only on tree selection and never cleared by s_estadoInicial, so after New it still holds
    ''' the last clicked zone, which s_marcarFamiliaPadre uses as the parent.
    ''' </summary>
    Public Property a_int_idZonaSeleccionada As Integer
        Get
            Return ViewState("a_int_idZonaSeleccionada")
        End Get
        Set(value As Integer)
            ViewState("a_int_idZonaSeleccionada") = value
        End Set
    End Property

    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts at ".aspx", so "/x/gen_zona.aspx" gives "gen_zona".
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()
        ' Points the base class popup at this page's popup control, which s_accionBarra later uses
        ' as popup.
        MyBase.popup = popupInterno
    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        s_inicializarBotones()
        ' On the first request only, URL parameters are applied before the tree is bound, so an id
        ' or a qry filter from the URL shapes the first binding; postbacks bind the tree through
        ' event handlers instead.
        If Not IsPostBack Then
            s_parametrosURL()
            s_enlazarArbol(sender, Nothing)
        End If
    End Sub
    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        ' The argument is expected to contain a "|" followed by the action name that s_accionBarra
        ' uses.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    Protected Sub imbBuscar_Click(sender As Object, e As ImageClickEventArgs) Handles imbBuscar.Click
        ' Two-step search: the first click switches the form into search mode and clears the
        ' selection, and a click while already searching applies the filter the form builds.
        If (m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando) Then
            s_enlazarArbol(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
            CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        End If
        ' Runs after either branch, so both leave the page with no record selected and the first
        ' tab shown.
        s_estadoInicial()
    End Sub
    Protected Sub imbNuevo_Click(sender As Object, e As ImageClickEventArgs) Handles imbNuevo.Click
        ' The reset runs first because it clears the ids and on the first request forces search
        ' mode; the nuevo state set afterwards is what sticks.
        s_estadoInicial()
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo
        m_obj_formulario.Focus()
        s_mostrarTab(m_str_tabla)
        Tabs.a_str_tabActivo = m_str_tabla
        s_llenarInformacion()
        ' Pre-marks the parent using the last zone clicked in the tree.
        s_marcarFamiliaPadre()
        CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub
    Public Sub s_marcarFamiliaPadre()
        ' Looked up by name at run time; a form control without this public method makes the
        ' Invoke below fail, and that failure is rewrapped.
        Dim l_met_marcarFamiliaPadre As MethodInfo = m_obj_formulario.GetType().GetMethod("s_marcarFamiliaPadre")
        Try
            l_met_marcarFamiliaPadre.Invoke(m_obj_formulario, New Object() {a_int_idZonaSeleccionada})
        Catch ex As Exception
            ' Reflection wraps the target's exception in an outer exception, so the inner one is
            ' unwrapped to report the real message.
            Throw New Exception("Error no controlado: " + If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub
    Protected Sub imbEliminar_Click(sender As Object, e As ImageClickEventArgs) Handles imbEliminar.Click
        '---El accionar de este botón genera una ventana pop-up en la que se debe pedir una confirmación al usuario
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated fields: action, message, table and id, for example
        ' "eliminar|<message>|gen_zona|42".
        popupInterno.a_str_parametro = "eliminar|" + Resources.res_mensajes.confirmarEliminacion + "|" + m_str_tabla + "|" + CStr(a_int_idRegistroSeleccionado)
        popupInterno.a_bol_visible = True
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub
    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        ' An empty preference or "1" selects the vertical layout and any other value the
        ' horizontal one; s_crearViews repeats this test to choose formsH or formsV, so the two
        ' must stay in step.
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
    ''' <summary>
    ''' Overload for event wiring; the CommandArgument carries the section control name.
    ''' </summary>
    Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    Protected Sub fam_familia_seleccionar(sender As Object, e As EventArgs) Handles Inc_zona1.seleccionar
        ' The tree passes the clicked node's id as CommandArgument, and it becomes both the
        ' selected record and the selected zone.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        a_int_idZonaSeleccionada = a_int_idRegistroSeleccionado
        ' Drops the 4-character "svw_" prefix from the active view's ID, so "svw_gen_zona" gives
        ' "gen_zona" and the tab already on screen is rebound to the new record.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, (m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4)))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' Delete is enabled only when the role may delete, the node is a leaf and the form's uid
        ' is not a default record; a Nothing uid is checked as "".
        If m_bln_puedeEliminar Then
            If Inc_zona1.a_bol_nodoHoja Then
                imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
            Else
                imbEliminar.Enabled = False
            End If
        Else
            imbEliminar.Enabled = False
        End If

        CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub
    Public Sub s_inicializarBotones()
        '---Se debe mantener el estado de los botones generales luego de los postbacks.
        Dim l_obj_seguridad As New samm_logica.Seguridad

        l_obj_seguridad.s_setPermisos(web.f_str_rolActual())
        ' The permission key is the page file name, the same value held in m_str_tabla.
        m_bln_puedeEliminar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        ' In a leaf company, New and Share follow the role. Otherwise a multi-company table
        ' disables New and leaves imbCompartir as it was, while other tables still follow the
        ' role.
        If web.f_bln_empresaActualEsHoja Then
            imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            ' si no es hoja preguntamos si el formulario es multiempresa la tabla es multiempresa
            If samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_zona") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' Mirrors the New button after the branch above, so the form follows the same create rule.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbImprimir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")

        imbExportar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        If Not IsPostBack Then
            ' Set only on the first request, so later requests rely on the control keeping this
            ' value; "return false" stops the click from posting back.
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp');return false;"
        End If

        imbBuscar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' These client handlers are set on every request and open popup windows tagged "com" and
        ' "col" for this table.
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"
        '---Los otros botones no requieren persistencia porque su estado depende del estado del control.
    End Sub
    Public Sub s_inicializarControles()
        ' The application version is appended as a query string, so browsers fetch the scripts
        ' again when it changes.
        ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "general", "../../js/interfaz/general.js?" + samm_logica.Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "tablaPop", "../../js/interfaz/movertabla.js?" + samm_logica.Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "forms", "../../js/interfaz/formularios.js?" + samm_logica.Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "menu", "../../js/interfaz/menu.js?" + samm_logica.Aplicacion.f_str_version())

        '---Se crean las views
        s_crearViews()
        '---Se actualiza la información
        s_llenarInformacion()
        '---Inserta el multiview en el control de contenido del master
        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        '---Se enlaza el control de Tabs creado dentro del multiview
        Tabs.s_enlazar()
        '---Se enlaza la barra
        barraHerramientas.s_enlazar(False)

        ' Postbacks skip this so the state chosen by the last action is not overwritten.
        If Not IsPostBack Then
            '---La primera carga de la página se realiza en el estado inicial
            s_estadoInicial()
        End If
    End Sub
    ''' <summary>
    ''' Renders the summary table from f_tbl_Informacion to HTML; s_eligeTabla is called only after
    ''' the table and id are set.
    ''' </summary>
    Public Sub s_llenarInformacion()
        '---Se enlaza el control que tiene la información con los datos para mostrar
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub
    Public Function f_tbl_Informacion() As Table
        Dim l_tbl_tabla As New Table
        Dim l_tbr_fila As New TableRow
        Dim l_tbc_celda As TableCell

        ' Loads the selected record for the current user; the panel reads only its zone name and
        ' zone code.
        Dim l_obj_gen_zona As New capadatos.samm_datos.gen_zona(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
            ' One cell holds two pairs, each a label, a line break and then the value, for the
            ' zone name and then the zone code.
            l_tbc_celda = New TableCell
            l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            Dim l_lbl_valor As New Label
            Dim l_lbl_etiqueta As New Label
            l_lbl_valor.CssClass = "lbl_textoInformacion"
            l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            l_lbl_valor.Text = l_obj_gen_zona.a_str_zona
            l_lbl_etiqueta.Text = Resources.res_metadata.gen_zona_zona + ": "
            l_tbc_celda.Controls.Add(l_lbl_etiqueta)
            l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            l_tbc_celda.Controls.Add(l_lbl_valor)
            l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            l_lbl_valor = New Label
            l_lbl_etiqueta = New Label
            l_lbl_valor.CssClass = "lbl_textoInformacion"
            l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            l_lbl_valor.Text = l_obj_gen_zona.a_str_zona_codigo
            l_lbl_etiqueta.Text = Resources.res_metadata.gen_zona_zona_codigo + ": "
            l_tbc_celda.Controls.Add(l_lbl_etiqueta)
            l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            l_tbc_celda.Controls.Add(l_lbl_valor)
            l_tbr_fila.Controls.Add(l_tbc_celda)
            l_tbl_tabla.Controls.Add(l_tbr_fila)
        Return l_tbl_tabla
    End Function
    ''' <summary>
    ''' Relies on s_crearViews naming each view "svw_" plus the control name and giving the control
    ''' itself that name as its ID.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        '---Se activa la vista correspondiente a la tab seleccionada
        m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" + p_str_nombreControl), View))
        '---Se enlazan los controles para mostrar la información del registro seleccionado
        Dim l_obj_control As Control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Any section control works as long as it has a public s_enlazar method taking the record
        ' id, invoked here with the selected id.
        Dim l_met_enlazarchildrel As MethodInfo = l_obj_control.GetType().GetMethod("s_enlazar")
        Try

            l_met_enlazarchildrel.Invoke(l_obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            Throw New Exception("Error no controlado: " + If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub
    Public Sub s_crearViews()
        ' First query finds the type-3 functionality whose nombreControl is this table; single
        ' quotes are doubled to keep the name inside the filter literal.
        Dim dtt_gui_funcionalidades As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" + CStr(3) + " and nombreControl='" + m_str_tabla.Replace("'", "''") + "'", "", "", "")
        ' With no matching row nothing is built and m_mvw stays Nothing.
        If dtt_gui_funcionalidades.Rows.Count > 0 Then
            Dim l_int_id_funcionalidad As Integer = CInt(dtt_gui_funcionalidades.Rows(0)("id"))
            ' Second query fetches the type-1 sections of that functionality ordered by "orden";
            ' each row becomes one View in that order.
            dtt_gui_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" + CStr(1) + " and id_funcionalidad=" + CStr(l_int_id_funcionalidad), "orden", "", "")
            m_mvw = New MultiView
            '---Por cada grupo de funcionalidades (para cada funciondalidad) se crea una view.
            Dim v_svw_seccion As View
            Dim l_obj_formularioAdicional As Control
            Dim l_tbl_marco As Table
            Dim l_int_indice As Integer = 0
            For Each dtr_fila As DataRow In dtt_gui_funcionalidades.Rows
                '---Se crea la view
                v_svw_seccion = New View()
                v_svw_seccion.ID = "svw_" & dtr_fila("nombreControl")
                '---Inserta un control campoExtra asociado a la sección en una tabla para definir los marcos.
                l_tbl_marco = New Table
                l_tbl_marco.CellPadding = 0
                l_tbl_marco.CellSpacing = 0
                l_tbl_marco.Width = New Unit(100, UnitType.Percentage)
                Dim l_tbr_fila As TableRow = New TableRow
                Dim l_tbc_celda As TableCell = New TableCell
                l_tbc_celda.ColumnSpan = 3
                l_tbc_celda.CssClass = "tbl_marcoFormulario"
                Dim l_str_ascx As String
                ' Sections other than the main one load from controles/gen, while the main one
                ' loads by layout preference and becomes m_obj_formulario.
                If dtr_fila("nombreControl") <> m_str_tabla Then
                    l_str_ascx = dtr_fila("nombreControl")
                    l_obj_formularioAdicional = LoadControl("../../controles/gen/" + l_str_ascx + ".ascx")
                Else
                    l_str_ascx = m_str_tabla
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        l_obj_formularioAdicional = LoadControl("../../controles/formsH/" + l_str_ascx + ".ascx")
                    Else
                        l_obj_formularioAdicional = LoadControl("../../controles/formsV/" + l_str_ascx + ".ascx")
                    End If
                    m_obj_formulario = CType(l_obj_formularioAdicional, formularioASCX)
                    ' After a save or filter on the form, its ActualizaGrilla event reaches
                    ' s_enlazarArbol, which rebinds the tree.
                    AddHandler CType(l_obj_formularioAdicional, formularioASCX).ActualizaGrilla, AddressOf s_enlazarArbol
                End If

                ' The control ID must equal the section name, because s_mostrarTab finds the
                ' control by that name.
                l_obj_formularioAdicional.ID = l_str_ascx
                l_tbc_celda.Controls.Add(l_obj_formularioAdicional)
                l_tbr_fila.Controls.Add(l_tbc_celda)
                l_tbl_marco.Controls.Add(l_tbr_fila)
                '---Inserta las imágenes para el marco inferior.
                l_tbr_fila = New TableRow
                l_tbc_celda = New TableCell
                Dim v_img_pala As Image = New Image
                v_img_pala.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tbc_celda.Controls.Add(v_img_pala)
                l_tbc_celda.HorizontalAlign = HorizontalAlign.Left
                l_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                l_tbr_fila.Controls.Add(l_tbc_celda)
                l_tbc_celda = New TableCell
                l_tbc_celda.CssClass = "td_pieFormulario"
                l_tbr_fila.Controls.Add(l_tbc_celda)
                l_tbc_celda = New TableCell
                v_img_pala = New Image
                v_img_pala.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tbc_celda.Controls.Add(v_img_pala)
                l_tbc_celda.HorizontalAlign = HorizontalAlign.Right
                l_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                l_tbr_fila.Controls.Add(l_tbc_celda)
                l_tbl_marco.Controls.Add(l_tbr_fila)
                v_svw_seccion.Controls.Add(l_tbl_marco)
                m_mvw.Views.Add(v_svw_seccion)
                l_int_indice = l_int_indice + 1
            Next
            ' Starts on the first section in "orden", under a fixed ID.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub
    Public Sub s_enlazarArbol(sender As Object, e As EventArgs)
        '---Enlaza la grilla para el árbol de elementos jerárquicos
        Dim l_str_comando As String = ""
        ' "ActualizaGrilla" (compared in lower case) supplies a new filter. "GuardarRegistro"
        ' keeps the tree's filter and selects the record just saved, while any other or missing
        ' argument keeps the current filter.
        If e IsNot Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then
                l_str_comando = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower() = "guardarregistro" Then
                l_str_comando = Inc_zona1.a_str_filtro                'Se mantiene el filtro rescatado del Request
                Inc_zona1.a_int_idRegistro = m_obj_formulario.a_int_idRegistroSeleccionado 'y el id del registro obtido de la sesión.
            End If
        Else
            l_str_comando = Inc_zona1.a_str_filtro
        End If
        ' A Nothing argument becomes "" so the string operations below cannot fail.
        If l_str_comando Is Nothing Then l_str_comando = ""
        ' The filter is registered server-side and only its key goes into the export URL. The
        ' two-character quote sequences are replaced before lone quotes, otherwise their quotes
        ' would be consumed first: "zona like '%n%'" becomes "zona like alt_491nalt_492".
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_comando.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        ' The tree keeps this filter, so the next call with no command reuses it.
        Inc_zona1.a_str_filtro = l_str_comando                    'Enlaza el arbol filtrando por el texto de filtro obtenido.
        Inc_zona1.s_enlazar(a_int_idRegistroSeleccionado)         'Enlaza el arbol para marcar el id de registro seleccionado.
        ' Refreshes the summary panel, because the tree binding may come with a changed selection.
        s_llenarInformacion()
    End Sub
    Public Sub s_estadoInicial()
        '---Inicializa el formulario en su estado inicial (no live)
        '---Si se recarga la página con el multiview seleccionado en un estado diferente al primero, el postback podría generar un error
        '------ si no está disponible el formulario en el primer nivel de jerarquía (por ejemplo falta el código primario).
        a_int_idRegistroSeleccionado = 0                          'Desmarca el registro seleccionado.
        ' The page-level id was cleared just above; these clear the form's own copy.
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0         'Desmarca el registro seleccionado.
        Inc_zona1.a_int_idRegistro = -1                           'Limpia el id para que no genere problemas al crear un nuevo hijo.
        ' Only the first request forces search mode, so a state set by the caller on a postback,
        ' such as duplicando in imbDuplicar_Click, survives the reset.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando
        End If

        s_mostrarTab(m_str_tabla)                                 'Muestra la primera vista.
        Tabs.s_inhabilitarLinks()                                 'Inhabilita los enlaces a tabs adicionales.
        imbEliminar.Enabled = False
        ' Every toolbar action is disabled and only "unificar" is shown until the bar is rebound.
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.a_str_mostrarBotonBarra = "unificar"
        barraHerramientas.s_enlazar(False)
    End Sub
    ''' <summary>
    ''' The command's text after "|" names both the resource label and the user control to load, for
    ''' example "x|name" opens "&lt;lang&gt;/name.ascx".
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim l_str_idioma As String
        Dim l_res_etiquetas As ResourceManager
        ' The language is the first 3 characters of the second-to-last URL segment; a segment
        ' shorter than 3 characters makes Substring throw.
        l_str_idioma = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        l_res_etiquetas = New ResourceManager("Resources.res_etiquetas_" + l_str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))

        popup.a_str_titulo = l_res_etiquetas.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = l_str_idioma + "/" + p_str_comando.Split("|")(1) + ".ascx"
        ' The selected id is the only parameter passed to the loaded control.
        popup.a_str_parametro = CStr(a_int_idRegistroSeleccionado)    'El parámetro a recibir por el control generado dinámicamente.
        popup.a_bol_visible = True
    End Sub
    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar
        '---Se procesa la respuesta positiva generada por el popup de la barra de herramientas.
        If e IsNot Nothing Then
            ' Only a confirmation whose argument is "eliminar" does any work; other confirmations
            ' just refresh the detail panel.
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim l_str_resultado As String = ""
                    ' Sends the selected record with a_bol_active set to False through
                    ' f_strActivar; an empty result means success.
                    l_str_resultado = (New capadatos.samm_datos.gen_zona(web.f_int_usuarioActual()) With {.a_int_id = a_int_idRegistroSeleccionado, .a_bol_active = False}).f_strActivar(Nothing)
                    If l_str_resultado <> "" Then
                        ' A non-empty result is raised as an exception, so the tree and form stay
                        ' as they were.
                        Throw New Exception(l_str_resultado)
                    Else
                        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando
                        ' Rebinding with no command keeps the tree's current filter.
                        s_enlazarArbol(Nothing, Nothing)
                        s_estadoInicial()
                    End If
                End If
            End If
            CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub
    Private Sub s_parametrosURL()
        '---Lee los parámetros contenidos en [Request.QueryString] para seleccionar y mostrar información.
        '---Los parámetros leídos en la URL son los siguientes (los posibles valores pueden incluir también los valores de las cadenas
        '------ de CommandArgument de la barra de herramientas:
        '---------[nuevo]={0, 1, 2}
        '---------[id]={numérico}
        If Request.QueryString("nuevo") = "1" Then
            ' Any value other than "1" leaves the page in its initial state.
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            ' CInt throws on a non-numeric id; a numeric one selects that record, narrows the tree
            ' to it and shows the main tab.
            a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
            Inc_zona1.a_int_idRegistro = CInt(Request.QueryString("id"))
            Inc_zona1.a_str_filtro = "id=" + Request.QueryString("id")
            s_mostrarTab(m_str_tabla)
        End If
        ' A registered qry filter is joined after any id filter with " and ", so id=7 plus a
        ' filter "zona like x" gives "id=7 and zona like x".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If Inc_zona1.a_str_filtro <> "" Then
                Inc_zona1.a_str_filtro += " and "
            End If
            Inc_zona1.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub
    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' -1 clears the tree selection, the same value s_estadoInicial uses.
        Inc_zona1.a_int_idRegistro = -1
        a_int_idRegistroSeleccionado = 0
        ' Set before s_estadoInicial, which on postbacks does not overwrite it, so the form stays
        ' in duplicate mode.
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicando
        s_estadoInicial()
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        m_obj_formulario.Focus()
        ' Rebinds the main form with the id now at 0 and makes it the active tab.
        s_mostrarTab(m_str_tabla)
        Tabs.a_str_tabActivo = m_str_tabla
        s_llenarInformacion()
        CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub
End Class
End Namespace
