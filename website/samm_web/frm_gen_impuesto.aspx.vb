' Lists gen_impuesto records in a grid and shows the selected one in a form user control, placed
' inside a MultiView with one view per tab section. Page_PreInit picks the horizontal or vertical
' master from the saved layout preference. Page_Init takes the table key from the file name,
' builds the section views and wires the form's ActualizaGrilla event to the grid binding.
' Page_Load applies the user's permissions to the buttons and, on the first request only, applies
' URL parameters and binds the grid. The selected id is kept in ViewState: s_seleccionarItemGrilla
' pushes it to the toolbar, tabs, active section and info panel, and s_estadoInicial clears it.
' Deleting goes through a confirmation popup whose accept handler deactivates the record and
' rebinds the grid.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports controles
Imports samm_logica
Imports samm_logica.samm_web

Namespace samm_web
Partial Public Class frm_gen_impuesto : Inherits FormularioASPX
    ''' <summary>
    ''' One View per section row, built in s_crearViews. It is assigned only when a tab row matches
    ''' m_str_tabla.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The section control whose nombreControl equals m_str_tabla. The page reads and sets its form
    ''' state, permissions, selected id and search filter.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx": "/a/frm_gen_impuesto.aspx" gives "frm_gen_impuesto". It keys
    ''' the permissions, the section lookup, the popups and the export link.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Set by s_inicializarBotones on every load. s_seleccionarItemGrilla reads it before it can
    ''' enable the delete button.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks. When nothing is stored, CInt(Nothing) gives 0,
    ''' and 0 means no selection.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado As Integer
        Get
            Return CInt(ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' m_str_tabla must be set before s_inicializarControles, because the section query and the
    ''' LoadControl paths depend on it. The views are rebuilt during Init on every request so that
    ''' view state and events can find them.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        m_str_tabla = Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()
        popup = popupInterno
    End Sub

    ''' <summary>
    ''' Buttons are initialized on postbacks too, because Enabled is recalculated from permissions
    ''' each time. On the first request, s_parametrosURL sets the grid filter, and binding with
    ''' Nothing arguments then uses that filter.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarBotones()

        If Not IsPostBack Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)

            ' Selects the requested record explicitly. The binding above may already have selected
            ' it when the "id=" filter returned a single row.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

#Region "Botones"
    ''' <summary>
    ''' The CommandArgument is a "|"-separated string whose second field s_accionBarra uses.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Works as a toggle. In search mode it runs the search with the form's filter. Otherwise it
    ''' switches the form to search mode and clears the selection and the info panel.
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            Call s_estadoInicial()
            ' The selection is cleared first. The binding may then select a result again if
            ' exactly one row comes back.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            Call s_estadoInicial()
        End If

    End Sub

    ''' <summary>
    ''' s_parametrosURL also calls this with Nothing arguments, which is harmless because neither
    ''' argument is used. Nuevo is set after s_estadoInicial so that call cannot leave the form in
    ''' another mode.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        Call s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Global.website.Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated popup parameter "eliminar|message|table|id". popup_aceptar only checks
        ' the "eliminar" argument and deletes the id held in ViewState.
        popupInterno.a_str_parametro = "eliminar" & "|" & Global.website.Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshing upp_barra makes the popup appear during a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Toggles the layout preference: horizontal now writes "1", vertical writes "0". Page_PreInit
    ''' maps "1" to the vertical master. The redirect reloads the same URL so PreInit runs again
    ''' with the new cookie.
    ''' </summary>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cok_cookie As System.Web.HttpCookie

        If web.f_bol_formularioHorizontal() Then
            cok_cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cok_cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        cok_cookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cok_cookie)
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' MasterPageFile may only be set in PreInit. An empty value or "1" selects vertical, and any
    ''' other value, such as "0", selects horizontal. s_crearViews uses the same test to choose the
    ''' formsH or formsV control.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Adapts an event signature to the string overload. The CommandArgument is the section control
    ''' name.
    ''' </summary>
    Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
        Call s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub
#End Region

#Region "Grilla"
    ''' <summary>
    ''' Central selection routine. For id 42 the toolbar link parameters become
    ''' "archivos,t=arc&amp;tab=frm_gen_impuesto&amp;id=42", and the toolbar is enabled and rebound.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        ' Removes the 4-character "svw_" prefix from the active view ID, so "svw_frm_gen_impuesto"
        ' becomes "frm_gen_impuesto". The visible section is then rebound to the new id.
        Call s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        Call s_llenarInformacion()

        m_obj_formulario.Focus()

        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            ' Delete needs both the permission and a record that
            ' Aplicacion.f_bln_registroPorDefecto does not flag for the form's uid. A Nothing uid
            ' is passed as "".
            CType(imbEliminar, ImageButton).Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            CType(imbEliminar, ImageButton).Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sorting changes which row an index points to, so the selection is dropped.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        Call s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Paging also invalidates the selected index, so the page resets the same way.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        Call s_estadoInicial()
    End Sub
