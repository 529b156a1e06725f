' Code-behind for the web page that lists, searches and edits dis_motivoEvento records in a grid
' beside a tabbed form. During Init it derives the table name from the page's file name and builds
' one MultiView tab per functionality row found for that name. Each Load applies the role's
' permissions to the toolbar buttons. The first request also applies URL parameters and binds the
' grid. Grid binding, row selection and the reset in s_estadoInicial share the selected id kept in
' ViewState, and pass it to the form control, the tabs, the toolbar and the info panel.
Imports System.Linq
Imports System.Resources
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Namespace samm_web
Partial Public Class frm_dis_motivoEvento
    Inherits FormularioASPX

    ''' <summary>
    ''' Holds one View per tab; it is rebuilt on every request by s_crearViews, and stays Nothing
    ''' when no functionality row matches the table name.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The tab control whose name equals m_str_tabla; other methods read and set its mode, selected
    ''' id and permission flags.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx", used as table name, permission key, tab name and control ID.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Delete permission captured in s_inicializarBotones; s_seleccionarItemGrilla reads it later
    ''' in the same request.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

#Region "Propiedades"

    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks; 0 means no record is selected.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' A missing key yields Nothing, which converts to 0 on the first request.
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#End Region


#Region "Eventos de Formulario"

    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts it at ".aspx"; for example,
        ' ".../dis/dis_motivoEvento.aspx" gives "dis_motivoEvento".
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        ' Runs in Init so that the dynamically loaded tab controls exist again before postback
        ' state and events are processed.
        s_inicializarControles()
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Permissions are applied on every request, postbacks included, because the enabled state
        ' is recomputed rather than relied on from earlier requests.
        s_inicializarBotones()
        If Not IsPostBack Then
            ' URL parameters are applied before binding, so an id or qry filter they put on the
            ' grid is the one used by s_enlazarGrilla.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As System.EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' The search button toggles behaviour: pressed while the form is already in search mode,
        ' it runs the search with the form's filter; otherwise it only switches the form into
        ' search mode and clears the selection.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.insertar
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        ' The popup gets a pipe-delimited parameter; with id 42 it reads "eliminar|<confirmation
        ' text>|dis_motivoEvento|42". The removal itself happens in popup_aceptar.
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the toolbar's UpdatePanel so the popup appears on a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim nuevoCookie As HttpCookie

        ' Writes "1" when the layout is currently horizontal. PreInit treats the preference value
        ' "1" as vertical, so each click switches to the other layout.
        If f_bol_formularioHorizontal() = True Then
            nuevoCookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            nuevoCookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        ' Expiry is set a century ahead so the layout choice effectively persists.
        nuevoCookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(nuevoCookie)

        ' Redirecting makes the page run PreInit again, because a master page can only be chosen
        ' there.
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(sender As Object, e As System.EventArgs) Handles Me.PreInit
        ' An empty or "1" preference selects the vertical master, and any other value selects the
        ' horizontal one. s_crearViews uses the same test to choose between formsV and formsH.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Event-shaped overload for wiring in markup; the CommandArgument carries the tab name passed
    ''' to the string overload.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, e As System.EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(sender As Object, e As System.EventArgs)
        ' The CommandArgument is the record id; URL ids and saved-record ids also arrive through
        ' this method.
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' With id 42 this becomes "archivos,t=arc&tab=dis_motivoEvento&id=42".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' View IDs are "svw_" plus the control name, so dropping the first four characters
        ' recovers the name of the active tab, which is then rebound with the new id.
        s_mostrarTab(Microsoft.VisualBasic.Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            ' Delete stays off for records that Aplicacion.f_bln_registroPorDefecto flags by the
            ' form's uid; a Nothing uid is passed as "".
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sorting or paging the grid drops the current selection and returns the page to its initial
    ''' state.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub
#End Region

#Region "Inicialización"


    ''' <summary>
    ''' Each permission is looked up under the page name, derived the same way as m_str_tabla. This
    ''' runs in Load and needs m_obj_formulario, which s_crearViews set during Init.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim objSeguridad As New Seguridad
        objSeguridad.s_setPermisos(f_str_rolActual)
        'eliminar
        m_bln_puedeEliminar = objSeguridad.f_bln_tienePermiso(Split(
                                Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        'imprimir
        imbImprimir.Enabled = objSeguridad.f_bln_tienePermiso(Split(
                                    Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        'exportar
        imbExportar.Enabled = objSeguridad.f_bln_tienePermiso(
            Split(
                Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        ' duplicar
        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbBuscar.Enabled = objSeguridad.f_bln_tienePermiso(
            Split(
                Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' The form's search permission mirrors the search button.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        If Not IsPostBack Then
            ' The print script is set only on the first request, while the share and columns
            ' scripts are set on every request.
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If

        'Activar crear, compartir y duplicar dependiendo si la empresa es hoja
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = objSeguridad.f_bln_tienePermiso(
            Split(
                Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = objSeguridad.f_bln_tienePermiso(
            Split(
                Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            imbDuplicar.Enabled = objSeguridad.f_bln_tienePermiso(
            Split(
                Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("dis_motivoEvento") = True Then
                imbNuevo.Enabled = False
                imbDuplicar.Enabled = False
            Else
                imbNuevo.Enabled = objSeguridad.f_bln_tienePermiso(
                Split(
                    Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = objSeguridad.f_bln_tienePermiso(
                Split(
                    Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
                imbDuplicar.Enabled = objSeguridad.f_bln_tienePermiso(
                Split(
                    Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
            End If
        End If

        ' Copied after the branches above, so the form's create flag matches the final state of
        ' the New button.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        'editar
        m_obj_formulario.a_bln_puedeEditar = objSeguridad.f_bln_tienePermiso(
            Split(
                Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")
        ' The icon shows the orientation a click would switch to.
        If f_bol_formularioHorizontal() = True Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help URL carries the page file name with any query part removed.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()

        ' The MultiView goes into the master's cph_general placeholder on every request, because
        ' dynamic controls must be re-added each time.
        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        ' On postbacks the selection and mode come from ViewState instead of being reset.
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    Public Sub s_llenarInformacion()
        ' Builds the info table for the selected record and passes it to infPrincipal as flat
        ' HTML, together with table name and id.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim tblInfo As New Table
        Dim trwInfo As New TableRow
        Dim tclInfo As New TableCell
        Dim lblContenido As Label
        Dim lblEtiqueta As Label
        ' Loads the record by the selected id as the current user; its name and code fill two
        ' label/value pairs separated by line breaks.
        Dim objElementoInfo As New dis_motivoEvento(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        tclInfo.Controls.Add(New LiteralControl("<br/>"))

        lblContenido = New Label
        lblEtiqueta = New Label

        lblContenido.CssClass = "lbl_textoInformacion"
        lblEtiqueta.CssClass = "lbl_etiquetaInformacion"

        lblEtiqueta.Text = Resources.res_metadata.dis_motivoevento_motivoevento & ": "
        lblContenido.Text = objElementoInfo.a_str_motivoEvento

        tclInfo.Controls.Add(lblEtiqueta)
        tclInfo.Controls.Add(New LiteralControl("<br/>"))
        tclInfo.Controls.Add(lblContenido)
        tclInfo.Controls.Add(New LiteralControl("<br/>"))

        lblContenido = New Label
        lblEtiqueta = New Label

        lblContenido.CssClass = "lbl_textoInformacion"
        lblEtiqueta.CssClass = "lbl_etiquetaInformacion"

        lblEtiqueta.Text = Resources.res_metadata.dis_motivoevento_motivoevento_codigo & ": "
        lblContenido.Text = objElementoInfo.a_str_motivoEvento_codigo

        tclInfo.Controls.Add(lblEtiqueta)
        tclInfo.Controls.Add(New LiteralControl("<br/>"))
        tclInfo.Controls.Add(lblContenido)

        trwInfo.Controls.Add(tclInfo)
        tblInfo.Controls.Add(trwInfo)

        Return tblInfo
    End Function

    Protected Sub s_mostrarTab(p_str_nombreControl As String)
        'Se cambia la vista
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        'Se actualiza el control
        Dim objControl As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Each tab control is bound through a public method named s_enlazar that takes the record
        ' id; reflection lets tabs of different control types share this call.
        Dim metodo As Reflection.MethodInfo = objControl.GetType.GetMethod("s_enlazar")
        Try
            metodo.Invoke(objControl, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps errors in a TargetInvocationException, so the inner exception's message
            ' and object are surfaced when present.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    ''' <summary>
    ''' Metódo que consulta los tabs de un formulario en la tabla "gui_funcionalidad", 
    ''' tomando de parámetro el id del formulario ingresado en "id_funcionalidad"
    ''' </summary>
    Public Sub s_crearViews()
        Dim dttFunciones As DataTable
        Dim vwTab As View
        Dim strRutaTab As String
        Dim ctlCasoUso As Control
        Dim tblFormulario As Table
        Dim trwFormulario As TableRow
        Dim tclFormulario As TableCell
        Dim imgPiePagina As Image

        Dim intCant As Integer = 0
        Dim form_id As Integer

        ' First finds the type-3 functionality whose control name is the page name. Its id then
        ' selects the type-1 child functionalities, ordered by "orden", and each becomes a tab.
        ' Single quotes in the name are doubled so they stay inside the SQL literal.
        dttFunciones = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=3 and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If (dttFunciones.Rows.Count > 0) Then
            form_id = dttFunciones.Rows(0)("id")
            dttFunciones = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=1 and id_funcionalidad=" & form_id, "orden", "", "")
            m_mvw = New MultiView
            For Each drwFunciones As DataRow In dttFunciones.Rows
                vwTab = New View

                vwTab.ID = "svw_" & drwFunciones("nombreControl")

                tblFormulario = New Table
                tblFormulario.CellPadding = 0
                tblFormulario.CellSpacing = 0
                tblFormulario.Width = New Unit(100, UnitType.Percentage)

                trwFormulario = New TableRow
                tclFormulario = New TableCell

                tclFormulario.ColumnSpan = 3
                tclFormulario.CssClass = "tbl_marcoFormulario"

                ' Tabs other than the main one load from ~/controles/dis. The main form loads from
                ' formsH or formsV, is kept in m_obj_formulario, and is the only one wired to
                ' ActualizaGrilla.
                If drwFunciones("nombreControl") <> m_str_tabla Then
                    strRutaTab = drwFunciones("nombreControl")
                    ctlCasoUso = LoadControl("~/controles/dis/" & strRutaTab & ".ascx")
                Else
                    strRutaTab = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso
                                        f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        ctlCasoUso = LoadControl("~/controles/formsH/" & strRutaTab & ".ascx")
                    Else
                        ctlCasoUso = LoadControl("~/controles/formsV/" & strRutaTab & ".ascx")
                    End If
                    m_obj_formulario = ctlCasoUso
                    AddHandler CType(ctlCasoUso, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The ID equals the control name, which s_mostrarTab uses to find the control
                ' inside its "svw_" view.
                ctlCasoUso.ID = strRutaTab

                tclFormulario.Controls.Add(ctlCasoUso)

                trwFormulario.Controls.Add(tclFormulario)

                tblFormulario.Controls.Add(trwFormulario)

                ' Pie de la página
                trwFormulario = New TableRow
                ' The footer row has three cells: an 8-pixel left image, a filler cell styled
                ' td_pieFormulario, and an 8-pixel right image.
                tclFormulario = New TableCell

                imgPiePagina = New Image
                imgPiePagina.ImageUrl = "../../images/interfaz/pieFormIzq.png"

                tclFormulario.Controls.Add(imgPiePagina)

                tclFormulario.HorizontalAlign = HorizontalAlign.Left
                tclFormulario.Width = New Unit(8, UnitType.Pixel)

                trwFormulario.Controls.Add(tclFormulario)

                ' Cambia el relleno al pie
                tclFormulario = New TableCell

                tclFormulario.CssClass = "td_pieFormulario"

                trwFormulario.Controls.Add(tclFormulario)

                tclFormulario = New TableCell

                imgPiePagina = New Image
                imgPiePagina.ImageUrl = "../../images/interfaz/pieFormDer.png"

                tclFormulario.Controls.Add(imgPiePagina)

                tclFormulario.HorizontalAlign = HorizontalAlign.Right
                tclFormulario.Width = New Unit(8, UnitType.Pixel)

                trwFormulario.Controls.Add(tclFormulario)

                tblFormulario.Controls.Add(trwFormulario)

                vwTab.Controls.Add(tblFormulario)

                m_mvw.Views.Add(vwTab)
                intCant += 1
            Next
            ' The first tab in "orden" starts active.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim p_dtt_Datos As DataTable
        Dim p_str_filtro As String = ""
        ' The filter source depends on the command. "ActualizaGrilla" supplies a new filter.
        ' "GuardarRegistro" keeps the grid's filter and selects the saved record. Anything else,
        ' including a Nothing event, reuses the grid's filter.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                p_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                p_str_filtro = griPrincipal.a_str_filtro
                ' The rows are fetched newest-modified first, so when sorting is by
                ' fechaModificacion or unset, a just-saved record is the first row.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            p_str_filtro = griPrincipal.a_str_filtro
        End If
        If p_str_filtro Is Nothing Then
            p_str_filtro = ""
        End If

        'exportar
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(p_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query only counts rows, read from the "cuenta" column of the first row, to set
        ' the grid's total.
        p_dtt_Datos = capadatos.samm_datos.dis_motivoEvento.f_dttdis_motivoEventos(p_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("dis_motivoEvento"))
        griPrincipal.s_establecerCantidadTotalRegistros(p_dtt_Datos.Rows(0).Item("cuenta"))

        ' The row query orders by fechaModificacion descending and prefixes the column list with
        ' the top clause. It passes a company only when the table is multi-company.
        p_dtt_Datos = capadatos.samm_datos.dis_motivoEvento.f_dttdis_motivoEventos(p_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(p_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("dis_motivoEvento", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("dis_motivoEvento"), f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = p_str_filtro
        griPrincipal.s_enlazar(p_dtt_Datos, False)
        ' A single result is auto-selected unless the form is inserting. Otherwise only the info
        ' panel is refreshed.
        If p_dtt_Datos.Rows.Count = 1 And CInt(m_obj_formulario.a_enu_estadoFormulario) <> enu_estadoFormulario.insertar Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", p_dtt_Datos.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection on the page, the grid and the form. The form's mode becomes search only
    ''' on the first request, so on postbacks a mode set just before this call survives. It then
    ''' shows the main tab bound to id 0, and disables tab links, delete and the toolbar.
    ''' </summary>
    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
        End If
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

#End Region

#Region "Barra de herramientas"

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim objRecurso As ResourceManager
        ' The culture is the first three characters of the second-to-last URL segment; a path
        ' ending ".../esp/page.aspx" gives "esp". A shorter segment makes Substring throw.
        Dim strCulture As String = Request.Url.Segments(Request.Url.Segments.Length() - 2).Substring(0, 3)
        objRecurso = New ResourceManager("Resources.res_etiquetas_" & strCulture, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' The command's second pipe field names both the title resource and the control; with
        ' "x|ayuda" and culture "esp", the control is "esp/ayuda.ascx".
        popup.a_str_titulo = objRecurso.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = strCulture & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        Dim p_str_error As String
        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                p_str_error = ""
                Dim objElemento As New dis_motivoEvento(f_int_usuarioActual)
                objElemento.a_int_id = a_int_idRegistroSeleccionado
                ' Removal is done by marking the record inactive through f_strActivar. Any
                ' non-empty returned text is raised as an exception before the page state changes.
                objElemento.a_bol_active = False
                p_str_error = objElemento.f_strActivar(Nothing)
                If p_str_error <> "" Then
                    Throw New Exception(p_str_error)
                End If
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
                ' Rebinding with no event reuses the grid's current filter, and the reset then
                ' clears the selection of the record just removed.
                s_enlazarGrilla(Nothing, Nothing)
                s_estadoInicial()
            End If
            ' The detail panel is refreshed for every non-null popup event, not only for
            ' deletions.
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub


#End Region

#Region "Propiedades Fórmulario"

    Private Sub s_parametrosURL()

        If Request.QueryString("nuevo") = "1" Then
            ' Simulates the New click, which on a first request must set insert mode after
            ' s_estadoInicial has set search mode.
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            ' An id parameter filters the grid to "id=<id>" and pre-selects its first row;
            ' Page_Load then selects the record itself.
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        ' A registered "qry" filter is joined with " and "; with id 42 and a resolved filter
        ' "x=1", the grid filter becomes "id=42 and x=1".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro += " and "
            End If

            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' The mode is set before s_estadoInicial, which keeps it on postbacks while clearing the
        ' selected ids.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

#End Region

End Class
End Namespace
