' Drives a list-and-detail page for document-flow records: a paged grid, an information panel, and
' a set of tabbed user controls, one of which is the main edit form. At Init the page takes its
' table name from the request path, builds one view per configured tab, and adds the views to the
' master page; at Load it sets button permissions and, on the first request, applies URL
' parameters and binds the grid. The selected record id is kept in ViewState and shared by the
' grid, form, tabs, toolbar and information panel, and s_estadoInicial clears it in all of them at
' once. A layout cookie picks both the horizontal or vertical master page and the matching form
' control, which is why the choice must be made at PreInit.
Imports capadatos.samm_datos
Imports samm_logica
Imports website.Resources
Imports website.samm_controles
Imports System.Web.UI.WebControls.Table
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web


Namespace samm_web
Partial Public Class frm_doc_flujoDocumento
    Inherits FormularioASPX
    
    ''' <summary>
    ''' Built by s_crearViews; it stays Nothing when no tab configuration matches the table name,
    ''' and every tab switch goes through it.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The loaded control whose ID equals the table name; assigned in s_crearViews and used for
    ''' form mode, permissions, focus and the saved record id.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' File name of the request path without ".aspx", e.g.
    ''' "/site/forms/doc/frm_doc_flujoDocumento.aspx" gives "frm_doc_flujoDocumento"; used as main
    ''' control name, popup key and export parameter.
    ''' </summary>
    Private m_str_tabla As String

    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks; before any assignment the stored
    ''' Nothing converts to 0, which means no record is selected.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#Region " INICIALIZACION "
    ''' <summary>
    ''' Dynamic controls must be recreated on every request at Init so their view state and events
    ''' are restored; the table name is computed first because building the views depends on it.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)

        s_inicializarControles()
        ' Points the base class popup at this page's popup control, so s_accionBarra's popup calls
        ' reach popupInterno.
        MyBase.popup = popupInterno
    End Sub

    ''' <summary>
    ''' Permissions are recomputed on every request because they are not persisted; on the first
    ''' request, URL parameters are applied before binding so an id or qry filter shapes the first
    ''' grid load.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarBotones()

        If (Not IsPostBack) Then

            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)

            ' When an id is passed, it is selected explicitly, so the form and tabs show it even
            ' if the grid did not auto-select a single row.
            If (Request.QueryString("id") <> "") Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The toolbar's command argument is pipe-separated; s_accionBarra uses its second segment.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Acts as a toggle: the first click clears the selection and puts the form in search mode, and
    ''' a click while already searching applies the form's filter to the grid.
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        If (m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscando) Then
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

    ''' <summary>
    ''' Clears the selection, then switches the form to new-record mode and refreshes the
    ''' information panel, which now carries id 0.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click

        s_estadoInicial()

        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo

        s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Nothing is deleted here; this opens a confirmation popup whose parameter is
    ''' "eliminar|message|table|id", and the actual deactivation runs in popup_aceptar. The bar's
    ''' UpdatePanel is refreshed so the popup appears during a partial postback.
    ''' </summary>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" & res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True

        DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Writes the opposite layout to the cookie: "1" (vertical) when the form is currently
    ''' horizontal, else "0" (horizontal). It then redirects to the same URL, because the master
    ''' page can only change at PreInit of a new request.
    ''' </summary>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cookie As HttpCookie

        If f_bol_formularioHorizontal() Then
            cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        cookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cookie)

        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' MasterPageFile can only be set at PreInit; an empty preference or "1" gives the vertical
    ''' master, and any other value, e.g. "0", gives the horizontal one. s_crearViews applies the
    ''' same rule to choose the form control.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        If (f_str_leerPreferencia("samm_disposicionPantalla") <> "" Andalso f_str_leerPreferencia("samm_disposicionPantalla") <> "1") Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Event overload for tab clicks; the command argument is the control name of the tab to show.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Central selection path: stores the id, points the toolbar's file link at this table and id,
    ''' enables the toolbar, rebinds the active tab and the information panel, and enables the tab
    ''' links.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        ' View IDs are "svw_" plus the control name, so dropping the first four characters
        ' recovers the name, e.g. "svw_frm_doc_flujoDocumento" gives "frm_doc_flujoDocumento".
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()

        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        ' Delete is enabled only with the eliminar permission and when the form's uid is not a
        ' default record; a Nothing uid is passed as an empty string.
        If (m_bln_puedeEliminar) Then
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Set by s_inicializarBotones on each request and read when a record is selected.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Sorting or paging moves rows, so the old row selection would point at a different record;
    ''' the selection is cleared instead.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Builds the permission set for the current role and enables each button by action key, using
    ''' the page file name as the object key. The form receives the search, create and edit flags,
    ''' so m_obj_formulario must already exist from Init.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim obj_seguridad As New Seguridad
        obj_seguridad.s_setPermisos(f_str_rolActual)

        m_bln_puedeEliminar = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        imbImprimir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        'el popup de climentadas debe ser siempre el mismo al hacer postback
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        ' Creating and sharing follow permissions on a leaf company; on a non-leaf company,
        ' creation is blocked outright for a multi-company table.
        If (f_bln_empresaActualEsHoja()) Then
            imbNuevo.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("doc_flujoDocumento") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")

        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        'el popup de compartir debe ser siempre el mismo al hacer postback
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        'cambiar imagenes de los botones 
        If (f_bol_formularioHorizontal()) Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        'Configurando dialogo de ayuda
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() + "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub

    ''' <summary>
    ''' Order matters: views are built first, which creates m_mvw and m_obj_formulario; then the
    ''' panel is filled, and the views are added under cph_general inside the master's form so they
    ''' join the control tree before tabs and toolbar bind. The initial reset runs only on the first
    ''' request because postbacks restore state.
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        If (Not IsPostBack) Then
            s_estadoInicial()
        End If

    End Sub
#End Region

#Region "INFORMACION"
    ''' <summary>
    ''' Renders the information table to plain HTML and passes it to the panel with the table name
    ''' and the selected id, which s_eligeTabla then uses; call it after any change of selection.
    ''' </summary>
    Public Sub s_llenarInformacion()
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Loads the selected record for the current user and builds one row with one cell holding
    ''' label and value pairs for the flow name and its code, separated by line breaks.
    ''' </summary>
    Public Function f_tbl_Informacion() As System.Web.UI.WebControls.Table
        Dim tbl_informacion As New Table, tbl_fila As New TableRow, tbl_celda As New TableCell
        Dim lbl_texto As Label, lbl_etiqueta As Label
        Dim obj_datos As doc_flujoDocumento = New doc_flujoDocumento(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        tbl_celda.Controls.Add(New LiteralControl("<br/>"))

        lbl_texto = New Label
        lbl_etiqueta = New Label

        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        lbl_etiqueta.Text = res_metadata.doc_flujodocumento_flujodocumento & ": "
        lbl_texto.Text = obj_datos.a_str_flujoDocumento
        tbl_celda.Controls.Add(lbl_etiqueta)
        tbl_celda.Controls.Add(New LiteralControl("<br/>"))
        tbl_celda.Controls.Add(lbl_texto)

        tbl_celda.Controls.Add(New LiteralControl("<br/>"))
        lbl_texto = New Label
        lbl_etiqueta = New Label

        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        lbl_etiqueta.Text = res_metadata.doc_flujodocumento_flujodocumento_codigo & ": "
        lbl_texto.Text = obj_datos.a_str_flujoDocumento_codigo
        tbl_celda.Controls.Add(lbl_etiqueta)
        tbl_celda.Controls.Add(New LiteralControl("<br/>"))
        tbl_celda.Controls.Add(lbl_texto)

        tbl_fila.Controls.Add(tbl_celda)
        tbl_informacion.Controls.Add(tbl_fila)
        Return tbl_informacion
    End Function

#End Region

#Region " TABS "

    ''' <summary>
    ''' Activates the view "svw_" plus the name, finds the control with that ID inside it, and calls
    ''' its public s_enlazar with the selected id through reflection, since the tab controls are
    ''' loaded dynamically and have different types.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim mtd_invocado As Reflection.MethodInfo
        Dim obj_control As Object
        Dim obj_componente As Control

        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        obj_componente = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)

        mtd_invocado = obj_componente.GetType.GetMethod("s_enlazar")
        Try
            mtd_invocado.Invoke(obj_componente, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Reflection wraps the called method's exception, so the inner exception is used when
            ' present so the message shows the real error, and it is kept as the inner exception.
            Throw New Exception("Error no controlado: " + If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    ''' <summary>
    ''' Reads tab configuration: the first type-3 functionality whose nombreControl equals the table
    ''' name gives the parent id, and its type-1 children, sorted by orden, each become one view.
    ''' Single quotes are doubled so the table name stays a literal inside the filter.
    ''' </summary>
    Public Sub s_crearViews()
        Dim vie_componente As View
        Dim str_comando As String
        Dim ctl_componente As Control
        Dim tbl_aux As Table
        Dim trw_aux As TableRow
        Dim tcl_aux As TableCell

        Dim dtt_puntero As DataTable
        Dim dtt_funcionalidades As DataTable

        Dim img_imagen As Image
        Dim int_numeroTabs As Integer = 0

        dtt_puntero = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=3 and nombreControl='" + m_str_tabla.Replace("'", "''") + "'", "", "", "")
        If dtt_puntero.Rows.Count > 0 Then
            Dim id_funcionalidad As Integer
            id_funcionalidad = dtt_puntero.Rows(0)("id")

            dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=1 and id_funcionalidad=" & id_funcionalidad, "orden", "", "")
            m_mvw = New MultiView

            For Each rw_funcionalidad As DataRow In dtt_funcionalidades.Rows
                vie_componente = New View
                vie_componente.ID = "svw_" & rw_funcionalidad("nombreControl")

                tbl_aux = New Table
                tbl_aux.CellPadding = 0
                tbl_aux.CellSpacing = 0
                tbl_aux.Width = New Unit(100, UnitType.Percentage)

                trw_aux = New TableRow
                tcl_aux = New TableCell
                tcl_aux.ColumnSpan = 3
                tcl_aux.CssClass = "tbl_marcoFormulario"

                ' The child named like the table is the main form, loaded from formsH or formsV by
                ' the same cookie rule as PreInit, with its ActualizaGrilla event wired to
                ' s_enlazarGrilla; other tabs load from controles/doc.
                If (rw_funcionalidad("nombreControl") <> m_str_tabla) Then
                    str_comando = rw_funcionalidad("nombreControl")
                    ctl_componente = LoadControl("~/controles/doc/" & str_comando & ".ascx")
                Else
                    str_comando = m_str_tabla

                    If (f_str_leerPreferencia("samm_disposicionPantalla") <> "" Andalso f_str_leerPreferencia("samm_disposicionPantalla") <> "1") Then
                        ctl_componente = LoadControl("~/controles/formsH/" & str_comando & ".ascx")
                    Else
                        ctl_componente = LoadControl("~/controles/formsV/" & str_comando & ".ascx")
                    End If

                    m_obj_formulario = ctl_componente
                    AddHandler DirectCast(ctl_componente, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The control ID equals the tab name, which is what s_mostrarTab searches for
                ' inside the "svw_" view.
                ctl_componente.ID = str_comando
                tcl_aux.Controls.Add(ctl_componente)
                trw_aux.Controls.Add(tcl_aux)

                tbl_aux.Controls.Add(trw_aux)
                ' Each view wraps its control in a full-width table: a framed cell spanning three
                ' columns, then a footer row with a left image, a filler cell and a right image.
                trw_aux = New TableRow

                tcl_aux = New TableCell
                img_imagen = New Image
                img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tcl_aux.Controls.Add(img_imagen)
                tcl_aux.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left
                tcl_aux.Width = New Unit(8, UnitType.Pixel)
                trw_aux.Controls.Add(tcl_aux)

                tcl_aux = New TableCell
                tcl_aux.CssClass = "td_pieFormulario"
                trw_aux.Controls.Add(tcl_aux)

                tcl_aux = New TableCell
                img_imagen = New Image
                img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tcl_aux.Controls.Add(img_imagen)
                tcl_aux.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right
                tcl_aux.Width = New Unit(8, UnitType.Pixel)
                trw_aux.Controls.Add(tcl_aux)

                tbl_aux.Controls.Add(trw_aux)
                vie_componente.Controls.Add(tbl_aux)
                m_mvw.Views.Add(vie_componente)

                int_numeroTabs += 1
            Next

            ' The first configured tab, by orden, is shown by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

#End Region

#Region " GRILLA "

    ''' <summary>
    ''' Picks the filter: an ActualizaGrilla command supplies it as the argument, while a
    ''' GuardarRegistro command keeps the grid's filter and reselects the saved record. With no
    ''' event args the grid's current filter is used, and any other command name leaves the filter
    ''' empty.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dtt_puntero As DataTable
        Dim str_filtro As String = ""
        If (Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs) Then

            If (CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla") Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf (CType(e, CommandEventArgs).CommandName.ToLower() = "guardarregistro") Then
                str_filtro = griPrincipal.a_str_filtro

                ' When sorting by modification date, or with no sort set, the just-saved record
                ' appears first, so row 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
        End If
        If (str_filtro Is Nothing) Then str_filtro = ""

        ' The export button gets a registered copy of the filter, with quote sequences swapped for
        ' placeholder tokens first; the buttons' UpdatePanel is refreshed so the new click script
        ' reaches the browser.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & (web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39"))) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' A count query feeds the pager total; a second query fetches the page, newest
        ' modification first, with the top clause and grid columns, filtering by company only for
        ' multi-company tables.
        dtt_puntero = doc_flujoDocumento.f_dttdoc_flujoDocumentos(str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("doc_flujoDocumento"))
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_puntero.Rows(0)("cuenta"))
        dtt_puntero = doc_flujoDocumento.f_dttdoc_flujoDocumentos(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros()) + f_str_columnasGrilla("doc_flujoDocumento", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("doc_flujoDocumento"), f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dtt_puntero, False)

        ' A single result auto-selects, unless a new record is being created; e.g. opening with
        ' ?id=7 filters to "id=7" and selects that row. Otherwise only the panel is refreshed.
        If ((dtt_puntero.Rows.Count = 1) And (m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Nuevo)) Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_puntero.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

#End Region

#Region " METODOS PUBLICOS "

    ''' <summary>
    ''' Clears the selection everywhere: page id 0, grid index -1 and value 0, form id 0. It then
    ''' shows the main form tab, which rebinds it with id 0, and disables tab links, delete and
    ''' toolbar. The form is forced into search mode only on the first request, so postback callers
    ''' can set another mode before calling this.
    ''' </summary>
    Public Sub s_estadoInicial()

        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0

        m_obj_formulario.a_int_idRegistroSeleccionado = 0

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

#End Region

#Region "POPUP"

    ''' <summary>
    ''' The language code is the first three characters of the URL's second-to-last segment, e.g.
    ''' "abc/" in "/site/abc/page.aspx" gives "abc". It selects the res_etiquetas resource set.
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim m_str_idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim rsc_recurso As New System.Resources.ResourceManager("Resources.res_etiquetas_" & m_str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' The command's second pipe segment is both the title's resource key and the control file,
        ' e.g. "x|tema" loads "abc/tema.ascx".
        popup.a_str_titulo = rsc_recurso.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = m_str_idioma + "/" + p_str_comando.Split("|")(1) + ".ascx"
        popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Acts only on a confirmed "eliminar": the record is soft-deleted by setting active to false
    ''' through f_strActivar. A non-empty message is thrown as an error; otherwise the form returns
    ''' to search mode, the grid rebinds with its current filter and the selection is cleared.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        If (e IsNot Nothing) Then
            If (CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "aceptarConfirmar") Then
                If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim str_mensaje As String = ""
                    Dim cls_tabla As New doc_flujoDocumento(f_int_usuarioActual)
                    cls_tabla.a_int_id = a_int_idRegistroSeleccionado
                    cls_tabla.a_bol_active = False
                    str_mensaje = cls_tabla.f_strActivar(Nothing)

                    If (str_mensaje <> "") Then
                        Throw New Exception(str_mensaje)
                    Else
                        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscando

                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                    End If
                End If
            End If
            ' The detail UpdatePanel refreshes for any non-null event, confirmed or not.
            DirectCast(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Applies query-string options: nuevo=1 acts like the New button, and id=N restricts the grid
    ''' to "id=N" with row 0 selected. A qry key is looked up as a registered filter and ANDed on,
    ''' e.g. ?id=7&amp;qry=k gives "id=7 and " plus that filter.
    ''' </summary>
    Private Sub s_parametrosURL()
        If (Request.QueryString("nuevo") = "1") Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If (Request.QueryString("id") <> "") Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0

            s_mostrarTab(m_str_tabla)
        End If

        If (web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "") Then

            If (griPrincipal.a_str_filtro <> "") Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    ''' <summary>
    ''' Copy mode is set before the reset, which on a postback leaves the form mode alone, so the
    ''' form stays in Copiar with the selection cleared.
    ''' </summary>
    Protected Sub imbDuplicar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click

        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Copiar

        s_estadoInicial()

        m_obj_formulario.Focus()

        s_llenarInformacion()

    End Sub

End Class
End Namespace
