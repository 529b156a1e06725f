' Drives the page that maintains family records. A tree control lists the families, and a form
' area built at run time from gui_funcionalidad rows holds one View per section; the main section
' is the editable form for this table. Page_PreInit picks the master layout, and Page_Init
' rebuilds the sections on every request. Page_Load applies permissions and, on the first request,
' reads query-string parameters and binds the tree. The selected record id is kept in ViewState
' and flows from tree clicks into tab binding, the information panel, the toolbar and the delete
' popup. Button handlers set the form's state and then call s_estadoInicial to reset selection and
' controls.
Imports System.Reflection
Imports System.Data.OleDb
Imports System.Web.Services
Imports System.Web.Script.Services
Imports System.Web.Services.Protocols

Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports System.Resources

Namespace samm_web
Partial Public Class frm_gen_familia
    Inherits FormularioASPX

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below can bind to their events; fam_familia is
    ''' the tree bound by s_enlazarArbol, and infPrincipal is the panel filled by
    ''' s_llenarInformacion.
    ''' </summary>
    Protected WithEvents imbColumnas As Global.controles.BotonImagen
    Protected WithEvents imbCompartir As Global.controles.BotonImagen
    Protected WithEvents imbExportar As Global.controles.BotonImagen
    Protected WithEvents fam_familia As Global.website.samm_componentes.controles_gen_inc_familia
    Protected WithEvents Tabs As Global.website.samm_controles.controles_generales_tabs
    Protected WithEvents imbNuevo As Global.controles.BotonImagen
    Protected WithEvents imbDuplicar As Global.controles.BotonImagen
    Protected WithEvents imbBuscar As Global.controles.BotonImagen
    Protected WithEvents imbEliminar As Global.controles.BotonImagen
    Protected WithEvents imbImprimir As Global.controles.BotonImagen
    Protected WithEvents barraHerramientas As Global.website.samm_controles.controles_barraHerramientas
    Protected WithEvents popupInterno As Global.website.samm_controles.controles_general_popup
    Protected WithEvents lbl_tituloPagina As Global.System.Web.UI.WebControls.Label
    Protected WithEvents infPrincipal As Global.website.samm_controles.controles_general_informacion

    ''' <summary>
    ''' Holds one View per section created by s_crearViews; each View's ID is "svw_" plus the
    ''' section's control name, which s_mostrarTab and fam_familia_seleccionar rely on.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' Main form control, set by s_crearViews when a section's control name equals m_str_tabla;
    ''' most handlers read or change its state and selected id.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx"; used as section name, tab name, and table name in popups and
    ''' export URLs, and it equals the base of every permission key.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Delete permission computed on each load by s_inicializarBotones; fam_familia_seleccionar
    ''' combines it with the node type to enable imbEliminar.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Id of the record selected in the tree, kept in ViewState across postbacks; when nothing was
    ''' stored, Nothing converts to 0, the value the page uses for no selection.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Family id handed to the form as parent by s_marcarFamiliaPadre; the setter stores the
    ''' current a_int_idRegistroSeleccionado, so fam_familia_seleccionar assigns it after updating
    ''' that property.
    ''' </summary>
    Public Property a_int_idFamiliaSeleccionada() As Integer
        Get
            Return ViewState("a_int_idFamiliaSeleccionada")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idFamiliaSeleccionada") = a_int_idRegistroSeleccionado
        End Set
    End Property


    ''' <summary>
    ''' Dynamic sections are created in Init on every request so that ASP.NET can restore their view
    ''' state and route their postback events during the later stages.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Example: a path ending "/gen/gen_familia.aspx" splits on "/" to "gen_familia.aspx", and
        ' splitting that on ".aspx" leaves "gen_familia".
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)

        '--Crea los controles
        s_inicializarControles()

        ' Pointing popup at popupInterno makes toolbar actions from s_accionBarra and the delete
        ' confirmation share one popup control.
        popup = popupInterno
    End Sub

    ''' <summary>
    ''' Runs after Init, so the form control already exists when s_inicializarBotones hands it the
    ''' permission flags.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '----Deshabilita los botones
        s_inicializarBotones()

        ' Appending Aplicacion.f_str_version as a query string gives each script a different URL
        ' whenever that value changes.
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "general", "../../js/interfaz/general.js?" & Aplicacion.f_str_version)
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "tablaPop", "../../js/interfaz/movertabla.js?" & Aplicacion.f_str_version)
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "forms", "../../js/interfaz/formularios.js?" & Aplicacion.f_str_version)
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "menu", "../../js/interfaz/menu.js?" & Aplicacion.f_str_version)

        ' Query parameters may set the tree filter and selection first; s_enlazarArbol with a
        ' Nothing argument then binds the tree using that filter.
        If Not IsPostBack Then
            '--Carga parámetros provenientes de otra aplicación
            s_parametrosURL()

            '--Enlaza el listado
            s_enlazarArbol(sender, Nothing)
        End If

    End Sub

#Region "barraHerramientas"

    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar passes its command in CommandArgument as a "|"-separated string;
        ' s_accionBarra uses its second part.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

#End Region

#Region "botones"

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' Both branches leave the form in query mode, rebind the tree with the form's filter and
        ' clear the selection. Here the tree is bound before the id is reset, so it receives the
        ' previous id; the else branch resets first and binds with 0.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consulta Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consulta
            s_enlazarArbol(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()

            '--Poner el focus en el primer control de la primera vista del formulario
            m_obj_formulario.Focus()
        Else
            '--Cambiar estado del formulario a modo consulta
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consulta
            a_int_idRegistroSeleccionado = 0
            s_enlazarArbol(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            s_llenarInformacion()
        End If

        '----Habilita los botones
        s_estadoInicial()

    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' Insert mode is set before s_estadoInicial because that method forces query mode only on
        ' a first request, so on this postback the new mode survives.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Insercion
        s_estadoInicial()

        '--Poner el focus en el primer control de la primera vista del formulario
        m_obj_formulario.Focus()

        s_mostrarTab(m_str_tabla)

        '--Marcar el tab activo
        Tabs.a_str_tabActivo = m_str_tabla

        '--Mostrar la información
        s_llenarInformacion()
        ' s_estadoInicial does not reset a_int_idFamiliaSeleccionada, so the last family clicked
        ' is handed to the form as parent; e.g. clicking family 12 then Nuevo passes 12 while the
        ' selected record id is 0.
        s_marcarFamiliaPadre()

        ' Refreshes the detail and toolbar panels so the partial postback sends the new form and
        ' button state.
        CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Looks up s_marcarFamiliaPadre by name on the loaded form's type. Exceptions raised inside
    ''' the invoked method arrive wrapped, so the inner exception is unwrapped for the message and
    ''' cause. If the method is absent, GetMethod returns Nothing and the Invoke inside Try fails,
    ''' and that failure is rethrown the same way.
    ''' </summary>
    Public Sub s_marcarFamiliaPadre()
        '----Seleccionamos el método en el formulario activo
        Dim met_metodo As System.Reflection.MethodInfo = m_obj_formulario.GetType().GetMethod("s_marcarFamiliaPadre")
        Try
            '----Invocamos el método
            met_metodo.Invoke(m_obj_formulario, New Object() {a_int_idFamiliaSeleccionada})
        Catch excepcion As Exception
            '----Se presento una excepcion en el metodo
            Throw New Exception("Error no controlado: " & If(excepcion.InnerException, excepcion).Message, If(excepcion.InnerException, excepcion))
        End Try

    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click

        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Packs action, message, table and id separated by "|"; the deletion itself runs in
        ' popup_aceptar when the popup answers with "aceptarConfirmar" and argument "eliminar".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

#End Region

#Region "formularios"

    ''' <summary>
    ''' The master page can only be chosen in PreInit. An empty preference or "1" selects the
    ''' vertical layout, any other value the horizontal one; s_crearViews applies the same rule to
    ''' load the matching formsV or formsH control.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
            If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
#End Region

#Region "Tab"

    ''' <summary>
    ''' Event-style overload: the CommandArgument names the section to show and bind with the
    ''' current selection.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        '----Mostramos el tab
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

