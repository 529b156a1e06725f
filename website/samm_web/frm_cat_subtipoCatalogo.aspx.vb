' Lists subtype-catalog records in a grid and shows the selected one in section controls that are
' loaded at runtime, one per tab of a MultiView. PreInit picks the master page from the stored
' layout preference. Init takes the table name from the URL, builds the sections from layout rows,
' and places them on the master page. Load sets button permissions and, on the first request only,
' applies the URL parameters and binds the grid. The selected id lives in ViewState and is copied
' to the grid, form, info panel, tabs and toolbar; s_estadoInicial clears all of them, and
' deletion runs through a confirmation popup.
Imports samm_logica


Namespace samm_web
Partial Public Class frm_cat_subtipoCatalogo
    Inherits FormularioASPX

#Region "Variables"
    ''' <summary>
    ''' Rebuilt by s_crearViews on every request, because controls added in code are not kept
    ''' between postbacks; it holds one View per section row, and each View ID is "svw_" plus the
    ''' section's control name.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The section whose control name equals m_str_tabla; the grid binding and the buttons read and
    ''' set its mode and selected id.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' The page's file name without ".aspx", set in Page_Init; it serves as the section name of the
    ''' main form and as the table name for popups, export and print.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Worked out on each request in s_inicializarBotones; s_seleccionarItemGrilla combines it with
    ''' the default-record check.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Zero means no record is selected; CInt turns a missing ViewState entry into 0.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return CInt(ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(ByVal p_int_valor As Integer)
            ViewState("a_int_idRegistroSeleccionado") = p_int_valor
        End Set
    End Property
#End Region

#Region "Metodos Asp.net"

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Drops the query string, takes the last path segment, then cuts at ".aspx"; a RawUrl
        ' ending in "/frm_cat_subtipoCatalogo.aspx?id=5" gives "frm_cat_subtipoCatalogo".
        m_str_tabla = Split(Split(Split(Request.RawUrl, "?")(0), "/")(Split(Split(Request.RawUrl, "?")(0), "/").Length - 1), ".aspx")(0)
        ' Needs m_str_tabla already set, because s_crearViews looks up the layout row by that name
        ' and matches the main form against it.
        s_inicializarControles()
        ' Points the inherited popup at the page's inner popup, so s_accionBarra opens the same
        ' control that the delete confirmation uses.
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, postbacks included, so enabled states and client scripts follow
        ' the current role and company.
        s_inicializarBotones()

        If Not IsPostBack Then
            ' URL parameters go into griPrincipal.a_str_filtro before the first binding;
            ' s_enlazarGrilla, called with no arguments, then reads that filter.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' Selects the record named in the URL, which loads its tabs, info panel and
                ' toolbar links.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The CommandArgument is expected as "something|resourceKey"; s_accionBarra reads the part
        ' after the first pipe.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' Acts as a toggle: when the form is already in selection mode, it runs the search with
        ' the filter the form builds; otherwise it only switches the form to selection mode and
        ' clears the current record.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.seleccion Then
            s_estadoInicial()
            ' The "ActualizaGrilla" command name is matched without regard to case in
            ' s_enlazarGrilla, which takes the CommandArgument as the filter.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.seleccion
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If

    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        ' Set after s_estadoInicial, which on a first request (reached through "nuevo=1") would
        ' otherwise leave the form in selection mode.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.nuevo
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated request to the popup: action, confirmation message, table, id; for id 42
        ' the string ends with "|frm_cat_subtipoCatalogo|42". The accept event comes back to
        ' popup_aceptar.
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & CStr(a_int_idRegistroSeleccionado)
        popupInterno.a_bol_visible = True
        ' Re-renders the master page's "upp_barra" panel during the partial postback, so the
        ' popup's change reaches the browser.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cookie As System.Web.HttpCookie

        ' Flips the layout: a page now shown horizontally stores "1", which Page_PreInit reads as
        ' vertical; a vertical page stores "0", which it reads as horizontal.
        If web.f_bol_formularioHorizontal Then
            cookie = New System.Web.HttpCookie("samm_disposicionPantalla", "1")
        Else
            cookie = New System.Web.HttpCookie("samm_disposicionPantalla", "0")
        End If

        cookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cookie)
        ' Redirects to the same URL, because the master page can only be chosen in PreInit of a
        ' new request.
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' An empty preference or "1" selects the vertical master; any other value selects the
        ' horizontal one. s_crearViews applies the same rule when it picks the formsH or formsV
        ' control.
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Event-signature adapter that takes the section name from the CommandArgument.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument

        ' For id 42 the toolbar receives "archivos,t=arc&tab=frm_cat_subtipoCatalogo&id=42".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        ' View IDs are "svw_" plus the control name, so dropping the first four characters gives
        ' the control name back; the active tab is then bound again with the new id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            ' A default record, identified by the form's uid (Nothing becomes ""), can never be
            ' deleted, even when the role allows deletion.
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        ' Sorting resets the selection, since the selected row index no longer points at the same
        ' record.
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        ' Paging resets the selection for the same reason as sorting.
        s_estadoInicial()
    End Sub

#End Region

#Region "Metodos Solo .net"

    ''' <summary>
    ''' Checks each button permission for the current role against the page's file name, that is,
    ''' the last segment of Request.Path before ".aspx".
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim m_sgr_seguridad As New Seguridad
        m_sgr_seguridad.s_setPermisos(CInt(web.f_str_rolActual))
        m_bln_puedeEliminar = m_sgr_seguridad.f_bln_tienePermiso(Split(Split(Request.Path, "/")(Split(Request.Path, "/").Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = m_sgr_seguridad.f_bln_tienePermiso(Split(Split(Request.Path, "/")(Split(Request.Path, "/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = m_sgr_seguridad.f_bln_tienePermiso(Split(Split(Request.Path, "/")(Split(Request.Path, "/").Length - 1), ".aspx")(0), "exportar")

        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")

        imbBuscar.Enabled = m_sgr_seguridad.f_bln_tienePermiso(Split(Split(Request.Path, "/")(Split(Request.Path, "/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        If Not IsPostBack Then
            ' Set only on the first request; view state keeps the client script on later
            ' postbacks.
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If
        ' For a leaf company the role's permissions apply directly. Otherwise a multi-company
        ' table blocks creating and duplicating whatever the role allows.
        If web.f_bln_empresaActualEsHoja Then
            imbNuevo.Enabled = m_sgr_seguridad.f_bln_tienePermiso(Split(Split(Request.Path, "/")(Split(Request.Path, "/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = m_sgr_seguridad.f_bln_tienePermiso(Split(Split(Request.Path, "/")(Split(Request.Path, "/").Length - 1), ".aspx")(0), "compartir")
            imbDuplicar.Enabled = m_sgr_seguridad.f_bln_tienePermiso(Split(Split(Request.Path, "/")(Split(Request.Path, "/").Length - 1), ".aspx")(0), "duplicar")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("cat_subtipoCatalogo") Then
                imbNuevo.Enabled = False
                imbDuplicar.Enabled = False
            Else
                imbNuevo.Enabled = m_sgr_seguridad.f_bln_tienePermiso(Split(Split(Request.Path, "/")(Split(Request.Path, "/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = m_sgr_seguridad.f_bln_tienePermiso(Split(Split(Request.Path, "/")(Split(Request.Path, "/").Length - 1), ".aspx")(0), "compartir")
                imbDuplicar.Enabled = m_sgr_seguridad.f_bln_tienePermiso(Split(Split(Request.Path, "/")(Split(Request.Path, "/").Length - 1), ".aspx")(0), "duplicar")
            End If
        End If
        ' Passed on only after the company rules above, so the form sees the final create right.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = m_sgr_seguridad.f_bln_tienePermiso(Split(Split(Request.Path, "/")(Split(Request.Path, "/").Length - 1), ".aspx")(0), "editar")


        If web.f_bol_formularioHorizontal Then
            ' The icon shows the orientation that the rotate button will switch to.
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help page receives the page's file name in "frm", with any query text removed.
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb & "/ayuda/indice/ayuda.aspx?frm=" & Split(Request.Path, "/")(Split(Request.Path, "/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub

    Public Sub s_inicializarControles()
        ' Views are created first: m_mvw must exist before it is added to the master page, and
        ' s_estadoInicial needs both m_mvw and m_obj_formulario.
        s_crearViews()
        s_llenarInformacion()
        ' Places the sections in the "cph_general" content area inside the master page's form
        ' named FORM_NAME.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    Public Sub s_llenarInformacion()
        ' The info panel receives the f_tbl_Informacion table as plain HTML, together with the
        ' table name and the current id.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Builds a single-cell table with two label/value pairs, name and code, for the record whose
    ''' id is in a_int_idRegistroSeleccionado, loaded for the current user.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim loc_tbl_informacion As New Table
        Dim loc_tbr_fila As TableRow
        Dim loc_tbc_celda As TableCell
        Dim loc_lbl_informacion As Label
        Dim loc_lbl_etiqueta As Label
        Dim loc_cat_subtipoCatalogo As New capadatos.samm_datos.cat_subtipoCatalogo(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        loc_tbr_fila = New TableRow

        loc_tbc_celda = New TableCell
        loc_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        loc_lbl_informacion = New Label
        loc_lbl_etiqueta = New Label
        loc_lbl_informacion.CssClass = "lbl_textoInformacion"
        loc_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        loc_lbl_etiqueta.Text = Resources.res_metadata.cat_subtipocatalogo_subtipocatalogo & ": "
        loc_lbl_informacion.Text = loc_cat_subtipoCatalogo.a_str_subtipoCatalogo

        loc_tbc_celda.Controls.Add(loc_lbl_etiqueta)
        loc_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        loc_tbc_celda.Controls.Add(loc_lbl_informacion)
        loc_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        loc_lbl_informacion = New Label
        loc_lbl_etiqueta = New Label
        loc_lbl_informacion.CssClass = "lbl_textoInformacion"
        loc_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        loc_lbl_etiqueta.Text = Resources.res_metadata.cat_subtipocatalogo_subtipocatalogo_codigo & ": "
        loc_lbl_informacion.Text = loc_cat_subtipoCatalogo.a_str_subtipoCatalogo_codigo

        loc_tbc_celda.Controls.Add(loc_lbl_etiqueta)
        loc_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        loc_tbc_celda.Controls.Add(loc_lbl_informacion)
        loc_tbr_fila.Controls.Add(loc_tbc_celda)
        loc_tbl_informacion.Controls.Add(loc_tbr_fila)
        Return loc_tbl_informacion
    End Function

    ''' <summary>
    ''' Activates the view "svw_" + name, finds the control with ID name inside it, and calls its
    ''' public s_enlazar method by reflection with the current id, so every section control must
    ''' expose an s_enlazar that takes that one argument.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim loc_obj_control As Object
        Dim loc_mtd_metodo As Reflection.MethodInfo

        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        ' A MultiView's child controls are its Views in order, so this index reaches the active
        ' View.
        loc_obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        loc_mtd_metodo = loc_obj_control.GetType().GetMethod("s_enlazar")

        Try
            loc_mtd_metodo.Invoke(loc_obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps errors thrown inside the called method, so the inner exception's
            ' message and object are reported when there is one.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    ''' <summary>
    ''' Reads the page layout in two steps: a type-3 functionality row named after the page supplies
    ''' a parent id, and its type-1 child rows, ordered by "orden", each become one View. When no
    ''' type-3 row exists, m_mvw is not created.
    ''' </summary>
    Public Sub s_crearViews()
        Dim loc_vw_vista As View
        Dim loc_int_idFuncionalidadPadre As Integer
        Dim loc_dtt_disenoPagina As DataTable
        Dim loc_str_nombreControl As String
        Dim loc_ctr_control As Control
        Dim loc_tbl_tabla As Table
        Dim loc_tbr_fila As TableRow
        Dim loc_tbc_columna As TableCell

        Dim loc_int_indice As Integer = 0

        Dim loc_img_imagen As Image

        ' Doubles any single quote so the page name stays inside the SQL string literal.
        loc_dtt_disenoPagina = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If loc_dtt_disenoPagina.Rows.Count > 0 Then
            loc_int_idFuncionalidadPadre = CInt(loc_dtt_disenoPagina.Rows(0).Item("id"))
            'Obteniendo las views (secciones):
            loc_dtt_disenoPagina = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & loc_int_idFuncionalidadPadre, "orden", "", "")

            m_mvw = New MultiView

            For Each loc_dtr_funcionalidades As DataRow In loc_dtt_disenoPagina.Rows
                loc_vw_vista = New View
                loc_vw_vista.ID = "svw_" & loc_dtr_funcionalidades.Item("nombreControl")

                'creando la tabla marco
                loc_tbl_tabla = New Table

                loc_tbl_tabla.CellPadding = 0
                loc_tbl_tabla.CellSpacing = 0
                loc_tbl_tabla.Width = New Unit(100, UnitType.Percentage)

                loc_tbr_fila = New TableRow

                loc_tbc_columna = New TableCell
                loc_tbc_columna.ColumnSpan = 3
                loc_tbc_columna.CssClass = "tbl_marcoFormulario"

                ' Sections other than the page's own come from ~/controles/cat/; the one named
                ' like the page is the main form.
                If loc_dtr_funcionalidades.Item("nombreControl") <> m_str_tabla Then
                    loc_str_nombreControl = CStr(loc_dtr_funcionalidades.Item("nombreControl"))
                    loc_ctr_control = LoadControl("~/controles/cat/" & loc_str_nombreControl & ".ascx")
                Else
                    loc_str_nombreControl = m_str_tabla
                    If (web.f_str_leerPreferencia("samm_disposicionPantalla") <> "") AndAlso (web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1") Then
                        loc_ctr_control = LoadControl("~/controles/formsH/" & loc_str_nombreControl & ".ascx")
                    Else
                        loc_ctr_control = LoadControl("~/controles/formsV/" & loc_str_nombreControl & ".ascx")
                    End If

                    m_obj_formulario = CType(loc_ctr_control, formularioASCX)
                    ' When the form raises ActualizaGrilla the grid is bound again;
                    ' s_enlazarGrilla reacts to the "actualizagrilla" and "guardarregistro"
                    ' command names.
                    AddHandler CType(loc_ctr_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The ID equals the section name, so FindControl in s_mostrarTab can find it.
                loc_ctr_control.ID = loc_str_nombreControl

                loc_tbc_columna.Controls.Add(loc_ctr_control)
                loc_tbr_fila.Controls.Add(loc_tbc_columna)
                loc_tbl_tabla.Controls.Add(loc_tbr_fila)

                ' A footer row follows: a left image, a middle cell and a right image, three cells
                ' that match the ColumnSpan of 3 on the content cell above.
                loc_tbr_fila = New TableRow

                'marco izquierdo del formulario (pie, debajo de los campos)
                loc_tbc_columna = New TableCell
                loc_img_imagen = New Image
                loc_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                loc_tbc_columna.Controls.Add(loc_img_imagen)
                loc_tbc_columna.HorizontalAlign = HorizontalAlign.Left
                loc_tbc_columna.Width = New Unit(8, UnitType.Pixel)
                loc_tbr_fila.Controls.Add(loc_tbc_columna)
                'marco superior del formulario (pie, debajo de los campos)
                loc_tbc_columna = New TableCell
                loc_tbc_columna.CssClass = "td_pieFormulario"
                loc_tbr_fila.Controls.Add(loc_tbc_columna)
                'marco derecho del formulario (pie, debajo de los campos)
                loc_tbc_columna = New TableCell
                loc_img_imagen = New Image
                loc_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                loc_tbc_columna.Controls.Add(loc_img_imagen)
                loc_tbc_columna.HorizontalAlign = HorizontalAlign.Right
                loc_tbc_columna.Width = New Unit(8, UnitType.Pixel)
                loc_tbr_fila.Controls.Add(loc_tbc_columna)
                loc_tbl_tabla.Controls.Add(loc_tbr_fila)


                loc_vw_vista.Controls.Add(loc_tbl_tabla)


                m_mvw.Views.Add(loc_vw_vista)
                loc_int_indice += 1
            Next
            ' The first section by "orden" is shown at first.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
        Dim loc_dtt_datos As DataTable
        Dim loc_str_filtro As String = ""

        ' Chooses the filter: "actualizagrilla" uses the command argument, "guardarregistro" keeps
        ' the grid's filter and selects the saved record, and anything else, Nothing included,
        ' keeps the grid's filter.
        If (Not e Is Nothing) AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                loc_str_filtro = CStr(CType(e, CommandEventArgs).CommandArgument)
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                loc_str_filtro = griPrincipal.a_str_filtro

                ' Under a sort on modification date, or under no stored sort, the saved record is
                ' first, so row 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            loc_str_filtro = griPrincipal.a_str_filtro
        End If

        If loc_str_filtro Is Nothing Then
            loc_str_filtro = ""
        End If

        ' Replaces quote patterns before registering the filter, and the pairs go first: "nombre
        ' like '%ab%'" becomes "nombre like alt_491abalt_492". Replacing single quotes first would
        ' leave "alt_39%" instead.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(loc_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' A count-only query sorted by "1"; its "cuenta" value gives the grid the total number of
        ' records for paging.
        loc_dtt_datos = capadatos.samm_datos.cat_subtipoCatalogo.f_dttcat_subtipoCatalogos(loc_str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("cat_subtipoCatalogo"))
        griPrincipal.s_establecerCantidadTotalRegistros(loc_dtt_datos.Rows(0).Item("cuenta"))

        ' Newest changes come first; the column list is the top clause from f_str_topBusquedas
        ' followed by the grid's configured columns, and the company is passed only for
        ' multi-company tables.
        loc_dtt_datos = capadatos.samm_datos.cat_subtipoCatalogo.f_dttcat_subtipoCatalogos(loc_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(loc_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("cat_subtipoCatalogo", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("cat_subtipoCatalogo"), web.f_str_empresaActual, ""))

        griPrincipal.a_str_filtro = loc_str_filtro
        griPrincipal.s_enlazar(loc_dtt_datos, False)

        ' A single result is selected automatically, except while a new record is being created.
        If loc_dtt_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.nuevo Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", loc_dtt_datos.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0

        ' -1 means no grid row is highlighted.
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        ' Only the first request forces selection mode; on postbacks the callers set the mode
        ' themselves, before or after this call.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.seleccion
        End If
        ' Binds the main form again with id 0 and brings its tab forward.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim loc_str_idioma As String
        Dim loc_rsx_paginasDinamicas As System.Resources.ResourceManager


        ' Takes the language code from the first three characters of the second-to-last URL
        ' segment: a segment "abc/" gives "abc", which selects the resource set
        ' "Resources.res_etiquetas_abc". That segment must have at least three characters.
        loc_str_idioma = (Request.Url.Segments((Request.Url.Segments.Length) - 2)).Substring(0, 3)
        loc_rsx_paginasDinamicas = New System.Resources.ResourceManager("Resources.res_etiquetas_" & loc_str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' The key after the first pipe names both the popup title resource and the control path
        ' "<language>/<key>.ascx".
        popup.a_str_titulo = loc_rsx_paginasDinamicas.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = loc_str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        Dim loc_str_respuesta As String
        If e IsNot Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                ' Acts only on a confirmed "eliminar"; the record is deactivated through
                ' f_strActivar with a_bol_active False, not removed.
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    loc_str_respuesta = ""
                    loc_str_respuesta = New capadatos.samm_datos.cat_subtipoCatalogo(web.f_int_usuarioActual) With {.a_int_id = a_int_idRegistroSeleccionado, .a_bol_active = False}.f_strActivar(Nothing)
                    If loc_str_respuesta <> "" Then
                        ' A non-empty reply stops processing, so the grid and selection stay as
                        ' they were.
                        Throw New Exception(loc_str_respuesta)
                    End If

                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.seleccion
                    ' Binds the grid again with its current filter, then clears the selection now
                    ' that the deactivated record is gone.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                    ' Re-renders the master page's "upp_detail" area, the "upp_detalle" panel, so
                    ' the cleared detail shows after the partial postback.
                    CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
                End If
            End If
        End If
    End Sub

    Private Sub s_parametrosURL()
        ' "nuevo=1" opens the form for a new record before any id is applied.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' Limits the grid to the requested record and selects its row 0.
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            ' A "qry" key that resolves to a registered filter is added with " and ": with id=7
            ' and a filter "activo=1" the result is "id=7 and activo=1".
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub


#End Region

    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' The mode is set before s_estadoInicial, which on a postback leaves it alone; the form
        ' then stays in duplication mode while its selected id is reset to 0.
        Me.m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
End Class
End Namespace
