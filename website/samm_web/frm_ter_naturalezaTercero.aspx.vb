' Serves one web page that lists, searches, creates, duplicates and deactivates
' ter_naturalezaTercero records by combining a grid, a MultiView of section controls, an
' information panel, tabs and a toolbar. During Init it takes the page name from the URL, builds
' one View per section from gui_funcionalidad rows, and keeps the section whose name equals the
' page as m_obj_formulario, with that control's ActualizaGrilla event wired to s_enlazarGrilla. On
' every Load it sets button permissions; on the first request only it applies URL parameters and
' binds the grid. The selected record id lives in ViewState and is pushed to the grid, form, tabs,
' toolbar and information panel by s_seleccionarItemGrilla, while s_estadoInicial sets all of them
' back to zero. Most handlers use m_obj_formulario, which is assigned only when a section row's
' nombreControl equals the page name.
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports capadatos
Imports samm_logica
Imports System.Reflection
Imports System.Web.UI.WebControls

Namespace samm_web
Public Class frm_ter_naturalezaTercero
    Inherits FormularioASPX

    ''' <summary>
    ''' Holds one View per section. It is rebuilt by s_crearViews on every request, so it is not
    ''' carried over between postbacks.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main form section. Its state (BUSQUEDA, CREACION, DUPLICANDO) and its own record id
    ''' decide how search, new, duplicate and save behave.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without folder, query or extension. For example, a raw URL ending in
    ''' "/frm_ter_naturalezaTercero.aspx?id=5" gives "frm_ter_naturalezaTercero". It names the
    ''' funcionalidad, the main form .ascx, the export and print popups and the delete parameter.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Refreshed from the "eliminar" permission on every Load. s_seleccionarItemGrilla reads it to
    ''' decide whether the delete button can be enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean = False

    'variable para almacenar el valor del campo clave del registro que se va a mostrar en pantalla
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' Before anything is stored, the item is Nothing and converts to 0 as an Integer. Zero
            ' therefore means that no record is selected, and the code sets it to 0 to clear the
            ' selection.
            Return Me.ViewState.Item("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState.Item("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Sections are loaded as dynamic controls, so they are created here in Init. That way they
    ''' exist before ViewState and postback events are processed on each request.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        'Obtiene el nombre del archivo aspx que lanzó la llamada; ej:frm_tabla.aspx
        m_str_tabla = Split(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length - 1), ".aspx")(0)

        'cargar controles con información de las tablas
        s_inicializarControles()

        ' Points the base-class popup at this page's popupInterno, which s_accionBarra then fills
        ' for toolbar actions.
        popup = Me.popupInterno

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'establece cuáles opciones puede realizar el usuario en cada barra del navegador 
        s_inicializarBotones()

        ' URL parameters and the initial grid load apply only to the first request. Postbacks keep
        ' the grid state from the grid control itself.
        If Not Page.IsPostBack Then

            s_parametrosURL()
            ' Passing Nothing as the event args makes s_enlazarGrilla use the grid's current
            ' filter, which s_parametrosURL may just have set to "id=N".
            s_enlazarGrilla(sender, Nothing)

            If Not Request.QueryString("id") = "" Then
                ' Selects the record named by the URL in the form, tabs and toolbar, even when the
                ' binding did not auto-select it.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If

        End If

    End Sub


