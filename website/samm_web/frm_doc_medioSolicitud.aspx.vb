' Runs the page that lists, views, creates, duplicates and deletes doc_medioSolicitud records
' through a grid, a sectioned form and a toolbar. Page_PreInit picks a horizontal or vertical
' master page from the samm_disposicionPantalla preference. Page_Init takes the page name from the
' request path and builds one MultiView view per configured section, one of which becomes
' m_obj_formulario. Page_Load applies role permissions on every request and, on the first request,
' reads URL parameters and binds the grid. The selected record id is kept in view state and passed
' to the tabs, toolbar, information panel and the active section whenever s_seleccionarItemGrilla
' or s_estadoInicial runs.
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web.web
Imports website.samm_controles
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica.Aplicacion
Imports System.Reflection

Namespace samm_web


    Partial Public Class frm_doc_medioSolicitud
        Inherits FormularioASPX
        ''' <summary>
        ''' Kept in ViewState so the selection survives postbacks. With implicit conversion, an
        ''' unset entry or an assigned Nothing reads back as 0.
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
        ''' Built in s_crearViews, and only when a Formulario functionality row matches m_str_tabla.
        ''' </summary>
        Private m_mvw As MultiView

        ''' <summary>
        ''' The section control whose name equals m_str_tabla, loaded in s_crearViews. Most handlers
        ''' read or set its state, so it must exist before they run.
        ''' </summary>
        Private m_obj_formulario As formularioASCX
        ''' <summary>
        ''' The last path segment without ".aspx". It is the key for permissions, the functionality
        ''' lookup, popups and the info panel.
        ''' </summary>
        Private m_str_tabla As String
        ''' <summary>
        ''' Plain field, so s_inicializarBotones recomputes it on every request before
        ''' s_seleccionarItemGrilla reads it.
        ''' </summary>
        Private m_bln_puedeEliminar As Boolean

        Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
            ' For example, a path ending in "/doc/frm_doc_medioSolicitud.aspx" splits on "/" to
            ' "frm_doc_medioSolicitud.aspx", and splitting that on ".aspx" gives
            ' "frm_doc_medioSolicitud". Request.Path excludes the query string.
            m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
            ' Dynamic sections are created during Init so they are in the control tree before view
            ' state is loaded and postback events are raised.
            Call s_inicializarControles()
            ' Makes s_accionBarra's popup calls go to this page's popupInterno.
            popup = popupInterno
        End Sub

        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            ' Runs on postbacks too, because button states and m_bln_puedeEliminar are
            ' recalculated from the current role on each request.
            s_inicializarBotones()

            If Not IsPostBack Then
                ' URL parameters are applied before the first bind so that their id and qry
                ' filters shape the initial grid query.
                s_parametrosURL()
                s_enlazarGrilla(sender, Nothing)
                If Request.QueryString("id") <> "" Then
                    ' Selects the record from the URL after binding, which rebinds the active tab
                    ' and the information panel for that id.
                    s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Request.QueryString("id")))
                End If
            End If

        End Sub

        Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
            ' The argument is expected as "something|name"; s_accionBarra uses the part after the
            ' first pipe.
            s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
        End Sub

        Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
            ' The search button does two jobs. In Initial state it queries with the form's filter;
            ' in any other state it only returns the form to Initial and clears the selection,
            ' without requerying.
            If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Inicial Then
                Call s_estadoInicial()
                s_enlazarGrilla(sender, New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
                m_obj_formulario.Focus()
            Else
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Inicial
                a_int_idRegistroSeleccionado = Nothing
                s_llenarInformacion()
                Call s_estadoInicial()
            End If
        End Sub

        Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
            s_estadoInicial()
            m_obj_formulario.Focus()
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Adicion
            s_llenarInformacion()
        End Sub

        Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
            popupInterno.a_str_titulo = Resources.res_controles.eliminar
            popupInterno.a_str_control = ""
            popupInterno.a_bol_mostrarSAMM = True
            ' Pipe-delimited request, for example "eliminar|<message>|frm_doc_medioSolicitud|42".
            ' popup_aceptar acts on the "eliminar" command argument once the user confirms.
            popupInterno.a_str_parametro = "eliminar|" + Resources.res_mensajes.confirmarEliminacion + "|" + m_str_tabla + "|" & a_int_idRegistroSeleccionado
            popupInterno.a_bol_visible = True
            ' Refreshes the toolbar update panel so the popup appears during a partial postback.
            DirectCast(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        End Sub

        Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
            Dim cookie As HttpCookie

            ' Writes the opposite layout. When the form is currently horizontal, "1" is stored,
            ' which Page_PreInit maps to the vertical master; otherwise "0" selects the horizontal
            ' one.
            If f_bol_formularioHorizontal() Then
                cookie = New HttpCookie("samm_disposicionPantalla", "1")
            Else
                cookie = New HttpCookie("samm_disposicionPantalla", "0")
            End If

            ' A long expiry keeps the layout choice across browser sessions.
            cookie.Expires = DateTime.Now.AddYears(100)
            Response.Cookies.Add(cookie)
            ' The master page can only change in PreInit, so the page reloads at the same URL to
            ' apply the new cookie.
            Response.Redirect(Request.RawUrl)
        End Sub

        Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
            ' An empty preference or "1" gives the vertical layout; any other value, such as "0",
            ' gives the horizontal one.
            If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                Page.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                Page.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        End Sub

        ''' <summary>
        ''' Adapts an event signature to the string overload; the CommandArgument carries the
        ''' section control name.
        ''' </summary>
        Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
            s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
        End Sub

        ''' <summary>
        ''' Central selection routine. It is called from the grid, the URL id, after a save and when
        ''' a query returns a single row, and it pushes the id to the toolbar, active tab,
        ''' information panel and tab links.
        ''' </summary>
        Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
            a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
            barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" + m_str_tabla + "&id=" & a_int_idRegistroSeleccionado
            barraHerramientas.a_bln_inhabilitarTodos = False

            barraHerramientas.s_enlazar(True)
            ' Drops the 4-character "svw_" prefix from the active view's ID, so "svw_x" becomes
            ' "x", and rebinds that section to the new id.
            s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
            s_llenarInformacion()
            m_obj_formulario.Focus()
            Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
            If m_bln_puedeEliminar Then
                ' Delete is allowed only with the permission and when the record is not a default
                ' record; a Nothing uid is checked as an empty string.
                imbEliminar.Enabled = Not f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
            Else
                imbEliminar.Enabled = False
            End If

        End Sub

        ''' <summary>
        ''' Sorting returns the page to its initial, unselected state.
        ''' </summary>
        Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
            s_estadoInicial()
        End Sub

        ''' <summary>
        ''' Paging also returns to the initial state, clearing any selection.
        ''' </summary>
        Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
            s_estadoInicial()
        End Sub

        ''' <summary>
        ''' Loads permissions for the current role and enables each button by action name
        ''' ("imprimir", "crear", "editar", and so on) for this page. The create, search and edit
        ''' results are copied to the form so it can enforce them too.
        ''' </summary>
        Public Sub s_inicializarBotones()
            Dim l_obj_seguridad As New Seguridad
            l_obj_seguridad.s_setPermisos(f_str_rolActual())

            m_bln_puedeEliminar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

            imbImprimir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
            imbExportar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
            imbBuscar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
            m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

            ' OnClientClick is stored in the button's view state, so setting it once on the first
            ' request is enough.
            If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

            ' When the current company is a leaf, create and share follow permissions. Otherwise a
            ' multi-company table blocks creation and leaves imbCompartir as it was.
            If f_bln_empresaActualEsHoja() Then
                imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            Else
                If f_bol_tablaMultiempresa("doc_medioSolicitud") Then
                    imbNuevo.Enabled = False
                Else
                    imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                    imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
                End If
            End If
            imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
            imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")

            ' Copied after the company branch so the form sees the final create state.
            m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

            imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
            m_obj_formulario.a_bln_puedeEditar = l_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

            If f_bol_formularioHorizontal() Then
                imbGirar.ImageUrl = "~/images/botones/girarV.gif"
            Else
                imbGirar.ImageUrl = "~/images/botones/girarH.gif"
            End If

            ' Opens help for the current page file, for example
            ' "ayuda.aspx?frm=frm_doc_medioSolicitud.aspx", in a new window.
            imbAyuda.OnClientClick = "window.open('" & samm_web.web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" + Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

            imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

        End Sub

        ''' <summary>
        ''' Order matters: the views must exist before s_llenarInformacion and before the MultiView
        ''' is placed into cph_general. The initial state is applied only on the first request;
        ''' later state comes from view state and events.
        ''' </summary>
        Public Sub s_inicializarControles()
            Call s_crearViews()
            s_llenarInformacion()
            ' Adding the MultiView during Init lets its views and the selected view index restore
            ' from view state.
            Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
            Call Tabs.s_enlazar()
            Call barraHerramientas.s_enlazar(False)
            If Not IsPostBack Then
                s_estadoInicial()
            End If
        End Sub
        ''' <summary>
        ''' Renders the table from f_tbl_Informacion as plain HTML into the information panel, along
        ''' with the table name and selected id.
        ''' </summary>
        Public Sub s_llenarInformacion()
            infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
            infPrincipal.a_str_tabla = m_str_tabla
            infPrincipal.a_int_id = a_int_idRegistroSeleccionado
            infPrincipal.s_eligeTabla()
        End Sub
        ''' <summary>
        ''' Loads the selected record for the current user and builds a single cell of title/value
        ''' pairs, each separated by line breaks.
        ''' </summary>
        Public Function f_tbl_Informacion() As Table
            Dim tbl_informacion As New Table
            Dim tr_registroInformacion As New TableRow
            Dim td_detallesInformacion As New TableCell
            Dim lbl_dato As System.Web.UI.WebControls.Label
            Dim lbl_titulo As System.Web.UI.WebControls.Label
            Dim doc_medioSolicitud As New doc_medioSolicitud(a_int_idRegistroSeleccionado, f_int_usuarioActual())

            td_detallesInformacion.Controls.Add(New LiteralControl("<br/>"))
            lbl_dato = New System.Web.UI.WebControls.Label
            lbl_titulo = New System.Web.UI.WebControls.Label
            lbl_dato.CssClass = "lbl_textoInformacion"
            lbl_titulo.CssClass = "lbl_etiquetaInformacion"
            lbl_titulo.Text = Resources.res_metadata.doc_mediosolicitud_mediosolicitud + ": "
            ' Values are HTML-encoded because the cell is later flattened into raw HTML text.
            lbl_dato.Text = HttpUtility.HtmlEncode(doc_medioSolicitud.a_str_medioSolicitud)

            td_detallesInformacion.Controls.Add(lbl_titulo)
            td_detallesInformacion.Controls.Add(New LiteralControl("<br/>"))
            td_detallesInformacion.Controls.Add(lbl_dato)
            td_detallesInformacion.Controls.Add(New LiteralControl("<br/>"))

            lbl_dato = New System.Web.UI.WebControls.Label
            lbl_titulo = New System.Web.UI.WebControls.Label
            lbl_dato.CssClass = "lbl_textoInformacion"
            lbl_titulo.CssClass = "lbl_etiquetaInformacion"
            lbl_titulo.Text = Resources.res_metadata.doc_mediosolicitud_mediosolicitud_codigo + ": "
            lbl_dato.Text = HttpUtility.HtmlEncode(doc_medioSolicitud.a_str_medioSolicitud_codigo)

            td_detallesInformacion.Controls.Add(lbl_titulo)
            td_detallesInformacion.Controls.Add(New LiteralControl("<br/>"))
            td_detallesInformacion.Controls.Add(lbl_dato)

            tr_registroInformacion.Controls.Add(td_detallesInformacion)
            tbl_informacion.Controls.Add(tr_registroInformacion)

            Return tbl_informacion
        End Function
        ''' <summary>
        ''' Activates the view "svw_" + name, finds the control with that ID and calls its s_enlazar
        ''' method by reflection with the selected id, so any section exposing that method can be
        ''' bound the same way.
        ''' </summary>
        Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
            m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
            Dim l_ctl_control As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
            ' If the control has no s_enlazar, this is Nothing and the Invoke below fails inside
            ' the Try, which rethrows it with the generic message.
            Dim l_MetodoEnlazar As MethodInfo = l_ctl_control.GetType.GetMethod("s_enlazar")
            Try
                l_MetodoEnlazar.Invoke(l_ctl_control, New Object() {a_int_idRegistroSeleccionado})
            Catch ex As Exception
                ' Reflection wraps the control's own error as the inner exception, so the message
                ' and cause come from the inner exception when one is present.
                Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
            End Try
        End Sub

        ''' <summary>
        ''' Finds the Formulario functionality for this page, then its Seccion children ordered by
        ''' "orden". Each child gets a view holding a framed table with the section control in its
        ''' top row and a decorative footer row.
        ''' </summary>
        Public Sub s_crearViews()
            Dim l_dtt_funcionalidad As DataTable
            Dim l_dtt_funcionalidadHija As DataTable
            Dim l_dtr_funcionalidadHija As DataRow

            Dim l_mvw_secciones As View
            Dim l_tbl As Table
            Dim l_tbr_fila As TableRow
            Dim l_tbc_celda As TableCell

            Dim l_ctl_controlUsuario As Control
            Dim l_str_nombreControl As String
            Dim l_int_idFuncionalidad As Integer
            Dim l_img_imagen As Image
            ' Doubling single quotes keeps the name a valid SQL literal; for example, O'x becomes
            ' O''x.
            l_dtt_funcionalidad = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.Formulario & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

            If l_dtt_funcionalidad.Rows.Count > 0 Then
                ' Only the first matching functionality row is used.
                l_int_idFuncionalidad = l_dtt_funcionalidad.Rows(0).Item("id")

                l_dtt_funcionalidadHija = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.Seccion & " and id_funcionalidad=" & l_int_idFuncionalidad, "orden", "", "")

                m_mvw = New MultiView
                For Each l_dtr_funcionalidadHija In l_dtt_funcionalidadHija.Rows
                    l_mvw_secciones = New View
                    l_mvw_secciones.ID = "svw_" & l_dtr_funcionalidadHija.Item("nombreControl")
                    l_tbl = New Table
                    l_tbl.CellPadding = 0
                    l_tbl.CellSpacing = 0
                    l_tbl.Width = New System.Web.UI.WebControls.Unit(100, UnitType.Percentage)

                    l_tbr_fila = New TableRow
                    l_tbc_celda = New TableCell
                    l_tbc_celda.ColumnSpan = 3
                    l_tbc_celda.CssClass = "tbl_marcoFormulario"

                    ' Sections named differently from the page load from ~/controles/doc/. The
                    ' section named like the page is the main form, loaded from formsH or formsV
                    ' by the same preference rule as Page_PreInit.
                    If l_dtr_funcionalidadHija.Item("nombreControl") <> m_str_tabla Then
                        l_str_nombreControl = l_dtr_funcionalidadHija.Item("nombreControl")
                        l_ctl_controlUsuario = LoadControl("~/controles/doc/" & l_str_nombreControl & ".ascx")
                    Else
                        l_str_nombreControl = m_str_tabla
                        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            l_ctl_controlUsuario = LoadControl("~/controles/formsH/" & l_str_nombreControl & ".ascx")
                        Else
                            l_ctl_controlUsuario = LoadControl("~/controles/formsV/" & l_str_nombreControl & ".ascx")
                        End If
                        ' The main form must be a formularioASCX, because it is assigned to that
                        ' type here.
                        m_obj_formulario = l_ctl_controlUsuario
                        ' Dynamic controls are recreated on each request, so the handler that lets
                        ' the form trigger a grid rebind is attached every time.
                        AddHandler DirectCast(l_ctl_controlUsuario, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                    End If

                    ' The ID equals the section name so that s_mostrarTab can find the control
                    ' inside "svw_" + name.
                    l_ctl_controlUsuario.ID = l_str_nombreControl
                    l_tbc_celda.Controls.Add(l_ctl_controlUsuario)

                    l_tbr_fila.Controls.Add(l_tbc_celda)
                    l_tbl.Controls.Add(l_tbr_fila)

                    ' The footer has three cells: two 8-pixel corner images and a styled middle
                    ' cell, matching the ColumnSpan of 3 above.
                    l_tbr_fila = New TableRow
                    l_tbc_celda = New TableCell
                    l_img_imagen = New Image
                    l_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                    l_tbc_celda.Controls.Add(l_img_imagen)
                    l_tbc_celda.HorizontalAlign = HorizontalAlign.Left
                    l_tbc_celda.Width = New System.Web.UI.WebControls.Unit(8, UnitType.Pixel)
                    l_tbr_fila.Controls.Add(l_tbc_celda)

                    l_tbc_celda = New TableCell
                    l_tbc_celda.CssClass = "td_pieFormulario"
                    l_tbr_fila.Controls.Add(l_tbc_celda)

                    l_tbc_celda = New TableCell
                    l_img_imagen = New Image
                    l_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                    l_tbc_celda.Controls.Add(l_img_imagen)
                    l_tbc_celda.HorizontalAlign = HorizontalAlign.Right
                    l_tbc_celda.Width = New System.Web.UI.WebControls.Unit(8, UnitType.Pixel)
                    l_tbr_fila.Controls.Add(l_tbc_celda)

                    l_tbl.Controls.Add(l_tbr_fila)
                    l_mvw_secciones.Controls.Add(l_tbl)

                    m_mvw.Views.Add(l_mvw_secciones)
                Next
                ' The first section by "orden" is shown initially.
                m_mvw.ActiveViewIndex = 0
                m_mvw.ID = "mvw_secciones"
            End If

        End Sub

        ''' <summary>
        ''' Chooses the filter. "actualizagrilla" uses the command argument, "guardarregistro" keeps
        ''' the grid's filter and selects the saved record, any other command name leaves it empty,
        ''' and a null or non-command argument uses the grid's filter.
        ''' </summary>
        Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
            Dim l_str_filtro As String = ""
            Dim l_dtt_Funds As DataTable

            If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
                If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                    l_str_filtro = CType(e, CommandEventArgs).CommandArgument
                ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                    l_str_filtro = griPrincipal.a_str_filtro
                    ' The result is ordered by fechaModificacion DESC, so under that sort, or with
                    ' no sort, the just-saved record is expected at index 0.
                    If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                        griPrincipal.a_int_indiceSeleccionado = 0
                    End If
                    griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                    s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
                End If
            Else
                l_str_filtro = griPrincipal.a_str_filtro
            End If
            If l_str_filtro Is Nothing Then l_str_filtro = ""
            ' The export link carries a registered copy of the filter with quotes replaced. The
            ' "'%" and "%'" pairs are replaced before single quotes, so "like '%ab%'" becomes
            ' "like alt_491abalt_492".
            imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
            DirectCast(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
            ' The first query returns a single count row used for the total shown by the grid
            ' pager; the second fetches the limited page of display columns.
            l_dtt_Funds = doc_medioSolicitud.f_dttdoc_medioSolicitudes(l_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("doc_medioSolicitud"))
            griPrincipal.s_establecerCantidadTotalRegistros(l_dtt_Funds.Rows(0).Item("cuenta"))
            l_dtt_Funds = doc_medioSolicitud.f_dttdoc_medioSolicitudes(l_str_filtro, " fechaModificacion DESC ", f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("doc_medioSolicitud", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("doc_medioSolicitud"), f_str_empresaActual(), ""))
            griPrincipal.a_str_filtro = l_str_filtro
            griPrincipal.s_enlazar(l_dtt_Funds, False)
            ' When exactly one row comes back and the form state is not the enum's zero value,
            ' that row is selected automatically.
            If l_dtt_Funds.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> 0 Then
                griPrincipal.a_int_indiceSeleccionado = 0
                s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", l_dtt_Funds.Rows(0).Item("id")))
            Else
                ' Otherwise only the information panel is refreshed for the current id.
                s_llenarInformacion()
            End If
        End Sub

        ''' <summary>
        ''' Clears the selection on the page, grid and form, and disables delete and the toolbar
        ''' links. The form state is forced to Initial only on the first request, so on postbacks
        ''' callers set it themselves.
        ''' </summary>
        Public Sub s_estadoInicial()
            a_int_idRegistroSeleccionado = Nothing
            griPrincipal.a_int_indiceSeleccionado = -1
            griPrincipal.a_int_valorSeleccionado = Nothing
            m_obj_formulario.a_int_idRegistroSeleccionado = Nothing
            If Not IsPostBack Then m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Inicial
            ' Shows the main form section, rebinding it with the cleared id.
            s_mostrarTab(m_str_tabla)
            Tabs.s_inhabilitarLinks()
            imbEliminar.Enabled = False
            barraHerramientas.a_bln_inhabilitarTodos = True
            barraHerramientas.s_enlazar(False)
            s_removerSeleccionGrilla(griPrincipal)
        End Sub

        Private Sub s_accionBarra(ByVal p_str_comando As String)
            ' Takes the language code from the first three characters of the second-to-last URL
            ' segment; for "/a/xyz/frm.aspx" that is "xyz". The segment needs at least three
            ' characters for Substring.
            Dim l_str_idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
            Dim l_rsm_etiquetas As New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_idioma, [Assembly].Load("App_GlobalResources"))

            popup.a_str_titulo = l_rsm_etiquetas.GetString(p_str_comando.Split("|")(1))
            ' Loads a control named after the command, under the language folder, for example
            ' "xyz/name.ascx".
            popup.a_str_control = l_str_idioma + "/" & p_str_comando.Split("|")(1) & ".ascx"
            popup.a_bol_visible = True
        End Sub

        ''' <summary>
        ''' On a confirmed delete, the record is deactivated rather than removed through
        ''' f_strActivar. A non-empty return is treated as an error message and thrown.
        ''' </summary>
        Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
            Dim l_str_retorno As String

            If Not e Is Nothing Then
                If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                    If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                        Dim l_doc_medioSolicitud As New doc_medioSolicitud(f_int_usuarioActual)

                        l_doc_medioSolicitud.a_int_id = a_int_idRegistroSeleccionado
                        l_doc_medioSolicitud.a_bol_active = False
                        l_str_retorno = l_doc_medioSolicitud.f_strActivar(Nothing)


                        If l_str_retorno <> "" Then
                            Throw New Exception(l_str_retorno)
                        End If

                        ' The state is set before rebinding because s_enlazarGrilla reads it when
                        ' deciding whether to auto-select a single row.
                        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Inicial
                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                    End If
                End If

                ' The detail panel is refreshed for any non-null popup result, not only for
                ' deletes.
                DirectCast(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
            End If
        End Sub

        'Procesa los parametros ingresados a traves de la URL
        Private Sub s_parametrosURL()
            ' nuevo=1 opens the form in Adicion state, as the New button does.
            If Request.QueryString("nuevo") = "1" Then
                Call imbNuevo_Click(Nothing, Nothing)
            End If

            If Request.QueryString("id") <> "" Then
                a_int_idRegistroSeleccionado = Request.QueryString("id")
                griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
                ' Restricts the grid to that record, for example "id=42", and selects the first
                ' row.
                griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
                griPrincipal.a_int_indiceSeleccionado = 0
                Call s_mostrarTab(m_str_tabla)
            End If

            ' qry is a key to a previously registered filter, which is appended with " and "; for
            ' example, "id=42 and <registered filter>".
            If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
                If griPrincipal.a_str_filtro <> "" Then
                    griPrincipal.a_str_filtro += " and "
                End If
                griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
            End If
        End Sub

        ''' <summary>
        ''' The Duplicacion state is set before s_estadoInicial because, on postback, that routine
        ''' leaves the form state untouched while clearing the selection.
        ''' </summary>
        Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicacion
            s_estadoInicial()
            m_obj_formulario.Focus()
            s_llenarInformacion()
        End Sub
    End Class

End Namespace
