' Runs the list-and-form maintenance page for the catalogo_otro table: a grid of records, a tabbed
' MultiView holding the main form and related controls, an information panel and a toolbar.
' Page_PreInit picks the master page from the layout preference. Page_Init then takes the table
' name from the URL and builds the views, so the dynamic controls exist on every request before
' postback events fire. Page_Load sets button permissions and, on the first request only, applies
' URL parameters and binds the grid. Grid binding, selection and deletion all share the selected
' id kept in ViewState and the main form control in m_obj_formulario.
Imports System.Data.Common
Imports System.Resources
Imports System.Web
Imports System.Web.Services
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica.Aplicacion
Imports webFunciones
Imports controles
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace samm_web
Partial Class frm_cat_catalogo_otro
    Inherits FormularioASPX

    ''' <summary>
    ''' Vista multiple que contiene las vistas del formulario
    ''' </summary>
    Dim m_mvw As MultiView


    ''' <summary>
    ''' Main form user control, set only in s_crearViews when a functionality row's nombreControl
    ''' equals m_str_tabla; almost every handler dereferences it, and it is hooked so its
    ''' ActualizaGrilla event rebinds the grid.
    ''' </summary>
    Dim m_obj_formulario As formularioASCX

    ''' <summary>
    ''' Page file name without ".aspx", e.g. "/x/frm_cat_catalogo_otro.aspx" gives
    ''' "frm_cat_catalogo_otro"; it names the main form view and control and is passed in popup,
    ''' link and export parameters.
    ''' </summary>
    Dim m_str_tabla As String

    ''' <summary>
    ''' Delete permission recomputed on every request by s_inicializarBotones;
    ''' s_seleccionarItemGrilla combines it with the default-record check.
    ''' </summary>
    Dim m_bln_puedeEliminar As Boolean
    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; when the key is absent the Nothing value
    ''' converts to 0, which throughout the page means no record is selected.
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
	'''		Evento que se desencadena antes del evento Init.
	''' </summary>
	Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
		' Must run before s_inicializarControles, because view creation and control loading look
		' functionalities up by this name.
		Me.m_str_tabla = Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0)

        ' Building the controls in Init lets the dynamic views be recreated before view state
        ' loads; as a result, on postbacks the selected id still reads 0 at this point.
        Me.s_inicializarControles()
        MyBase.popup = Me.popupInterno
    End Sub

    ''' <summary>
    '''     Procedimiento que se ejecuta cuando se carga el formulario
    ''' </summary>
    ''' <param name="sender">Objeto que desencadena el evento</param>
    ''' <param name="e">Argumentos adicionales del evento</param>
	Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
		' Runs on postbacks too, since the enabled state and the form's
		' puedeBuscar/puedeCrear/puedeEditar flags are recomputed from the current role each
		' request.
		Me.s_inicializarBotones()
        If Not Page.IsPostBack Then
            ' URL parameters go first because they set the grid filter that s_enlazarGrilla reads
            ' when called with Nothing arguments.
            Me.s_parametrosURL()
            Me.s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

	Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
		' The toolbar's command argument is pipe-separated; s_accionBarra uses its second field as
		' both resource key and control name.
		Me.s_accionBarra(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
	End Sub

	''' <summary>
	'''     Procedimiento que desencadena el evento ServerClick del boton imbBuscar
	''' </summary>
	Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
		' The button toggles: while the form is already in search mode a click runs the search
		' with the form's filter; otherwise it switches the form to search mode and clears the
		' selection.
		If Me.m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando Then
            Me.s_estadoInicial()
            Me.s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", Me.m_obj_formulario.f_str_obtenerFiltro()))
            Me.m_obj_formulario.Focus()
        Else
            Me.m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando
            Me.a_int_idRegistroSeleccionado = 0
            Me.s_llenarInformacion()
            Me.s_estadoInicial()
        End If
	End Sub

	''' <summary>
	'''     Procedimiento que desencadena el evento ServerClick del boton imbNuevo
	''' </summary>
	Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
		s_estadoInicial()
		Me.m_obj_formulario.Focus()
		Me.m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.creando
		Me.s_llenarInformacion()
	End Sub


	''' <summary>
	'''     Procedimiento que desencadena el evento ServerClick del boton imbEliminar
	''' </summary>
	Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
		' The delete is only requested here; the popup parameter is "eliminar|message|table|id",
		' and the actual deactivation happens in popup_aceptar once the popup raises aceptar with
		' CommandName "aceptarConfirmar".
		Me.popupInterno.a_str_titulo = Global.website.Resources.res_controles.eliminar
		Me.popupInterno.a_str_control = ""
		Me.popupInterno.a_bol_mostrarSAMM = True
		Me.popupInterno.a_str_parametro = "eliminar|" & Global.website.Resources.res_mensajes.confirmarEliminacion & "|" & Me.m_str_tabla & "|" & Me.a_int_idRegistroSeleccionado
		Me.popupInterno.a_bol_visible = True
		' Refreshing upp_barra sends the now-visible popup back in a partial postback.
		CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
	End Sub

	''' <summary>
	''' Writes the opposite of the current layout into the samm_disposicionPantalla cookie
	''' (horizontal gives "1", read as vertical), then redirects to the same URL so Page_PreInit and
	''' s_crearViews load the other master page and form variant.
	''' </summary>
	Protected Sub imbGirar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
		Dim cookieGirar As HttpCookie

		If f_bol_formularioHorizontal() Then
            cookieGirar = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cookieGirar = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        cookieGirar.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cookieGirar)
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' The master page can only be chosen in PreInit: preference "1" gives vertical, any other
    ''' non-empty value gives horizontal, and a missing preference defaults to vertical.
    ''' </summary>
    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
            If f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If


    End Sub

    ''' <summary>
    ''' Event-handler form of s_mostrarTab; the command argument carries the control name of the tab
    ''' to show.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
		s_mostrarTab(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
	End Sub

    ''' <summary>
    ''' Selects a record by id, e.g. from a grid click, a URL id or after saving, and refreshes
    ''' every dependent part: active tab, info panel, toolbar links, tab links and the delete
    ''' button.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' View IDs are "svw_" plus the control name, so dropping the first four characters
        ' recovers the name, e.g. "svw_frm_cat_catalogo_otro" gives "frm_cat_catalogo_otro"; this
        ' rebinds the currently shown tab to the new id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        ' Entries are "name,querystring" joined by "|"; for id 15 the first is
        ' "archivos,t=arc&tab=<table>&id=15".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|" & "precios,t=pre&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|"
		Me.barraHerramientas.a_bln_inhabilitarTodos = False
		Me.barraHerramientas.s_enlazar(True)
        Me.Tabs.s_habilitarLinks(Me.a_int_idRegistroSeleccionado)
		If m_bln_puedeEliminar Then
			' Delete stays disabled for a record that f_bln_registroPorDefecto flags from the
			' form's uid; a Nothing uid is passed as an empty string.
			CType(imbEliminar, ImageButton).Enabled = Not f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
			CType(imbEliminar, ImageButton).Enabled = False
		End If
		' Both panels are updated so the new button and toolbar state reach the browser during a
		' partial postback.
		CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
		CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

	End Sub


	''' <summary>
	''' Sorting clears the selection and returns the form to its main tab through s_estadoInicial.
	''' </summary>
	Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
		s_estadoInicial()

	End Sub

	''' <summary>
	''' Paging resets the selection the same way sorting does.
	''' </summary>
	Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
		s_estadoInicial()
	End Sub

    ''' <summary>
    ''' Every permission check uses the page file name as the security key for the current role.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim obj_seguridad As New samm_logica.Seguridad

        obj_seguridad.s_setPermisos(f_str_rolActual)

        m_bln_puedeEliminar = obj_seguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        CType(Me.imbImprimir, BotonImagen).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        CType(Me.imbExportar, BotonImagen).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        CType(Me.imbDuplicar, BotonImagen).ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")

        CType(Me.imbBuscar, BotonImagen).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")

        Me.m_obj_formulario.a_bln_puedeBuscar = CType(Me.imbBuscar, BotonImagen).Enabled
        If Not IsPostBack Then
            ' Client-side handlers return false, so these buttons open popup windows without
            ' posting back.
            CType(Me.imbImprimir, BotonImagen).OnClientClick = "javascript: popup_ventanaNuevo('" & Me.m_str_tabla & "','imp');return false;"
        End If

        ' When the current company is not a leaf and the table is multi-company, creating and
        ' duplicating are disabled whatever the role allows, while sharing keeps its markup state.
        If f_bln_empresaActualEsHoja() Then
            CType(Me.imbNuevo, BotonImagen).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            CType(Me.imbCompartir, BotonImagen).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            CType(Me.imbDuplicar, BotonImagen).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")

        Else
            If f_bol_tablaMultiempresa("cat_catalogo.otro") Then
                CType(Me.imbNuevo, BotonImagen).Enabled = False
                CType(Me.imbDuplicar, BotonImagen).Enabled = False
            Else
                CType(Me.imbNuevo, BotonImagen).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                CType(Me.imbCompartir, BotonImagen).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
                CType(Me.imbDuplicar, BotonImagen).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")

            End If
        End If
        ' Read after the branch above so the form gets the final enabled state of the New button.
        Me.m_obj_formulario.a_bln_puedeCrear = CType(Me.imbNuevo, BotonImagen).Enabled

        CType(Me.imbCompartir, BotonImagen).OnClientClick = "javascript: popup_ventanaNuevo('" & Me.m_str_tabla & "','com');return false;"

        Me.m_obj_formulario.a_bln_puedeEditar = obj_seguridad.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The icon shows the orientation a click switches to, matching the toggle in
        ' imbGirar_Click.
        If f_bol_formularioHorizontal() Then
            CType(Me.imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(Me.imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help page receives the form's file name, keeping only the part before any "?".
        CType(Me.imbAyuda, BotonImagen).OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        CType(Me.imbColumnas, BotonImagen).OnClientClick = "javascript: popup_ventanaNuevo('" & Me.m_str_tabla & "','col');return false;"
    End Sub

    ''' <summary>
    '''     Procedimiento que enlaza a los controles los datos sobre los cuales va a operar el formulario
    ''' </summary>
    Public Sub s_inicializarControles()
        ' The views must exist before the MultiView is placed into the master's cph_general
        ' placeholder; the initial state is applied only on the first request because on postbacks
        ' the restored state applies.
        Me.s_crearViews()
        Me.s_llenarInformacion()
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(Me.m_mvw)
        Me.Tabs.s_enlazar()
        Me.barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            Me.s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' The info panel gets the record summary rendered as plain HTML, plus the table name and id
    ''' for its own lookup in s_eligeTabla.
    ''' </summary>
    Public Sub s_llenarInformacion()


        Me.infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        Me.infPrincipal.a_str_tabla = Me.m_str_tabla
        Me.infPrincipal.a_int_id = Me.a_int_idRegistroSeleccionado
        Me.infPrincipal.s_eligeTabla()

    End Sub

    ''' <summary>
    ''' Loads the selected record for the current user and lays out two label/value pairs, name and
    ''' code, in a single-cell table separated by line breaks.
    ''' </summary>
    Public Function f_tbl_Informacion() As System.Web.UI.WebControls.Table
        Dim tblResultado As New Table
        Dim tblFila As New TableRow
        Dim tblCelda As New TableCell

        Dim lblTitulo As Label
        Dim lblEtiqueta As Label
        Dim obj_catalogo_otro As New cat_catalogo_otro(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual)

        tblCelda.Controls.Add(New LiteralControl("<br/>"))

        lblTitulo = New Label
        lblEtiqueta = New Label
        lblTitulo.CssClass = "lbl_textoInformacion"
        lblEtiqueta.CssClass = "lbl_etiquetaInformacion"
        lblEtiqueta.Text = Global.website.Resources.res_metadata.cat_catalogo_otro_catalogo_otro & ": "
        lblTitulo.Text = obj_catalogo_otro.a_str_catalogo_otro

        tblCelda.Controls.Add(lblEtiqueta)
        tblCelda.Controls.Add(New LiteralControl("<br/>"))
        tblCelda.Controls.Add(lblTitulo)
        tblCelda.Controls.Add(New LiteralControl("<br/>"))

        lblTitulo = New Label
        lblEtiqueta = New Label
        lblTitulo.CssClass = "lbl_textoInformacion"
        lblEtiqueta.CssClass = "lbl_etiquetaInformacion"
        lblEtiqueta.Text = Global.website.Resources.res_metadata.cat_catalogo_catalogo_codigo & ": "
        lblTitulo.Text = obj_catalogo_otro.a_str_catalogo_codigo

        tblCelda.Controls.Add(lblEtiqueta)
        tblCelda.Controls.Add(New LiteralControl("<br/>"))
        tblCelda.Controls.Add(lblTitulo)


        tblFila.Controls.Add(tblCelda)
        tblResultado.Controls.Add(tblFila)

        Return tblResultado
    End Function

    ''' <summary>
    ''' Activates the view named "svw_" plus the given name, then calls the same-named control's
    ''' public s_enlazar through reflection, passing the selected id.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
		Dim dlg_metodoInicializar As System.Reflection.MethodInfo
		Dim obj_control As Object

		Me.m_mvw.SetActiveView(Me.m_mvw.FindControl("svw_" & p_str_nombreControl))

		' The views are the MultiView's only children, so the active view index also indexes
		' Controls.
		obj_control = (Me.m_mvw.Controls(Me.m_mvw.ActiveViewIndex)).FindControl(p_str_nombreControl)

		dlg_metodoInicializar = obj_control.GetType.GetMethod("s_enlazar")

		Try

			dlg_metodoInicializar.Invoke(obj_control, New Object() {Me.a_int_idRegistroSeleccionado})

		Catch ex As Exception
			' Reflection wraps an exception thrown inside s_enlazar in a
			' TargetInvocationException, so the inner exception carries the real message.
			Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))

		End Try

	End Sub


    Public Sub s_crearViews()
        Dim obj_view As View
        Dim str_nombreControl As String
        Dim obj_control As Control
        Dim tbl_principal As Table
        Dim tbr_principal As TableRow
        Dim tbc_principal As TableCell
        Dim num_vistas As Integer = 0
        Dim img_adorno As Image
        Dim dtt_funcionalidades As DataTable
        ' Finds the id_tipofuncionalidad=3 row for this page (single quotes doubled for the SQL
        ' literal); its id_tipofuncionalidad=1 children, ordered by "orden", each become one view.
        ' With no matching row the MultiView is never created.
        dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=3 and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        Dim int_id_funcionalidad As Integer

        If dtt_funcionalidades.Rows.Count > 0 Then
            int_id_funcionalidad = dtt_funcionalidades.Rows(0)("id")
            dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=1 and id_funcionalidad=" & int_id_funcionalidad, "orden", "", "")
            m_mvw = New MultiView
            For Each dtr_funcionalidades As DataRow In dtt_funcionalidades.Rows

                obj_view = New View
                obj_view.ID = "svw_" & dtr_funcionalidades("nombreControl")

                tbl_principal = New Table
                tbl_principal.CellPadding = 0
                tbl_principal.CellSpacing = 0
                tbl_principal.Width = New Unit(100, UnitType.Percentage)

                tbr_principal = New TableRow
                tbc_principal = New TableCell
                tbc_principal.ColumnSpan = 3
                tbc_principal.CssClass = "tbl_marcoFormulario"

                ' Related controls load from ~/controles/cat/. The row matching the page name is
                ' the main form, loaded from formsH or formsV using the same preference mapping as
                ' Page_PreInit.
                If dtr_funcionalidades("nombreControl") <> m_str_tabla Then
                    str_nombreControl = dtr_funcionalidades("nombreControl")
                    obj_control = Me.LoadControl("~/controles/cat/" & str_nombreControl & ".ascx")

                Else
                    str_nombreControl = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then

                        If f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            obj_control = Me.LoadControl("~/controles/formsH/" & str_nombreControl & ".ascx")
                        Else
                            obj_control = Me.LoadControl("~/controles/formsV/" & str_nombreControl & ".ascx")
                        End If

                    Else
                        obj_control = Me.LoadControl("~/controles/formsV/" & str_nombreControl & ".ascx")

                    End If

                    m_obj_formulario = obj_control
                    ' Hooking ActualizaGrilla lets the form ask for a grid rebind, e.g. with
                    ' command "guardarregistro" after saving.
                    AddHandler CType(obj_control, formularioASCX).ActualizaGrilla, AddressOf Me.s_enlazarGrilla

                End If
                ' The ID equals the row's name so s_mostrarTab can find the control by the same
                ' name it uses for the view.
                obj_control.ID = str_nombreControl

                tbc_principal.Controls.Add(obj_control)

                tbr_principal.Controls.Add(tbc_principal)
                tbl_principal.Controls.Add(tbr_principal)

                'Información complementaria inferior

                tbr_principal = New TableRow
                ' The footer row has an 8-pixel image cell at each side and a middle cell, which
                ' is why the content cell above spans 3 columns.
                tbc_principal = New TableCell
                img_adorno = New Image
                img_adorno.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tbc_principal.Controls.Add(img_adorno)
                tbc_principal.HorizontalAlign = HorizontalAlign.Left
                tbc_principal.Width = New Unit(8, UnitType.Pixel)

                tbr_principal.Controls.Add(tbc_principal)

                tbc_principal = New TableCell
                tbc_principal.CssClass = "td_pieFormulario"

                tbr_principal.Controls.Add(tbc_principal)

                tbc_principal = New TableCell
                img_adorno = New Image
                img_adorno.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tbc_principal.Controls.Add(img_adorno)
                tbc_principal.HorizontalAlign = HorizontalAlign.Right
                tbc_principal.Width = New Unit(8, UnitType.Pixel)

                tbr_principal.Controls.Add(tbc_principal)

                tbl_principal.Controls.Add(tbr_principal)

                obj_view.Controls.Add(tbl_principal)
                m_mvw.Views.Add(obj_view)
                num_vistas = num_vistas + 1
            Next
            ' The view with the lowest "orden" is shown until s_mostrarTab picks another.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If

    End Sub

    ''' <summary>
    '''     Procedimiento que enlaza los datos con la grilla
    ''' </summary>
    ''' <param name="sender">Objecto que desencadena el Evento</param>
    ''' <param name="e">Argumentos adicionales del evento</param>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
		' Chooses the filter by command: "actualizagrilla" uses the search filter in the argument,
		' "guardarregistro" keeps the grid's filter and selects the saved record, and Nothing or
		' non-command args keep the grid's filter. Any other command name leaves the filter empty.
		Dim dtt_resultado As DataTable
		Dim str_filtro As String = ""
        If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                str_filtro = Me.griPrincipal.a_str_filtro

                ' With sorting by fechaModificacion, or no sort column in session, the just-saved
                ' record is newest and therefore first, matching the "fechaModificacion DESC"
                ' order used below.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    Me.griPrincipal.a_int_indiceSeleccionado = 0
                End If

                Me.griPrincipal.a_int_valorSeleccionado = Me.m_obj_formulario.a_int_idRegistroSeleccionado

                Me.s_seleccionarItemGrilla(Me, New CommandEventArgs("", Me.m_obj_formulario.a_int_idRegistroSeleccionado))

            End If
        Else
            str_filtro = Me.griPrincipal.a_str_filtro
        End If

        If str_filtro Is Nothing Then
            str_filtro = ""
        End If
        ' Quote patterns are swapped for tokens before the filter is registered: "'%" and "%'"
        ' first, then lone quotes, e.g. "nombre like '%abc%'" becomes "nombre like
        ' alt_491abcalt_492". Doing the lone-quote swap first would break the pairs.
        CType(Me.imbExportar, BotonImagen).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

		CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query only counts matching rows for the grid's total; the second fetches the
        ' page of rows, limited by f_str_topBusquedas, filtered by company only for a
        ' multi-company table.
        dtt_resultado = cat_catalogo_otro.f_dttcat_catalogo_otros(str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("cat_catalogo.otro"))

        Me.griPrincipal.s_establecerCantidadTotalRegistros(dtt_resultado.Rows(0)("cuenta"))

        dtt_resultado = cat_catalogo_otro.f_dttcat_catalogo_otros(str_filtro, " fechaModificacion DESC ", f_str_topBusquedas(str_filtro, Me.griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("cat_catalogo.otro", False, True, False), IIf(f_bol_tablaMultiempresa("cat_catalogo.otro"), f_str_empresaActual(), ""))
        Me.griPrincipal.a_str_filtro = str_filtro
        Me.griPrincipal.s_enlazar(dtt_resultado, False)
        ' A search returning exactly one row selects it automatically, unless a new record is
        ' being created; otherwise only the info panel is refreshed.
        If dtt_resultado.Rows.Count = 1 And Me.m_obj_formulario.a_enu_estadoFormulario <> samm_logica.enu_estadoFormulario.creando Then
            Me.griPrincipal.a_int_indiceSeleccionado = 0
            Me.s_seleccionarItemGrilla(Me.griPrincipal, New CommandEventArgs("seleccion", dtt_resultado.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
	End Sub

    ''' <summary>
    ''' Clears the selection in the page, grid (index -1) and form. The search-mode reset happens
    ''' only on the first request, so a mode set by the caller during a postback (creando, duplicar)
    ''' survives. It then shows the main tab and disables tab links, delete and the toolbar.
    ''' </summary>
    Public Sub s_estadoInicial()
        Me.a_int_idRegistroSeleccionado = 0
        Me.griPrincipal.a_int_indiceSeleccionado = -1
        Me.griPrincipal.a_int_valorSeleccionado = 0
        Me.m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then
            Me.m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando
        End If
        s_mostrarTab(Me.m_str_tabla)
        Me.Tabs.s_inhabilitarLinks()
        

        CType(Me.imbEliminar, ImageButton).Enabled = False
        Me.barraHerramientas.a_bln_inhabilitarTodos = True
        Me.barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(Me.griPrincipal)

    End Sub

    ''' <summary>
    '''     Procedimiento que muestra en el popup el control asociado a la acción de la barra de herramientas
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim cultura As String
        Dim RecursoStringParams As ResourceManager


        ' The culture is the first three characters of the URL's second-to-last segment, e.g.
        ' "esp/" before the page name gives "esp"; that segment must have at least three
        ' characters.
        cultura = Me.Request.Url.Segments(Me.Request.Url.Segments.Length - 2).Substring(0, 3)

        ' Both the popup title and the control path come from the command's second pipe field,
        ' looked up in the culture-specific res_etiquetas resources.
        RecursoStringParams = New ResourceManager("Resources.res_etiquetas_" & cultura, System.Reflection.Assembly.Load("App_GlobalResources"))

        popup.a_str_titulo = RecursoStringParams.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = cultura & "/" & p_str_comando.Split("|")(1) & ".ascx"
        ' Without a selected record the title and control are still set, but the popup stays
        ' hidden.
        If Me.a_int_idRegistroSeleccionado > 0 Then
            popup.a_str_parametro = Me.a_int_idRegistroSeleccionado
            popup.a_bol_visible = True
        End If

    End Sub

    ''' <summary>
    ''' Deletion is a deactivation: a_bol_active is set False and saved through f_strActivar, and
    ''' any non-empty message it returns is raised as an exception before the page state changes.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        Dim str_mensaje As String
        Dim obj_catalogo_otro As cat_catalogo_otro

        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    str_mensaje = ""
                    obj_catalogo_otro = New cat_catalogo_otro(f_int_usuarioActual)
                    obj_catalogo_otro.a_int_id = Me.a_int_idRegistroSeleccionado
                    obj_catalogo_otro.a_bol_active = False
                    str_mensaje = obj_catalogo_otro.f_strActivar(Nothing)
                    If str_mensaje <> "" Then
                        Throw New Exception(str_mensaje)
                    End If
                    Me.m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando
                    ' Nothing arguments make s_enlazarGrilla reuse the grid's current filter, so
                    ' the list keeps its search without the deactivated record.
                    s_enlazarGrilla(Nothing, Nothing)
                    Me.s_estadoInicial()
                    CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
                End If


            End If


        End If
    End Sub


    ''' <summary>
    ''' Reads nuevo=1 (acts like the New button), id (preselects that record with filter "id=N") and
    ''' qry (a registered filter appended with " and "), e.g. id 7 plus a registered filter gives
    ''' "id=7 and &lt;filter&gt;".
    ''' </summary>
    Private Sub s_parametrosURL()

        If Me.Request.QueryString("nuevo") = "1" Then
            Me.imbNuevo_Click(Nothing, Nothing)
        End If

        If Me.Request.QueryString("id") <> "" Then
            Me.a_int_idRegistroSeleccionado = Me.Request.QueryString("id")
            Me.griPrincipal.a_int_valorSeleccionado = Me.Request.QueryString("id")
            Me.griPrincipal.a_str_filtro = "id=" & Me.a_int_idRegistroSeleccionado
            Me.griPrincipal.a_int_indiceSeleccionado = 0
            Me.s_mostrarTab(Me.m_str_tabla)
        End If

        If web.f_str_filtroRegistrado(Me.Request.QueryString("qry")) <> "" Then
            If Me.griPrincipal.a_str_filtro <> "" Then
                Me.griPrincipal.a_str_filtro = Me.griPrincipal.a_str_filtro & " and "
            End If
            Me.griPrincipal.a_str_filtro = Me.griPrincipal.a_str_filtro & web.f_str_filtroRegistrado(Me.Request.QueryString("qry"))
        End If

    End Sub

    ''' <summary>
    ''' The duplicar mode is set before s_estadoInicial; as this is always a postback, the reset
    ''' keeps that mode while clearing the selected id.
    ''' </summary>
    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicar
        s_estadoInicial()
        Me.m_obj_formulario.Focus()
        Me.s_llenarInformacion()
    End Sub
End Class
End Namespace