#Region "Controles de Usuario"

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The command argument is pipe-separated. s_accionBarra uses its second part as both the
        ' resource key and the control name.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub


    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click

        'si esta en estado de BUSQUEDA, la tecla "Buscar" hace las veces de "actualizar" 
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSQUEDA Then
            ' Clears the current selection first, so the refreshed results start with no
            ' highlighted row.
            s_estadoInicial()
            ' The filter is built from the search fields typed into the main form, and it replaces
            ' the grid's previous filter.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            'prepara la pantalla para buscar un nuevo valor
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSQUEDA
            ' Drops the selected record so the information panel shows no record while the user
            ' types search values.
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If


    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click

        ' Clears the selection before the state change; on the first request, s_estadoInicial
        ' would otherwise force BUSQUEDA after CREACION had been set.
        s_estadoInicial()
        m_obj_formulario.Focus()

        'estado de creación de un nuevo registro
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.CREACION
        ' Also runs when s_parametrosURL calls this handler with Nothing arguments for the nuevo=1
        ' query parameter.
        s_llenarInformacion()

    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click

        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' The parameter is pipe-separated: action, confirmation text, page name and record id, for
        ' example "eliminar|<message>|frm_ter_naturalezaTercero|7". On confirmation, popup_aceptar
        ' receives "eliminar" as the command argument.
        popupInterno.a_str_parametro = "eliminar" & "|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True

        ' Forces the master page's upp_barra update panel to re-render, so the popup change
        ' appears during a partial postback.
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()


    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click

        Dim cookie As HttpCookie

        ' Writes "1" when the form is currently horizontal and "0" otherwise. Page_PreInit maps
        ' "1" to the vertical master and any other non-empty value to the horizontal one, so each
        ' click swaps the layout.
        If web.f_bol_formularioHorizontal() Then
            cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        cookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cookie)

        ' Reloading the same URL makes Page_PreInit run again with the new cookie, because the
        ' master page can only be chosen there.
        Response.Redirect(Request.RawUrl)

    End Sub

    ''' <summary>
    ''' A missing preference or "1" selects the vertical master, and any other value selects the
    ''' horizontal one. s_crearViews applies the same rule to choose between formsV and formsH.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
            If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

#End Region


#Region "Métodos Privados"

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        ' Adapts command events to the string overload. The command argument must be a section
        ' control name such as the page name.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Besides storing the id, this strips the 4-character "svw_" prefix from the active view's ID
    ''' (for example "svw_frm_ter_naturalezaTercero" gives "frm_ter_naturalezaTercero"). It then
    ''' re-binds the current tab to the new record before refreshing the information panel.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)

        'guarda el registro seleccionado
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument

        ' Link parameters for the toolbar's archivos entry. For example, id 7 gives
        ' "archivos,t=arc&tab=frm_ter_naturalezaTercero&id=7".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        'repinta el formView para que se actualice la información de auditoría
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        'actualiza la información
        s_llenarInformacion()

        'pone foco en la primera caja de texto
        m_obj_formulario.Focus()

        ' Tab links depend on a selected record, and s_estadoInicial disables them again when the
        ' selection is cleared.
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        'si la entidad puede ser eliminada por el usuario, activa el botón para borrar el registro
        If m_bln_puedeEliminar Then
            ' Records that the application marks as default by uid stay undeletable even with
            ' permission. A Nothing uid is passed as an empty string.
            imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If

    End Sub


    ' creacion de procedimiento para validar los procesos en el PAGELOAD
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        ' After sorting, the old row index no longer points to the same record, so the selection
        ' and form are reset.
        s_estadoInicial()
    End Sub

    ' creacion de procedimiento para validar los procesos en el PAGELOAD
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        ' After paging, the selected row may not be on the new page, so the same reset applies as
        ' for sorting.
        s_estadoInicial()
    End Sub

    ' procedimiento que inicializa los botones de la forma, dependiendo de los permisos que tenga el usuario
    Public Sub s_inicializarBotones()

        Dim l_obj_seguridad As New Seguridad

        ' Loads the permission set of the current role. Every f_bln_tienePermiso call below checks
        ' the page name taken from Request.Path, which has no query string.
        l_obj_seguridad.s_setPermisos(web.f_str_rolActual())

        m_bln_puedeEliminar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' The main form hides or allows its own search features based on the same permission as
        ' the search button.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        If Not Page.IsPostBack Then
            ' Set only on the first request; afterwards the button keeps OnClientClick through its
            ' ViewState.
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','" & "imp" & "');return false;"
        End If

        ' In a leaf company, create and share follow the user's permissions. Otherwise, tables
        ' shared by several companies cannot get new records here, and in that case imbCompartir
        ' keeps whatever state it already had.
        If web.f_bln_empresaActualEsHoja Then
            imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("ter_naturalezaTercero") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' The main form learns whether it may create records from the final state of the New
        ' button, including the multi-company rule above.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','" & "com" & "');return false;"
        m_obj_formulario.a_bln_puedeEditar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        If web.f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' Opens help for this page in a new window, passing the file name with extension as the
        ' frm parameter.
        imbAyuda.OnClientClick = "window.open('" &
            web.f_str_sitioWeb & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) &
            " ','_blank','');return false;"

        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','" & "col" & "');return false;"

    End Sub

    ' inicializar los controles de la forma antes de empezar; personalizarlos 
    Public Sub s_inicializarControles()

        'controles de opción para mostrar llenar la información en varios formularios
        s_crearViews()

        ' During Init, ViewState is not yet restored, so this first fill uses id 0. Later
        ' selection calls refresh it with the real record.
        Me.s_llenarInformacion()

        'agregar los formularios;
        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        'enlazar la control de pestañas; incializa el TAB y muestra la primera pestaña
        Tabs.s_enlazar()

        'agrega la barra de herramientas de la entidad
        barraHerramientas.s_enlazar(False)

        'establece el estado de botones cuando se carga la página por primera vez

        If Not Page.IsPostBack Then
            ' On postbacks the selection is not reset here, so the state restored from ViewState
            ' stays in effect.
            s_estadoInicial()
        End If

    End Sub

    ' llena la información de contacto de la entidad en pantalla
    Public Sub s_llenarInformacion()
        ' The table from f_tbl_Informacion is rendered to plain HTML. The panel also receives the
        ' page name and the id, so it can choose what to show for that record.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ' crear un control para guardar la información 
    Public Function f_tbl_Informacion() As Table

        Dim ltbl_contenedor As New Table
        Dim ltrw_fila1 As New TableRow

        Dim lttc_celda As New TableCell
        Dim llbl_etiqueta, llbl_informacion As Label
        ' Loads the record for the selected id and current user on each call, so the panel
        ' reflects stored values rather than unsaved form input.
        Dim lobj_tabla As New samm_datos.ter_naturalezaTercero(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)


        lttc_celda.Controls.Add(New LiteralControl("<br/>"))

        llbl_informacion = New Label
        llbl_etiqueta = New Label
        llbl_informacion.CssClass = "lbl_textoInformacion"
        llbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        ' Each field appears as a label line, a line break and then the value, styled by the
        ' lbl_etiquetaInformacion and lbl_textoInformacion CSS classes.
        llbl_etiqueta.Text = Resources.res_metadata.ter_naturalezatercero_naturalezatercero & ": "

        llbl_informacion.Text = lobj_tabla.a_str_naturalezaTercero

        lttc_celda.Controls.Add(llbl_etiqueta)
        lttc_celda.Controls.Add(New LiteralControl("<br/>"))
        lttc_celda.Controls.Add(llbl_informacion)
        lttc_celda.Controls.Add(New LiteralControl("<br/>"))



        llbl_informacion = New Label
        llbl_etiqueta = New Label
        llbl_informacion.CssClass = "lbl_textoInformacion"
        llbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        llbl_etiqueta.Text = Resources.res_metadata.ter_naturalezatercero_naturalezatercero_codigo & ": "
        llbl_informacion.Text = lobj_tabla.a_str_naturalezaTercero_codigo
        lttc_celda.Controls.Add(llbl_etiqueta)
        lttc_celda.Controls.Add(New LiteralControl("<br/>"))
        lttc_celda.Controls.Add(llbl_informacion)

        ltrw_fila1.Controls.Add(lttc_celda)
        ltbl_contenedor.Controls.Add(ltrw_fila1)

        Return ltbl_contenedor

    End Function

    ' habilitar o deshabilitar los formularios, dependiendo del tab activo
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)

        ' Views are named "svw_" plus the control name and hold a control with that ID (set in
        ' s_crearViews). Both lookups therefore depend on a name created there.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim m As MethodInfo
        Dim obj As Object
        obj = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' The method is found by name through reflection, so any section control can be bound as
        ' long as it exposes s_enlazar with one id argument.
        m = obj.GetType().GetMethod("s_enlazar")

        Try
            m.Invoke(obj, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps errors raised inside s_enlazar in an outer exception. The inner
            ' exception is unwrapped when present so the message shows the real cause.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    ' crea el control para mostrar la información de el detalle
    Public Sub s_crearViews()

        Dim lobj_view As View
        Dim lint_idFuncionalidad As Integer
        ' Type-3 rows identify this page's funcionalidad by control name. Single quotes in the
        ' name are doubled so they do not end the string literal in the filter expression.
        Dim ldtt_funcionalidades As DataTable = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        Dim lstr_nombre As String
        Dim lctl_form As Control
        Dim ltbl_tabla As Table
        Dim ltrw_fila As TableRow
        Dim lttc_celda As TableCell
        Dim lint_numeroView As Integer = 0
        Dim limg_pieForm As Image


        'obtiene la funcionalidad del registro para poder cargar las otras funcionalidades asociadas
        If ldtt_funcionalidades.Rows.Count > 0 Then
            'cargar y crear los objetos view
            lint_idFuncionalidad = ldtt_funcionalidades.Rows(0).Item("id")
            ' Type-1 rows linked to that funcionalidad are the page's sections, ordered by the
            ' orden column. This order sets the order of the views, and the first one becomes
            ' active.
            ldtt_funcionalidades = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & lint_idFuncionalidad, "orden", "", "")

            m_mvw = New MultiView

            'crear 1 View por cada sección
            For Each dtrw_row As DataRow In ldtt_funcionalidades.Rows

                lobj_view = New View
                ' The "svw_" prefix is what s_mostrarTab and s_seleccionarItemGrilla add or strip
                ' to move between a view and its control.
                lobj_view.ID = "svw_" & dtrw_row.Item("nombreControl")

                'crear una tabla que contendrá el formulario
                ltbl_tabla = New Table

                ltbl_tabla.CellPadding = 0
                ltbl_tabla.CellSpacing = 0
                ltbl_tabla.Width = New Unit(100, UnitType.Percentage)
                ltrw_fila = New TableRow
                lttc_celda = New TableCell()
                ' Spans the three cells of the footer row built below.
                lttc_celda.ColumnSpan = 3
                lttc_celda.CssClass = "tbl_marcoFormulario"

                'la sección es el formulario, obtener el del sistema, si es diferente, obtener
                'el de personalizados
                If dtrw_row.Item("nombreControl") <> m_str_tabla Then

                    lstr_nombre = dtrw_row.Item("nombreControl")
                    ' Sections other than the main form load from controles/ter, with a file named
                    ' after the section.
                    lctl_form = LoadControl("~/controles/ter/" & lstr_nombre & ".ascx")

                Else

                    lstr_nombre = m_str_tabla

                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
                        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            ' Uses the same cookie rule as Page_PreInit, so the form layout
                            ' matches the master page that was chosen.
                            lctl_form = LoadControl("~/controles/formsH/" & lstr_nombre & ".ascx")
                        Else
                            lctl_form = LoadControl("~/controles/formsV/" & lstr_nombre & ".ascx")
                        End If
                    Else
                        lctl_form = LoadControl("~/controles/formsV/" & lstr_nombre & ".ascx")
                    End If
                    'obtener el objeto principal que contiene la información
                    m_obj_formulario = lctl_form

                    'agregar el manejador de eventos para actualizar la grilla que proviene del formulario
                    AddHandler DirectCast(lctl_form, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If

                ' The ID must equal the section name so FindControl in s_mostrarTab can locate the
                ' control inside its view.
                lctl_form.ID = lstr_nombre
                lttc_celda.Controls.Add(lctl_form)
                ltrw_fila.Controls.Add(lttc_celda)
                ltbl_tabla.Controls.Add(ltrw_fila)

                'fila para los pies del formulario
                ltrw_fila = New TableRow
                lttc_celda = New TableCell
                limg_pieForm = New Image
                ' The path is relative to the page URL, two folder levels up.
                limg_pieForm.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                lttc_celda.Controls.Add(limg_pieForm)
                lttc_celda.HorizontalAlign = HorizontalAlign.Left
                lttc_celda.Width = New Unit(8, UnitType.Pixel)
                ltrw_fila.Controls.Add(lttc_celda)
                lttc_celda = New TableCell
                lttc_celda.CssClass = "td_pieFormulario"
                ltrw_fila.Controls.Add(lttc_celda)
                lttc_celda = New TableCell
                limg_pieForm = New Image()
                limg_pieForm.ImageUrl = "../../images/interfaz/pieFormDer.png"
                lttc_celda.Controls.Add(limg_pieForm)
                lttc_celda.HorizontalAlign = HorizontalAlign.Right
                lttc_celda.Width = New Unit(8, UnitType.Pixel)
                ltrw_fila.Controls.Add(lttc_celda)
                ltbl_tabla.Controls.Add(ltrw_fila)

                lobj_view.Controls.Add(ltbl_tabla)
                m_mvw.Views.Add(lobj_view)
                lint_numeroView += 1
            Next

            ' The first section by orden is the one shown when the page opens.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"

        End If

    End Sub

    ' llena la grilla
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)

        Dim ldtt_datos As DataTable
        Dim lstr_filtro As String = ""

        ' There are three cases. ActualizaGrilla uses the filter passed in, GuardarRegistro keeps
        ' the grid's filter and re-selects the saved record, and no args uses the grid's filter.
        ' Other command names leave the filter empty.
        If e IsNot Nothing AndAlso TypeOf e Is CommandEventArgs Then

            If CType(e, CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then
                lstr_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower() = "guardarregistro" Then
                lstr_filtro = griPrincipal.a_str_filtro

                'si se guardó algo en la grilla, reinicia el índice seleccionado a cero para 
                'que no aparezca seleccionado el registro padre, luego de hacer la operación
                'se verifica si hay otro diferente a fechaModificacion que se haya ordenado
                If Session.Item("columna_Ordenar") = "fechaModificacion" Or Session.Item("columna_Ordenar") = Nothing Then
                    ' After a save with the default sort by modification date (or no sort), the
                    ' saved record is assumed to be first, so row 0 is highlighted.
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                'cuando se guarda el registro en la grilla, el id del formulario no necesariamente el mismo de la grilla
                'que puede estar ordenada por otra columna y que no tiene que ver con el id
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                ' Selects the record by the form's id, not by grid position, because with another
                ' sort the saved row may be elsewhere.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))

            End If
        Else
            lstr_filtro = griPrincipal.a_str_filtro
        End If

        If lstr_filtro Is Nothing Then
            lstr_filtro = ""
        End If

        ' Quote and percent sequences are swapped for placeholders before the filter is
        ' registered. The export page receives only the key returned by f_str_registrarFiltro.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(lstr_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        'obtiener la cantidad de registros totales para la consula
        ldtt_datos = samm_datos.ter_naturalezaTercero.f_dttter_naturalezaTerceros(lstr_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("ter_naturalezaTercero"))
        ' The first query counts all matching rows so the grid can page without loading them all.
        griPrincipal.s_establecerCantidadTotalRegistros(ldtt_datos.Rows(0).Item("cuenta"))

        ' The second query loads the visible rows, newest modifications first. The column list is
        ' the result of f_str_topBusquedas followed by the grid's configured columns, and the
        ' company filter applies only for multi-company tables.
        ldtt_datos = samm_datos.ter_naturalezaTercero.f_dttter_naturalezaTerceros(lstr_filtro, " fechaModificacion DESC ",
                                                                              samm_logica.Aplicacion.f_str_topBusquedas(lstr_filtro,
                                                                              griPrincipal.s_obtenerNumeroRegistros) &
                                                                              web.f_str_columnasGrilla("ter_naturalezaTercero", False, True, False),
                                                                              IIf(Aplicacion.f_bol_tablaMultiempresa("ter_naturalezaTercero"), web.f_str_empresaActual(), ""))

        'filtro de la grilla para saber qué registros se están cargando

        griPrincipal.a_str_filtro = lstr_filtro
        ' The filter is stored on the grid before binding, so later postbacks without args reuse
        ' it.
        griPrincipal.s_enlazar(ldtt_datos, False)

        ' A single result is selected automatically unless a new record is being created. For
        ' example, an id= filter from the URL returns one row and opens that record. With zero or
        ' several rows, only the panel is refreshed.
        If ldtt_datos.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.CREACION Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", ldtt_datos.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If

    End Sub

    ' procedimiento utilizado para poner el control en su estado inicial en el que no hay ninguna fila seleccionada
    Public Sub s_estadoInicial()

        ' Zero is the "no record" value used by the panel, the form and the tabs.
        a_int_idRegistroSeleccionado = 0

        ' An index of -1 highlights no grid row.
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        ' On postbacks the form keeps the state its caller set, such as CREACION or DUPLICANDO.
        If Not Page.IsPostBack Then
            'esto solo debe ejecutarse la primera vez que se cargue la forma
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSQUEDA

        End If

        ' Re-binds the main form section with id 0 and makes it the active tab.
        s_mostrarTab(m_str_tabla)

        ' Tab links stay disabled until s_seleccionarItemGrilla enables them for a record.
        Tabs.s_inhabilitarLinks()

        imbEliminar.Enabled = False

        'inhabilita las acciones de la barra de herramientas de la tabla (web_dato_barra)
        barraHerramientas.a_bln_inhabilitarTodos = True
        ' With inhabilitarTodos set, the toolbar is rebuilt with all its actions disabled, since
        ' there is no record to act on.
        barraHerramientas.s_enlazar(False)

        ' The grid is passed through a local, cleared of its highlighted selection, and then
        ' assigned back to the field.
        Dim lctl_grilla As samm_controles.Grilla = griPrincipal
        s_removerSeleccionGrilla(lctl_grilla)
        griPrincipal = lctl_grilla

    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)

        ' Takes the first three characters of the folder that holds the page. For example, a URL
        ' ending "/ter/frm_ter_naturalezaTercero.aspx" gives "ter", which selects the resource set
        ' res_etiquetas_ter.
        Dim lstr_grupoRecursos As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim lobj_manager As System.Resources.ResourceManager = New System.Resources.ResourceManager("Resources.res_etiquetas_" & lstr_grupoRecursos, System.Reflection.Assembly.Load("App_GlobalResources"))
        ' For a command "x|accion", the part after the pipe gives the title from that resource set
        ' and the control path "ter/accion.ascx".
        popup.a_str_titulo = lobj_manager.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = lstr_grupoRecursos & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True

    End Sub


    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar

        Dim lstr_resultado As String
        Dim lobj_naturalezaTercero As samm_datos.ter_naturalezaTercero

        If e IsNot Nothing Then
            ' Only the confirmation started by imbEliminar_Click, with argument "eliminar", is
            ' acted on. The update panel is refreshed for any non-null event.
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then

                    lstr_resultado = ""

                    lobj_naturalezaTercero = New samm_datos.ter_naturalezaTercero(web.f_int_usuarioActual)
                    lobj_naturalezaTercero.a_int_id = a_int_idRegistroSeleccionado
                    ' Deletion marks the record inactive through f_strActivar rather than removing
                    ' its row.
                    lobj_naturalezaTercero.a_bol_active = False
                    lstr_resultado = lobj_naturalezaTercero.f_strActivar(Nothing)

                    ' A non-empty result is an error message and is raised as an exception. An
                    ' empty result means success.
                    If lstr_resultado <> "" Then
                        Throw New Exception(lstr_resultado)
                    Else
                        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSQUEDA
                        ' The grid is rebuilt with its existing filter first. s_estadoInicial then
                        ' clears any selection that binding may have made.
                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                    End If
                End If
            End If

            ' Re-renders the detail panel on the partial postback so the cleared form is shown.
            CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If

    End Sub

    Private Sub s_parametrosURL()

        ' With nuevo=1 in the URL, the page opens ready to create a record.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Not Request.QueryString("id") = "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' An id in the URL limits the grid to that record, for example "id=12".
            ' s_enlazarGrilla then returns one row and selects it.
            griPrincipal.a_str_filtro = "id" & "=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        ' The qry parameter is a key to a filter registered earlier. Its text is added to any id
        ' filter with " and ".
        If Not web.f_str_filtroRegistrado(Request.QueryString("qry")) = "" Then
            If Not griPrincipal.a_str_filtro = "" Then
                griPrincipal.a_str_filtro &= " and "
            End If

            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))

        End If


    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' Sets the form to DUPLICANDO before clearing the selection, so the form can start from
        ' the values it currently shows while the page treats the result as a new record.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.DUPLICANDO
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

#End Region


End Class
End Namespace