#End Region

#Region "arbol"
    Protected Sub fam_familia_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles fam_familia.seleccionar
        ' CommandArgument carries the clicked node's id; it is stored before
        ' a_int_idFamiliaSeleccionada because that setter copies the current selected id.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        a_int_idFamiliaSeleccionada = a_int_idRegistroSeleccionado

        ' Rebinds whichever section is visible: View IDs start with the four characters "svw_", so
        ' "svw_gen_familia" (15 chars) keeps its rightmost 11, "gen_familia".
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        '--Mostrar la información
        s_llenarInformacion()

        '--Poner el focus en el primer control de la primera vista del formulario
        m_obj_formulario.Focus()

        '----Habilita los botones
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' The link parameter takes the id from the form control rather than from the page
        ' property.
        barraHerramientas.a_str_parametrosLink = "|archivos,t=arc&tab=gen_familia&id=" & m_obj_formulario.a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Delete is enabled only when the role may delete, the node is a leaf and the form's uid
        ' is not a default record; a Nothing uid is checked as an empty string.
        If m_bln_puedeEliminar Then
            If fam_familia.a_bol_nodoHoja Then
                imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
            Else
                imbEliminar.Enabled = False
            End If
        Else
            imbEliminar.Enabled = False
        End If
        CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on every load, so the current role's permissions are re-read on each request; every
    ''' permission key is the page file name, the same value as m_str_tabla, plus an action name.
    ''' </summary>
    Public Sub s_inicializarBotones()

        '--Inicializa el objeto de seguridad
        Dim obj_seguridad As New Seguridad
        obj_seguridad.s_setPermisos(web.f_str_rolActual())

        m_bln_puedeEliminar = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        '----Si la empresa actual es una hoja puede hacer todas las acciones	
        If web.f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("gen_familia") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If


        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' Placed after the imbNuevo checks so the form's create flag copies the button's final
        ' state, including the multi-company case.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbImprimir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        ' The client scripts call popup_ventanaNuevo with the table and a mode code and return
        ' false, which stops the button from posting back.
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        imbBuscar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub

    Public Sub s_inicializarControles()

        '--Crear las vistas
        s_crearViews()

        '--Mostrar la información
        s_llenarInformacion()

        ' Attaches the MultiView to the master's cph_general placeholder inside the form named
        ' FORM_NAME; s_crearViews must have run first.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        '----Enlaza el objeto de los Tabs con la fuente de datos
        Tabs.s_enlazar()

        barraHerramientas.s_enlazar(False)

        ' On postbacks the initial state is left to event handlers, so a selection made earlier is
        ' not reset here.
        If Not IsPostBack Then
            '----Habilita los botones
            s_estadoInicial()
        End If

    End Sub

    Public Sub s_llenarInformacion()
        ' Renders the table from f_tbl_Informacion to plain HTML for the information panel,
        ' together with the table name and selected id.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado

        '----Selecciona la tabla de información
        infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim tbl_tabla As New Table
        Dim tbr_fila As New TableRow

        Dim tbc_columna As TableCell

        Dim lbl_texto As Label
        Dim lbl_etiqueta As Label
        ' Loads the family for the selected id and current user; the single cell shows label and
        ' value for the name, then for the code, separated by line breaks.
        Dim obj_datos As New gen_familia(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        tbc_columna = New TableCell
        tbc_columna.Controls.Add(New LiteralControl("<br/>"))
        lbl_texto = New Label
        lbl_etiqueta = New Label
        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        lbl_etiqueta.Text = Resources.res_metadata.gen_familia_familia & ": "
        lbl_texto.Text = obj_datos.a_str_familia
        tbc_columna.Controls.Add(lbl_etiqueta)
        tbc_columna.Controls.Add(New LiteralControl("<br/>"))
        tbc_columna.Controls.Add(lbl_texto)
        tbc_columna.Controls.Add(New LiteralControl("<br/>"))
        lbl_texto = New Label
        lbl_etiqueta = New Label
        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        lbl_etiqueta.Text = Resources.res_metadata.gen_familia_familia_codigo & ": "
        lbl_texto.Text = obj_datos.a_str_familia_codigo
        tbc_columna.Controls.Add(lbl_etiqueta)
        tbc_columna.Controls.Add(New LiteralControl("<br/>"))
        tbc_columna.Controls.Add(lbl_texto)
        tbr_fila.Controls.Add(tbc_columna)

        tbl_tabla.Controls.Add(tbr_fila)
        Return tbl_tabla
    End Function

    ''' <summary>
    ''' Shows View "svw_" + name and calls s_enlazar, with the selected id, on the control whose ID
    ''' is that name; each section control therefore needs a public s_enlazar accepting the id.
    ''' Failures are rethrown with the inner cause, as in s_marcarFamiliaPadre.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim met_metodo As System.Reflection.MethodInfo
        Dim o_control As System.Object

        '----Mostramos la vista
        m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), View))

        '----Seleccionamos el control ASCX
        o_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)

        '----Seleccionamos el método
        met_metodo = o_control.GetType().GetMethod("s_enlazar")

        Try
            '----Invocamos el método enlazar
            met_metodo.Invoke(o_control, New Object() {a_int_idRegistroSeleccionado})
        Catch excepcion As Exception
            '----Se presento una excepcion en el metodo
            Throw New Exception("Error no controlado: " & If(excepcion.InnerException, excepcion).Message, If(excepcion.InnerException, excepcion))
        End Try

    End Sub

