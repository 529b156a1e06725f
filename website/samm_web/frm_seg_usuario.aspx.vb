' An ASP.NET page that lists user records from the seg_usuario data layer in a grid and edits the
' selected one through a form control loaded at run time into a MultiView of tabs. Page_PreInit
' picks the horizontal or vertical master from the samm_disposicionPantalla preference. Page_Init
' derives the table name from the request path and builds the views. Page_Load sets button
' permissions and, on the first request, applies URL parameters, binds the grid and selects a
' record. The selected id is kept in ViewState and shared by the grid, info panel, tabs and
' toolbar, while search, new, duplicate and delete all route through s_enlazarGrilla,
' s_seleccionarItemGrilla and s_estadoInicial.
Imports samm_logica
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Resources
Imports System.Reflection
Imports System.Data.Common

Namespace samm_web
Partial Class frm_seg_usuario
    Inherits FormularioASPX

    ''' <summary>
    ''' Runs on every request, postbacks included, so the dynamically created views and form exist
    ''' before Page_Load and before postback events are raised; m_str_tabla must be set before
    ''' s_inicializarControles uses it.
    ''' </summary>
    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init

        '*** TABLA Y ESTADO DEL FORMULARIO ***
        Me.m_str_tabla = Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0)

        '*** INICIALIZACION DE CONTROLES ***
        s_inicializarControles()

        '*** ESTABLECER PAGINA PARA CONTROLES POPUP ***
        popup = popupInterno

    End Sub

#Region "Formulario"

    ''' <summary>
    ''' Procesa todos los parámetros de la URL para que sean accesibles a la grilla y al formulario.
    ''' </summary>
    Private Sub s_parametrosURL()

        '*** FLAG PARA ESTABLECER NUEVO REGISTRO ***
        If Me.Request.QueryString("nuevo") = "1" Then
            ' Called with Nothing arguments; it resets the selection and leaves the form in the
            ' nuevo state, which requires m_obj_formulario to have been built in Page_Init.
            Me.imbNuevo_Click(Nothing, Nothing)
        End If

        '*** FILTRO / ID ***
        If Me.Request.QueryString("id") <> "" Then
            ' CInt throws on a non-numeric id value, so only numeric ids reach the grid and the
            ' form.
            Me.a_int_idRegistroSeleccionado = CInt(Me.Request.QueryString("id"))
            Me.griPrincipal.a_int_valorSeleccionado = CInt(Me.Request.QueryString("id"))
            ' The grid is narrowed to that one record, e.g. ?id=15 gives the filter "id=15", which
            ' is why the selected index is set to 0 below.
            Me.griPrincipal.a_str_filtro = "id" & "=" & Me.Request.QueryString("id")
            Me.griPrincipal.a_int_indiceSeleccionado = 0
            ' Shows the main form view and binds its control to the id just stored.
            Me.s_mostrarTab(m_str_tabla)

        End If

        '*** FILTRO / QUERY ***
        If web.f_str_filtroRegistrado(Me.Request.QueryString("qry")) <> "" Then
            If Me.griPrincipal.a_str_filtro <> "" Then
                Me.griPrincipal.a_str_filtro &= " and "
            End If
            Me.griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Me.Request.QueryString("qry"))

        End If


    End Sub

#End Region

