' Maintains text resource entries, each an Archivo, Clave and Valor triple, through the
' grd_recursos grid and the uc_recurso form control, which switches between the busqueda, detalle
' and edicion states. On the first request f_dtt_cargarTodosLosRecursos reads every resource from
' Aplicacion into a DataTable and caches it in Session, together with the list of accepted
' resource files. Later postbacks reuse that table through f_dtt_obtenerRecursosSesion. Filters,
' the selected file and the selected key live in ViewState, so search, selection and cancel can
' rebuild the filtered grid on any postback. Saving writes through Aplicacion and then redirects
' back to this page with query-string flags that Page_Load turns into a message.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samcore.Aplicacion
Imports samm_logica
Imports samm_logica.Seguridad
Imports website.samm_controles
Imports samcore

Namespace samm_web
Partial Public Class frm_gui_recursoMantenimiento
    Inherits FormularioASPX

    '<---------------------------------CONSTANTES---------------------------------> 
    Private Const c_str_claveSesionRecursos As String = "gui_recursoMantenimiento_dtt"
    ''' <summary>
    ''' Session key for the list of accepted resource file names built by
    ''' f_dtt_cargarTodosLosRecursos; s_guardarRecurso only saves to a file found in this list.
    ''' </summary>
    Private Const c_str_claveSesionArchivosTexto As String = "gui_recursoMantenimiento_archivosTexto"
    ''' <summary>
    ''' Session key for a migration message; Page_Load shows it once and removes it when the query
    ''' string carries migracion=1.
    ''' </summary>
    Private Const c_str_claveSesionMensajeMigracion As String = "gui_recursoMantenimiento_mensajeMigracion"

    '<---------------------------------VARIABLES PERMISO---------------------------------> 
    Private m_bln_puedeBuscar As Boolean
    ''' <summary>
    ''' Permission flags are filled by s_inicializarPermisos at the start of every Page_Load and are
    ''' not persisted; postback event handlers run after Load, so they always see the current
    ''' values.
    ''' </summary>
    Private m_bln_puedeCrear As Boolean
    Private m_bln_puedeEditar As Boolean
    Private m_bln_puedeMigrar As Boolean

    '<---------------------------------PROPIEDADES PERSISTENTES---------------------------------> 
    Private Property a_str_archivoSeleccionado As String
        Get
            ' Convert.ToString turns a missing ViewState entry into an empty string, so callers
            ' test the selection with String.IsNullOrEmpty.
            Return Convert.ToString(ViewState("archivoSeleccionado"))
        End Get
        Set(ByVal p_str_valor As String)
            ViewState("archivoSeleccionado") = p_str_valor
        End Set
    End Property

    ''' <summary>
    ''' Together with a_str_archivoSeleccionado this identifies the entry shown in detail; every
    ''' path that drops the selection clears both.
    ''' </summary>
    Private Property a_str_claveSeleccionada As String
        Get
            Return Convert.ToString(ViewState("claveSeleccionada"))
        End Get
        Set(ByVal p_str_valor As String)
            ViewState("claveSeleccionada") = p_str_valor
        End Set
    End Property

    ''' <summary>
    ''' Search filters are copied from the form fields by s_guardarFiltros and applied by
    ''' f_dtt_filtrarRecursos; an empty filter matches every row.
    ''' </summary>
    Private Property a_str_filtroArchivo As String
        Get
            Return Convert.ToString(ViewState("filtroArchivo"))
        End Get
        Set(ByVal p_str_valor As String)
            ViewState("filtroArchivo") = p_str_valor
        End Set
    End Property

    Private Property a_str_filtroClave As String
        Get
            Return Convert.ToString(ViewState("filtroClave"))
        End Get
        Set(ByVal p_str_valor As String)
            ViewState("filtroClave") = p_str_valor
        End Set
    End Property

    ''' <summary>
    ''' Page_Load clears this filter when arriving from a save redirect, so only file and key narrow
    ''' the grid.
    ''' </summary>
    Private Property a_str_filtroValor As String
        Get
            Return Convert.ToString(ViewState("filtroValor"))
        End Get
        Set(ByVal p_str_valor As String)
            ViewState("filtroValor") = p_str_valor
        End Set
    End Property

    '<---------------------------------EVENTOS DE CONTROLES---------------------------------> 

    ''' <summary>
    ''' Carga la visualizacion de la pagina por primera vez
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Permissions are loaded before anything else because the buttons, the grid handlers and
        ' uc_recurso read them during this request.
        Call s_inicializarPermisos()

        ' Registering the toolbar buttons as postback controls makes their clicks post the whole
        ' page instead of a partial AJAX update.
        Call s_registrarPostBackControles()

        Dim l_dtt_recursos As DataTable

        If Not Page.IsPostBack Then
            ' On the first request only, every resource is loaded and both Session caches are
            ' refreshed; postbacks reuse the cached table.
            l_dtt_recursos = f_dtt_cargarTodosLosRecursos()

            ' When both archivo and clave are present, as in the redirect built by
            ' s_guardarRecurso, the grid is narrowed to that entry and the entry opens in detail.
            ' If either is missing, the page falls back to the plain search view.
            If Not String.IsNullOrWhiteSpace(Request.QueryString("archivo")) AndAlso
               Not String.IsNullOrWhiteSpace(Request.QueryString("clave")) Then
                a_str_filtroArchivo = Convert.ToString(Request.QueryString("archivo"))
                a_str_filtroClave = Convert.ToString(Request.QueryString("clave"))
                a_str_filtroValor = String.Empty

                Call s_enlazarGrilla(f_dtt_filtrarRecursos(l_dtt_recursos, a_str_filtroArchivo, a_str_filtroClave, a_str_filtroValor))
                Call s_seleccionarRecurso(a_str_filtroArchivo, a_str_filtroClave, l_dtt_recursos)

                ' The save message is set after s_seleccionarRecurso because that call clears
                ' Mensaje. guardado=1 marks a created resource and 2 an updated one, matching the
                ' codes written by s_guardarRecurso.
                If Request.QueryString("guardado") = "1" Then
                    uc_recurso.Mensaje = f_str_recursoGui("recursoCreadoCorrectamente")
                ElseIf Request.QueryString("guardado") = "2" Then
                    uc_recurso.Mensaje = f_str_recursoGui("recursoActualizadoCorrectamente")
                End If
            Else
                ' The message set by the load is kept, for example the notice about skipped files
                ' or an empty result.
                Call s_establecerEstadoBuscar(l_dtt_recursos, True, True)
            End If

            If Request.QueryString("migracion") = "1" Then
                ' The message is read once and removed, so reloading the same URL shows an empty
                ' message.
                uc_recurso.Mensaje = Convert.ToString(Session(c_str_claveSesionMensajeMigracion))
                Session.Remove(c_str_claveSesionMensajeMigracion)
            End If
        End If

        ' This runs on every request, postbacks included, so button states follow the permissions
        ' just loaded; handlers that change state call it again.
        Call s_actualizarBotones()
    End Sub

    ''' <summary>
    ''' Determina si se cargara master horizontal o vertical
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
        ' An empty preference or the value 1 selects the vertical master; any other value selects
        ' the horizontal one. The master page can only be assigned during PreInit.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> String.Empty AndAlso
           f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Prepara el formulario para crear un nuevo recurso
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbNuevo.Click
        ' The permission is checked here as well, so the handler does nothing for a role without
        ' crear even if the event arrives.
        If m_bln_puedeCrear Then
            ' Filters typed in the search form are saved before the form switches to edicion,
            ' because its fields will then hold the new resource.
            If uc_recurso.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
                Call s_guardarFiltros()
            End If

            a_str_archivoSeleccionado = String.Empty
            a_str_claveSeleccionada = String.Empty

            grd_recursos.SelectedIndex = -1
            ' An id of 0 tells s_guardarRecurso and uc_recurso_Cancelar that the form holds a new
            ' resource.
            uc_recurso.a_int_idRegistroSeleccionado = 0
            uc_recurso.a_enu_estadoFormulario = enu_estadoFormulario.edicion
            uc_recurso.Mensaje = String.Empty
            uc_recurso.Focus()

            Call s_actualizarBotones()
        End If
    End Sub

    ''' <summary>
    ''' Habilita la edicion del recurso seleccionado
    ''' </summary>
    Protected Sub imbEditar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEditar.Click
        If m_bln_puedeEditar AndAlso
           Not String.IsNullOrEmpty(a_str_archivoSeleccionado) AndAlso
           Not String.IsNullOrEmpty(a_str_claveSeleccionada) Then
            ' Any non-zero id marks the edit of an existing entry; s_guardarRecurso then keeps the
            ' selected file and key and takes only Valor from the form.
            uc_recurso.a_int_idRegistroSeleccionado = 1
            uc_recurso.a_enu_estadoFormulario = enu_estadoFormulario.edicion
            uc_recurso.Mensaje = String.Empty
            uc_recurso.Focus()

            Call s_actualizarBotones()
        End If
    End Sub

    ''' <summary>
    ''' Regresa los recursos a la vista inicial de busqueda
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' Ignored while the form is in edicion; otherwise the search view is rebuilt from the
        ' cached Session table without reading from Aplicacion.
        If m_bln_puedeBuscar AndAlso
           uc_recurso.a_enu_estadoFormulario <> enu_estadoFormulario.edicion Then
            uc_recurso.Mensaje = String.Empty

            Call s_establecerEstadoBuscar(f_dtt_obtenerRecursosSesion(), True)
        End If
    End Sub

    ''' <summary>
    ''' Recarga los recursos en sesion y conserva el mensaje actual de la pantalla
    ''' </summary>
    Protected Sub imbActualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbActualizar.Click
        ' Unlike Buscar, this reloads every resource from Aplicacion, which also refreshes both
        ' Session caches and the file list in uc_recurso.
        If Not m_bln_puedeBuscar OrElse
           uc_recurso.a_enu_estadoFormulario = enu_estadoFormulario.edicion Then
            Exit Sub
        End If

        Dim l_str_archivoSeleccionado As String
        Dim l_str_claveSeleccionada As String
        Dim l_dtt_recursosActualizados As DataTable
        Dim l_str_mensajeActual As String

        ' The selection and the message are captured first because f_dtt_cargarTodosLosRecursos
        ' overwrites Mensaje.
        l_str_archivoSeleccionado = a_str_archivoSeleccionado
        l_str_claveSeleccionada = a_str_claveSeleccionada
        l_str_mensajeActual = uc_recurso.Mensaje
        l_dtt_recursosActualizados = f_dtt_cargarTodosLosRecursos()

        If String.IsNullOrEmpty(l_str_archivoSeleccionado) OrElse
           String.IsNullOrEmpty(l_str_claveSeleccionada) Then
            ' With no selection the refreshed table is shown in search view, keeping the status
            ' message that the reload just set.
            Call s_establecerEstadoBuscar(l_dtt_recursosActualizados, True, True)
            Exit Sub
        End If

        ' If the selected entry no longer exists, s_seleccionarRecurso falls back to search and
        ' shows recursoNoEncontrado.
        Call s_seleccionarRecurso(l_str_archivoSeleccionado, l_str_claveSeleccionada, l_dtt_recursosActualizados)

        ' The earlier message is restored only when it was non-empty, since s_seleccionarRecurso
        ' cleared it.
        If Not String.IsNullOrEmpty(l_str_mensajeActual) Then
            uc_recurso.Mensaje = l_str_mensajeActual
        End If
    End Sub

    ''' <summary>
    ''' Abre la mini interface de migracion
    ''' </summary>
    Protected Sub imbMigrar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbMigrar.Click
        If Not m_bln_puedeMigrar OrElse
           uc_recurso.a_enu_estadoFormulario = enu_estadoFormulario.edicion Then
            Exit Sub
        End If

        ' The popup is given a title, a parameter string and the path of the control it hosts,
        ' then made visible; nothing else on this page changes.
        Me.popupMigracion.a_str_titulo = Me.f_str_recursoGui("tituloMigrarRecursos")
        Me.popupMigracion.a_str_parametro = "LIMPIAR"
        Me.popupMigracion.a_str_control = "gui/pop_migrarRecursos.ascx"
        Me.popupMigracion.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Actualiza la grilla del control de edicion
    ''' </summary>
    ''' <param name="sender">Usuario de control</param>
    ''' <param name="e">Evento lanzado por el control</param>
    Protected Sub uc_recurso_ActualizaGrilla(ByVal sender As Object, ByVal e As EventArgs)
        ' uc_recurso raises a CommandEventArgs whose CommandName chooses between rerunning the
        ' search and saving.
        Dim l_evt_command As CommandEventArgs

        ' Any other EventArgs type is ignored.
        l_evt_command = TryCast(e, CommandEventArgs)
        If l_evt_command Is Nothing Then
            Exit Sub
        End If

        If String.Equals(l_evt_command.CommandName, "ActualizaGrilla", StringComparison.OrdinalIgnoreCase) Then
            If Not m_bln_puedeBuscar Then
                Exit Sub
            End If

            ' ActualizaGrilla runs a search. The form fields become the new filters, the selection
            ' is dropped and the grid returns to page 0 before rebinding.
            Call s_guardarFiltros()

            ' Clearing the selection first keeps s_enlazarGrilla from jumping to the page of the
            ' previously selected row.
            a_str_archivoSeleccionado = String.Empty
            a_str_claveSeleccionada = String.Empty

            grd_recursos.PageIndex = 0
            grd_recursos.SelectedIndex = -1

            Call s_enlazarGrilla(f_dtt_filtrarRecursos(f_dtt_obtenerRecursosSesion(), a_str_filtroArchivo, a_str_filtroClave, a_str_filtroValor))

            uc_recurso.Mensaje = String.Empty

            Call s_actualizarBotones()
        ElseIf String.Equals(l_evt_command.CommandName, "GuardarRegistro", StringComparison.OrdinalIgnoreCase) Then
            ' s_guardarRecurso checks crear or editar itself, so only buscar is checked in the
            ' branch above.
            Call s_guardarRecurso()
        End If
    End Sub

    ''' <summary>
    ''' Cancela la edicion y regresa a la vista de busqueda o detalle anterior
    ''' </summary>
    ''' <param name="sender">Usuario de control</param>
    ''' <param name="e">Evento lanzado por el control</param>
    Protected Sub uc_recurso_Cancelar(ByVal sender As Object, ByVal e As EventArgs)
        uc_recurso.Mensaje = String.Empty

        ' An existing entry that was being edited returns to its detail view. A new entry, or a
        ' lost selection, returns to search with the saved filters restored in the form.
        If uc_recurso.a_int_idRegistroSeleccionado > 0 AndAlso
           Not String.IsNullOrEmpty(a_str_archivoSeleccionado) AndAlso
           Not String.IsNullOrEmpty(a_str_claveSeleccionada) Then
            Call s_seleccionarRecurso(a_str_archivoSeleccionado, a_str_claveSeleccionada, f_dtt_obtenerRecursosSesion())
        Else
            Call s_establecerEstadoBuscar(f_dtt_obtenerRecursosSesion())
        End If

        Call s_actualizarBotones()
    End Sub

    ''' <summary>
    ''' Visualiza la siguiente página de registros
    ''' </summary>
    Protected Sub grd_recursos_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs)
        ' Changing page drops the selection, which closes the detail view.
        grd_recursos.PageIndex = e.NewPageIndex
        grd_recursos.SelectedIndex = -1

        a_str_archivoSeleccionado = String.Empty
        a_str_claveSeleccionada = String.Empty

        uc_recurso.Mensaje = String.Empty

        ' False keeps the PageIndex just set instead of resetting it to 0.
        Call s_establecerEstadoBuscar(f_dtt_obtenerRecursosSesion(), False)
    End Sub

    ''' <summary>
    ''' Muestra el detalle de un recurso seleccionado
    ''' </summary>
    Protected Sub grd_recursos_SelectedIndexChanged(ByVal sender As Object, e As EventArgs)
        ' No selected data key means no row was selected.
        If grd_recursos.SelectedDataKey Is Nothing Then
            Exit Sub
        End If

        ' Filters are saved only from the search state, because in detalle or edicion the form
        ' fields hold a resource rather than search terms.
        If uc_recurso.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            Call s_guardarFiltros()
        End If

        ' The grid's data keys supply Archivo and Clave for the clicked row.
        Dim l_str_archivo As String = Convert.ToString(grd_recursos.SelectedDataKey.Values("Archivo"))
        Dim l_str_clave As String = Convert.ToString(grd_recursos.SelectedDataKey.Values("Clave"))

        Call s_seleccionarRecurso(l_str_archivo, l_str_clave, f_dtt_obtenerRecursosSesion())

        ' With editar permission a selected row opens directly in edicion; otherwise it stays in
        ' the detalle state set by s_seleccionarRecurso.
        If m_bln_puedeEditar Then
            uc_recurso.a_int_idRegistroSeleccionado = 1
            uc_recurso.a_enu_estadoFormulario = enu_estadoFormulario.edicion
            uc_recurso.Focus()
        End If

        Call s_actualizarBotones()
    End Sub

    ''' <summary>
    ''' Configura los eventos cliente necesarios para conservar la interfaz AJAX al re-seleccionar una fila
    ''' </summary>
    ''' <param name="sender">Usuario de control</param>
    ''' <param name="e">Evento lanzado por el control</param>
    Protected Sub grd_recursos_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles grd_recursos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' Builds the same Select$ postback the grid raises for this row index. The javascript:
            ' prefix is stripped so the script can be placed inside onclick and onkeydown
            ' handlers.
            Dim l_str_accion As String = Page.ClientScript.GetPostBackClientHyperlink(DirectCast(grd_recursos, Control), "Select$" & e.Row.RowIndex.ToString(), False)

            If l_str_accion.StartsWith("javascript:", StringComparison.OrdinalIgnoreCase) Then
                l_str_accion = l_str_accion.Substring("javascript:".Length)
            End If

            e.Row.Attributes("onclick") = l_str_accion
            ' Enter (13) and Space (32) trigger the same selection as a click, and tabindex 0 puts
            ' each row in the keyboard tab order.
            e.Row.Attributes("onkeydown") = "if(event.keyCode===13||event.keyCode===32){event.preventDefault();" & l_str_accion & "}"
            e.Row.Attributes("tabindex") = "0"
            ' seleccionarRecurso is a format string whose placeholder is filled with the row's
            ' key.
            e.Row.Attributes("aria-label") = String.Format(f_str_recursoGui("seleccionarRecurso"), Convert.ToString(DataBinder.Eval(e.Row.DataItem, "Clave")))
            ' Compares the row index with SelectedIndex and writes the Boolean in lower case, for
            ' example row 2 with SelectedIndex 2 gives true.
            e.Row.Attributes("aria-selected") = (e.Row.RowIndex = grd_recursos.SelectedIndex).ToString().ToLowerInvariant()
            e.Row.Attributes("style") = "cursor:pointer;"
        End If
    End Sub

    ''' <summary>
    ''' Rows post Select$ arguments from their own client script, so each data row's argument is
    ''' registered for event validation here. RegisterForEventValidation is only allowed while
    ''' rendering, so it must run before MyBase.Render.
    ''' </summary>
    Protected Overrides Sub Render(ByVal p_obj_writer As System.Web.UI.HtmlTextWriter)
        For Each l_row_recurso As GridViewRow In grd_recursos.Rows
            If l_row_recurso.RowType = DataControlRowType.DataRow Then
                Page.ClientScript.RegisterForEventValidation(grd_recursos.UniqueID, "Select$" & l_row_recurso.RowIndex.ToString())
            End If
        Next

        MyBase.Render(p_obj_writer)
    End Sub

    '<---------------------------------FUNCIONES PRIVADAS---------------------------------> 

    Private Sub s_guardarRecurso()
        ' Validates the form, writes one resource through Aplicacion and then redirects, so the
        ' page reloads the stored data.
        Dim l_bln_esNuevoRecurso As Boolean
        Dim l_bln_archivoCorresponde As Boolean
        Dim l_str_archivo As String
        Dim l_str_clave As String
        Dim l_str_valor As String
        Dim l_dtt_recursosExistentes As DataTable
        Dim l_lst_archivosTexto As List(Of String)
        Dim l_str_archivoEncontrado As String

        ' An id of 0 means a new resource and any other value means an edit; each case requires
        ' its own permission.
        l_bln_esNuevoRecurso = uc_recurso.a_int_idRegistroSeleccionado = 0
        If l_bln_esNuevoRecurso AndAlso Not m_bln_puedeCrear Then
            Exit Sub
        End If

        If Not l_bln_esNuevoRecurso AndAlso Not m_bln_puedeEditar Then
            Exit Sub
        End If

        ' A new resource takes file and key from the trimmed form fields; an edit uses the
        ' selected ones from ViewState, so the form cannot change them.
        l_str_archivo = If(l_bln_esNuevoRecurso, uc_recurso.Archivo.Trim(), a_str_archivoSeleccionado)
        l_str_clave = If(l_bln_esNuevoRecurso, uc_recurso.Clave.Trim(), a_str_claveSeleccionada)
        l_str_valor = uc_recurso.Valor

        ' Checks run in the order archivo, clave, valor, length, and the first one that fails sets
        ' its message and stops.
        If String.IsNullOrWhiteSpace(l_str_archivo) Then
            uc_recurso.Mensaje = f_str_recursoGui("archivoRecursoObligatorio")
            Exit Sub
        End If

        If String.IsNullOrWhiteSpace(l_str_clave) Then
            uc_recurso.Mensaje = f_str_recursoGui("claveRecursoObligatoria")
            Exit Sub
        End If

        If String.IsNullOrWhiteSpace(l_str_valor) Then
            uc_recurso.Mensaje = f_str_recursoGui("valorRecursoObligatorio")
            Exit Sub
        End If

        ' A value of 1001 characters is rejected and one of exactly 1000 is accepted; the value
        ' itself is not trimmed.
        If l_str_valor.Length > 1000 Then
            uc_recurso.Mensaje = f_str_recursoGui("valorRecursoMaximoCaracteres")
            Exit Sub
        End If

        ' Reloading from Aplicacion, rather than using the Session table, lets the duplicate check
        ' see the stored entries. This call also refreshes the Session file list that is read
        ' next, and it overwrites Mensaje.
        l_dtt_recursosExistentes = f_dtt_cargarTodosLosRecursos()
        l_lst_archivosTexto = TryCast(Session(c_str_claveSesionArchivosTexto), List(Of String))

        l_bln_archivoCorresponde = False

        ' The file must equal an accepted name, ignoring case, and the listed spelling then
        ' replaces the typed one. For example, typed ETIQUETAS becomes the listed etiquetas.
        If l_lst_archivosTexto IsNot Nothing Then
            For Each l_str_archivoEncontrado In l_lst_archivosTexto
                If String.Equals(l_str_archivoEncontrado, l_str_archivo, StringComparison.OrdinalIgnoreCase) Then
                    l_str_archivo = l_str_archivoEncontrado
                    l_bln_archivoCorresponde = True
                    Exit For
                End If
            Next
        End If

        If Not l_bln_archivoCorresponde Then
            uc_recurso.Mensaje = f_str_recursoGui("archivoRecursoTextoRequerido")
            Exit Sub
        End If

        ' Duplicates are checked only for new resources, comparing file and key without regard to
        ' case; an edit skips this check.
        If l_bln_esNuevoRecurso AndAlso f_bol_existeRecurso(l_dtt_recursosExistentes, l_str_archivo, l_str_clave) Then
            uc_recurso.Mensaje = f_str_recursoGui("claveRecursoYaExiste")
            Exit Sub
        End If

        ' Only ArgumentException is caught here; its message is formatted into
        ' errorConfirmarRecurso and the whole text is HTML-encoded before display. Other
        ' exceptions propagate.
        Try
            Aplicacion.s_guardarTextoRecurso(l_str_archivo, l_str_clave, l_str_valor, f_str_licencia(True), f_int_usuarioActual())
        Catch l_exc_argumento As ArgumentException
            uc_recurso.Mensaje = Server.HtmlEncode(String.Format(f_str_recursoGui("errorConfirmarRecurso"), l_exc_argumento.Message))
            Exit Sub
        End Try

        Dim l_str_codigoGuardado As String = If(l_bln_esNuevoRecurso, "1", "2")
        Dim l_str_urlRecursoGuardado As String

        ' File and key are URL-encoded so characters such as & or spaces reach Page_Load intact.
        l_str_urlRecursoGuardado = "gui_recursoMantenimiento.aspx?archivo=" & Server.UrlEncode(l_str_archivo) &
                                   "&clave=" & Server.UrlEncode(l_str_clave) &
                                   "&guardado=" & l_str_codigoGuardado

        ' Redirect with False does not abort the thread; CompleteRequest skips the rest of the
        ' pipeline instead.
        Response.Redirect(l_str_urlRecursoGuardado, False)
        Context.ApplicationInstance.CompleteRequest()
    End Sub

    ''' <summary>
    ''' Rebuilds the resource table from Aplicacion and stores it, plus the accepted file list, in
    ''' Session. It also sets uc_recurso.Mensaje, so a caller that wants another message must set it
    ''' afterwards.
    ''' </summary>
    Private Function f_dtt_cargarTodosLosRecursos() As DataTable
        Dim l_dtt_recursos As DataTable
        Dim l_obj_resultadoRecursos As Modelos.Utilitario.ResultadoRecursosArchivo
        Dim l_lst_archivos As List(Of String)
        Dim l_row_fila As DataRow

        l_dtt_recursos = f_dtt_crearTablaRecursos()
        l_obj_resultadoRecursos = Aplicacion.f_obj_obtenerTodosLosTextosRecursos()

        For Each l_rec_recurso As Modelos.Utilitario.RecursoArchivo In l_obj_resultadoRecursos.m_lst_recursos
            l_row_fila = l_dtt_recursos.NewRow()
            l_row_fila("Archivo") = l_rec_recurso.m_str_archivo
            l_row_fila("Clave") = l_rec_recurso.m_str_key
            l_row_fila("Valor") = l_rec_recurso.m_str_valor

            l_dtt_recursos.Rows.Add(l_row_fila)
        Next

        Session(c_str_claveSesionRecursos) = l_dtt_recursos
        l_lst_archivos = New List(Of String)

        ' The accepted files are all resource files minus the ignored ones, compared without case.
        ' The list feeds both the file selector in uc_recurso and the save check.
        For Each l_str_archivo As String In Aplicacion.f_lst_obtenerArchivosRecursos()
            If Not f_bol_contieneTexto(l_obj_resultadoRecursos.m_lst_archivosIgnorados, l_str_archivo) Then
                l_lst_archivos.Add(l_str_archivo)
            End If
        Next

        Session(c_str_claveSesionArchivosTexto) = l_lst_archivos
        uc_recurso.s_enlazarArchivos(l_lst_archivos)

        ' Message priority is no files at all, then skipped files with their count, then an empty
        ' table; otherwise the message is cleared. For example, 3 files with 1 ignored shows
        ' archivosRecursosOmitidos with 1 even when rows exist.
        If l_obj_resultadoRecursos.m_int_cantidadArchivos = 0 Then
            uc_recurso.Mensaje = f_str_recursoGui("sinRecursosDisponibles")
        ElseIf l_obj_resultadoRecursos.m_lst_archivosIgnorados.Count > 0 Then
            uc_recurso.Mensaje = String.Format(f_str_recursoGui("archivosRecursosOmitidos"), l_obj_resultadoRecursos.m_lst_archivosIgnorados.Count)
        ElseIf l_dtt_recursos.Rows.Count = 0 Then
            uc_recurso.Mensaje = f_str_recursoGui("sinRecursosMostrar")
        Else
            uc_recurso.Mensaje = String.Empty
        End If

        Return l_dtt_recursos
    End Function

    ''' <summary>
    ''' Returns the cached table. When Session holds none, for example after expiry, it reloads,
    ''' which also resets the message and the file list.
    ''' </summary>
    Private Function f_dtt_obtenerRecursosSesion() As DataTable
        Dim l_dtt_recursos As DataTable

        l_dtt_recursos = TryCast(Session(c_str_claveSesionRecursos), DataTable)
        If l_dtt_recursos Is Nothing Then
            l_dtt_recursos = f_dtt_cargarTodosLosRecursos()
        End If

        Return l_dtt_recursos
    End Function

    ''' <summary>
    ''' These column names are the ones used by every filter, lookup and grid data key.
    ''' </summary>
    Private Function f_dtt_crearTablaRecursos() As DataTable
        Dim l_dtt_recursos As DataTable

        l_dtt_recursos = New DataTable()
        l_dtt_recursos.Columns.Add("Archivo", GetType(String))
        l_dtt_recursos.Columns.Add("Clave", GetType(String))
        l_dtt_recursos.Columns.Add("Valor", GetType(String))

        Return l_dtt_recursos
    End Function

    ''' <summary>
    ''' Clone copies only the columns, and ImportRow copies each row that passes all three filters,
    ''' so the source table is left unchanged.
    ''' </summary>
    Private Function f_dtt_filtrarRecursos(ByVal p_dtt_recursos As DataTable, ByVal p_str_archivo As String, ByVal p_str_clave As String, ByVal p_str_valor As String) As DataTable
        Dim l_dtt_filtrado As DataTable

        l_dtt_filtrado = p_dtt_recursos.Clone()

        For Each l_row_fila As DataRow In p_dtt_recursos.Rows
            If f_bol_coincide(l_row_fila("Archivo").ToString(), p_str_archivo) AndAlso
               f_bol_coincide(l_row_fila("Clave").ToString(), p_str_clave) AndAlso
               f_bol_coincide(l_row_fila("Valor").ToString(), p_str_valor) Then
                l_dtt_filtrado.ImportRow(l_row_fila)
            End If
        Next

        Return l_dtt_filtrado
    End Function

    Private Function f_bol_coincide(ByVal p_str_texto As String, ByVal p_str_filtro As String) As Boolean
        ' A blank filter matches anything. Otherwise the trimmed filter must occur anywhere in the
        ' text, ignoring case under the current culture; for example the filter " err " matches
        ' "Error de red".
        Return String.IsNullOrWhiteSpace(p_str_filtro) OrElse
               p_str_texto.IndexOf(p_str_filtro.Trim(), StringComparison.CurrentCultureIgnoreCase) >= 0
    End Function

    ''' <summary>
    ''' Exact match on file and key with case ignored; used to reject duplicates when creating.
    ''' </summary>
    Private Function f_bol_existeRecurso(ByVal p_dtt_recursos As DataTable,
                                         ByVal p_str_archivo As String,
                                         ByVal p_str_clave As String) As Boolean
        For Each l_row_fila As DataRow In p_dtt_recursos.Rows
            If String.Equals(l_row_fila("Archivo").ToString(), p_str_archivo, StringComparison.OrdinalIgnoreCase) AndAlso
               String.Equals(l_row_fila("Clave").ToString(), p_str_clave, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Case-insensitive membership test used to drop ignored files.
    ''' </summary>
    Private Function f_bol_contieneTexto(ByVal p_lst_textos As List(Of String), ByVal p_str_texto As String) As Boolean
        For Each l_str_texto As String In p_lst_textos
            If String.Equals(l_str_texto, p_str_texto, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Binds the grid and the record-range label. The page size comes from the user setting, a page
    ''' past the end falls back to page 0, and a selected row forces the page that contains it.
    ''' </summary>
    Private Sub s_enlazarGrilla(ByVal p_dtt_recursos As DataTable)
        Dim l_int_registroActual As Integer
        Dim l_int_desde As Integer
        Dim l_int_hasta As Integer

        grd_recursos.PageSize = f_int_numeroRegistrosGrilla()

        ' For example, page size 10, PageIndex 3 and 25 rows gives 30 >= 25, so the grid returns
        ' to page 0.
        If grd_recursos.PageIndex > 0 AndAlso (grd_recursos.PageIndex * grd_recursos.PageSize) >= p_dtt_recursos.Rows.Count Then
            grd_recursos.PageIndex = 0
        End If

        l_int_registroActual = f_int_indiceRecurso(p_dtt_recursos, a_str_archivoSeleccionado, a_str_claveSeleccionada)

        ' For example, row index 23 with page size 10 selects page 2 and, after binding,
        ' SelectedIndex 3.
        If l_int_registroActual >= 0 Then
            grd_recursos.PageIndex = l_int_registroActual \ grd_recursos.PageSize
        End If

        grd_recursos.DataSource = p_dtt_recursos
        grd_recursos.DataBind()
        ' SelectedIndex is relative to the current page and is set after DataBind; -1 leaves no
        ' row selected.
        grd_recursos.SelectedIndex = If(l_int_registroActual >= 0, l_int_registroActual Mod grd_recursos.PageSize, -1)

        If p_dtt_recursos.Rows.Count = 0 Then
            lbl_registros.Text = f_str_recursoGui("recursosRegistrosVacios")
        Else
            ' The range is 1-based: page 2 (index 2) of size 10 with 25 rows shows 21 to 25 of 25.
            l_int_desde = (grd_recursos.PageIndex * grd_recursos.PageSize) + 1
            l_int_hasta = Math.Min(l_int_desde + grd_recursos.PageSize - 1, p_dtt_recursos.Rows.Count)
            lbl_registros.Text = String.Format(f_str_recursoGui("recursosRegistrosRango"), l_int_desde, l_int_hasta, p_dtt_recursos.Rows.Count)
        End If
    End Sub

    ''' <summary>
    ''' The index is taken from the same filtered table that is bound, so it maps onto grid pages.
    ''' The result is -1 when nothing is selected or the filters hide the entry.
    ''' </summary>
    Private Function f_int_indiceRecurso(ByVal p_dtt_recursos As DataTable, ByVal p_str_archivo As String, ByVal p_str_clave As String) As Integer
        If String.IsNullOrEmpty(p_str_archivo) OrElse String.IsNullOrEmpty(p_str_clave) Then
            Return -1
        End If

        For Each l_row_fila As DataRow In p_dtt_recursos.Rows
            If String.Equals(l_row_fila("Archivo").ToString(), p_str_archivo, StringComparison.OrdinalIgnoreCase) AndAlso
               String.Equals(l_row_fila("Clave").ToString(), p_str_clave, StringComparison.OrdinalIgnoreCase) Then
                Return p_dtt_recursos.Rows.IndexOf(l_row_fila)
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Finds the entry by file and key with case ignored, stores the table's own spelling as the
    ''' selection and shows it in detalle. The grid is rebound with the saved filters, so an entry
    ''' they hide leaves no grid row selected.
    ''' </summary>
    Private Sub s_seleccionarRecurso(ByVal p_str_archivo As String, ByVal p_str_clave As String, ByVal p_dtt_recursos As DataTable)
        For Each l_row_fila As DataRow In p_dtt_recursos.Rows
            If String.Equals(l_row_fila("Archivo").ToString(), p_str_archivo, StringComparison.OrdinalIgnoreCase) AndAlso
               String.Equals(l_row_fila("Clave").ToString(), p_str_clave, StringComparison.OrdinalIgnoreCase) Then
                a_str_archivoSeleccionado = l_row_fila("Archivo").ToString()
                a_str_claveSeleccionada = l_row_fila("Clave").ToString()

                uc_recurso.s_enlazarRecurso(a_str_archivoSeleccionado, a_str_claveSeleccionada, l_row_fila("Valor").ToString())
                uc_recurso.a_enu_estadoFormulario = enu_estadoFormulario.detalle
                uc_recurso.Mensaje = String.Empty

                Call s_enlazarGrilla(f_dtt_filtrarRecursos(p_dtt_recursos, a_str_filtroArchivo, a_str_filtroClave, a_str_filtroValor))

                Exit Sub
            End If
        Next

        ' The message is set after s_establecerEstadoBuscar because that call clears it.
        Call s_establecerEstadoBuscar(p_dtt_recursos, True)
        uc_recurso.Mensaje = f_str_recursoGui("recursoNoEncontrado")
    End Sub

    ''' <summary>
    ''' Resets to search: clears the selection, puts the saved filters back into the form fields and
    ''' rebinds the filtered grid. p_bol_restaurarPagina returns to page 0, and
    ''' p_bol_conservarMensaje keeps the message that was showing on entry.
    ''' </summary>
    Private Sub s_establecerEstadoBuscar(ByVal p_dtt_recursos As DataTable, Optional ByVal p_bol_restaurarPagina As Boolean = True, Optional ByVal p_bol_conservarMensaje As Boolean = False)
        Dim l_str_mensajeActual As String

        ' Read before the form is reset, since the reset overwrites Mensaje.
        l_str_mensajeActual = uc_recurso.Mensaje

        a_str_archivoSeleccionado = String.Empty
        a_str_claveSeleccionada = String.Empty

        uc_recurso.a_int_idRegistroSeleccionado = 0
        uc_recurso.a_enu_estadoFormulario = enu_estadoFormulario.busqueda
        uc_recurso.Archivo = a_str_filtroArchivo
        uc_recurso.Clave = a_str_filtroClave
        uc_recurso.Valor = a_str_filtroValor
        uc_recurso.Mensaje = If(p_bol_conservarMensaje, l_str_mensajeActual, String.Empty)

        If p_bol_restaurarPagina Then
            grd_recursos.PageIndex = 0
        End If

        Call s_enlazarGrilla(f_dtt_filtrarRecursos(p_dtt_recursos, a_str_filtroArchivo, a_str_filtroClave, a_str_filtroValor))
        Call s_actualizarBotones()
    End Sub

    ''' <summary>
    ''' Copies the form fields into the ViewState filters; callers do this only while the fields
    ''' hold search terms.
    ''' </summary>
    Private Sub s_guardarFiltros()
        a_str_filtroArchivo = uc_recurso.Archivo
        a_str_filtroClave = uc_recurso.Clave
        a_str_filtroValor = uc_recurso.Valor
    End Sub

    Private Sub s_inicializarPermisos()
        Dim l_obj_seguridad As New Seguridad

        ' The current role is converted with CInt, so it must be numeric text.
        l_obj_seguridad.s_setPermisos(CInt(f_str_rolActual()))

        m_bln_puedeBuscar = l_obj_seguridad.f_bln_tienePermiso("gui_recursoMantenimiento", "buscar")
        m_bln_puedeCrear = l_obj_seguridad.f_bln_tienePermiso("gui_recursoMantenimiento", "crear")
        m_bln_puedeEditar = l_obj_seguridad.f_bln_tienePermiso("gui_recursoMantenimiento", "editar")
        m_bln_puedeMigrar = l_obj_seguridad.f_bln_tienePermiso("gui_recursoMantenimiento", "migrar")

        ' uc_recurso receives the same flags; migrar stays on the page because only the Migrar
        ' button uses it.
        uc_recurso.a_bln_puedeBuscar = m_bln_puedeBuscar
        uc_recurso.a_bln_puedeCrear = m_bln_puedeCrear
        uc_recurso.a_bln_puedeEditar = m_bln_puedeEditar
    End Sub

    Private Sub s_actualizarBotones()
        Dim l_bol_sinSeleccion As Boolean

        ' While the form is in edicion every toolbar button is disabled, so the user must save or
        ' cancel first.
        l_bol_sinSeleccion = uc_recurso.a_enu_estadoFormulario = enu_estadoFormulario.edicion

        imbNuevo.Enabled = m_bln_puedeCrear AndAlso Not l_bol_sinSeleccion
        ' Editar also needs a selected file and key.
        imbEditar.Enabled = m_bln_puedeEditar AndAlso
                            Not l_bol_sinSeleccion AndAlso
                            Not String.IsNullOrEmpty(a_str_archivoSeleccionado) AndAlso
                            Not String.IsNullOrEmpty(a_str_claveSeleccionada)
        imbBuscar.Enabled = m_bln_puedeBuscar AndAlso Not l_bol_sinSeleccion
        imbActualizar.Enabled = m_bln_puedeBuscar AndAlso Not l_bol_sinSeleccion
        imbMigrar.Enabled = m_bln_puedeMigrar AndAlso Not l_bol_sinSeleccion
    End Sub

    Private Sub s_registrarPostBackControles()
        Dim l_scr_manager As ScriptManager

        l_scr_manager = ScriptManager.GetCurrent(Me.Page)
        ' Without a ScriptManager nothing is registered and the buttons post back as ordinary
        ' controls.
        If l_scr_manager Is Nothing Then
            Exit Sub
        End If

        l_scr_manager.RegisterPostBackControl(imbNuevo)
        l_scr_manager.RegisterPostBackControl(imbEditar)
        l_scr_manager.RegisterPostBackControl(imbBuscar)
        l_scr_manager.RegisterPostBackControl(imbActualizar)
        l_scr_manager.RegisterPostBackControl(imbMigrar)
    End Sub

    Private Function f_str_recursoGui(ByVal p_str_clave As String) As String
        ' All labels of this page come from the res_etiquetas_gui resource file.
        Return f_str_textoDesdeArchivoRecurso("res_etiquetas_gui", p_str_clave)
    End Function
End Class
End Namespace