#Region "sam-form"

    Public Sub s_crearViews()
        Dim dtt_funcionalidades As DataTable
        Dim int_funcionalidad As Integer
        Dim vw_seccion As View

        Dim tbl_tabla As Table
        Dim tbr_fila As TableRow
        Dim tbc_columna As TableCell
        Dim str_nombreControl As String
        Dim obj_control As Control
        Dim int_contador As Integer = 0
        Dim img_imagen As Image

        ' Finds the type-3 entry whose nombreControl is this page's table, doubling single quotes
        ' so a name like a'b is sent as a''b; its id then selects the type-1 sections, ordered by
        ' "orden".
        dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=3 and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")


        ' With no matching entry, m_mvw and m_obj_formulario stay unset.
        If dtt_funcionalidades.Rows.Count > 0 Then

            '--Crear el MultiView que va a manejar las secciones del formulario
            int_funcionalidad = dtt_funcionalidades.Rows(0)("id")


            dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=1 and id_funcionalidad=" & int_funcionalidad, "orden", "", "")
            m_mvw = New MultiView
            For Each dtw_dato As DataRow In dtt_funcionalidades.Rows
                '--Crear la vista de la sección
                vw_seccion = New View
                vw_seccion.ID = "svw_" & dtw_dato("nombreControl")

                '--crear tabla que graficará el formulario
                tbl_tabla = New Table
                tbl_tabla.CellPadding = 0
                tbl_tabla.CellSpacing = 0
                tbl_tabla.Width = New Unit(100, UnitType.Percentage)

                '--fila para titulo form
                tbr_fila = New TableRow
                tbc_columna = New TableCell
                tbc_columna.ColumnSpan = 3
                tbc_columna.CssClass = "tbl_marcoFormulario"

                '----Dibujar las secciones del formulario
                If dtw_dato("nombreControl") <> m_str_tabla Then
                    '----las subentidades siempre se cargan vertical
                    str_nombreControl = dtw_dato("nombreControl")
                    ' Secondary sections always come from the gen folder, regardless of the layout
                    ' preference.
                    obj_control = LoadControl("../../controles/gen/" & str_nombreControl & ".ascx")
                Else
                    str_nombreControl = m_str_tabla
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
                        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            obj_control = LoadControl("../../controles/formsH/" & str_nombreControl & ".ascx")
                        Else
                            obj_control = LoadControl("../../controles/formsV/" & str_nombreControl & ".ascx")
                        End If
                    Else
                        obj_control = LoadControl("../../controles/formsV/" & str_nombreControl & ".ascx")
                    End If


                    ' The main section becomes m_obj_formulario, and its ActualizaGrilla event
                    ' rebinds the tree; s_enlazarArbol reads the command name to tell a filter
                    ' refresh from a save.
                    m_obj_formulario = obj_control
                    AddHandler CType(obj_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarArbol
                End If

                ' The ID equals the section name so s_mostrarTab can find the control by name.
                obj_control.ID = str_nombreControl
                tbc_columna.Controls.Add(obj_control)

                tbr_fila.Controls.Add(tbc_columna)
                tbl_tabla.Controls.Add(tbr_fila)


                ' fila barra inferior
                tbr_fila = New TableRow
                tbc_columna = New TableCell
                img_imagen = New Image
                img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tbc_columna.Controls.Add(img_imagen)
                tbc_columna.HorizontalAlign = HorizontalAlign.Left
                tbc_columna.Width = New Unit(8, UnitType.Pixel)
                tbr_fila.Controls.Add(tbc_columna)

                tbc_columna = New TableCell
                tbc_columna.CssClass = "td_pieFormulario"
                tbr_fila.Controls.Add(tbc_columna)

                tbc_columna = New TableCell
                img_imagen = New Image
                img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tbc_columna.Controls.Add(img_imagen)
                tbc_columna.HorizontalAlign = HorizontalAlign.Right
                tbc_columna.Width = New Unit(8, UnitType.Pixel)
                tbr_fila.Controls.Add(tbc_columna)

                tbl_tabla.Controls.Add(tbr_fila)
                vw_seccion.Controls.Add(tbl_tabla)
                m_mvw.Views.Add(vw_seccion)
                int_contador += 1
            Next

            ' The first section by "orden" is visible initially, and the MultiView gets the same
            ' fixed ID on each request.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If

    End Sub


#End Region

    ''' <summary>
    ''' Chooses the tree filter from the event. "actualizagrilla" in any case uses the
    ''' CommandArgument. "guardarregistro" keeps the tree's current filter and moves the tree to the
    ''' form's selected id. Any other command name leaves the filter empty, and a missing or
    ''' non-command argument keeps the current filter.
    ''' </summary>
    Public Sub s_enlazarArbol(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim str_qry As String = ""

        '----Buscamos el filtro
        If e IsNot Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_qry = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                '----Recupera el id del formulario ASCX
                str_qry = fam_familia.a_str_filtro
                fam_familia.a_int_idRegistro = m_obj_formulario.a_int_idRegistroSeleccionado
            End If
        Else
            str_qry = fam_familia.a_str_filtro
        End If
        ' A Nothing filter becomes empty so the Replace calls below do not fail.
        If str_qry Is Nothing Then
            str_qry = ""
        End If

        ' Quote sequences are replaced, pairs first, before the filter is registered for the
        ' export URL: "like '%ab%'" becomes "like alt_491abalt_492", and only then are the
        ' remaining single quotes turned into alt_39.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_qry.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        '--Enlaza el arbol
        fam_familia.a_str_filtro = str_qry
        ' The tree is bound with the current selected id, and the information panel is refreshed
        ' for it.
        fam_familia.s_enlazar(a_int_idRegistroSeleccionado)
        s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Resets to no selection: page id 0, form id 0 and tree record -1. Query mode is forced only
    ''' on a first request, so callers that set insert or duplicate mode before calling keep it.
    ''' </summary>
    Public Sub s_estadoInicial()

        '----Ubicamos el arbol en la familia en la que se encontraba	
        a_int_idRegistroSeleccionado = 0

        '----Ubicamos el combo del formulario en el primer elemento	
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        '----Establecer modo formulario en nuevo registro					
        fam_familia.a_int_idRegistro = -1

        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consulta
        End If

        ' Rebinds the main section with id 0 and disables the tab links until a node is selected
        ' again; fam_familia_seleccionar re-enables them and the toolbar.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()

        imbEliminar.Enabled = False

        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.a_str_mostrarBotonBarra = "unificar"
        barraHerramientas.s_enlazar(True)

        CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)

        Dim str_idioma As String
        ' The language code is the first three characters of the second-to-last URL segment;
        ' segments ending "abc/" and "gen_familia.aspx" give "abc". That segment needs at least
        ' three characters.
        str_idioma = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)

        '---Carga el archivo de recursos
        Dim mgr_manejador As New ResourceManager("Resources.res_etiquetas_" & str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))


        ' The command must contain "|". Its second part is both the resource key for the title,
        ' read from Resources.res_etiquetas_<language>, and the control file name, so "x|notas"
        ' loads "abc/notas.ascx" with the selected id as parameter.
        popup.a_str_titulo = mgr_manejador.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_str_parametro = a_int_idRegistroSeleccionado
        popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Acts only on a confirmed delete: it deactivates the record by setting a_bol_active to False
    ''' and calling f_strActivar, and raises any non-empty error string as an exception.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        Dim obj_generacion As gen_familia

        If e IsNot Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                '--eliminar
                Dim str_error As String = ""
                obj_generacion = New gen_familia(web.f_int_usuarioActual())
                obj_generacion.a_int_id = a_int_idRegistroSeleccionado
                obj_generacion.a_bol_active = False
                str_error = obj_generacion.f_strActivar(Nothing)
                If str_error <> "" Then
                    Throw New Exception(str_error)
                End If

                '----Cambiar estado del formulario a modo consulta
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consulta
                s_enlazarArbol(Nothing, Nothing)
                s_estadoInicial()
            End If

            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If

        ' Every accepted popup ends by redirecting to the page itself, which arrives as a first
        ' request and so runs s_parametrosURL and s_estadoInicial again.
        Response.Redirect("gen_familia.aspx")

    End Sub

    ''' <summary>
    ''' Reads optional query-string parameters before Page_Load first binds the tree: nuevo=1 opens
    ''' an empty form, id selects and filters one record, and qry appends a registered filter.
    ''' </summary>
    Private Sub s_parametrosURL()

        '----Carga parámetro de creación
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        '----Carga parámetro del Id
        If Request.QueryString("id") <> "" Then
            ' A non-numeric id fails the conversion to Integer.
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            fam_familia.a_int_idRegistro = Request.QueryString("id")
            fam_familia.a_str_filtro = "id=" & Request.QueryString("id")
            fam_familia.s_enlazar(a_int_idRegistroSeleccionado)

            '--Muestra el tab de detalle del módulo
            s_mostrarTab(m_str_tabla)
        End If

        '----Carga parámetro del filtro
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            Dim str_filtro As String
            Dim str_filtroDeCodificado As String


            ' Joins filters with " and ": id=7 plus a registered filter activo=1 gives "id=7 and
            ' activo=1", which Page_Load's s_enlazarArbol then binds.
            If fam_familia.a_str_filtro <> "" Then
                fam_familia.a_str_filtro &= " and "
            End If

            '--Decodifica los valores que vienen por URL
            str_filtro = web.f_str_filtroRegistrado(Request.QueryString("qry"))
            str_filtroDeCodificado = Server.UrlDecode(str_filtro)

            fam_familia.a_str_filtro &= str_filtroDeCodificado
        End If
    End Sub


    Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        '----Establecer modo formulario en nuevo registro					
        fam_familia.a_int_idRegistro = -1
        ' Duplicate mode is set before s_estadoInicial, which keeps it on a postback; unlike
        ' imbNuevo_Click, no parent family is passed to the form.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicado
        s_estadoInicial()

        '----Ubicamos el arbol en la familia en la que se encontraba	
        a_int_idRegistroSeleccionado = 0

        '----Ubicamos el combo del formulario en el primer elemento	
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        '--Poner el focus en el primer control de la primera vista del formulario
        m_obj_formulario.Focus()

        s_mostrarTab(m_str_tabla)

        '--Marcar el tab activo
        Tabs.a_str_tabActivo = m_str_tabla

        '--Mostrar la información
        s_llenarInformacion()

        CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

End Class
End Namespace