#Region "Tabs"

    ''' <summary>
    ''' Permite cambiar la vista activa.
    ''' </summary>
    ''' <param name="sender">Control genera el evento.</param>
    ''' <param name="e">Estado del control.</param>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The tab link's CommandArgument carries the control name, which s_mostrarTab turns into
        ' the "svw_" view ID; the cast fails for any other EventArgs type.
        s_mostrarTab(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)

    End Sub

    ''' <summary>
    ''' Determina cómo y cuándo se selecciona un ítem de la grilla.
    ''' </summary>
    ''' <param name="sender">Control genera el evento.</param>
    ''' <param name="e">Estado del control.</param>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        ' CommandArgument is converted to Integer on assignment; from Page_Load it arrives as
        ' query-string text. The next step rebinds the currently visible tab rather than switching
        ' tabs: the active view ID has the "svw_" prefix, and Right(ID, Length - 4) strips it,
        ' e.g. "svw_seg_usuario" gives "seg_usuario". Then the info panel, tab links and file
        ' toolbar are refreshed for the new id.
        Me.a_int_idRegistroSeleccionado = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
        '*** VISTA ***
        Me.s_mostrarTab(Microsoft.VisualBasic.Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, (m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4)))

        '*** INFORMACION ***
        Me.s_llenarInformacion()

        '*** ESTADO DEL FORMULARIO
        Me.m_obj_formulario.Focus()

        '*** TABS ***
        Me.Tabs.s_habilitarLinks(Me.a_int_idRegistroSeleccionado)

        '*** ARCHIVOS ***
        Me.barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & Me.m_str_tabla & "&id=" & Me.a_int_idRegistroSeleccionado
        ' Reverses the a_bln_inhabilitarTodos = True set by s_estadoInicial, so the file toolbar
        ' is usable only while a record is selected.
        Me.barraHerramientas.a_bln_inhabilitarTodos = False
        Me.barraHerramientas.s_enlazar(True)

        '*** PERMISOS ***
        If Me.m_bln_puedeEliminar Then
            ' Delete needs three conditions: the page's eliminar permission, a record whose uid is
            ' not a default record (a Nothing uid is passed as ""), and the count check below.
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(Me.m_obj_formulario.a_str_uid Is Nothing, "", Me.m_obj_formulario.a_str_uid))
            If imbEliminar.Enabled Then
                ' The super-administrator count for the current company must exceed 1, e.g. with a
                ' count of 1 the button stays disabled.
                imbEliminar.Enabled = (samcore.FabricaUsuario.f_obtenerUsuario.f_int_numerodeSuperAdministradores(Web.f_str_empresaActual("seg_usuario")) > 1)
            End If
        Else
            imbEliminar.Enabled = False
        End If

        '*** BARRA COMANDOS ***
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        ' Both master update panels are refreshed so the new button and toolbar state reach the
        ' browser during partial postbacks.
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

    End Sub

#End Region

