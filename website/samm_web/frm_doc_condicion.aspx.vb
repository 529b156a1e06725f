' Shows condition records in a grid next to a tabbed form, plus a read-only information panel for
' the selected record. Page_PreInit picks a horizontal or vertical master page from a stored
' layout preference. Page_Init takes the table name from the request path and builds the tab views
' from functionality metadata; the main section's control becomes the form controller, and its
' ActualizaGrilla event rebinds the grid. Page_Load sets button permissions on every request, and
' on the first request it also applies URL parameters and binds the grid. The selected record id
' is kept in ViewState, and deletion goes through a confirmation popup whose accept event
' deactivates the record.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_logica

Namespace samm_web
Partial Class frm_doc_condicion
    Inherits FormularioASPX

    '******************
    '* PROPIEDADES    *
    '******************
    Dim m_mvw As MultiView

    ''' <summary>
    ''' Set in s_crearViews only for the section whose nombreControl equals m_str_tabla;
    ''' s_estadoInicial, s_inicializarBotones and the click handlers all use it directly, so the
    ''' metadata must include that section.
    ''' </summary>
    Dim m_obj_formulario As formularioASCX 'Controlador que estaremos usando en la página

    ''' <summary>
    ''' Taken from the file name in the request path, e.g. "/a/b/frm_doc_condicion.aspx" gives
    ''' "frm_doc_condicion". It also names the main section control and goes into the popup, export
    ''' and link parameters.
    ''' </summary>
    Dim m_str_tabla As String 'Tabla que almacena los datos maestros
    ''' <summary>
    ''' Recomputed on every Load by s_inicializarBotones and read when a grid item is selected.
    ''' </summary>
    Dim m_bln_puedeEliminar As Boolean 'Controla si el usuario actual puede eliminar

    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks; a missing key reads as Nothing, which
    ''' converts to 0, meaning no record is selected.
    ''' </summary>
    Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    '*******************
    '* EVENTOS         *
    '*******************

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Dim lis_temp() As String
        Dim lis_temp2() As String = Request.Path.Split("/")

        'Averigua cual es el nombre de la tabla (Primero lista la url y enseguida quita las variables QueryString)
        lis_temp = Split(lis_temp2(lis_temp2.Length - 1), ".aspx")
        ' Element 0 of the split on ".aspx" is the file name without its extension, e.g.
        ' "frm_doc_condicion.aspx" becomes "frm_doc_condicion".
        m_str_tabla = lis_temp(0)

        ' Runs in Init so the dynamically loaded section controls exist before ViewState is
        ' restored and postback events are raised.
        s_inicializarControles()

        ' Points the inherited popup at this page's internal popup, which s_accionBarra then
        ' configures.
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on postbacks too, so the Enabled flags always reflect the current role.
        s_inicializarBotones()

        If IsPostBack = False Then
            ' Runs before the first bind because s_enlazarGrilla, called with Nothing, reads the
            ' grid filter that the id and qry parameters set here.
            s_parametrosURL()

            s_enlazarGrilla(sender, Nothing)

            If Request.QueryString("id") <> "" Then
                ' Selects the record named in the URL after binding, which enables the toolbar and
                ' links and fills the tab and information panel.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    '*******************
    '* BARRAHERRAMIENTAS *
    '*******************
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As EventArgs) Handles barraHerramientas.AccionBarra
        ' CommandArgument is pipe-delimited, and s_accionBarra uses its second field.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    '*******************
    '* BARRA          *
    '******************

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' The button works as a toggle: the first click switches the form to search state, and a
        ' click while already in search state applies the form's filter to the grid.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.frm_estado_busqueda Then
            s_estadoInicial()
            ' The "ActualizaGrilla" command name is matched case-insensitively in s_enlazarGrilla,
            ' which then uses the argument as the filter.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))

            'Hace foco en el formulario
            m_obj_formulario.Focus()
        Else
            'Cambia el estado del formulario
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.frm_estado_busqueda

            'Limpia el control
            a_int_idRegistroSeleccionado = 0
            ' With the id at 0, the information panel is rebuilt with no record.
            s_llenarInformacion()
            'Pone los links y la barra en estado inicial
            s_estadoInicial()
        End If

    End Sub
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        'Primero inicializamos el formulario
        s_estadoInicial()

        'Hace foco en el formulario
        m_obj_formulario.Focus()

        ' Set after s_estadoInicial because on a first request (URL nuevo=1) that method forces
        ' search state, which would otherwise overwrite creation state.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.frm_estado_creacion
        s_llenarInformacion()
    End Sub
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-delimited parameter of action, message, table and id, e.g.
        ' "eliminar|<message>|frm_doc_condicion|42"; popup_aceptar acts when the accepted
        ' CommandArgument is "eliminar".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True

        ' Refreshes the master page's upp_barra UpdatePanel so the popup change is sent on an
        ' asynchronous postback.
        CType(Me.Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Stores the layout to switch to and reloads the page, because the master page can only be
    ''' chosen in PreInit.
    ''' </summary>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim preferenciaDisposicion As HttpCookie

        ' Horizontal now writes "1", which Page_PreInit maps to the vertical master; otherwise "0"
        ' selects the horizontal master.
        If web.f_bol_formularioHorizontal Then
            preferenciaDisposicion = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            preferenciaDisposicion = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        ' The long expiry makes the preference a persistent cookie.
        preferenciaDisposicion.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(preferenciaDisposicion)

        ' Redirecting to the same raw URL keeps the query string, e.g. id or qry.
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit

        'Dependiendo de la preferencia
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso
            web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then

            ' An empty value or "1" gives the vertical layout, and any other value gives the
            ' horizontal one; s_crearViews repeats this test to choose between formsH and formsV,
            ' so the two must stay in step.
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    '*******************
    '* TOOLBAR         *
    '*******************

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        ' Forwards the command argument, a section control name, to the string overload.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        ' The CommandArgument converts implicitly to Integer.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' Passes the table and record id to the toolbar's link parameters.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc" & "&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado

        'Habilita opciones de la botonera
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        'Activa el tab inicial
        Dim strNombreTab As String = Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4)
        ' View IDs are "svw_" plus the control name, so dropping four characters gives the name,
        ' e.g. "svw_frm_doc_condicion" becomes "frm_doc_condicion"; showing the current tab again
        ' rebinds it with the new id.
        s_mostrarTab(strNombreTab)

        s_llenarInformacion()

        'Hace foco en el formulario
        m_obj_formulario.Focus()

        'Habilita links
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        'Habilita o deshabilita el botón eliminar dependiendo si el elemento es por defecto o no
        If m_bln_puedeEliminar Then
            ' Deletion needs the permission and also a record that is not a default one; a Nothing
            ' uid is passed as "".
            imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sorting clears the selection, toolbar and tab back to the initial state.
    ''' </summary>
    Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        ' Paging resets the selection in the same way as sorting.
        s_estadoInicial()
    End Sub

    '***********************
    '* PROPIEDADES Y METODOS*
    '***********************

    Sub s_inicializarBotones()
        'Inhabilita los botones de la barra de acuerdo a los permisos de 
        'las funcionalidades de la página

        Dim objSeguridad As New Seguridad

        ' Loads the current role's permissions before any checks are made.
        objSeguridad.s_setPermisos(web.f_str_rolActual)

        ' The permission key is the page file name, derived the same way as m_str_tabla, combined
        ' with an action such as "eliminar".
        m_bln_puedeEliminar = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        'GENERICOS PARA TODAS LAS TABLAS
        Me.imbImprimir.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        Me.imbExportar.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        Me.imbBuscar.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' The form's search permission mirrors the button.
        m_obj_formulario.a_bln_puedeBuscar = Me.imbBuscar.Enabled

        ' Set only on the first request; the client script opens a print window and returns false,
        ' so no postback happens.
        If IsPostBack = False Then Me.imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp');return false;"


        'PERMISOS DE ACUERDO AL TIPO DE EMPRESA
        If web.f_bln_empresaActualEsHoja() Then
            ' For a leaf company, create and share follow the permissions. For a multi-company
            ' table, create is disabled and share keeps its current Enabled value. Otherwise the
            ' permissions apply as for a leaf company.
            Me.imbNuevo.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            Me.imbCompartir.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        ElseIf samm_logica.Aplicacion.f_bol_tablaMultiempresa("doc_condicion") Then
            Me.imbNuevo.Enabled = False
        Else
            Me.imbNuevo.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            Me.imbCompartir.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        End If

        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' Assigned after the branch so the form gets the final create decision.
        m_obj_formulario.a_bln_puedeCrear = Me.imbNuevo.Enabled
        Me.imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','com');return false;"

        ' Edit permission goes only to the form; there is no page button for it.
        m_obj_formulario.a_bln_puedeEditar = objSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        If web.f_bol_formularioHorizontal() Then
            ' The icon shows the layout the button switches to: horizontal shows the vertical
            ' icon.
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help page gets the page file name, with anything after "?" removed.
        Me.imbAyuda.OnClientClick = "window.open('" + web.f_str_sitioWeb() + "/ayuda/indice/ayuda.aspx?frm=" + Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) + " ','_blank','');return false;"

        Me.imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"
    End Sub

    Sub s_inicializarControles()
        s_crearViews()
        ' ViewState is not restored yet during Init, so the id read here is 0.
        s_llenarInformacion()

        ' Puts the tab MultiView into the cph_general placeholder inside the master's form.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        Tabs.s_enlazar()

        barraHerramientas.s_enlazar(False)

        If Me.IsPostBack = False Then
            ' Only on the first request; postbacks keep their selection state from ViewState.
            s_estadoInicial()
        End If
    End Sub

    Sub s_llenarInformacion()
        ' Renders the information table to plain HTML for the panel, which also receives the table
        ' name and id.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Builds a table with one row and one cell that holds label and value pairs for the selected
    ''' record's condition and code. Values are HTML-encoded because the table is emitted as raw
    ''' markup.
    ''' </summary>
    Function f_tbl_Informacion() As Table

        f_tbl_Informacion = New Table

        Dim tr_1 As TableRow
        Dim td_1 As TableCell
        Dim lbl_valor, lbl_etiqueta As Label
        Dim obj_datos As New samm_datos.doc_condicion(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        'FILA 1
        tr_1 = New TableRow

        'PRIMER COLUMNA
        td_1 = New TableCell

        td_1.Controls.Add(New LiteralControl("<br/>"))

        lbl_valor = New Label
        lbl_etiqueta = New Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        lbl_etiqueta.Text = Resources.res_metadata.doc_condicion_condicion & ": "
        lbl_valor.Text = HttpUtility.HtmlEncode(obj_datos.a_str_condicion)

        td_1.Controls.Add(lbl_etiqueta)
        td_1.Controls.Add(New LiteralControl("<br/>"))
        td_1.Controls.Add(lbl_valor)
        td_1.Controls.Add(New LiteralControl("<br/>"))

        'COLUMNA 1
        lbl_valor = New Label
        lbl_etiqueta = New Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        lbl_etiqueta.Text = Resources.res_metadata.doc_condicion_condicion_codigo & ": "
        lbl_valor.Text = HttpUtility.HtmlEncode(obj_datos.a_str_condicion_codigo)

        td_1.Controls.Add(lbl_etiqueta)
        td_1.Controls.Add(New LiteralControl("<br/>"))
        td_1.Controls.Add(lbl_valor)
        tr_1.Controls.Add(td_1)
        f_tbl_Informacion.Controls.Add(tr_1)
    End Function

    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        ' The view is found by the "svw_" prefix convention used in s_crearViews.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" + p_str_nombreControl))

        Dim obj_control As Object
        Dim obj_metodo As System.Reflection.MethodInfo

        ' The section control has the same ID as its name inside the active view. Its public
        ' s_enlazar is called through reflection with the selected id, so every section control
        ' needs such a method taking one argument.
        obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        obj_metodo = obj_control.GetType.GetMethod("s_enlazar")

        Try
            obj_metodo.Invoke(obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps errors thrown by the target, so the inner exception's message is used
            ' when there is one.
            Throw New Exception("Error no controlado: " + If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    Sub s_crearViews()

        Dim dtt_forms As DataTable
        Dim obj_view As View
        Dim int_idTemp As Integer
        Dim str_nombreControl As String
        Dim con_control As Control

        'LOCALIZAR ID def control
        dtt_forms = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=3 and nombreControl='" + m_str_tabla.Replace("'", "''") + "'", "", "", "")

        ' Two lookups: first the type 3 functionality whose nombreControl is the table name, with
        ' apostrophes doubled for the SQL literal, then that functionality's type 1 sections
        ' ordered by "orden".
        If dtt_forms.Rows.Count > 0 Then
            ' Only the first matching row's id is used.
            int_idTemp = dtt_forms.Rows(0)("id")

            'CARGAR TODAS LAS SECCIONES PARA EL FORMULARIO
            dtt_forms = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=1 and id_funcionalidad=" & int_idTemp, "orden", "", "")


            ' The MultiView is created only when metadata was found; otherwise m_mvw stays
            ' Nothing.
            m_mvw = New System.Web.UI.WebControls.MultiView()

            For Each dtr_temp As DataRow In dtt_forms.Rows



                obj_view = New System.Web.UI.WebControls.View()
                ' The "svw_" prefix is the convention that s_mostrarTab and
                ' s_seleccionarItemGrilla depend on.
                obj_view.ID = "svw_" & dtr_temp("nombreControl")

                Dim table1 As New Table
                table1.CellPadding = 0
                table1.CellSpacing = 0
                table1.Width = New Unit(100, UnitType.Percentage)

                Dim row1 As New TableRow
                Dim cell1 As New TableCell
                Dim img1 As Image

                cell1.ColumnSpan = 3
                cell1.CssClass = "tbl_marcoFormulario"

                ' Subsections load from ~/controles/doc/. The main section loads from formsH or
                ' formsV according to the same preference test as Page_PreInit.
                If dtr_temp("nombreControl") <> m_str_tabla Then
                    'Si el formulario no es el maestro de la página
                    str_nombreControl = dtr_temp("nombreControl")
                    con_control = Page.LoadControl("~/controles/doc/" + str_nombreControl + ".ascx")
                Else

                    str_nombreControl = m_str_tabla

                    'DEPENDIENDO DE LA PREFERENCIA
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso
                        web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        con_control = Page.LoadControl("~/controles/formsH/" + str_nombreControl + ".ascx")
                    Else
                        con_control = Page.LoadControl("~/controles/formsV/" + str_nombreControl + ".ascx")
                    End If

                    ' Implicit conversion, so the main section control must be a formularioASCX.
                    m_obj_formulario = con_control
                    ' The form's ActualizaGrilla event drives grid rebinding, e.g. after a search
                    ' or a save.
                    AddHandler CType(con_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If

                ' The ID equals the name so that FindControl(name) in s_mostrarTab finds it.
                con_control.ID = str_nombreControl
                cell1.Controls.Add(con_control)
                row1.Controls.Add(cell1)
                table1.Controls.Add(row1)

                'FILA 2 - FIN DEL MARCO DEL FORMULARIO
                row1 = New TableRow
                cell1 = New TableCell
                img1 = New Image
                ' The footer row holds a left image, a stretching middle cell and a right image
                ' that close the form frame.
                img1.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                cell1.Controls.Add(img1)
                cell1.HorizontalAlign = HorizontalAlign.Left
                cell1.Width = New Unit(8, UnitType.Pixel)
                row1.Controls.Add(cell1)

                cell1 = New TableCell
                cell1.CssClass = "td_pieFormulario"
                row1.Controls.Add(cell1)

                cell1 = New TableCell
                img1 = New Image
                img1.ImageUrl = "../../images/interfaz/pieFormDer.png"
                cell1.Controls.Add(img1)
                cell1.HorizontalAlign = HorizontalAlign.Right
                cell1.Width = New Unit(8, UnitType.Pixel)
                row1.Controls.Add(cell1)

                table1.Controls.Add(row1)

                obj_view.Controls.Add(table1)
                m_mvw.Views.Add(obj_view)
            Next

            ' The first section, lowest in "orden", is the default tab.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    ''' <summary>
    ''' Works out the filter, updates the export link, counts the rows for paging, binds a limited
    ''' page of rows, and auto-selects when exactly one row results.
    ''' </summary>
    Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
        Dim dttLista As DataTable
        Dim strFiltro As String = ""

        ' "actualizagrilla" uses the argument as the filter, and "guardarregistro" keeps the grid
        ' filter and reselects the saved record. A null or non-command argument uses the grid
        ' filter, while a CommandEventArgs with any other name leaves the filter empty.
        If e IsNot Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then
                strFiltro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower() = "guardarregistro" Then
                strFiltro = griPrincipal.a_str_filtro
                'Hubo algún cambio en el registro... seleccionamos el primero en la lista o el mismo que estaba en
                'edición si el filtro quedó con el.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    ' When the sort column is fechaModificacion or unset, grid row 0 is marked as
                    ' selected.
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado

                ' Reselects the record the form just saved, using the form's id.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            strFiltro = griPrincipal.a_str_filtro
        End If

        'ACTUALIZA EL LINK DE EXPORTAR DE ACUERDO AL FILTRO
        If strFiltro Is Nothing Then
            strFiltro = ""
        End If

        ' Quotes in the filter are replaced before it is registered: "'%" becomes alt_491, "%'"
        ' becomes alt_492, and any remaining "'" becomes alt_39. The paired replacements must run
        ' first, or their quotes would turn into alt_39.
        Me.imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" + m_str_tabla + "&f=" + web.f_str_registrarFiltro(CType(strFiltro, String).Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) + "','_blank');return false;"
        CType(Me.Page.Master.FindControl("upp_botones"), System.Web.UI.UpdatePanel).Update()


        ' The count query (order "1", column count(*) as cuenta) gives the total that the grid
        ' uses for paging.
        dttLista = samm_datos.doc_condicion.f_dttdoc_condiciones(strFiltro, "1", "count(*) as cuenta", web.f_str_empresaActual("doc_condicion"))
        griPrincipal.s_establecerCantidadTotalRegistros(dttLista.Rows(0).Item("cuenta"))

        ' Newest modified rows come first; the column list is the top clause plus the grid's
        ' columns, and the company filter applies only when the table is multi-company.
        dttLista = samm_datos.doc_condicion.f_dttdoc_condiciones(strFiltro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(strFiltro, griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("doc_condicion", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("doc_condicion"), web.f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = strFiltro
        griPrincipal.s_enlazar(dttLista, False)


        ' With exactly one row and the form not creating, that row is selected automatically;
        ' otherwise the information panel is refreshed for the current id. And evaluates both
        ' operands.
        If dttLista.Rows().Count() = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.frm_estado_creacion Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dttLista.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection on the page, the grid (index -1, value 0) and the form, then shows the
    ''' main tab rebound with id 0.
    ''' </summary>
    Sub s_estadoInicial()

        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0

        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        ' Search state is forced only on the first request, so postback callers set their own
        ' state (imbNuevo sets it after, imbDuplicar before).
        If IsPostBack = False Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.frm_estado_busqueda
        End If

        s_mostrarTab(m_str_tabla)

        'Deshabilita links y botones
        Tabs.s_inhabilitarLinks()

        imbEliminar.Enabled = False

        'Inhabilita opciones de la botonera
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        'Remueve la selección realizada en la grilla
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' The language is the first three characters of the second-to-last URL segment, e.g.
        ' "xyz/" gives "xyz"; a segment shorter than three characters makes Substring throw.
        Dim str_idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2)
        str_idioma = str_idioma.Substring(0, 3)
        ' Loads the matching res_etiquetas resource set from the App_GlobalResources assembly.
        Dim res_texto = New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' The second pipe field is both the resource key for the title and the control name, e.g.
        ' "a|ayuda" gives control "xyz/ayuda.ascx".
        popup.a_str_titulo = res_texto.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Runs when the internal popup is accepted.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        Dim strRetorno As String


        If e IsNot Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    'Creamos una nueva instancia de datos para evitar que se guarden
                    'los datos del objeto nuevamente y se corra el riesgo que otro
                    'usuario se los haya modificado

                    strRetorno = ""
                    ' Deletion is a deactivation: only the id and active flag are set before
                    ' f_strActivar.
                    Dim obj_condicion As New samm_datos.doc_condicion(web.f_int_usuarioActual)
                    obj_condicion.a_int_id = a_int_idRegistroSeleccionado
                    obj_condicion.a_bol_active = False

                    strRetorno = obj_condicion.f_strActivar(Nothing)
                    ' A non-empty return is an error message, which is thrown.
                    If strRetorno <> "" Then
                        Throw New Exception(strRetorno)
                    Else
                        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.frm_estado_busqueda

                        'Vuelvo y enlazo la grilla y la reinicio
                        s_enlazarGrilla(Nothing, Nothing)
                        ' Runs after rebinding because the bind may auto-select a single row, and
                        ' this clears that selection again.
                        s_estadoInicial()
                    End If
                End If
            End If

            ' The detail panel refreshes for any accepted command, not only deletions.
            CType(Me.Page.Master.FindControl("upp_detalle"), System.Web.UI.UpdatePanel).Update()
        End If
    End Sub

    Private Sub s_parametrosURL()
        'formType=nuevo
        If Request.QueryString("nuevo") = "1" Then
            ' Runs the new-record handler with no sender or arguments, before the id handling.
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            ' The query string value converts implicitly to Integer, so a non-numeric id throws.
            Me.a_int_idRegistroSeleccionado = Request.QueryString("id")

            'Selecciona el item en la grilla
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' Limits the grid to that record, e.g. "id=42".
            griPrincipal.a_str_filtro = "id=" + Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0

            'Muestra el tab
            s_mostrarTab(m_str_tabla)
        End If

        'qry
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            ' A registered filter found by the qry key is ANDed with any id filter, e.g. "id=42
            ' and <registered filter>".
            If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro += " and "
            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' Set before s_estadoInicial, which does not change the state on postbacks, so duplicate
        ' state is kept while the selection is cleared.
        Me.m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.frm_estado_duplicar
        s_estadoInicial()

        'Hace foco en el formulario
        m_obj_formulario.Focus()

        s_llenarInformacion()
    End Sub

End Class
End Namespace
