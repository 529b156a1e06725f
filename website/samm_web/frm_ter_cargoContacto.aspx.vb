' Runs a maintenance page for ter_cargoContacto records: a grid lists them, a tabbed MultiView
' holds the main edit form and related user controls, and an information panel sums up the
' selected record. PreInit picks the master page from a cookie. Init takes the table name from the
' URL and builds the tab views from gui_funcionalidad rows. Load sets toolbar permissions and, on
' first load only, applies URL parameters and binds the grid. The selected id is kept in ViewState
' and passed to each tab through a reflected s_enlazar call and to the information panel, while
' deletion goes through a confirmation popup whose aceptar event deactivates the record.
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Reflection
Imports System.Web.UI.WebControls

Namespace samm_web
    Partial Class frm_ter_cargoContacto
        Inherits FormularioASPX

        ''' <summary>
        ''' Built in s_crearViews during Init and only when the functionality query returns rows;
        ''' later methods use it without checking for Nothing.
        ''' </summary>
        Private m_mvw As MultiView
        ''' <summary>
        ''' The main edit form, taken from the view whose control name equals m_str_tabla; its
        ''' ActualizaGrilla event is wired to s_enlazarGrilla.
        ''' </summary>
        Private m_obj_formulario As formularioASCX
        ''' <summary>
        ''' Page file name without ".aspx", used as the permission key, the main control name and
        ''' the table name passed to popups and links.
        ''' </summary>
        Private m_str_tabla As String
        ''' <summary>
        ''' Recomputed from the "eliminar" permission on every request by s_inicializarBotones, and
        ''' read when a grid row is selected.
        ''' </summary>
        Private m_bln_puedeEliminar As Boolean

        ''' <summary>
        ''' Id of the selected record, stored in ViewState so it survives postbacks; while unset the
        ''' CType of Nothing yields 0, which other methods treat as no selection.
        ''' </summary>
        Property a_int_idRegistroSeleccionado() As Integer
            Get
                Return CType(ViewState("a_int_idRegistroSeleccionado"), Integer)
            End Get
            Set(ByVal value As Integer)
                ViewState("a_int_idRegistroSeleccionado") = value
            End Set
        End Property

        Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
            ' Must be set before s_inicializarControles, because s_crearViews filters and loads
            ' controls by this name; for a path "/a/b/page.aspx" the last segment "page.aspx" is
            ' split on ".aspx", giving "page".
            m_str_tabla = Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0)
            ' Dynamic views are rebuilt on every request, including postbacks, so their controls
            ' exist before ViewState and events are processed.
            s_inicializarControles()
            popup = popupInterno
        End Sub

        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            ' Runs on every request because it both enables buttons and copies permissions into
            ' the main form.
            s_inicializarBotones()
            If Not IsPostBack Then
                lbl_tituloPagina.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_ter_cargoContacto")
                ' URL parameters go first so the filter they place on the grid is used by the
                ' binding on the next line.
                s_parametrosURL()
                s_enlazarGrilla(sender, Nothing)
                If Request.QueryString("id") <> "" Then
                    ' Selecting the id from the URL fills the form, tabs and delete button as if
                    ' the user had clicked that grid row.
                    s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
                End If
            End If
        End Sub

        Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As EventArgs) Handles barraHerramientas.AccionBarra
            ' The toolbar passes a command argument whose second "|"-separated part names the
            ' popup control and its title resource.
            s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
        End Sub

        Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
            ' The search button works as a two-step toggle: the first click puts the form in
            ' search mode with no selection, and the second runs the search using the filter the
            ' form built.
            If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
                s_estadoInicial()
                ' A CommandName of "ActualizaGrilla" makes s_enlazarGrilla use the argument as the
                ' new grid filter instead of keeping the old one.
                s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
                m_obj_formulario.Focus()
            Else
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
                a_int_idRegistroSeleccionado = 0
                s_llenarInformacion()
                s_estadoInicial()
            End If
        End Sub

        Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
            ' Selection is reset first so the new-record form starts with id 0 and no grid row
            ' highlighted.
            s_estadoInicial()
            m_obj_formulario.Focus()
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.nuevo
            s_llenarInformacion()
        End Sub

        Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
            popupInterno.a_str_titulo = Resources.res_controles.eliminar
            popupInterno.a_str_control = ""
            popupInterno.a_bol_mostrarSAMM = True
            ' The parameter packs action, message, table and id separated by "|", for example
            ' "eliminar|<message>|ter_cargoContacto|12"; the deletion itself happens only in
            ' popup_aceptar.
            popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
            popupInterno.a_bol_visible = True
        End Sub

        Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
            Dim cok_disposicionPantalla As HttpCookie

            ' Writes "1" when f_bol_formularioHorizontal is true and "0" otherwise; after the
            ' redirect, Page_PreInit maps "1" to the vertical master and any other value to the
            ' horizontal one, so each click flips the layout.
            If f_bol_formularioHorizontal() Then
                cok_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "1")
            Else
                cok_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "0")
            End If

            cok_disposicionPantalla.Expires = DateTime.Now.AddYears(100)
            Response.Cookies.Add(cok_disposicionPantalla)
            ' The master page can only change in PreInit, so the page is requested again with the
            ' new cookie.
            Response.Redirect(Request.RawUrl)
        End Sub

        Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
            ' Without the cookie the vertical master is used.
            If Request.Cookies("samm_disposicionPantalla") IsNot Nothing Then
                If Request.Cookies("samm_disposicionPantalla").Value <> "1" Then
                    Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
                Else
                    Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
                End If
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        End Sub

        Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
            ' Handler form of s_mostrarTab: the command argument is the control name, which
            ' becomes the view id once "svw_" is put in front of it.
            s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)          'Se selecciona un Tab    
        End Sub

        Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
            a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
            ' Right with Length - 4 strips the "svw_" prefix, for example "svw_ter_cargoContacto"
            ' gives "ter_cargoContacto", so the tab already shown is bound again with the new id.
            s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
            s_llenarInformacion()
            m_obj_formulario.Focus()
            ' Links the toolbar's archivos entry to the selected record through the tab (table)
            ' and id parameters.
            barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
            If m_bln_puedeEliminar Then
                ' Delete is enabled only with the "eliminar" permission and when
                ' Aplicacion.f_bln_registroPorDefecto rejects the form's uid; a Nothing uid is
                ' passed as "".
                imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
            Else
                imbEliminar.Enabled = False
            End If
        End Sub

        Public Sub s_ordernarGrilla(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
            ' Sorting or paging moves rows, so the selection and form are cleared rather than left
            ' pointing at a different row.
            s_estadoInicial()
        End Sub

        Public Sub s_paginarGrilla(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
            s_estadoInicial()
        End Sub

        Public Sub s_inicializarBotones()
            Dim obj_seguridad = New Seguridad
            ' Each permission below is checked against the page name and an action name under the
            ' current role.
            obj_seguridad.s_setPermisos(f_str_rolActual())

            imbBuscar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "buscar")
            m_bln_puedeEliminar = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "eliminar")
            imbImprimir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "imprimir")
            imbExportar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "exportar")
            imbBuscar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "buscar")
            ' The form receives the search permission so it can limit its own search behaviour.
            m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

            If Not IsPostBack Then
                imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
            End If

            ' In a leaf company, creating and sharing follow permissions. Otherwise creation is
            ' blocked for multi-company tables and follows the permission for the rest.
            If f_bln_empresaActualEsHoja() Then
                imbNuevo.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "compartir")
            Else
                If Aplicacion.f_bol_tablaMultiempresa("ter_cargoContacto") Then
                    imbNuevo.Enabled = False
                Else
                    imbNuevo.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "crear")
                    imbCompartir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "compartir")
                End If
            End If

            imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
            imbDuplicar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "duplicar")
            ' Set after the company rule above, so the form's create flag matches the state of the
            ' new button.
            m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

            imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

            m_obj_formulario.a_bln_puedeEditar = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "editar")

            If f_bol_formularioHorizontal() Then
                imbGirar.ImageUrl = "~/images/botones/girarV.gif"
            Else
                imbGirar.ImageUrl = "~/images/botones/girarH.gif"
            End If

            ' The help link sends the last path segment, with anything after "?" removed, as the
            ' frm parameter.
            imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1).Split("?"c)(0) & " ','_blank','');return false;"
            imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
        End Sub

        Public Sub s_inicializarControles()
            ' Order matters: the views and m_obj_formulario must exist before the information
            ' panel, the master placeholder, the tabs and the initial state use them.
            s_crearViews()
            s_llenarInformacion()
            ' Places the MultiView inside the master's "cph_general" placeholder under the form,
            ' so the tab views render inside it.
            Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
            Tabs.s_enlazar()
            ' On the first request the toolbar starts fully disabled; on postbacks it is not
            ' forced disabled.
            s_estadoInicial(Not IsPostBack)
        End Sub
        Public Sub s_llenarInformacion()
            ' The panel receives the table from f_tbl_Informacion as plain HTML, together with the
            ' table name and the selected id.
            infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion, False)
            infPrincipal.a_str_tabla = m_str_tabla
            infPrincipal.a_int_id = a_int_idRegistroSeleccionado
            infPrincipal.s_eligeTabla()
        End Sub

        Public Function f_tbl_Informacion() As Table
            Dim tbl_tabla As New Table
            Dim tr_tr As New TableRow
            Dim tc_tc As New TableCell
            Dim lbl_etiqueta As Label
            Dim lbl_valor As Label

            ' Loads the record for the selected id on behalf of the current user; the two values
            ' below come from it.
            Dim obj_tabla = New capadatos.samm_datos.ter_cargoContacto(a_int_idRegistroSeleccionado, f_int_usuarioActual)

            ' Builds one cell holding two label/value pairs, each label above its value on its own
            ' line.
            tc_tc.Controls.Add(New LiteralControl("<br/>"))
            lbl_etiqueta = New Label()
            lbl_valor = New Label
            lbl_valor.CssClass = "lbl_textoInformacion"
            lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_cargocontacto_cargocontacto") & ": "
            lbl_valor.Text = obj_tabla.a_str_cargoContacto
            tc_tc.Controls.Add(lbl_etiqueta)
            tc_tc.Controls.Add(New LiteralControl("<br/>"))
            tc_tc.Controls.Add(lbl_valor)
            tc_tc.Controls.Add(New LiteralControl("<br/>"))

            lbl_etiqueta = New Label()
            lbl_valor = New Label
            lbl_valor.CssClass = "lbl_textoInformacion"
            lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_cargocontacto_cargocontacto_codigo") & ": "
            lbl_valor.Text = obj_tabla.a_str_cargoContacto_codigo
            tc_tc.Controls.Add(lbl_etiqueta)
            tc_tc.Controls.Add(New LiteralControl("<br/>"))
            tc_tc.Controls.Add(lbl_valor)
            tr_tr.Controls.Add(tc_tc)
            tbl_tabla.Controls.Add(tr_tr)

            Return tbl_tabla
        End Function

        ''' <summary>
        ''' Este submétodo selecciona un tab y llama al enlazar del control que corresponde a este.
        ''' </summary>
        ''' <param name="p_str_nombreControl">Nombre del control que se muestra.</param>
        ''' <remarks>Como identificador de la vista se usa el prefijo "svw_" mas el nombre del control, 
        ''' luego se invoca el método s_enlazar del control correspondiente </remarks>
        Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
            ' Views are named "svw_" plus the control name, and the control inside keeps that bare
            ' name as its ID, which is what FindControl looks for.
            m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), View))
            Dim obj_control As Object
            obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
            Dim met_metodo As MethodInfo
            ' Each tab control is expected to have a public s_enlazar taking the record id; the
            ' method is found by name, so it needs no shared base type.
            met_metodo = obj_control.GetType.GetMethod("s_enlazar")
            Try
                met_metodo.Invoke(obj_control, New Object() {a_int_idRegistroSeleccionado})
            Catch e As Exception
                ' Reflection wraps the control's exception in an invocation exception, so the
                ' inner one, when present, is rethrown as the real message and cause.
                Throw New Exception("Error no controlado: " & If(e.InnerException, e).Message, If(e.InnerException, e))
            End Try
        End Sub

        Public Sub s_crearViews()

            Dim svw_vista As View
            Dim int_idOpcion As Integer

            ' First finds the functionality row of type 3 named after this page, with single
            ' quotes doubled for the filter; its id then selects the type 1 child rows in "orden"
            ' order, one per tab.
            Dim dtt_datos As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

            ' With no matching row neither the MultiView nor the main form is created.
            If dtt_datos.Rows.Count > 0 Then
                int_idOpcion = dtt_datos.Rows(0)("id")
                dtt_datos = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & int_idOpcion, "orden", "", "")

                m_mvw = New MultiView
                Dim int_cont As Integer = 0
                Dim str_tabla As String
                Dim obj_control As Control
                While int_cont < dtt_datos.Rows.Count
                    Dim drr_row As DataRow = dtt_datos.Rows(int_cont)
                    svw_vista = New View
                    svw_vista.ID = "svw_" & drr_row("nombreControl")
                    Dim tbl_tabla As New Table
                    tbl_tabla.CellPadding = 0
                    tbl_tabla.CellSpacing = 0
                    tbl_tabla.Width = New Unit(100, UnitType.Percentage)
                    Dim tr_tr As New TableRow
                    Dim tc_tc As New TableCell
                    tc_tc.ColumnSpan = 3
                    tc_tc.CssClass = "tbl_marcoFormulario"

                    ' Rows naming other controls load related tab controls from ~/controles/ter/;
                    ' the row whose name equals the page's table is loaded as the main edit form.
                    If drr_row("nombreControl") <> m_str_tabla Then
                        str_tabla = CType(drr_row("nombreControl"), String)
                        obj_control = Me.LoadControl("~/controles/ter/" & str_tabla & ".ascx")
                    Else
                        str_tabla = m_str_tabla
                        If Request.Cookies("samm_disposicionPantalla") IsNot Nothing Then
                            If Request.Cookies("samm_disposicionPantalla").Value <> "1" Then
                                obj_control = Me.LoadControl("~/controles/formsV/" & str_tabla & ".ascx")
                            Else
                                obj_control = Me.LoadControl("~/controles/formsV/" & str_tabla & ".ascx")
                            End If
                        Else
                            obj_control = Me.LoadControl("~/controles/formsV/" & str_tabla & ".ascx")
                        End If
                        ' Only this control is kept as the main form and has its ActualizaGrilla
                        ' event wired to refresh the grid.
                        m_obj_formulario = CType(obj_control, formularioASCX)
                        AddHandler CType(obj_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                    End If
                    ' The control ID equals the row's control name so s_mostrarTab can find it
                    ' inside its view.
                    obj_control.ID = str_tabla
                    tc_tc.Controls.Add(obj_control)
                    tr_tr.Controls.Add(tc_tc)
                    tbl_tabla.Controls.Add(tr_tr)
                    'se agrega la parte final del formulario

                    tr_tr = New TableRow
                    tc_tc = New TableCell
                    Dim img_imagen As New Image
                    ' The footer row has a left image, a stretching middle cell and a right image,
                    ' spanning the three columns of the content cell above.
                    img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                    tc_tc.Controls.Add(img_imagen)
                    tc_tc.HorizontalAlign = HorizontalAlign.Left
                    tr_tr.Controls.Add(tc_tc)
                    tc_tc = New TableCell
                    tc_tc.CssClass = "td_pieFormulario"
                    tc_tc.Width = New Unit(100, UnitType.Percentage)
                    tr_tr.Controls.Add(tc_tc)

                    tc_tc = New TableCell
                    img_imagen = New Image
                    img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                    tc_tc.Controls.Add(img_imagen)
                    tc_tc.HorizontalAlign = HorizontalAlign.Right
                    tr_tr.Controls.Add(tc_tc)

                    tbl_tabla.Controls.Add(tr_tr)

                    svw_vista.Controls.Add(tbl_tabla)
                    m_mvw.Views.Add(svw_vista)
                    int_cont += 1
                End While

                ' The first functionality row, by "orden", is the tab shown until s_mostrarTab
                ' picks another.
                m_mvw.ActiveViewIndex = 0
                m_mvw.ID = "mvw_secciones"
            End If
        End Sub

        Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)
            Dim dtt_origen As DataTable
            Dim str_filtro = ""
            ' Three cases: "actualizagrilla" uses the search filter; "guardarregistro" keeps the
            ' grid's filter and selects the saved record; a missing or non-command argument keeps
            ' the grid's filter. Names are compared in lower case, and other command names bind
            ' with an empty filter.
            If e IsNot Nothing AndAlso TypeOf e Is CommandEventArgs Then                                                                        'Se actualiza la grilla por la búsqueda realizada en el formulario
                If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                    str_filtro = CType(e, CommandEventArgs).CommandArgument
                ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                    str_filtro = griPrincipal.a_str_filtro
                    griPrincipal.a_int_indiceSeleccionado = 0
                    ' The saved id becomes the selected grid value at index 0, and the next call
                    ' fills the form and tabs for that record.
                    griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                    s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
                End If
            Else                                                                                                                                                                                                        'Se actualiza la grilla para ver las novedades (Se crea, borra o actualiza un registro)
                str_filtro = griPrincipal.a_str_filtro
            End If
            If str_filtro Is Nothing Then
                str_filtro = ""
            End If

            ' Single quotes are replaced with a token before the filter is registered, so the
            ' value placed inside the single-quoted JavaScript string cannot end it early.
            imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'", "alt_39")) & "','_blank');return false;"
            dtt_origen = ter_cargoContacto.f_dttter_cargoContactos(str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("ter_cargoContacto"))

            ' Rows come newest-modified first, limited by the top clause from
            ' Aplicacion.f_str_topBusquedas and the grid's columns; the company filter applies
            ' only to multi-company tables.
            dtt_origen = ter_cargoContacto.f_dttter_cargoContactos(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("ter_cargoContacto", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("ter_cargoContacto"), f_str_empresaActual(), ""))
            ' The filter is stored on the grid so later rebinds with no arguments reuse it.
            griPrincipal.a_str_filtro = str_filtro
            griPrincipal.s_enlazar(dtt_origen, False)
            s_llenarInformacion()
        End Sub

        ''' <summary>
        ''' Lanza el estado inicial, el cual reseta los controles que muestran información al estado que se tenía en el Page_Load
        ''' </summary>
        ''' <param name="p_bln_inhabilitar">variable que indica si se debe deshabilitar todos los elementos del formulario</param>
        ''' <remarks></remarks>
        Public Sub s_estadoInicial(Optional ByVal p_bln_inhabilitar As Boolean = True)
            ' No row is selected after this: the grid index is -1, the value and the ids are 0.
            a_int_idRegistroSeleccionado = 0
            griPrincipal.a_int_indiceSeleccionado = -1
            griPrincipal.a_int_valorSeleccionado = 0
            m_obj_formulario.a_int_idRegistroSeleccionado = 0

            ' The search state is forced only on the first load, so on a postback a form already
            ' in nuevo or duplicar keeps its state.
            If Not IsPostBack Then
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
            End If
            s_mostrarTab(m_str_tabla)
            Tabs.s_inhabilitarLinks()
            imbEliminar.Enabled = False
            barraHerramientas.a_bln_inhabilitarTodos = p_bln_inhabilitar
            barraHerramientas.s_enlazar(False)
            s_removerSeleccionGrilla(griPrincipal)
        End Sub

        Private Sub s_accionBarra(ByVal p_str_comando As String)
            ' Takes the first three characters of the second-to-last URL segment as the section;
            ' for "/site/forms/ter/page.aspx" that is "ter/", giving "ter".
            Dim str_seccion As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
            Dim rsm_menu As System.Resources.ResourceManager
            ' The section chooses the resource set "Resources.res_etiquetas_<section>" in
            ' App_GlobalResources, where the popup title is looked up.
            rsm_menu = New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_seccion, System.Reflection.Assembly.Load("App_GlobalResources"))
            ' For a command "x|abc" in section "ter" the title comes from key "abc" and the
            ' control loaded is "ter/abc.ascx"; a command without "|" fails here.
            popup.a_str_titulo = rsm_menu.GetString(p_str_comando.Split("|"c)(1))
            popup.a_str_control = str_seccion & "/" & p_str_comando.Split("|"c)(1) & ".ascx"
            popup.a_bol_visible = True
        End Sub

        Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
            ' Only a confirmation for "eliminar" acts here; other accepts from the shared popup
            ' are ignored.
            If e IsNot Nothing AndAlso CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim str_resultado As String = ""
                Dim obj_tabla As samm_datos.ter_cargoContacto = New samm_datos.ter_cargoContacto(f_int_usuarioActual())
                obj_tabla.a_int_id = a_int_idRegistroSeleccionado
                ' The record is deactivated through f_strActivar rather than deleted, and an empty
                ' result string means success.
                obj_tabla.a_bol_active = False
                str_resultado = obj_tabla.f_strActivar(Nothing)
                If str_resultado <> "" Then
                    ' A non-empty result is raised as an exception, so the grid and form stay as
                    ' they were.
                    Throw New Exception(str_resultado)
                Else
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
                    ' Rebinding with no arguments keeps the grid's current filter, so the
                    ' deactivated row drops out of the same listing.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If
        End Sub

        Private Sub s_parametrosURL()
            ' "nuevo=1" opens the page with the form ready for a new record.
            If Request.QueryString("nuevo") = "1" Then
                imbNuevo_Click(Nothing, Nothing)
            End If
            If Request.QueryString("id") <> "" Then
                ' The id is converted implicitly to Integer, so a value that is not a number fails
                ' here.
                a_int_idRegistroSeleccionado = Request.QueryString("id")
                griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
                ' Narrows the grid to that one record at index 0. With a "qry" filter too, for
                ' example id=7 and "x=1", the result is "id=7 and x=1".
                griPrincipal.a_str_filtro = "id=" & a_int_idRegistroSeleccionado
                griPrincipal.a_int_indiceSeleccionado = 0
                s_mostrarTab(m_str_tabla)
            End If
            ' The "qry" parameter is a key that web.f_str_filtroRegistrado turns back into a
            ' registered filter; an empty result adds nothing.
            If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
                If griPrincipal.a_str_filtro <> "" Then
                    griPrincipal.a_str_filtro &= " and "
                End If
                griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
            End If
        End Sub

        ''' <summary>
        ''' Unlike imbNuevo_Click, it skips s_estadoInicial and clears only the selection and ids,
        ''' then puts the form in duplicar state.
        ''' </summary>
        Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
            griPrincipal.a_int_indiceSeleccionado = -1
            a_int_idRegistroSeleccionado = 0
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicar
            m_obj_formulario.a_int_idRegistroSeleccionado = 0
            m_obj_formulario.Focus()
            s_mostrarTab(m_str_tabla)
            ' Marks the main form's tab as active in the tab strip so it matches the view shown by
            ' s_mostrarTab.
            Tabs.a_str_tabActivo = m_str_tabla
            s_llenarInformacion()
        End Sub
    End Class
End Namespace