#Region "Grilla"

    ''' <summary>
    ''' Controla el evento de ordenar la grilla.
    ''' </summary>
    ''' <param name="sender">Control genera el evento.</param>
    ''' <param name="e">Estado del control.</param>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        ' Sorting reorders the rows, so the selection is cleared instead of pointing at a
        ' different row.
        Me.s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Controla el evento de paginar la grilla.
    ''' </summary>
    ''' <param name="sender">Control genera el evento.</param>
    ''' <param name="e">Estado del control.</param>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        ' Paging changes the visible rows, so the selection is cleared for the same reason as
        ' sorting.
        Me.s_estadoInicial()
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Determina los permisos para el usuario actual, y establece la disponibilidad de los botones.
    ''' </summary>
    Public Sub s_inicializarBotones()
        ' Permissions are read once per request for the current role and checked against this
        ' page's name plus an action word such as "eliminar" or "crear".
        Dim tmp_objSeguridad As Seguridad

        '*** PERMISOS ***
        tmp_objSeguridad = New Seguridad
        tmp_objSeguridad.s_setPermisos(Web.f_str_rolActual)
        ' Only stored here, because enabling delete also depends on a selected record;
        ' s_seleccionarItemGrilla applies it.
        Me.m_bln_puedeEliminar = tmp_objSeguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        Me.imbImprimir.Enabled = tmp_objSeguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        Me.imbExportar.Enabled = tmp_objSeguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        Me.imbBuscar.Enabled = tmp_objSeguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' The form receives the search permission so it can follow the same rule as the button.
        Me.m_obj_formulario.a_bln_puedeBuscar = Me.imbBuscar.Enabled

        '***************************************************************************************************
        'Modificación para controlar el click cuando se usa publicar en el portal
        '***************************************************************************************************

        If Not Me.IsPostBack Then
            ' Set only on the first request; the script opens the print popup and returns false so
            ' no postback happens.
            Me.imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & Me.m_str_tabla & "','imp');return false;"
        End If

        ' The create permission is also copied to the form through a_bln_puedeCrear a few lines
        ' below.
        Me.imbNuevo.Enabled = tmp_objSeguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
        Me.imbCompartir.Enabled = tmp_objSeguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")

        ' The tooltip text comes from the res_controles resource file under the key "duplicar".
        Me.imbDuplicar.ToolTip = Web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        Me.imbDuplicar.Enabled = tmp_objSeguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        Me.m_obj_formulario.a_bln_puedeCrear = Me.imbNuevo.Enabled

        '*** EXPORTAR ***
        Me.imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & Me.m_str_tabla & "','com');return false;"

        '*** NUEVO/EDITAR ***
        Me.m_obj_formulario.a_bln_puedeEditar = tmp_objSeguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        '*** GIRAR ***
        If Web.f_bol_formularioHorizontal Then
            ' The icon shows the orientation the click will switch to: a horizontal layout shows
            ' the vertical icon, matching the cookie written in imbGirar_Click.
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If

        '*** AYUDA ***
        Me.imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        '*** COLUMNAS ***
        Me.imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub

    ''' <summary>
    ''' Dibuja los controles de la página y establece sus valores predeterminados.
    ''' </summary>
    Public Sub s_inicializarControles()

        '*** CREACION DE TABS Y VISTAS ***
        s_crearViews()
        ' During Init the view state is not yet restored, so the selected id read here is 0; later
        ' handlers call s_llenarInformacion again with the real id.
        s_llenarInformacion()

        '*** CONTROLES ***
        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(Me.m_mvw)
        ' Tabs and toolbar are bound after the MultiView has been added to the cph_general
        ' placeholder.
        Me.Tabs.s_enlazar()
        Me.barraHerramientas.s_enlazar(False)

        ' Only on the first request; on postbacks the selection restored from view state is kept.
        If Not Page.IsPostBack Then
            s_estadoInicial()
        End If

    End Sub

    ''' <summary>
    ''' Enlaza los valores para establecer información general del registro en el formulario.
    ''' </summary>
    Public Sub s_llenarInformacion()

        ' The info panel receives the HTML rendering of f_tbl_Informacion plus the table name and
        ' id, and s_eligeTabla is called only after all three are set.
        Me.infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(Me.f_tbl_Informacion, False)

        Me.infPrincipal.a_str_tabla = Me.m_str_tabla
        Me.infPrincipal.a_int_id = Me.a_int_idRegistroSeleccionado

        Me.infPrincipal.s_eligeTabla()

    End Sub

    ''' <summary>
    ''' Builds a one-row, one-cell table with label/value pairs for the user name and the user code,
    ''' each label and value separated by &lt;br/&gt; literals.
    ''' </summary>
    Public Function f_tbl_Informacion() As System.Web.UI.WebControls.Table
        Dim tmp_tbl_tabla As System.Web.UI.WebControls.Table
        Dim tmp_tbr_fila As System.Web.UI.WebControls.TableRow
        Dim tmp_tbc_columna As System.Web.UI.WebControls.TableCell
        Dim tmp_lbl_etiqueta As System.Web.UI.WebControls.Label
        Dim tmp_lbl_texto As System.Web.UI.WebControls.Label
        Dim tmp_obj_registro As capadatos.samm_datos.seg_usuario

        tmp_tbl_tabla = New System.Web.UI.WebControls.Table

        ' The record is loaded from the selected id and the current user.
        tmp_obj_registro = New capadatos.samm_datos.seg_usuario(Me.a_int_idRegistroSeleccionado, Web.f_int_usuarioActual)

        '*** USUARIO ***
        tmp_tbr_fila = New System.Web.UI.WebControls.TableRow

        tmp_tbc_columna = New System.Web.UI.WebControls.TableCell
        tmp_tbc_columna.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))

        tmp_lbl_texto = New System.Web.UI.WebControls.Label
        tmp_lbl_etiqueta = New System.Web.UI.WebControls.Label
        tmp_lbl_texto.CssClass = "lbl_textoInformacion"
        tmp_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        ' Labels come from res_metadata and end in ": ", values come from the loaded record.
        tmp_lbl_etiqueta.Text = Resources.res_metadata.seg_usuario_usuario & ": "
        tmp_lbl_texto.Text = tmp_obj_registro.a_str_usuario
        tmp_tbc_columna.Controls.Add(tmp_lbl_etiqueta)

        tmp_tbc_columna.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
        tmp_tbc_columna.Controls.Add(tmp_lbl_texto)

        tmp_tbc_columna.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))

        '*** CODIGO USUARIO ***
        tmp_lbl_texto = New System.Web.UI.WebControls.Label
        tmp_lbl_etiqueta = New System.Web.UI.WebControls.Label
        tmp_lbl_texto.CssClass = "lbl_textoInformacion"
        tmp_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        tmp_lbl_etiqueta.Text = Resources.res_metadata.seg_usuario_usuario_codigo & ": "
        tmp_lbl_texto.Text = tmp_obj_registro.a_str_usuario_codigo
        tmp_tbc_columna.Controls.Add(tmp_lbl_etiqueta)
        tmp_tbc_columna.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
        tmp_tbc_columna.Controls.Add(tmp_lbl_texto)

        ' The cell is added to the row and the row to the table only after both pairs are in
        ' place.
        tmp_tbr_fila.Controls.Add(tmp_tbc_columna)
        tmp_tbl_tabla.Controls.Add(tmp_tbr_fila)

        Return tmp_tbl_tabla

    End Function
    ''' <summary>
    ''' Built by s_crearViews; it stays Nothing when no TAB functionality row exists for the table.
    ''' </summary>
    Private m_mvw As MultiView

