' Lists incoterm records in a grid and edits the selected one in a tabbed form whose tabs are
' built at run time from functionality rows in the database. Page_PreInit picks a horizontal or
' vertical master page from the "samm_disposicionPantalla" preference. Page_Init creates the
' MultiView and its user controls. Page_Load applies permissions to the buttons and, on the first
' request only, applies URL parameters and binds the grid. The selected record id lives in
' ViewState and is shared by every handler. s_estadoInicial returns the page to having no record
' selected, and deletion goes through a confirmation popup handled in popup_aceptar.
Imports website.samm_controles
Imports website.Resources
Imports System.Web.UI
Imports System.Linq
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Reflection
Imports System.Resources
Imports System.Data
Imports samm_logica
Imports capadatos
Namespace samm_web
Partial Public Class frm_doc_incoterm
    Inherits FormularioASPX

    Protected WithEvents griPrincipal As Global.website.samm_controles.controles_grilla
    Protected WithEvents Tabs As Global.website.samm_controles.controles_generales_tabs
    Protected WithEvents imbNuevo As Global.controles.BotonImagen
    Protected WithEvents imbDuplicar As Global.controles.BotonImagen
    Protected WithEvents imbBuscar As Global.controles.BotonImagen
    Protected WithEvents imbEliminar As Global.controles.BotonImagen
    Protected WithEvents imbImprimir As Global.controles.BotonImagen
    Protected WithEvents imbColumnas As Global.controles.BotonImagen
    Protected WithEvents imbCompartir As Global.controles.BotonImagen
    Protected WithEvents imbExportar As Global.controles.BotonImagen
    Protected WithEvents imbGirar As Global.controles.BotonImagen
    Protected WithEvents imbAyuda As Global.controles.BotonImagen
    Protected WithEvents barraHerramientas As Global.website.samm_controles.controles_barraHerramientas
    Protected WithEvents popupInterno As Global.website.samm_controles.controles_general_popup
    Protected WithEvents lbl_tituloPagina As Global.System.Web.UI.WebControls.Label
    Protected WithEvents infPrincipal As Global.website.samm_controles.controles_general_informacion

    ''' <summary>
    ''' Id of the record shown in the form, kept in ViewState so it survives postbacks; 0 means no
    ''' record is selected.
    ''' </summary>
    Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' Before any value is stored this returns Nothing, which converts to 0 for the Integer
            ' property.
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Holds one View per tab; it is rebuilt on every request by s_crearViews.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main edit form, which is the tab whose control name equals m_str_tabla.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx", used as the table name for tabs, popups and links.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Delete permission from s_inicializarBotones; s_seleccionarItemGrilla also checks it before
    ''' enabling imbEliminar.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment of the URL without its query and cuts it at ".aspx", e.g.
        ' "/x/frm_doc_incoterm.aspx?id=5" gives "frm_doc_incoterm". This must run before
        ' s_inicializarControles, because s_crearViews queries and loads controls by this name.
        m_str_tabla = Split(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()
        ' Points the inherited popup at this page's popup control, which s_accionBarra later fills
        ' in.
        Me.popup = Me.popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call s_inicializarBotones()

        ' Binding the grid, and any preselection from the "id" parameter, happens only on the
        ' first request; later requests rely on ViewState and event handlers.
        If Not IsPostBack Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' Passes on the toolbar's command argument, which s_accionBarra reads as a pipe-separated
        ' string and takes the second part of.
        Call s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' The button works as a toggle: while the form is in search mode, a click runs the search
        ' with the form's filter; otherwise it switches the form into search mode and clears the
        ' selection.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            Call s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
            a_int_idRegistroSeleccionado = 0
            Call s_llenarInformacion()
            Call s_estadoInicial()
        End If

    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        Call s_estadoInicial()
        m_obj_formulario.Focus()

        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.creando
        Call s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        Me.popupInterno.a_str_titulo = res_controles.eliminar
        Me.popupInterno.a_str_control = ""
        Me.popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameters for the confirmation: action, message, table and record id.
        ' The confirmed action is handled in popup_aceptar.
        Me.popupInterno.a_str_parametro = "eliminar|" & res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado

        popupInterno.a_bol_visible = True
        ' The popup sits in the master's "upp_barra" update panel, so that panel must be refreshed
        ' for it to appear after a partial postback.
        DirectCast(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim t_cok_disposicionPantalla As HttpCookie
        ' Writes the opposite of the current layout: when the layout is horizontal it stores "1",
        ' which Page_PreInit maps to vertical, and otherwise it stores "0".
        If f_bol_formularioHorizontal() Then
            t_cok_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            t_cok_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        t_cok_disposicionPantalla.Expires = Date.Now.AddYears(100)
        Response.Cookies.Add(t_cok_disposicionPantalla)

        ' The master page can only be changed in PreInit, so the page is reloaded for Page_PreInit
        ' to read the new preference.
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' An empty value or "1" gives the vertical master and any other value gives the horizontal
        ' one. s_crearViews repeats this test to load the form control from formsH or formsV to
        ' match.
        If Not f_str_leerPreferencia("samm_disposicionPantalla") = "" AndAlso Not f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Event overload: the command argument names the tab control to show.
        Call s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Command argument is the record id. It comes from a grid row, from the "id" URL
        ' parameter, or from the form after a save.
        a_int_idRegistroSeleccionado = CInt(CType(e, CommandEventArgs).CommandArgument)
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' View IDs are "svw_" plus the control name, so dropping the first 4 characters gives the
        ' name back, e.g. "svw_frm_doc_incoterm" becomes "frm_doc_incoterm". The active tab is
        ' then rebound to the new id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Me.Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            ' Delete needs the permission, and Aplicacion.f_bln_registroPorDefecto must also
            ' return false for the form's uid; a Nothing uid is passed as "".
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        ' Sorting changes which row sits at each index, so the selection is cleared.
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        ' Paging changes which row sits at each index, so the selection is cleared.
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Runs on every request from Page_Load, after Page_Init has created m_obj_formulario, which
    ''' receives the search, create and edit permissions. Every permission is looked up by the page
    ''' file name taken from Request.Path.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim t_seg_seguridad As New Seguridad
        t_seg_seguridad.s_setPermisos(f_str_rolActual())
        m_bln_puedeEliminar = t_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        imbImprimir.Enabled = t_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = t_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = t_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        If Not IsPostBack Then
            ' The print script only needs setting on the first request; it is kept across
            ' postbacks.
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If

        ' Create and share follow permissions when f_bln_empresaActualEsHoja is true. Otherwise,
        ' if doc_incoterm is a multi-company table, imbNuevo is disabled and imbCompartir is not
        ' set here at all.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = t_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = t_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("doc_incoterm") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = t_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = t_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = t_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' Copied after the company checks, so the form's create right matches imbNuevo exactly.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = t_seg_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The icon is the opposite of the current layout, matching what imbGirar_Click switches
        ' to.
        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help page receives the URL-encoded file name of this page as "frm".
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & HttpUtility.UrlEncode(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length - 1)) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    ''' <summary>
    ''' Called from Page_Init so the dynamic views and controls exist on every request before
    ''' ViewState and postback events are processed.
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()
        ' The MultiView is placed in the "cph_general" placeholder inside the master's form.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            ' On postbacks the selection and form state are left as they are so the event handlers
            ' can work on them.
            s_estadoInicial()
        End If
    End Sub

    Public Sub s_llenarInformacion()
        ' The info panel is rebuilt from f_tbl_Informacion for the current
        ' a_int_idRegistroSeleccionado, with the table name and id passed along.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado()
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Builds a one-row, one-cell table with a label and value pair for the incoterm and another
    ''' for its code. The record is loaded with the selected id and the current user, and values are
    ''' HTML-encoded before display.
    ''' </summary>
    Public Function f_tbl_Informacion() As System.Web.UI.WebControls.Table
        Dim t_tbl_informacion As New System.Web.UI.WebControls.Table
        Dim t_tbr_fila As New System.Web.UI.WebControls.TableRow
        Dim t_tbc_celda As System.Web.UI.WebControls.TableCell
        Dim t_lbl_texto As System.Web.UI.WebControls.Label
        Dim t_lbl_titulo As System.Web.UI.WebControls.Label

        Dim t_doc_incoterm As New capadatos.samm_datos.doc_incoterm(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        t_tbc_celda = New System.Web.UI.WebControls.TableCell

        t_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

        t_lbl_texto = New System.Web.UI.WebControls.Label
        t_lbl_titulo = New System.Web.UI.WebControls.Label
        t_lbl_texto.CssClass = "lbl_textoInformacion"
        t_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        t_lbl_titulo.Text = res_metadata.doc_incoterm_incoterm & ": "
        t_lbl_texto.Text = HttpUtility.HtmlEncode(t_doc_incoterm.a_str_incoterm)
        t_tbc_celda.Controls.Add(t_lbl_titulo)
        t_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        t_tbc_celda.Controls.Add(t_lbl_texto)
        t_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

        t_lbl_texto = New System.Web.UI.WebControls.Label
        t_lbl_titulo = New System.Web.UI.WebControls.Label
        t_lbl_texto.CssClass = "lbl_textoInformacion"
        t_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        t_lbl_titulo.Text = res_metadata.doc_incoterm_incoterm_codigo & ": "
        t_lbl_texto.Text = HttpUtility.HtmlEncode(t_doc_incoterm.a_str_incoterm_codigo)
        t_tbc_celda.Controls.Add(t_lbl_titulo)
        t_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        t_tbc_celda.Controls.Add(t_lbl_texto)
        'end campo
        t_tbr_fila.Controls.Add(t_tbc_celda)

        t_tbl_informacion.Controls.Add(t_tbr_fila)

        Return t_tbl_informacion
    End Function

    ''' <summary>
    ''' Activates the view "svw_" plus the name, finds the control with that ID, and calls its
    ''' public s_enlazar method through reflection with the selected id. Every tab control therefore
    ''' needs an s_enlazar that accepts that single argument.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim t_obj_function As MethodInfo
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim t_ctr_control As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)

        t_obj_function = t_ctr_control.GetType.GetMethod("s_enlazar")
        Try
            t_obj_function.Invoke(t_ctr_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As System.Exception
            ' Invoke wraps errors from the called method, so the inner exception, when present,
            ' supplies the message and cause.
            Throw New Exception("Error no controlado: " + If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    ''' <summary>
    ''' Makes two queries: the first finds the tabs functionality whose nombreControl is this page's
    ''' name, and the second lists its views ordered by "orden". Each view gets a table with the
    ''' control in a cell spanning 3 columns and a footer row of three cells. If the first query
    ''' returns no rows, no MultiView is created.
    ''' </summary>
    Public Sub s_crearViews()
        Dim t_mvw_secciones As System.Web.UI.WebControls.View
        Dim t_dtt_funcionalidades As DataTable
        Dim t_int_idActual As Integer
        Dim t_str_nombre As String
        Dim t_ctr_control As Control
        Dim t_tbl_tabla As Table
        Dim t_tbr_fila As TableRow
        Dim t_tbc_celda As TableCell
        Dim t_int_indice As Integer = 0
        Dim t_img_imagen As Image

        ' Single quotes in the name are doubled because it is joined directly into the filter
        ' text.
        t_dtt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.tabs & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If t_dtt_funcionalidades.Rows.Count > 0 Then
            t_int_idActual = CInt(t_dtt_funcionalidades.Rows(0)("id"))
            t_dtt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.vistas & " and id_funcionalidad=" & t_int_idActual, "orden", "", "")

            m_mvw = New System.Web.UI.WebControls.MultiView

            For Each t_obj_row As DataRow In t_dtt_funcionalidades.Rows
                t_mvw_secciones = New System.Web.UI.WebControls.View
                t_mvw_secciones.ID = "svw_" & t_obj_row("nombreControl")
                t_tbl_tabla = New Table
                t_tbl_tabla.CellPadding = 0
                t_tbl_tabla.CellSpacing = 0
                t_tbl_tabla.Width = Unit.Percentage(100)
                t_tbr_fila = New TableRow
                t_tbc_celda = New TableCell
                t_tbc_celda.ColumnSpan = 3
                t_tbc_celda.CssClass = "tbl_marcoFormulario"

                ' Any control other than the main form is loaded from ~/controles/doc/. The main
                ' form comes from formsH or formsV, using the same preference test as
                ' Page_PreInit.
                If t_obj_row("nombreControl") <> m_str_tabla Then
                    t_str_nombre = t_obj_row("nombreControl")
                    t_ctr_control = Me.LoadControl("~/controles/doc/" & t_str_nombre & ".ascx")
                Else
                    t_str_nombre = m_str_tabla
                    If Not f_str_leerPreferencia("samm_disposicionPantalla") = "" AndAlso Not f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                        t_ctr_control = Me.LoadControl("~/controles/formsH/" & t_str_nombre & ".ascx")
                    Else
                        t_ctr_control = Me.LoadControl("~/controles/formsV/" & t_str_nombre & ".ascx")
                    End If
                    m_obj_formulario = DirectCast(t_ctr_control, formularioASCX)
                    ' After a save or search, the form raises ActualizaGrilla, which rebinds the
                    ' grid through s_enlazarGrilla.
                    AddHandler DirectCast(t_ctr_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The control ID equals its name so that s_mostrarTab can find it inside its view.
                t_ctr_control.ID = t_str_nombre
                t_tbc_celda.Controls.Add(t_ctr_control)
                t_tbr_fila.Controls.Add(t_tbc_celda)
                t_tbl_tabla.Controls.Add(t_tbr_fila)

                t_tbr_fila = New TableRow
                t_tbc_celda = New TableCell
                t_img_imagen = New Image
                t_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                t_tbc_celda.Controls.Add(t_img_imagen)
                t_tbc_celda.HorizontalAlign = HorizontalAlign.Left
                t_tbc_celda.Width = Unit.Pixel(8)
                t_tbr_fila.Controls.Add(t_tbc_celda)

                t_tbc_celda = New TableCell
                t_tbc_celda.CssClass = "td_pieFormulario"
                t_tbr_fila.Controls.Add(t_tbc_celda)

                t_tbc_celda = New TableCell
                t_img_imagen = New Image
                t_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                t_tbc_celda.Controls.Add(t_img_imagen)
                t_tbc_celda.HorizontalAlign = HorizontalAlign.Right
                t_tbc_celda.Width = Unit.Pixel(8)
                t_tbr_fila.Controls.Add(t_tbc_celda)
                t_tbl_tabla.Controls.Add(t_tbr_fila)

                t_mvw_secciones.Controls.Add(t_tbl_tabla)
                m_mvw.Views.Add(t_mvw_secciones)
                t_int_indice = t_int_indice + 1
            Next

            ' The first view by "orden" is shown until s_mostrarTab changes it.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    ''' <summary>
    ''' Chooses the filter from the event. "actualizagrilla" uses the command argument, and
    ''' "guardarregistro" keeps the grid's current filter and selects the saved record. A missing or
    ''' non-command argument also uses the grid's filter. Any other command name leaves the filter
    ''' empty.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim t_dtt_listado As DataTable
        Dim t_str_filtro As String = ""

        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                t_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                t_str_filtro = griPrincipal.a_str_filtro
                ' The newest records come first when the sort is by fechaModificacion or by
                ' nothing, so a just-saved record is at index 0.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            t_str_filtro = griPrincipal.a_str_filtro
        End If

        If t_str_filtro Is Nothing Then
            t_str_filtro = ""
        End If

        ' Quotes are swapped for tokens before the filter is registered for the export link. "'%"
        ' and "%'" are replaced before lone quotes, otherwise they would become "alt_39" plus "%".
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(t_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        DirectCast(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query only counts rows to give the grid its total. The second fetches the
        ' displayed rows, ordered by fechaModificacion descending, with the top clause and grid
        ' columns in front.
        t_dtt_listado = capadatos.samm_datos.doc_incoterm.f_dttdoc_incotermes(t_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("doc_incoterm"))
        griPrincipal.s_establecerCantidadTotalRegistros(t_dtt_listado.Rows(0)("cuenta"))

        ' The company value is passed only when doc_incoterm is a multi-company table; otherwise
        ' "" is passed.
        t_dtt_listado = capadatos.samm_datos.doc_incoterm.f_dttdoc_incotermes(t_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(t_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) + f_str_columnasGrilla("doc_incoterm", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("doc_incoterm"), f_str_empresaActual(), ""))

        griPrincipal.a_str_filtro = t_str_filtro
        griPrincipal.s_enlazar(t_dtt_listado, False)

        ' A result of exactly one row is selected automatically unless a new record is being
        ' created. Any other result only refreshes the info panel.
        If t_dtt_listado.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.creando Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", t_dtt_listado.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection in ViewState, the grid and the form. It shows the main form tab and
    ''' disables tab links, delete and the toolbar. Search mode is forced only on the first request,
    ''' so a creating or duplicating state set by a click handler is kept.
    ''' </summary>
    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0

        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
        End If
        Call s_mostrarTab(m_str_tabla)
        Me.Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' The language code is the first 3 characters of the second-to-last URL segment, e.g. a
        ' URL ending ".../abc/frm_doc_incoterm.aspx" gives "abc".
        Dim t_str_codigoIdiomaUsuario As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim t_rrs_etiquetas As ResourceManager = New ResourceManager("Resources.res_etiquetas_" & t_str_codigoIdiomaUsuario, System.Reflection.Assembly.Load("App_GlobalResources"))
        ' The second pipe-separated part of the command is both the resource key for the title and
        ' the name of the .ascx loaded under the language folder.
        popup.a_str_titulo = t_rrs_etiquetas.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = t_str_codigoIdiomaUsuario & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' When deletion is confirmed, the record is marked inactive rather than removed. A non-empty
    ''' message from f_strActivar is raised as an exception before any state changes. The grid is
    ''' then rebound with its stored filter and the page is reset.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        Dim t_str_mensaje As String

        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    t_str_mensaje = ""
                    Dim t_doc_incoterm As New capadatos.samm_datos.doc_incoterm(f_int_usuarioActual())
                    With t_doc_incoterm
                        .a_int_id = a_int_idRegistroSeleccionado
                        .a_bol_active = False
                        t_str_mensaje = .f_strActivar(Nothing)
                    End With

                    If Not t_str_mensaje = "" Then
                        Throw New Exception(t_str_mensaje)
                    End If

                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If

            ' Runs for any popup acceptance with event data, not only deletions.
            DirectCast(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    ''' <summary>
    ''' Handles three URL parameters. "nuevo=1" acts like clicking New. "id" preselects that record
    ''' with a filter such as "id=7". "qry" appends a registered filter, joined with " and ", to any
    ''' filter already set.
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0

            s_mostrarTab(m_str_tabla)
        End If

        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro += " and "
            End If

            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' The state is set before s_estadoInicial, which on a postback leaves it alone, so the
        ' form stays in duplicating mode with the selected id cleared to 0.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicando

        s_estadoInicial()
        m_obj_formulario.Focus()

        s_llenarInformacion()
    End Sub
End Class
End Namespace