#End Region

#Region "Inicialización"
    ''' <summary>
    ''' Loads the permissions of the current role. Each button's Enabled comes from a permission
    ''' keyed by the page name, the same value as m_str_tabla. The form receives matching flags so
    ''' it can enforce the same rights.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim seg_usuario As New Seguridad()
        seg_usuario.s_setPermisos(web.f_str_rolActual())

        m_bln_puedeEliminar = seg_usuario.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "eliminar")
        CType(imbImprimir, ImageButton).Enabled = seg_usuario.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "imprimir")
        CType(imbExportar, ImageButton).Enabled = seg_usuario.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "exportar")
        CType(imbBuscar, ImageButton).Enabled = seg_usuario.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = CType(imbBuscar, ImageButton).Enabled
        ' Set only on the first request. The button's view state is relied on to keep the script
        ' on postbacks.
        If Not IsPostBack Then CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        ' If the current company is a leaf, create and share follow permissions. Otherwise, a
        ' multi-company table disables Nuevo, and any other table falls back to permissions.
        If web.f_bln_empresaActualEsHoja Then
            CType(imbNuevo, ImageButton).Enabled = seg_usuario.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
            CType(imbCompartir, ImageButton).Enabled = seg_usuario.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
        ElseIf Aplicacion.f_bol_tablaMultiempresa("gen_impuesto") Then
            CType(imbNuevo, ImageButton).Enabled = False
        Else
            CType(imbNuevo, ImageButton).Enabled = seg_usuario.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
            CType(imbCompartir, ImageButton).Enabled = seg_usuario.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
        End If
        CType(imbDuplicar, ImageButton).ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        CType(imbDuplicar, ImageButton).Enabled = seg_usuario.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "duplicar")
        m_obj_formulario.a_bln_puedeCrear = CType(imbNuevo, ImageButton).Enabled
        CType(imbCompartir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = seg_usuario.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The icon shows the layout the button switches to.
        If web.f_bol_formularioHorizontal Then
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help page receives the file name with any "?" part removed.
        CType(imbAyuda, ImageButton).OnClientClick = "window.open('" & web.f_str_sitioWeb & "/ayuda/indice/ayuda.aspx?frm=" & Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        CType(imbColumnas, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    ''' <summary>
    ''' The views must exist before s_llenarInformacion and before the MultiView joins cph_general.
    ''' Tabs and toolbar are bound with no selection.
    ''' </summary>
    Public Sub s_inicializarControles()

        s_crearViews()
        s_llenarInformacion()

        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        If Not IsPostBack Then s_estadoInicial()
    End Sub
#End Region

#Region "Métodos generales"
    ''' <summary>
    ''' Renders f_tbl_Informacion to plain HTML for the info panel. The panel also gets the table
    ''' key and id so s_eligeTabla can work from them.
    ''' </summary>
    Public Sub s_llenarInformacion()
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Builds one table cell holding two label/value pairs, impuesto and impuesto_codigo. The
    ''' values are loaded through gen_impuesto with the selected id, which is 0 when nothing is
    ''' selected.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim tbl_informacion As New Table
        Dim tbr_fila As New TableRow
        Dim tbc_columna As New TableCell
        Dim lbl_valor As Label
        Dim lbl_etiqueta As Label
        Dim gen_objeto As New gen_impuesto(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        tbc_columna.Controls.Add(New LiteralControl("<br/>"))

        lbl_valor = New Label
        lbl_etiqueta = New Label
        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Global.website.Resources.res_metadata.gen_impuesto_impuesto & ": "
        lbl_valor.Text = gen_objeto.a_str_impuesto
        tbc_columna.Controls.Add(lbl_etiqueta)
        tbc_columna.Controls.Add(New LiteralControl("<br/>"))
        tbc_columna.Controls.Add(lbl_valor)
        tbc_columna.Controls.Add(New LiteralControl("<br/>"))

        lbl_valor = New Label
        lbl_etiqueta = New Label
        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Global.website.Resources.res_metadata.gen_impuesto_impuesto_codigo & ": "
        lbl_valor.Text = gen_objeto.a_str_impuesto_codigo
        tbc_columna.Controls.Add(lbl_etiqueta)
        tbc_columna.Controls.Add(New LiteralControl("<br/>"))
        tbc_columna.Controls.Add(lbl_valor)
        tbr_fila.Controls.Add(tbc_columna)
        tbl_informacion.Controls.Add(tbr_fila)

        Return tbl_informacion
    End Function

    ''' <summary>
    ''' Activates view "svw_" plus the name, finds the control with that name inside it, and calls
    ''' its s_enlazar with the selected id through reflection. The section controls have different
    ''' types, so reflection is used. If the method is missing, the resulting null reference is
    ''' caught here too.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim ctl_formulario As Object
        Dim met_metodo As Reflection.MethodInfo

        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        ctl_formulario = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)

        met_metodo = ctl_formulario.GetType.GetMethod("s_enlazar")

        Try
            met_metodo.Invoke(ctl_formulario, New [Object]() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps the method's exception, so the inner exception is used when present to
            ' keep the real message.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    ''' <summary>
    ''' First finds the tab row whose nombreControl is the page key, doubling quotes for the SQL
    ''' literal. Then it loads that tab's section rows ordered by "orden". Each view holds a
    ''' full-width table: a 3-column form cell above a footer row of left image, filler and right
    ''' image.
    ''' </summary>
    Public Sub s_crearViews()
        Dim svw_vista As View
        Dim dtt_secciones As DataTable
        Dim int_idFuncionalidad As Integer
        Dim str_tipo As String
        Dim ctl_formulario As Control
        Dim tbr_fila As TableRow
        Dim tbc_columna As TableCell
        Dim tbl_tabla As Table
        Dim int_mviPos As Integer = 0
        Dim img_imagen As Image

        dtt_secciones = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & samm_logica.enu_tipoFuncionalidad.tab & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If dtt_secciones.Rows.Count > 0 Then
            int_idFuncionalidad = dtt_secciones.Rows(0).Item("id")
            dtt_secciones = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & samm_logica.enu_tipoFuncionalidad.seccion & " and id_funcionalidad=" & int_idFuncionalidad, "orden", "", "")
            m_mvw = New MultiView

            For Each drw_secciones As DataRow In dtt_secciones.Rows
                svw_vista = New View
                svw_vista.ID = "svw_" & drw_secciones.Item("nombreControl")

                tbl_tabla = New Table
                tbl_tabla.CellPadding = 0
                tbl_tabla.CellSpacing = 0
                tbl_tabla.Width = New Unit(100, UnitType.Percentage)

                tbr_fila = New TableRow
                tbc_columna = New TableCell
                tbc_columna.ColumnSpan = 3
                tbc_columna.CssClass = "tbl_marcoFormulario"

                ' Other sections load from ~/controles/gen/. The section named like the page loads
                ' the layout-specific form, becomes m_obj_formulario and has its ActualizaGrilla
                ' handler attached.
                If drw_secciones.Item("nombreControl") <> m_str_tabla Then
                    str_tipo = drw_secciones.Item("nombreControl")
                    ctl_formulario = LoadControl("~/controles/gen/" & str_tipo & ".ascx")
                Else
                    str_tipo = m_str_tabla

                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso _
                    web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        ctl_formulario = LoadControl("~/controles/formsH/" & str_tipo & ".ascx")
                    Else
                        ctl_formulario = LoadControl("~/controles/formsV/" & str_tipo & ".ascx")
                    End If

                    m_obj_formulario = CType(ctl_formulario, formularioASCX)
                    AddHandler CType(ctl_formulario, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' s_mostrarTab finds controls by this ID, and it matches the "svw_" view name.
                ctl_formulario.ID = str_tipo
                tbc_columna.Controls.Add(ctl_formulario)

                tbr_fila.Controls.Add(tbc_columna)
                tbl_tabla.Controls.Add(tbr_fila)

                tbr_fila = New TableRow
                tbc_columna = New TableCell

                img_imagen = New Image
                img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tbc_columna.Controls.Add(img_imagen)
                tbc_columna.HorizontalAlign = HorizontalAlign.Left
                tbc_columna.Width = New Unit(8, UnitType.Pixel)
                tbr_fila.Controls.Add(tbc_columna)

                tbc_columna = New TableCell
                tbc_columna.CssClass = "td_pieFormulario"
                tbr_fila.Controls.Add(tbc_columna)

                tbc_columna = New TableCell
                img_imagen = New Image
                img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tbc_columna.Controls.Add(img_imagen)
                tbc_columna.HorizontalAlign = HorizontalAlign.Right
                tbc_columna.Width = New Unit(8, UnitType.Pixel)
                tbr_fila.Controls.Add(tbc_columna)
                tbl_tabla.Controls.Add(tbr_fila)

                svw_vista.Controls.Add(tbl_tabla)
                m_mvw.Views.Add(svw_vista)
                int_mviPos += 1
            Next
            ' With no section rows, no view exists to activate here.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    ''' <summary>
    ''' Chooses the filter. "actualizagrilla" takes the command argument. "guardarregistro" keeps
    ''' the grid filter and reselects the saved record. Nothing or non-command arguments use the
    ''' grid filter. A CommandEventArgs with any other name leaves the filter "".
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dtt_datos As DataTable
        Dim str_filtro As String = ""

        If e IsNot Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                str_filtro = griPrincipal.a_str_filtro

                ' The data query sorts by fechaModificacion DESC, so with that sort or no stored
                ' sort the saved record is expected at index 0. VB's = also treats an empty string
                ' as Nothing.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
        End If

        If str_filtro Is Nothing Then
            str_filtro = ""
        End If

        ' Quotes are encoded in this order: "'%", then "%'", then "'". For example, "x like
        ' '%iva%'" becomes "x like alt_491ivaalt_492". Replacing "'" first would lose the first
        ' two patterns. Updating upp_botones sends the new link during async postbacks.
        CType(Me.imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & _
                                                                web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The count query ("count(*) as cuenta", order "1") gives the total for paging. The data
        ' query adds the top clause and grid columns, and passes the company only for
        ' multi-company tables.
        dtt_datos = gen_impuesto.f_dttgen_impuestos(str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("gen_impuesto"))
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_datos.Rows(0).Item("cuenta"))

        dtt_datos = gen_impuesto.f_dttgen_impuestos(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & web.f_str_columnasGrilla("gen_impuesto", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("gen_impuesto"), web.f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = str_filtro

        griPrincipal.s_enlazar(dtt_datos, False)

        ' A single result is auto-selected unless a new record is being created.
        If dtt_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Nuevo Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_datos.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection in ViewState, the grid (index -1, value 0) and the form. Busqueda is
    ''' forced only on the first request, so on postbacks the caller sets the mode, as Duplicar does
    ''' before calling and Nuevo does after.
    ''' </summary>
    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0

        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda

        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()

        CType(imbEliminar, ImageButton).Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub
#End Region

#Region "Barra de herramientas"
    ''' <summary>
    ''' The language is the first 3 characters of the second-to-last URL segment: "/a/xyz/p.aspx"
    ''' gives "xyz". The title and "xyz/&lt;key&gt;.ascx" come from the command's second "|" field.
    ''' A command without "|" or a shorter segment throws.
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim str_idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim rsm_recurso As New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))

        popup.a_str_titulo = rsm_recurso.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub
#End Region

#Region "Popup"
    ''' <summary>
    ''' Only an "aceptarConfirmar" with argument "eliminar" acts. It deactivates the record with
    ''' a_bol_active False rather than removing it. A non-empty result from f_strActivar is thrown.
    ''' On success the grid is rebound with its own filter before the selection is reset.
    ''' upp_detalle is refreshed for any non-null arguments.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        Dim str_resultado As String

        If e IsNot Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    str_resultado = ""

                    Dim gen_impuesto As New gen_impuesto(web.f_int_usuarioActual)
                    gen_impuesto.a_int_id = a_int_idRegistroSeleccionado
                    gen_impuesto.a_bol_active = False
                    str_resultado = gen_impuesto.f_strActivar(Nothing)

                    If str_resultado <> "" Then
                        Throw New Exception(str_resultado)
                    Else
                        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                    End If
                End If
            End If

            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub
#End Region

#Region "Parámetros por URL"
    ''' <summary>
    ''' Runs before the first binding. "nuevo=1" starts creation mode. "id" restricts the grid to
    ''' "id=&lt;id&gt;" and preselects it, and a non-numeric id fails the Integer conversion. A
    ''' registered "qry" filter is appended with " and ", so id 7 and "x=1" give "id=7 and x=1".
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & a_int_idRegistroSeleccionado
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Duplicar is set before s_estadoInicial, which changes the mode only on the first request.
    ''' The selection is then cleared while the form keeps the copy mode.
    ''' </summary>
    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
End Class
End Namespace