#End Region

#Region "Views"

    ''' <summary>
    ''' Activa la vista indicada y enlaza su control con el registro seleccionado.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        ' Holds whatever control has the tab's name, so it is handled only through reflection
        ' below.
        Dim tmp_obj_valor As Object
        Dim tmp_met_llamada As MethodInfo

        ' The view ID is "svw_" plus the name, and the control inside it has ID equal to the name,
        ' as assigned in s_crearViews.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        ' The MultiView's child controls are its views in order, so the child at ActiveViewIndex
        ' is the active view.
        tmp_obj_valor = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)

        '*** INDICE ASOCIADO ***
        tmp_met_llamada = tmp_obj_valor.GetType().GetMethod("s_enlazar")
        ' Every tab control must expose a public s_enlazar taking one argument that accepts the
        ' Integer id.
        Try
            tmp_met_llamada.Invoke(tmp_obj_valor, New Object() {Me.a_int_idRegistroSeleccionado})
        Catch e As Exception
            ' Invoke wraps the control's own exception in an outer exception, so the inner one,
            ' when present, supplies both the message and the inner exception.
            Throw New Exception("Error no controlado: " & If(e.InnerException, e).Message, If(e.InnerException, e))
        End Try
    End Sub

    ''' <summary>
    ''' Finds the TAB functionality whose nombreControl equals the table name, reads its permission
    ''' rows for the current role, and builds one view per row.
    ''' </summary>
    Public Sub s_crearViews()
        Dim tmp_strFuncionalidades As Integer
        Dim tmp_dttSubSecciones As DataTable
        Dim tmp_dtrPermiso As DataRow
        Dim tmp_vw_vista As View
        Dim tmp_tbl_tabla As Table
        Dim tmp_tbr_fila As TableRow
        Dim tmp_tbc_columna As TableCell
        Dim tmp_url_funcionalidad As String
        Dim tmp_ctl_control As Control
        Dim tmp_int_indice As Integer
        Dim tmp_img_imagen As Image

        '*** LECTURA DE TABS EXISTENTEs ***
        tmp_dttSubSecciones = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CInt(enu_tipoFuncionalidad.TAB) & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        ' With no TAB row nothing is built, so m_mvw and m_obj_formulario remain unset.
        If tmp_dttSubSecciones.Rows.Count > 0 Then

            '*** OBTENCION DE FUNCIONALIDADES ***
            tmp_strFuncionalidades = tmp_dttSubSecciones.Rows(0)("id")

            '*** LECTURA DE PERMISOS SOBRE TAB ***
            tmp_dttSubSecciones = New Seguridad().f_dtt_permisosTAB(CInt(Web.f_str_rolActual), tmp_strFuncionalidades)

            '*** LECTURA DE NODOS SEGUN PERMISOS ***
            m_mvw = New MultiView

            '*** PARA CADA PERMISO SOBRE SECCION SE DEBE CREAR LA VISTA CORRESPONDIENTE ***
            For Each tmp_dtrPermiso In tmp_dttSubSecciones.Rows

                '*** VISTA ***
                tmp_vw_vista = New View
                ' The "svw_" prefix is what s_mostrarTab looks up and what s_seleccionarItemGrilla
                ' strips.
                tmp_vw_vista.ID = "svw_" & tmp_dtrPermiso("nombreControl")

                tmp_tbl_tabla = New Table
                tmp_tbl_tabla.CellPadding = 0
                tmp_tbl_tabla.CellSpacing = 0
                ' Each view holds a full-width table: a content row with the loaded control and a
                ' footer row with three cells.
                tmp_tbl_tabla.Width = New Unit(100, UnitType.Percentage)

                tmp_tbr_fila = New TableRow
                tmp_tbc_columna = New TableCell
                ' ColumnSpan 3 lines the content cell up with the three footer cells.
                tmp_tbc_columna.ColumnSpan = 3
                tmp_tbc_columna.CssClass = "td_marcoFormulario"

                ' Rows for another name are related-table tabs; the row matching the table becomes
                ' the main form.
                If tmp_dtrPermiso("nombreControl") <> Me.m_str_tabla Then

                    '*** SI ES UNA TABLA RELACION, DEBE CAMBIAR LA FUNCIONALIDAD ***
                    tmp_url_funcionalidad = tmp_dtrPermiso("nombreControl")
                    ' A related tab named "x" loads "~/controles/seg/x.ascx".
                    tmp_ctl_control = Me.LoadControl("~/controles/seg/" & tmp_url_funcionalidad & ".ascx")

                Else

                    '*** DETERMINACION DE FORMULARIO SEGUN DISPOSICION DEL USUARIO ***
                    tmp_url_funcionalidad = Me.m_str_tabla
                    ' Same test as Page_PreInit: any non-empty value other than "1" loads the
                    ' horizontal form, while empty or "1" loads the vertical one, so form and
                    ' master keep one orientation.
                    If Web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso Web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        tmp_ctl_control = Me.LoadControl("~/controles/formsH/" & tmp_url_funcionalidad & ".ascx")
                    Else
                        tmp_ctl_control = Me.LoadControl("~/controles/formsV/" & tmp_url_funcionalidad & ".ascx")
                    End If

                    ' The main control must inherit formularioASCX; nearly every handler in this
                    ' page uses m_obj_formulario.
                    m_obj_formulario = CType(tmp_ctl_control, formularioASCX)
                    ' When the form raises ActualizaGrilla, the grid is rebound through
                    ' s_enlazarGrilla.
                    AddHandler CType(tmp_ctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The ID equals the name so s_mostrarTab's FindControl(name) finds the control.
                tmp_ctl_control.ID = tmp_url_funcionalidad
                tmp_tbc_columna.Controls.Add(tmp_ctl_control)
                tmp_tbr_fila.Controls.Add(tmp_tbc_columna)
                tmp_tbl_tabla.Controls.Add(tmp_tbr_fila)

                '***************************************************************
                '* Creación del tag final
                '***************************************************************

                tmp_tbr_fila = New TableRow
                tmp_tbc_columna = New TableCell
                tmp_img_imagen = New Image
                ' The footer's left and right images are fixed 8-pixel cells; the middle cell
                ' carries the td_pieFormulario style.
                tmp_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tmp_tbc_columna.Controls.Add(tmp_img_imagen)
                tmp_tbc_columna.HorizontalAlign = HorizontalAlign.Left
                tmp_tbc_columna.Width = New Unit(8, UnitType.Pixel)
                tmp_tbr_fila.Controls.Add(tmp_tbc_columna)


                tmp_tbc_columna = New TableCell
                tmp_tbc_columna.CssClass = "td_pieFormulario"
                tmp_tbr_fila.Controls.Add(tmp_tbc_columna)

                tmp_tbc_columna = New TableCell
                tmp_img_imagen = New Image
                tmp_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tmp_tbc_columna.Controls.Add(tmp_img_imagen)
                tmp_tbc_columna.HorizontalAlign = HorizontalAlign.Right
                tmp_tbc_columna.Width = New Unit(8, UnitType.Pixel)
                tmp_tbr_fila.Controls.Add(tmp_tbc_columna)


                tmp_tbl_tabla.Controls.Add(tmp_tbr_fila)

                tmp_vw_vista.Controls.Add(tmp_tbl_tabla)


                ' Views are added in permission-row order, and that order decides the view
                ' indexes.
                m_mvw.Views.Add(tmp_vw_vista)
                tmp_int_indice += 1
            Next

            '*** MOSTRAR VISTA INICIAL ***
            m_mvw.ActiveViewIndex = 0
            ' The first view is active at start, and the MultiView ID is fixed to "mvw_secciones".
            m_mvw.ID = "mvw_secciones"

        End If

    End Sub
#End Region

#Region "FORMULARIO"

    ''' <summary>
    ''' Enlaza todos los parámetros para la correcta lectura de los datos según la base de datos correspondiente.
    ''' </summary>
    ''' <param name="sender">Control genera el evento.</param>
    ''' <param name="e">Estado del control.</param>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The filter source depends on e: command "actualizagrilla" (any case) uses its
        ' CommandArgument, "guardarregistro" keeps the grid filter and selects the saved record,
        ' Nothing or another EventArgs type keeps the grid filter, and any other command name
        ' leaves "".
        Dim tmp_dttDatos As DataTable
        Dim tmp_str_filtro As String = ""

        '*** FITRO PARA LA GRILLA ***
        If e IsNot Nothing AndAlso TypeOf (e) Is System.Web.UI.WebControls.CommandEventArgs Then

            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                tmp_str_filtro = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
                'Se hace con el fin de controlar el número de registro de la grilla
            ElseIf CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "guardarregistro" Then

                tmp_str_filtro = Me.griPrincipal.a_str_filtro
                Me.griPrincipal.a_int_indiceSeleccionado = 0
                Me.griPrincipal.a_int_valorSeleccionado = Me.m_obj_formulario.a_int_idRegistroSeleccionado
                ' Selects the saved record using the form's id, so tabs, info panel and delete
                ' button reflect it before the grid is rebound.
                Me.s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Me.m_obj_formulario.a_int_idRegistroSeleccionado))

            End If

        Else
            tmp_str_filtro = Me.griPrincipal.a_str_filtro

        End If
        ' A Nothing filter from CommandArgument or from the grid becomes "" so the Replace calls
        ' below can run.
        If tmp_str_filtro Is Nothing Then
            tmp_str_filtro = ""
        End If

        '*** EXPORTACIÓN ***
        Me.imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & Me.m_str_tabla & "&f=" & web.f_str_registrarFiltro(tmp_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        '**
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        '*** LEER DATOS ***
        tmp_dttDatos = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios(tmp_str_filtro, "1", "count(*) as cuenta", Web.f_str_empresaActual("seg_usuario"))
        ' The first query selects only "count(*) as cuenta" with order "1", and its single row
        ' gives the grid's total for paging.
        Me.griPrincipal.s_establecerCantidadTotalRegistros(tmp_dttDatos.Rows(0)("cuenta"))

        ' The second query sorts by fechaModificacion descending and prefixes the grid columns
        ' with the result of f_str_topBusquedas; the company is passed only when the table is
        ' multi-company.
        tmp_dttDatos = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios(tmp_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(tmp_str_filtro, Me.griPrincipal.s_obtenerNumeroRegistros) & Web.f_str_columnasGrilla("seg_usuario", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("seg_usuario"), Web.f_str_empresaActual(), ""))

        ' The filter is stored back on the grid so paging, sorting and "guardarregistro" reuse it.
        Me.griPrincipal.a_str_filtro = tmp_str_filtro
        Me.griPrincipal.s_enlazar(tmp_dttDatos, False)
        ' With exactly one row and a form state other than 0, that row is selected automatically;
        ' otherwise only the info panel is refreshed.
        If tmp_dttDatos.Rows.Count = 1 And CInt(Me.m_obj_formulario.a_enu_estadoFormulario) <> 0 Then
            Me.griPrincipal.a_int_indiceSeleccionado = 0
            Me.s_seleccionarItemGrilla(Me.griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", tmp_dttDatos.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If

    End Sub

    ''' <summary>
    ''' Devuelve la página a su estado inicial.
    ''' </summary>
    Public Sub s_estadoInicial()

        '*** VARIABLES ***
        Me.a_int_idRegistroSeleccionado = 0
        ' -1 means no grid row is selected, and the form's id is reset to 0 along with the page's.
        Me.griPrincipal.a_int_indiceSeleccionado = -1
        Me.griPrincipal.a_int_valorSeleccionado = 0
        Me.m_obj_formulario.a_int_idRegistroSeleccionado = 0

        '*** ESTADO ***
        If Not Page.IsPostBack Then
            ' Only on the first request; on postbacks the caller controls the state, e.g.
            ' imbNuevo_Click sets nuevo after this call and imbDuplicar_Click sets duplicar before
            ' it.
            Me.m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
        End If

        '*** TABS ***
        Me.s_mostrarTab(m_str_tabla)
        ' Returns to the main form bound to id 0, and tab links stay disabled until
        ' s_seleccionarItemGrilla enables them.
        Me.Tabs.s_inhabilitarLinks()

        '*** PERMISOS ***
        Me.imbEliminar.Enabled = False

        '*** ARCHIVOS ***
        Me.barraHerramientas.a_bln_inhabilitarTodos = True
        ' The file toolbar is disabled while nothing is selected.
        Me.barraHerramientas.s_enlazar(False)

        '*** GRILLA ***
        Me.s_removerSeleccionGrilla(griPrincipal)

    End Sub

    ''' <summary>
    ''' Duplicar el registro actual
    ''' </summary>
    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click

        '*** ESTADOS ***
        Me.m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicar

        '*** ESTADO ***
        Me.s_estadoInicial()
        ' The state was set to duplicar before s_estadoInicial, which leaves the state unchanged
        ' on a postback, so the form keeps duplicar while the ids are reset to 0.
        Me.m_obj_formulario.Focus()

        '*** INFORMACION ***
        Me.s_llenarInformacion()

    End Sub

#End Region

#Region "BARRA HERRAMIENTAS"
    ''' <summary>
    ''' Expects a command of the form "prefix|name", and only the part after the first "|" is used;
    ''' a command without "|" fails at the Split index.
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        '*** CONFIGURACION DEL POPUP ***
        Dim tmp_str_ruta As String
        Dim tmp_str_url As String
        Dim tmp_archivoRecursos As ResourceManager
        ' The first three characters of the second-to-last URL segment give the module folder,
        ' e.g. segments ending "seg/", "frm_seg_usuario.aspx" give "seg".
        tmp_str_ruta = Me.Request.Url.Segments(Me.Request.Url.Segments.Length - 2).Substring(0, 3)


        ' The titles come from the resource class "Resources.res_etiquetas_" plus the folder in
        ' App_GlobalResources.
        tmp_archivoRecursos = New ResourceManager("Resources.res_etiquetas_" & tmp_str_ruta, [Assembly].Load("App_GlobalResources"))

        tmp_str_url = tmp_archivoRecursos.GetString(p_str_comando.Split("|")(1))

        ' The popup gets the resource title, the control path "<folder>/<name>.ascx" and the
        ' selected id as text.
        popup.a_str_titulo = tmp_str_url
        popup.a_str_control = tmp_str_ruta & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_str_parametro = CStr(Me.a_int_idRegistroSeleccionado)
        popup.a_bol_visible = True


    End Sub

#End Region

#Region "barraherramientas"
    ''' <summary>
    ''' Detectar el evento del click de la barra de herramientas
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar's CommandArgument is the "prefix|name" command that s_accionBarra splits.
        Me.s_accionBarra(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub

#End Region

#Region "PopupInterno"
    Protected Sub imbBuscar_Click(sender As Object, e As ImageClickEventArgs) Handles imbBuscar.Click

        ' Search takes two clicks: the first switches to buscar and clears the selection, and the
        ' second, already in buscar, applies the form's filter to the grid.
        If Me.m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            '*** ACTUALIZACIÓN DE LA GRILLA ***
            Me.s_estadoInicial()
            ' "ActualizaGrilla" matches the lower-cased "actualizagrilla" branch, so the form's
            ' filter replaces the grid's.
            Me.s_enlazarGrilla(sender, New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", Me.m_obj_formulario.f_str_obtenerFiltro))
            Me.m_obj_formulario.Focus()

        Else
            '*** DEFINICION DE ESTADO ***
            Me.m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
            ' The id is cleared before s_llenarInformacion so the info panel shows no record.
            Me.a_int_idRegistroSeleccionado = 0

            '*** CONTROLES COMPLEMENTARIOS ***
            '*** INFORMACION ***
            Me.s_llenarInformacion()

            '*** ESTADO INICIAL ***
            Me.s_estadoInicial()
        End If


    End Sub

    ''' <summary>
    ''' Establecer el estado del formulario
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click

        ' Reset comes first because on the first request s_estadoInicial sets buscar; setting
        ' nuevo afterwards ensures that state is the one that remains.
        Me.s_estadoInicial()
        '*** FOCO ***
        Me.m_obj_formulario.Focus()

        '*** ESTADO ***
        Me.m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.nuevo

        '*** INFORMACION ***
        Me.s_llenarInformacion()

    End Sub
#End Region

#Region "ESTADO FORMULARIO"

    ''' <summary>
    ''' Establece el estado del formulario para aceptar o cancelar la eliminación de un registro. 
    ''' </summary>
    ''' <param name="sender">Control genera el evento.</param>
    ''' <param name="e">Estado del control.</param>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click

        ' The popup is a confirmation with no control, and its parameter is
        ' "eliminar|<message>|<table>|<id>", e.g. "eliminar|...|seg_usuario|15".
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & Me.m_str_tabla & "|" & Me.a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True

        '*** AJAX ***
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        Dim tmp_str_error As String

        ' Acts only for CommandName "aceptarConfirmar" with argument "eliminar"; the detail panel
        ' is refreshed for any non-Nothing event.
        If e IsNot Nothing Then

            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "aceptarConfirmar" Then

                If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument = "eliminar" Then

                    tmp_str_error = ""
                    Dim tmp_seg_usuario As New capadatos.samm_datos.seg_usuario(Web.f_int_usuarioActual)
                    tmp_seg_usuario.a_int_id = Me.a_int_idRegistroSeleccionado
                    ' Deletion is done as deactivation: the record is marked inactive and saved
                    ' through f_strActivar.
                    tmp_seg_usuario.a_bol_active = False
                    tmp_str_error = tmp_seg_usuario.f_strActivar(Nothing)
                    ' A non-empty error string stops the handler before licenses and grid are
                    ' touched.
                    If tmp_str_error <> "" Then
                        Throw New Exception(tmp_str_error)
                    End If

                    '******************************
                    '* Modificación de las licencias
                    '******************************

                    samcore.FabricaLicencia.f_obj_obtenerLicencia.f_str_actualizarKeySuperAdministrador(tmp_seg_usuario.a_int_id, tmp_seg_usuario.a_int_id_perfil, tmp_seg_usuario.a_int_id_perfil, True, Web.f_str_licencia(False))

                    '*** ESTADO INICIAL ***
                    Me.m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
                    ' Nothing as the event rebinds with the grid's current filter; the state is
                    ' set to buscar first and s_estadoInicial then clears the selection.
                    Me.s_enlazarGrilla(Nothing, Nothing)
                    Me.s_estadoInicial()
                End If
            End If

            '*** AJAX ***
            CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()

        End If

    End Sub

#End Region

#Region "GIRO FORMULARIO"

    ''' <summary>
    ''' Establece si el estado del página es vertical u horizontal.
    ''' </summary>
    ''' <param name="sender">Control genera el evento.</param>
    ''' <param name="e">Estado del control.</param>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim tmp_cok_cookie As HttpCookie

        ' The cookie value selects the other orientation: "1" leads to vertical and "0" leads to
        ' horizontal in Page_PreInit's test.
        If Web.f_bol_formularioHorizontal Then
            tmp_cok_cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            tmp_cok_cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        ' The expiry 100 years ahead keeps the choice across sessions.
        tmp_cok_cookie.Expires = Date.Now.AddYears(100)
        Me.Response.Cookies.Add(tmp_cok_cookie)

        ' Redirecting starts a new request whose Page_PreInit selects the matching master;
        ' Redirect ends the current response.
        Me.Response.Redirect(Me.Request.RawUrl)
    End Sub

#End Region

    ''' <summary>
    ''' Set in s_crearViews to the main form of the table.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Derived from the request path in Page_Init on every request.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed in each Page_Load by s_inicializarBotones and read in s_seleccionarItemGrilla.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    '''<summary>
    '''Obtiene o establece el id del registro que se está abriendo
    '''</summary>
    '''<value></value>
    '''<returns>Número entero con el código del registro </returns>
    '''<remarks></remarks>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' Stored in ViewState so it survives postbacks; before any value is set the Nothing
            ' result converts to 0.
            Return Me.ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Cambiar el master de acuerdo al tipo de formulario que tenga configurado el usuario (horizontal o vertical)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit

        ' PreInit is the last point at which MasterPageFile can be set; an empty value or "1"
        ' selects the vertical master.
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If

    End Sub

#Region "CARGUE INICIAL"

    ''' <summary>
    ''' Inicializar los permisos de la página deacuerdo con el perfil de la página
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        '*** CARGUE INICIAL ***
        Me.s_inicializarBotones()

        ' Order matters: s_parametrosURL sets the grid filter that s_enlazarGrilla then reads
        ' through its Nothing branch, and only afterwards is the URL id selected.
        If Not Page.IsPostBack Then

            '*** FILTROS ***
            Me.s_parametrosURL()

            '*** ENLACE DE LA GRILLA ***
            Me.s_enlazarGrilla(sender, Nothing)

            '*** TAB SELECCIONADO ***
            If Me.Request.QueryString("id") <> "" Then
                ' The id is passed as text and converted to Integer when s_seleccionarItemGrilla
                ' assigns it.
                Me.s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", CType(Me.Request.QueryString("id"), String)))
            End If

        End If

    End Sub

#End Region


End Class
End Namespace
