' Serves a page that lists ort_departamentoSolicitud records in a grid beside a tabbed detail
' form. In Init it builds a MultiView with one View per tab row from gui_funcionalidad and loads a
' user control into each View. The tab whose name equals the page name becomes the main form,
' m_obj_formulario. Load applies role permissions to the buttons, and on the first request it
' reads the query string and binds the grid. Selecting a record stores its id in ViewState,
' rebinds the active tab through reflection and refreshes the information panel. A layout cookie
' picks both the master page in PreInit and the folder the form control loads from.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports interfaces
Imports samm_logica
Imports website.samm_controles
Imports website.Resources

Namespace samm_web
Partial Class frm_ort_departamentoSolicitud
    Inherits FormularioASPX

    ''' <summary>
    ''' Rebuilt on every request by s_crearViews during Init, because dynamically added controls are
    ''' not recreated by ASP.NET on postback.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' Set only in s_crearViews, for the tab whose name matches m_str_tabla; nearly every handler
    ''' below uses it.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without its extension, used as the permission key, the main tab name and the
    ''' table name passed to popups and links.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed on each Load by s_inicializarBotones and read when a grid row is selected.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Selected record id kept in ViewState so it survives postbacks; 0 means nothing is selected,
    ''' and an unset entry (Nothing) converts to 0.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last "/" segment and cuts it at ".aspx", e.g.
        ' ".../ort/frm_ort_departamentoSolicitud.aspx" gives "frm_ort_departamentoSolicitud".
        m_str_tabla = Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0)

        ' Dynamic tabs must exist before ViewState is loaded and postback events are raised, so
        ' they are created here rather than in Load.
        s_inicializarControles()
        ' s_accionBarra opens dialogs through the inherited popup field, so it is pointed at this
        ' page's popup control.
        popup = popupInterno

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on postbacks too, so permissions are applied again on every request.
        s_inicializarBotones()

        If Not IsPostBack Then
            ' Query string handling comes first so that its id and qry filters apply to the first
            ' grid bind.
            s_parametrosURL()

            s_enlazarGrilla(sender, Nothing)

            ' When only one row matches, s_enlazarGrilla has already selected it; this call makes
            ' sure the id from the URL is selected either way.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If

        End If
    End Sub
    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        ' The command argument is expected as "x|name"; s_accionBarra uses the part after the
        ' pipe.
        s_accionBarra(DirectCast(e, CommandEventArgs).CommandArgument)
    End Sub


    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click

        ' The search button toggles: in search mode a click runs the search with the form's
        ' filter, otherwise it switches the form into search mode and clears the selection.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscando Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscando
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If


    End Sub
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()

        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Creando
        s_llenarInformacion()
    End Sub
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' The popup parameter is pipe separated: "eliminar", the confirmation message, the table
        ' and the record id; popup_aceptar acts when the CommandArgument is "eliminar".
        popupInterno.a_str_parametro = "eliminar|" & res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True

        ' Refreshes the master's upp_barra UpdatePanel so the change is rendered during a partial
        ' postback.
        DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click

        Dim cookie As HttpCookie

        ' Writes the layout opposite to the current one; PreInit reads "1" as vertical, so each
        ' click flips the layout.
        If f_bol_formularioHorizontal() Then
            cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cookie = New HttpCookie("samm_disposicionPantalla", "0")

        End If

        cookie.Expires = DateTime.Now.AddYears(100)

        Response.Cookies.Add(cookie)

        ' The master page can only be chosen in PreInit, so the page reloads itself to apply the
        ' new cookie.
        Response.Redirect(Request.RawUrl)

    End Sub
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' "1" or a missing preference gives the vertical master; any other value gives the
        ' horizontal one.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
            If f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            End If
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
    ''' <summary>
    ''' Event overload that unwraps a CommandEventArgs and passes its argument to the string
    ''' overload.
    ''' </summary>
    Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
        s_mostrarTab(DirectCast(e, CommandEventArgs).CommandArgument)
    End Sub
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)

        ' CommandArgument is converted implicitly to Integer, so a non-numeric id throws here.
        a_int_idRegistroSeleccionado = DirectCast(e, CommandEventArgs).CommandArgument

        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False

        barraHerramientas.s_enlazar(True)
        ' View IDs are "svw_" plus the tab name; Right drops those 4 characters, e.g. "svw_frm_x"
        ' becomes "frm_x", so the tab the user is on rebinds to the new id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        s_llenarInformacion()

        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        ' Delete needs the permission and also a record that Aplicacion does not report as a
        ' default record by uid; a Nothing uid is passed as "".
        If m_bln_puedeEliminar Then
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Sorting clears the selection, since the selected row index refers to the old order.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub
    ''' <summary>
    ''' Paging clears the selection for the same reason as sorting.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub
    ''' <summary>
    ''' Loads the current role's permissions and enables each button from the permission named after
    ''' the page file.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim obj_seguridad As New Seguridad()

        obj_seguridad.s_setPermisos(f_str_rolActual())


        m_bln_puedeEliminar = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "eliminar")

        DirectCast(imbImprimir, ImageButton).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "imprimir")
        DirectCast(imbExportar, ImageButton).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "exportar")

        DirectCast(imbBuscar, ImageButton).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = DirectCast(imbBuscar, ImageButton).Enabled

        If Not IsPostBack Then
            DirectCast(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If

        ' For a leaf company, create and share follow the permissions; otherwise a multi-company
        ' table disables creation and leaves the share button untouched.
        If f_bln_empresaActualEsHoja() Then
            DirectCast(imbNuevo, ImageButton).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
            DirectCast(imbCompartir, ImageButton).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("ort_departamentoSolicitud") Then
                DirectCast(imbNuevo, ImageButton).Enabled = False
            Else
                DirectCast(imbNuevo, ImageButton).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
                DirectCast(imbCompartir, ImageButton).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "duplicar")

        ' Read after the branch above so the form's create flag matches the New button exactly.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        DirectCast(imbCompartir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "editar")

        If f_bol_formularioHorizontal() Then
            DirectCast(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            DirectCast(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help link passes the page file name with any query part cut off.
        DirectCast(imbAyuda, ImageButton).OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1).Split("?")(0) & " ','_blank','');" & "return false;"

        DirectCast(imbColumnas, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub
    ''' <summary>
    ''' Views must exist before the info panel is filled and before the MultiView is added to the
    ''' master's cph_general placeholder; the reset runs only on the first request.
    ''' </summary>
    Public Sub s_inicializarControles()

        s_crearViews()
        s_llenarInformacion()

        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)


        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        If Not IsPostBack Then s_estadoInicial()
    End Sub

    Public Sub s_llenarInformacion()

        ' The information panel receives plain HTML rendered from f_tbl_Informacion for the
        ' selected id, plus the table and id.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()

    End Sub
    ''' <summary>
    ''' Builds a one-row, one-cell table holding two label/value pairs of the selected record, each
    ''' label followed by a line break and then its value.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim tbl_tale As New Table
        Dim row_fila As TableRow
        Dim tdc_campo As TableCell
        Dim lbl_control As Label
        Dim lbl_etiqueta As Label
        Dim obj_datos As ort_departamentoSolicitud

        ' Loads the record for the selected id on behalf of the current user.
        obj_datos = New ort_departamentoSolicitud(a_int_idRegistroSeleccionado, f_int_usuarioActual)


        row_fila = New TableRow
        tdc_campo = New TableCell

        Dim lit_salto As LiteralControl
        lit_salto = New LiteralControl
        lit_salto.Text = "<br/>"
        tdc_campo.Controls.Add(lit_salto)

        'departamentoSolicitud**************************************************************************
        lbl_control = New Label
        lbl_etiqueta = New Label
        lbl_control.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = res_metadata.ort_departamentosolicitud_departamentosolicitud & ": "
        lbl_control.Text = obj_datos.a_str_departamentoSolicitud
        tdc_campo.Controls.Add(lbl_etiqueta)

        Dim lit_departamentoSolicitud As New LiteralControl
        lit_departamentoSolicitud.Text = "<br/>"
        tdc_campo.Controls.Add(lit_departamentoSolicitud)

        tdc_campo.Controls.Add(lbl_control)

        Dim lit_salto_departamentoSolicitud As New LiteralControl
        lit_salto_departamentoSolicitud.Text = "<br/>"
        tdc_campo.Controls.Add(lit_salto_departamentoSolicitud)

        'departamentoSolicitud_codigo**************************************************************************
        lbl_control = New Label
        lbl_etiqueta = New Label
        lbl_control.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = res_metadata.ort_departamentosolicitud_departamentosolicitud_codigo & ": "
        lbl_control.Text = obj_datos.a_str_departamentoSolicitud_codigo
        tdc_campo.Controls.Add(lbl_etiqueta)

        Dim lit_departamentoSolicitud_codigo As New LiteralControl
        lit_departamentoSolicitud_codigo.Text = "<br/>"
        tdc_campo.Controls.Add(lit_departamentoSolicitud_codigo)

        tdc_campo.Controls.Add(lbl_control)


        row_fila.Controls.Add(tdc_campo)
        tbl_tale.Controls.Add(row_fila)

        Return tbl_tale
    End Function
    ''' <summary>
    ''' Activates View "svw_" + name, finds the control with that ID inside it and calls its public
    ''' s_enlazar with the selected id through reflection, so any tab control exposing that method
    ''' can be bound.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)

        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        Dim ctrl_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        Dim mti_metodo As Reflection.MethodInfo

        mti_metodo = ctrl_control.GetType().GetMethod("s_enlazar")

        ' Call method
        Try
            mti_metodo.Invoke(ctrl_control, {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps errors thrown inside the called method, so the inner exception is used
            ' for both the message and the cause when present.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub
    Public Sub s_crearViews()
        Dim vw As View
        Dim int_idFuncionalidad As Integer

        'Se obtiene el ID de la forma .aspx que se esta editando
        Dim dtt_forma = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tiposFuncionalidad.FORMAS & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        ' When no form row matches, no views are built.
        If (dtt_forma.Rows.Count > 0) Then
            'Se obtienen las pestañas
            int_idFuncionalidad = dtt_forma.Rows(0)("id")

            ' Tab rows sorted by "orden" give the View order, so index 0 is the first tab.
            Dim dtt_pestañas = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tiposFuncionalidad.PESTAÑAS & " and id_funcionalidad=" & int_idFuncionalidad, "orden", "", "")

            Dim str_control As String
            Dim ctrl_control As Control
            Dim tbl_layout As Table
            Dim row_fila As TableRow
            Dim td_celda As TableCell
            Dim img_imagen As Image


            'Recorremos para crear cada una de las secciones
            Dim int_indice As Integer = 0

            m_mvw = New MultiView

            For Each dtr_pestaña As DataRow In dtt_pestañas.Rows

                vw = New View()
                vw.ID = "svw_" & dtr_pestaña("nombreControl")

                tbl_layout = New Table
                tbl_layout.CellPadding = 0
                tbl_layout.CellSpacing = 0
                tbl_layout.Width = Unit.Percentage(100)

                'Se carga el marco superior
                row_fila = New TableRow
                td_celda = New TableCell
                td_celda.ColumnSpan = 3
                td_celda.CssClass = "tbl_marcoFormulario"

                ' Other tabs load from controles/ort; the page's own tab loads from formsV or
                ' formsH by the same preference rule as PreInit.
                If (dtr_pestaña("nombreControl") <> m_str_tabla) Then
                    str_control = dtr_pestaña("nombreControl")
                    ctrl_control = LoadControl("~/controles/ort/" & str_control & ".ascx")
                Else
                    str_control = m_str_tabla
                    If (f_str_leerPreferencia("samm_disposicionPantalla") <> "") Then
                        If (f_str_leerPreferencia("samm_disposicionPantalla") = "1") Then
                            ctrl_control = LoadControl("~/controles/formsV/" & str_control & ".ascx")
                        Else
                            ctrl_control = LoadControl("~/controles/formsH/" & str_control & ".ascx")
                        End If
                    Else
                        ctrl_control = LoadControl("~/controles/formsV/" & str_control & ".ascx")
                    End If

                    ' The main form is kept and its ActualizaGrilla event is wired to
                    ' s_enlazarGrilla, so searches and saves in the form refresh the grid.
                    m_obj_formulario = ctrl_control
                    AddHandler DirectCast(ctrl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The ID is set to the tab name so s_mostrarTab can find the control with
                ' FindControl.
                ctrl_control.ID = str_control
                td_celda.Controls.Add(ctrl_control)
                row_fila.Controls.Add(td_celda)
                tbl_layout.Controls.Add(row_fila)


                'Se carga el marco inferior
                row_fila = New TableRow
                td_celda = New TableCell
                img_imagen = New Image

                img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"

                td_celda.Controls.Add(img_imagen)
                td_celda.HorizontalAlign = HorizontalAlign.Left
                td_celda.Width = Unit.Pixel(8)
                row_fila.Controls.Add(td_celda)

                td_celda = New TableCell
                td_celda.CssClass = "td_pieFormulario"
                row_fila.Controls.Add(td_celda)

                td_celda = New TableCell
                img_imagen = New Image

                img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"

                td_celda.Controls.Add(img_imagen)
                td_celda.HorizontalAlign = HorizontalAlign.Right
                td_celda.Width = Unit.Pixel(8)
                row_fila.Controls.Add(td_celda)
                tbl_layout.Controls.Add(row_fila)

                vw.Controls.Add(tbl_layout)
                m_mvw.Views.Add(vw)

                int_indice += 1
            Next

            ' The first tab is active by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If

    End Sub

    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dtt_datos As DataTable
        Dim str_filtro As String = ""

        ' ActualizaGrilla takes the filter from the argument, and GuardarRegistro keeps the grid's
        ' filter and selects the saved record. Any other command name leaves the filter empty, and
        ' no arguments reuse the grid's filter. Names are compared case-insensitively.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If DirectCast(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = DirectCast(e, CommandEventArgs).CommandArgument
            ElseIf DirectCast(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then

                str_filtro = griPrincipal.a_str_filtro

                ' The query below sorts by fechaModificacion DESC, so when sorting is by that
                ' column or unset, the just-saved record is the first row.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado

                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
        End If


        ' A CommandArgument can be Nothing, and the string operations below need a value.
        If str_filtro Is Nothing Then
            str_filtro = ""
        End If

        ' The export link carries the filter, registered through web.f_str_registrarFiltro after
        ' quote and percent sequences are replaced by tokens.
        DirectCast(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        DirectCast(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        'Se prepara la grilla
        dtt_datos = ort_departamentoSolicitud.f_dttort_departamentoSolicitudes(str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("ort_departamentoSolicitud"))
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_datos.Rows(0)("cuenta"))
        dtt_datos = ort_departamentoSolicitud.f_dttort_departamentoSolicitudes(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("ort_departamentoSolicitud", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("ort_departamentoSolicitud"), f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dtt_datos, False)

        ' A single result is selected automatically unless a new record is being created; And
        ' evaluates both sides.
        If dtt_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Creando Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_datos.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If

    End Sub
    ''' <summary>
    ''' Clears the selection on the page, the grid (index -1) and the form, shows the main tab, and
    ''' disables the tab links, Delete and the toolbar.
    ''' </summary>
    Public Sub s_estadoInicial()

        a_int_idRegistroSeleccionado = 0

        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        ' Search mode is forced only on the first request, so a mode set just before a call on a
        ' postback, such as Duplicando, is kept.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscando
        End If

        s_mostrarTab(m_str_tabla)

        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False

        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)

    End Sub
    Private Sub s_accionBarra(p_str_comando As String)
        Dim str_ubicacion As String
        Dim rsm_resource As System.Resources.ResourceManager

        ' Takes the first 3 characters of the folder segment, e.g. segments ".../ort/" and
        ' "frm_x.aspx" give "ort". The resource file becomes res_etiquetas_ort and the control
        ' path ort/name.ascx.
        str_ubicacion = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        rsm_resource = New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_ubicacion, System.Reflection.Assembly.Load("App_GlobalResources"))

        popup.a_str_titulo = rsm_resource.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_ubicacion & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True


    End Sub
    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar
        Dim str_error As String

        If Not e Is Nothing Then
            If DirectCast(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If DirectCast(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    str_error = ""
                    ' Deletion deactivates the record: a_bol_active is set to False and
                    ' f_strActivar is called; a non-empty return is treated as an error.
                    str_error = New ort_departamentoSolicitud(f_int_usuarioActual()) With {.a_int_id = a_int_idRegistroSeleccionado, .a_bol_active = False}.f_strActivar(Nothing)

                    If str_error <> "" Then
                        Throw New Exception(str_error)
                    End If

                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscando
                    ' Rebinds with the grid's current filter and then resets the selection,
                    ' because the deleted record is no longer selectable.
                    s_enlazarGrilla(Nothing, Nothing)

                    s_estadoInicial()
                End If
            End If

            ' upp_detalle is refreshed for any accept event that has arguments, not only for
            ' deletions.
            DirectCast(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If

    End Sub

    ''' <summary>
    ''' "nuevo=1" acts like the New button. "id" limits the grid filter to that id and selects row
    ''' 0. "qry" appends a registered filter with " and ".
    ''' </summary>
    Private Sub s_parametrosURL()

        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then

            ' A non-numeric id throws during the implicit conversion to Integer.
            a_int_idRegistroSeleccionado = Request.QueryString("id")

            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & a_int_idRegistroSeleccionado
            griPrincipal.a_int_indiceSeleccionado = 0

            s_mostrarTab(m_str_tabla)
        End If
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If

            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub
    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click


        ' Duplicando is set before s_estadoInicial; on this postback the reset clears the
        ' selection but keeps the mode.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicando
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()


    End Sub

End Class
End Namespace
