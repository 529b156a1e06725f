' Runs a grid-plus-form maintenance page for dis_obra records. The grid lists filtered records, a
' main form user control edits the selected one, other configured tab controls are bound to the
' same id, and an information panel summarizes the selection. On every request, PreInit picks the
' master page from a layout cookie, Init rebuilds the tab views from configuration rows and loads
' the form control, and Load applies role permissions to the buttons. Only the first request reads
' URL parameters and binds the grid. The selected id lives in ViewState: s_seleccionarItemGrilla
' pushes it into the form, tabs, toolbar and panel, and s_estadoInicial clears it everywhere.
Imports samm_logica
Imports samm_logica.Aplicacion
Imports System.Text
Imports capadatos.samm_datos
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web

Namespace samm_web
Partial Class frm_dis_obra
    Inherits FormularioASPX


    ''' <summary>
    ''' MultiView holding one View per configured tab; s_crearViews builds it and Init adds it to
    ''' the page on every request.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main form control, which is the tab whose control name equals m_str_tabla. Many handlers
    ''' read or set its mode and selected id, so it must exist before s_inicializarBotones runs in
    ''' Load.
    ''' </summary>
    Private m_obj_formulario As formularioASCX

    ''' <summary>
    ''' Page file name without ".aspx". It serves as the permission key, the configuration lookup
    ''' name, the main tab's control name and the table parameter sent to popups and export.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Delete permission from s_inicializarBotones. It is rechecked on each selection because the
    ''' delete button is also disabled for default records.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

#Region "Metodos Propiedades Publicas"
    ''' <summary>
    ''' Selected record id kept in ViewState so it survives postbacks; an unset entry reads back as
    ''' 0, which the code treats as no selection.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return Me.ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#End Region

#Region "Metodos Generales de la pagina"

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        ' Takes the last path segment and drops ".aspx", so "/a/b/frm_dis_obra.aspx" gives
        ' "frm_dis_obra". It must run before s_inicializarControles, which looks up the
        ' configuration by this name; dynamic controls are rebuilt here each request so their
        ' ViewState and events are restored.
        m_str_tabla = Split(Split(Request.Path, "/")(Split(Request.Path, "/").Length - 1), ".aspx")(0)

        'Se inicializan los controles
        s_inicializarControles()

        ' Points the base page's popup reference at this page's popup control, which s_accionBarra
        ' uses.
        popup = popupInterno

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'Inicializar los botones
        s_inicializarBotones()

        ' First request only: URL parameters set the grid filter before the first bind, and an
        ' "id" parameter then selects that record once the grid holds it.
        If Not Page.IsPostBack Then
            'Forma el filtro de acuerdo a los parametros:
            s_parametrosURL()
            'Enlaza la grilla por primera vez y crea la sesion que luego se modificara en la clase
            s_enlazarGrilla(sender, Nothing)

            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar passes a "prefix|name" command; s_accionBarra opens the popup named by the
        ' part after the bar.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        'Si estado es Buscar, llama la pagina
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Browse Then
            ' The form is already in search mode, so this click runs the search. The selection is
            ' cleared and the grid is rebound with the form's filter through the ActualizaGrilla
            ' branch of s_enlazarGrilla; otherwise the click only switches the form into Browse
            ' mode.
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            'No esta buscando, por tanto debe pasar estado a Browse
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Browse
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If

    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' Clears the selection before entering Insert, so the form and info panel stop showing the
        ' previous record.
        s_estadoInicial()

        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Insert
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameter read by the popup: action, confirmation text, table name and
        ' record id. Confirming returns through popup_aceptar.
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the master's upp_barra panel so the change is rendered on a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cok_disposicionPantalla As HttpCookie

        ' Stores the opposite of the current layout. Horizontal now writes "1", which Page_PreInit
        ' maps to the vertical master, and vertical writes "0", which maps to horizontal.
        If f_bol_formularioHorizontal() Then cok_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "1") Else cok_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "0")

        ' Expires 100 years ahead so the preference persists. The redirect reloads the page so
        ' PreInit, the only stage where a master page can be set, applies it.
        cok_disposicionPantalla.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cok_disposicionPantalla)
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
        ' An empty or "1" cookie value selects the vertical master, and any other value the
        ' horizontal one. s_crearViews reads the same cookie to load the matching formsH or formsV
        ' control.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Funcion que hace el llamado a la funcion que realmente selecciona los Tab, dada solo una tabla
    ''' </summary>
    ''' <param name="sender">Link presionado en los Tab</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        ' Tab links pass the tab's control name as CommandArgument.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        a_int_idRegistroSeleccionado = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument

        'Si habia opcion de compartir se reflejara en la barra de herramientas
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        ' Rebinds the visible tab with the new id. View IDs are "svw_" plus the control name, so
        ' dropping four characters turns "svw_frm_dis_obra" into "frm_dis_obra".
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()

        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            ' A record flagged as default by its uid cannot be deleted even with permission; a
            ' missing uid is checked as an empty string.
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        ' Sorting or paging changes the visible rows, so the selection is cleared.
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

#End Region

#Region "Maneja Estados de la pagina"

    'Acciones de la pagina
    Public Sub s_inicializarBotones()
        Dim seg As New Seguridad
        ' Loads the current role's permissions; each check below is keyed by m_str_tabla and an
        ' action name.
        seg.s_setPermisos(f_str_rolActual)

        m_bln_puedeEliminar = seg.f_bln_tienePermiso(m_str_tabla, "eliminar")

        imbImprimir.Enabled = seg.f_bln_tienePermiso(m_str_tabla, "imprimir")
        imbExportar.Enabled = seg.f_bln_tienePermiso(m_str_tabla, "exportar")
        imbBuscar.Enabled = seg.f_bln_tienePermiso(m_str_tabla, "buscar")

        ' The form mirrors the toolbar buttons, so each flag is copied after its button is
        ' decided.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' Set only on the first request; the script opens the print window client-side, and return
        ' false cancels the postback.
        If Page.IsPostBack = False Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        ' When the current company is a leaf, create and share follow permissions. Otherwise a
        ' multi-company dis_obra table blocks creation regardless of permission.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = seg.f_bln_tienePermiso(m_str_tabla, "crear")
            imbCompartir.Enabled = seg.f_bln_tienePermiso(m_str_tabla, "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("dis_obra") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = seg.f_bln_tienePermiso(m_str_tabla, "crear")
                imbCompartir.Enabled = seg.f_bln_tienePermiso(m_str_tabla, "compartir")
            End If
        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = seg.f_bln_tienePermiso(m_str_tabla, "duplicar")

        ' Must follow the block above because it copies the final Enabled value of imbNuevo.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = seg.f_bln_tienePermiso(m_str_tabla, "editar")

        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If


        ' The help URL takes the page file name from the path and cuts anything after "?".
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Split(Request.Path, "/")(Split(Request.Path, "/").Length - 1).Split("?"c)(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    'Crear objetos comunes en el formulario adentro de la master, como botones y demas
    Public Sub s_inicializarControles()
        'Crea los controles provenientes de la BD
        s_crearViews()

        'Llena la info del formulario.
        s_llenarInformacion()

        ' The MultiView goes into the cph_general placeholder inside the master's form FORM_NAME;
        ' Tabs and the toolbar are bound afterwards.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()

        barraHerramientas.s_enlazar(False)

        'Si es PostBack no se ha perdido el control, por tanto no inhabilita todo
        If Not IsPostBack Then
            ' Only on the first request; on postbacks the selection comes back from ViewState
            ' instead.
            s_estadoInicial()
        End If
    End Sub

    Public Sub s_llenarInformacion()
        ' Renders the information table to HTML and hands it to the panel with table and id, so
        ' this must run again whenever the id changes.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado

        infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim l_tbl_informacion As New Table
        Dim l_tbr_fila As New TableRow
        Dim l_tbc_celda As New TableCell

        ' Loads the record for the current id and user. The panel shows its obra and obra_codigo
        ' values under localized labels, all inside one cell of one row.
        Dim l_dis_obra As New dis_obra(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        Dim l_lbl_descripcion As Label
        Dim l_lbl_etiqueta As Label

        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

        l_lbl_descripcion = New Label
        l_lbl_etiqueta = New Label
        l_lbl_descripcion.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        l_lbl_etiqueta.Text = Resources.res_metadata.dis_obra_obra & ": "
        l_lbl_descripcion.Text = l_dis_obra.a_str_obra

        l_tbc_celda.Controls.Add(l_lbl_etiqueta)
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tbc_celda.Controls.Add(l_lbl_descripcion)
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

        l_lbl_descripcion = New Label
        l_lbl_etiqueta = New Label
        l_lbl_descripcion.CssClass = "lbl_textoInformacion"
        l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        l_lbl_etiqueta.Text = Resources.res_metadata.dis_obra_obra_codigo & ": "
        l_lbl_descripcion.Text = l_dis_obra.a_str_obra_codigo

        l_tbc_celda.Controls.Add(l_lbl_etiqueta)
        l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        l_tbc_celda.Controls.Add(l_lbl_descripcion)

        l_tbr_fila.Controls.Add(l_tbc_celda)
        l_tbl_informacion.Controls.Add(l_tbr_fila)

        Return l_tbl_informacion
    End Function

    ''' <summary>
    ''' Llama la carga de datos del usuario control seleccionado en el Tabs
    ''' </summary>
    ''' <param name="p_str_nombreControl">Enviar nombre del formulario, maneja si envia "frm_dis_obra" que ubica los datos de la info sin Tab</param>
    ''' <remarks></remarks>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        'Llamados desde s_seleccionarItemGrilla, hace extensible este codigo para que muestre el tab "correcto"
        Dim l_met_metodoEnlazar As System.Reflection.MethodInfo
        Dim l_obj_control As Object

        ' Views are named "svw_" plus the control name, and each loaded control's ID is that name,
        ' so both lookups use the same string.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        l_obj_control = m_mvw.Controls.Item(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Late-bound call: every tab control must expose a public s_enlazar that accepts the
        ' record id.
        l_met_metodoEnlazar = l_obj_control.GetType.GetMethod("s_enlazar")

        Try
            l_met_metodoEnlazar.Invoke(l_obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch objError As Exception
            ' MethodInfo.Invoke wraps the control's exception in a TargetInvocationException. The
            ' inner exception is therefore rethrown as message and cause, falling back to the
            ' outer one when there is none.
            Throw New Exception("Error no controlado: " & If(objError.InnerException, objError).Message, If(objError.InnerException, objError))
        End Try

    End Sub

    'Crear views dinamicamente de acuerdo a la configuracion en la BD
    Public Sub s_crearViews()
        Dim l_dtt_funcionalidades As DataTable
        Dim l_tbl_tabla As Table
        Dim l_tbr_fila As TableRow
        Dim l_tbc_celda As TableCell
        Dim l_svw_vista As View
        Dim l_ctl_control As Control

        Dim l_int_id As Integer
        Dim l_int_cont As Integer = 0

        'Llena los TAB
        l_dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & Replace(m_str_tabla, "'", "''") & "'", "", "", "")

        If l_dtt_funcionalidades.Rows.Count > 0 Then
            l_int_id = l_dtt_funcionalidades.Rows(0)("id")

            Dim l_str_control As String

            ' Gets that entry's type 1 children ordered by "orden"; each becomes one tab view, and
            ' view 0 is made active at the end.
            l_dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & l_int_id, "orden", "", "")

            m_mvw = New MultiView

            For Each l_dtr_fila As DataRow In l_dtt_funcionalidades.Rows

                l_svw_vista = New View
                l_svw_vista.ID = "svw_" & l_dtr_fila("nombreControl")

                l_tbl_tabla = New Table
                l_tbl_tabla.CellPadding = 0
                l_tbl_tabla.CellSpacing = 0
                l_tbl_tabla.Width = Unit.Percentage(100)
                l_tbr_fila = New TableRow
                l_tbc_celda = New TableCell
                ' Spans the three footer cells added below: two 8-pixel corner images and a middle
                ' filler.
                l_tbc_celda.ColumnSpan = 3
                l_tbc_celda.CssClass = "tbl_marcoFormulario"

                ' Child tabs load from controles/dis. The row named like the page is the main
                ' form, loaded from formsH or formsV to match the layout cookie and stored in
                ' m_obj_formulario; its ActualizaGrilla event is wired to rebind the grid.
                If l_dtr_fila("nombreControl") <> m_str_tabla Then
                    l_str_control = l_dtr_fila("nombreControl")
                    l_ctl_control = LoadControl("~/controles/dis/" & l_str_control & ".ascx")

                Else
                    l_str_control = m_str_tabla

                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        l_ctl_control = LoadControl("~/controles/formsH/" & l_str_control & ".ascx")
                    Else
                        l_ctl_control = LoadControl("~/controles/formsV/" & l_str_control & ".ascx")
                    End If

                    m_obj_formulario = l_ctl_control
                    AddHandler CType(l_ctl_control, formularioASCX).ActualizaGrilla, AddressOf Me.s_enlazarGrilla
                End If

                ' The ID equals the configuration name, so s_mostrarTab can find the control and
                ' postback state maps back to it.
                l_ctl_control.ID = l_str_control


                l_tbc_celda.Controls.Add(l_ctl_control)
                l_tbr_fila.Controls.Add(l_tbc_celda)
                l_tbl_tabla.Controls.Add(l_tbr_fila)

                'Aqui empieza el pie del formulario
                l_tbr_fila = New TableRow
                l_tbc_celda = New TableCell
                Dim l_img_imagen As Image

                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tbc_celda.Controls.Add(l_img_imagen)
                l_tbc_celda.HorizontalAlign = HorizontalAlign.Left

                l_tbc_celda.Width = Unit.Pixel(8)
                l_tbr_fila.Controls.Add(l_tbc_celda)

                l_tbc_celda = New TableCell
                l_tbc_celda.CssClass = "td_pieFormulario"
                l_tbr_fila.Controls.Add(l_tbc_celda)

                l_tbc_celda = New TableCell
                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tbc_celda.Controls.Add(l_img_imagen)
                l_tbc_celda.HorizontalAlign = HorizontalAlign.Right
                l_tbc_celda.Width = Unit.Pixel(8)
                l_tbr_fila.Controls.Add(l_tbc_celda)
                l_tbl_tabla.Controls.Add(l_tbr_fila)

                l_svw_vista.Controls.Add(l_tbl_tabla)

                m_mvw.Views.Add(l_svw_vista)

                l_int_cont += 1
            Next

            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"

        End If


    End Sub

    ''' <summary>
    ''' Enlaza la grilla con la informacion correspondiente a la tabla principal.
    ''' Enlaza si la información tiene más de un registro.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
        Dim l_dtt_informacion As DataTable
        Dim l_str_filtro As String = ""

        'Si es la primera vez o se ha borrado la session inicializa
        If e IsNot Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                l_str_filtro = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                l_str_filtro = griPrincipal.a_str_filtro

                ' With the default newest-modified-first order, a just-saved record is the first
                ' row, so index 0 is selected. With another sort column, the index is left as it
                ' was.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado

                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If

        Else
            'Enlaza por primera vez
            l_str_filtro = griPrincipal.a_str_filtro

        End If

        ' Nothing from a command argument or the grid becomes an empty filter.
        If l_str_filtro Is Nothing Then
            l_str_filtro = ""
        End If


        ' Se arma el enlace al DataSet que genera el archivo XML
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        ' The export link built above carries the filter as a registered token, replacing "'%",
        ' then "%'", then lone quotes with markers, so "'%x%'" becomes "alt_491xalt_492". This
        ' panel update sends the changed button on a partial postback.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The count query returns one row with column cuenta, which the grid uses as its total
        ' record count.
        l_dtt_informacion = dis_obra.f_dttdis_obras(l_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("dis_obra"))
        griPrincipal.s_establecerCantidadTotalRegistros(l_dtt_informacion.Rows(0)("cuenta"))

        'campos a desplegar
        l_dtt_informacion = dis_obra.f_dttdis_obras(l_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("dis_obra", False, True, False), IIf(f_bol_tablaMultiempresa("dis_obra"), f_str_empresaActual(), ""))

        ' Stores the filter for later GuardarRegistro and first-bind calls. The query above sorts
        ' newest-modified first, limits rows through f_str_topBusquedas and filters by company
        ' only for multi-company tables.
        griPrincipal.a_str_filtro = l_str_filtro

        griPrincipal.s_enlazar(l_dtt_informacion, False)

        ' Exactly one matching row is selected automatically unless the form is inserting;
        ' otherwise only the info panel is refreshed.
        If l_dtt_informacion.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Insert Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", l_dtt_informacion.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    Public Sub s_estadoInicial()

        ' Clears the selection in the page, in the grid (index -1 means none) and in the form.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0

        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        ' On postbacks the form's mode is left alone, so imbNuevo_Click and imbDuplicar_Click can
        ' set Insert or Duplicate around this call.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Browse
        End If

        ' Shows the main form tab and binds it with id 0.
        s_mostrarTab(m_str_tabla)

        Tabs.s_inhabilitarLinks()

        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)


    End Sub

#End Region


    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' The language code is the first three characters of the second-to-last URL segment, so a
        ' segment "abc/" gives "abc". It picks both the resource file and the control folder.
        Dim l_str_codioIdioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim l_rm_archivoRecurso As New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_codioIdioma, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' The command must contain "|"; the part after it is both the resource key for the title
        ' and the .ascx file name.
        Me.popup.a_str_titulo = l_rm_archivoRecurso.GetString(p_str_comando.Split("|"c)(1))
        Me.popup.a_str_control = l_str_codioIdioma & "/" & p_str_comando.Split("|"c)(1) & ".ascx"
        Me.popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        If e IsNot Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                ' Deletion is soft: the record is deactivated through f_strActivar, and a
                ' non-empty returned message is raised as an exception.
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim l_str_mensaje As String = ""
                    Dim l_dis_tabla As New dis_obra(f_int_usuarioActual)

                    l_dis_tabla.a_int_id = a_int_idRegistroSeleccionado
                    l_dis_tabla.a_bol_active = False
                    l_str_mensaje = l_dis_tabla.f_strActivar(Nothing)

                    If l_str_mensaje <> "" Then
                        Throw New Exception(l_str_mensaje)
                    Else
                        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Browse
                        ' Rebinds with the stored grid filter, then clears the selection because
                        ' the deleted record is gone from it.
                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                    End If
                End If
            End If

            ' Refreshes the detail panel for any popup acceptance, not only deletes.
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If

    End Sub

#Region "Parametros de URL"
    ''' <summary>
    ''' Valida los parametros de la URL, #Parametrosp
    ''' </summary>
    ''' <remarks>Seleccionar un registro en la grilla y tab que se haya en context de parametros de URL</remarks>
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            ' Enters Insert mode as if Nuevo were clicked; the handler ignores its arguments.
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            ' CInt raises an exception for a non-numeric id. The grid is then limited to that
            ' single id, with its first row pre-selected.
            a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))

            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0

            s_mostrarTab(m_str_tabla)
        End If

        ' A "qry" token that resolves to a registered filter is ANDed onto any id filter, giving
        ' for example "id=5 and " followed by the stored filter.
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro += " and "
            End If

            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If


    End Sub

#End Region

#Region "Manejado directamente en el archivo aspx"
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' Duplicate is set before s_estadoInicial, which keeps the form's mode on postbacks, so
        ' the form opens in Duplicate with no selected record.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicate

        s_estadoInicial()

        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
#End Region

End Class
End Namespace
