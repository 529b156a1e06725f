' Code-behind for an ASP.NET page that lists branch records in a grid and shows the selected one
' in tabbed detail views beside it. Page_PreInit picks a horizontal or vertical master page from a
' stored preference. Page_Init builds the tab views and loads the main form user control.
' Page_Load sets button permissions and, on first load, applies URL parameters and binds the grid.
' The selected record id lives in view state and flows from the grid or URL into
' s_seleccionarItemGrilla, which rebinds the active tab, the information panel, the toolbar and
' the delete button. The form control's ActualizaGrilla event and the popup's aceptar event route
' back into s_enlazarGrilla to refresh the grid.
Imports samm_logica.Aplicacion
Imports samm_logica.Miscelanea
Imports System
Imports System.Linq
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls


Namespace samm_web
Public Class frm_ter_sucursal
    Inherits FormularioASPX
    Protected WithEvents griPrincipal As samm_controles.controles_grilla
    Protected WithEvents Tabs As website.samm_controles.controles_generales_tabs
    Protected WithEvents imbNuevo As controles.BotonImagen
    Protected WithEvents imbDuplicar As controles.BotonImagen
    Protected WithEvents imbBuscar As controles.BotonImagen
    Protected WithEvents imbEliminar As controles.BotonImagen
    Protected WithEvents imbImprimir As controles.BotonImagen
    Protected WithEvents imbColumnas As controles.BotonImagen
    Protected WithEvents imbCompartir As controles.BotonImagen
    Protected WithEvents imbExportar As controles.BotonImagen
    Protected WithEvents imbGirar As controles.BotonImagen
    Protected WithEvents imbAyuda As controles.BotonImagen
    ''' <summary>
    ''' Holds one View per tab permitted to the current role; built in s_crearViews and used by
    ''' s_mostrarTab and s_seleccionarItemGrilla.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main form user control, assigned only in s_crearViews when a tab's nombreControl equals
    ''' m_str_tabla; most handlers dereference it, so that tab must exist.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    Protected WithEvents barraHerramientas As samm_controles.controles_barraHerramientas
    ''' <summary>
    ''' Page name without path or extension, derived in Page_Init; used as the table key for
    ''' permissions, popups, links and control file names.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Set on every load in s_inicializarBotones from the role's "eliminar" permission;
    ''' s_seleccionarItemGrilla reads it before enabling delete.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean
    Protected WithEvents popupInterno As samm_controles.controles_general_popup
    Protected WithEvents lbl_tituloPagina As System.Web.UI.WebControls.Label

    ''' <summary>
    ''' Kept in view state so the selection survives postbacks; a missing entry converts to 0, which
    ''' the page treats as no selection.
    ''' </summary>
    Property a_int_idRegistroSeleccionado() As Integer

        Get
            Return Me.ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(value As Integer)
            Me.ViewState("a_int_idRegistroSeleccionado") = value

        End Set

    End Property
    Protected WithEvents infPrincipal As samm_controles.controles_general_informacion

    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts at ".aspx": a path ending in
        ' "/ter/ter_sucursal.aspx" gives "ter_sucursal".
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        ' Runs in Init so the dynamically loaded tab controls and the MultiView are rebuilt on
        ' every request, before view state and postback events are processed.
        s_inicializarControles()
        ' Hands the page's popup control to the inherited popup member, which s_accionBarra uses.
        popup = popupInterno


    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarBotones()


        ' The first load applies URL parameters before binding, because s_parametrosURL writes the
        ' grid filter that s_enlazarGrilla reads when called with no event args.
        If Not IsPostBack Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            ' An id in the URL is selected explicitly after binding, so its tabs, toolbar links
            ' and delete state are set.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))

            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra

        ' The toolbar's command argument is a pipe-separated string whose second part names the
        ' popup control to open.
        s_accionBarra(CStr(CType(e, CommandEventArgs).CommandArgument))
    End Sub

    ''' <summary>
    ''' Realiza la búsqueda de datos en la grilla. Si el formulario está en modo básico lo pasa a modo avanzado.
    ''' </summary>
    ''' <param name="sender">Objeto que causó el evento</param>
    ''' <param name="e">Parámetro del evento</param>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' Searching takes two clicks: the first switches the form to search mode and clears the
        ' selection; a click while already in search mode applies the form's filter to the grid.
        If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()

        Else
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' s_estadoInicial runs first and only resets the form mode on first load, so setting Creacion
    ''' afterwards is what puts the form in create mode.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Creacion
        s_llenarInformacion()
    End Sub
    ''' <param name="sender">Objeto que causó el evento</param>
    ''' <param name="e">Parámetro del evento</param>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' The popup parameter is "eliminar|message|table|id"; on confirmation the popup raises
        ' aceptar with the argument "eliminar", handled in popup_aceptar.
        popupInterno.a_str_parametro = "eliminar|" + Resources.res_mensajes.confirmarEliminacion + "|" + m_str_tabla + "|" + CStr(a_int_idRegistroSeleccionado)
        popupInterno.a_bol_visible = True
        ' Forces the master page's upp_barra update panel to refresh so the now-visible popup is
        ' returned in a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()


    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim v_cok_preferenciaPantalla As HttpCookie

        ' Toggles the layout: when the page is currently horizontal it stores "1", which
        ' Page_PreInit maps to the vertical master, otherwise "0", which maps to the horizontal
        ' master.
        If f_bol_formularioHorizontal() Then
            v_cok_preferenciaPantalla = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            v_cok_preferenciaPantalla = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        v_cok_preferenciaPantalla.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(v_cok_preferenciaPantalla)
        ' Redirects to the same URL because the master page can only change in PreInit of a new
        ' request.
        Response.Redirect(Request.RawUrl)

    End Sub

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit

        ' Only a stored value that is present and not "1" selects the horizontal master; an empty
        ' value or "1" gives the vertical one. s_crearViews applies the same test when choosing
        ' formsH or formsV.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If

    End Sub

    ''' <summary>
    ''' Overload wired to tab commands; the command argument is the tab's control name without the
    ''' "svw_" prefix.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)

        s_mostrarTab(CStr(CType(e, CommandEventArgs).CommandArgument))


    End Sub

    ''' <summary>
    ''' Central selection step: stores the id, rebinds the active tab with it, refreshes the
    ''' information panel, enables tab links and toolbar links, and decides whether delete is
    ''' allowed.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)

        a_int_idRegistroSeleccionado = CInt(CType(e, CommandEventArgs).CommandArgument)

        ' Strips the four-character "svw_" prefix from the active view's ID, so "svw_ter_sucursal"
        ' becomes "ter_sucursal", and rebinds that tab for the new id.
        s_mostrarTab(Microsoft.VisualBasic.Right(m_mvw.Views.Item(m_mvw.ActiveViewIndex).ID, m_mvw.Views.Item(m_mvw.ActiveViewIndex).ID.Length - 4))

        s_llenarInformacion()
        m_obj_formulario.Focus()

        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        ' Each pipe-separated entry is a link name followed by its query string: the owning
        ' tercero, the record's history and its attached files.
        barraHerramientas.a_str_parametrosLink = "ter_verTercero,id=" + CStr(New capadatos.samm_datos.ter_sucursal(a_int_idRegistroSeleccionado, -1).a_int_id_tercero) + "|hojaVida,t=s&id=" + CStr(a_int_idRegistroSeleccionado) + "|archivos,t=arc&tab=" + m_str_tabla + "&id=" + CStr(a_int_idRegistroSeleccionado)
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)


        ' Delete needs the permission and at least two branches for the same tercero, so the last
        ' branch of a tercero cannot be deleted; a record the form marks as default also stays
        ' undeletable.
        If m_bln_puedeEliminar Then
            Dim v_ter_sucursal As New capadatos.samm_datos.ter_sucursal(a_int_idRegistroSeleccionado, f_int_usuarioActual())
            Dim v_dtt_datos As DataTable
            ' Counts branches with the selected branch's id_tercero; the result is a single row
            ' with a single value.
            v_dtt_datos = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("id_tercero=" & v_ter_sucursal.a_int_id_tercero, "1", "count(1)", "")
            If Not f_bol_esDBNULL(v_dtt_datos.Rows(0).Item(0).GetType) AndAlso v_dtt_datos.Rows(0).Item(0) > 1 Then
                CType(imbEliminar, ImageButton).Enabled = Not f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
            Else
                CType(imbEliminar, ImageButton).Enabled = False
            End If
        Else
            CType(imbEliminar, ImageButton).Enabled = False
        End If
        ' Print now passes the selected id so the print window opens for this record instead of
        ' the whole list.
        CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp',null,null,'&id=" + CStr(a_int_idRegistroSeleccionado) + "');return false;"
    End Sub

    ''' <summary>
    ''' Sorting changes which rows are shown, so the selection and detail are reset.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Paging also changes the visible rows, so the selection is cleared the same way.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Runs on every load and sets each button from the current role's permissions for this page
    ''' name, then passes the search, create and edit rights on to the form control.
    ''' </summary>
    Public Sub s_inicializarBotones()


        Dim v_seg As New samm_logica.Seguridad()
        v_seg.s_setPermisos(f_str_rolActual())

        m_bln_puedeEliminar = v_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        CType(imbImprimir, ImageButton).Enabled = v_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        CType(imbExportar, ImageButton).Enabled = v_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        CType(imbBuscar, ImageButton).Enabled = v_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = CType(imbBuscar, ImageButton).Enabled

        ' The generic print link is only set on first load; after a selection
        ' s_seleccionarItemGrilla replaces it with one carrying the id.
        If Not IsPostBack Then
            CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp');return false;"
        End If


        ''SI ES LA HOJA DEL ÁRBOL, ES EL ÚNICO LUGAR DONDE PUEDO CREAR, COMPARTIR O DUPLICAR REGISTROS
        If f_bln_empresaActualEsHoja() Then
            CType(imbNuevo, ImageButton).Enabled = v_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            CType(imbCompartir, ImageButton).Enabled = v_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            ' Outside a leaf company, creation is blocked only when ter_sucursal is a
            ' multi-company table; otherwise create and share follow the permissions as at a leaf.
            If f_bol_tablaMultiempresa("ter_sucursal") Then
                CType(imbNuevo, ImageButton).Enabled = False

            Else
                CType(imbNuevo, ImageButton).Enabled = v_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                CType(imbCompartir, ImageButton).Enabled = v_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If

        End If

        ' Duplicate follows its permission regardless of the company tree position.
        CType(imbDuplicar, controles.BotonImagen).ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        CType(imbDuplicar, ImageButton).Enabled = v_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        m_obj_formulario.a_bln_puedeCrear = CType(imbNuevo, ImageButton).Enabled
        CType(imbCompartir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = v_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")


        ' The rotate button shows the layout it will switch to: the vertical icon when the page is
        ' horizontal.
        If f_bol_formularioHorizontal() Then
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"

        Else
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' Opens the help index for this page, passing the last path segment without any query
        ' part.
        CType(imbAyuda, ImageButton).OnClientClick = "window.open('" + f_str_sitioWeb() + "/ayuda/indice/ayuda.aspx?frm=" + Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) + " ','_blank','');return false;"

        CType(imbColumnas, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"

    End Sub

    ''' <summary>
    ''' Order matters: views and the form control must exist before the information panel, the
    ''' MultiView is added to the master's cph_general placeholder, and the tabs and toolbar are
    ''' bound; initial state is set only on first load.
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()

        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)


        If Not IsPostBack Then
            s_estadoInicial()
        End If

    End Sub
    ''' <summary>
    ''' Renders the info table to plain HTML and passes it, with the table name and selected id, to
    ''' the information panel.
    ''' </summary>
    Public Sub s_llenarInformacion()
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Builds a one-row, one-cell table with label and value pairs for the branch name and branch
    ''' code of the selected id; with id 0 the values come from whatever the data object loads for
    ''' that id.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table

        Dim v_tbl_tabla As New Table()
        Dim v_tbr_fila As New TableRow()
        Dim v_tbc_celda As TableCell
        Dim v_lbl_label, v_lbl_etiqueta As Label

        Dim v_ter_sucursal As New capadatos.samm_datos.ter_sucursal(a_int_idRegistroSeleccionado, f_int_usuarioActual())


        v_tbc_celda = New TableCell()
        v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

        v_lbl_label = New Label()
        v_lbl_etiqueta = New Label()

        v_lbl_label.CssClass = "lbl_textoInformacion"
        v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        v_lbl_etiqueta.Text = Resources.res_metadata.ter_sucursal_sucursal + ": "
        v_lbl_label.Text = v_ter_sucursal.a_str_sucursal
        v_tbc_celda.Controls.Add(v_lbl_etiqueta)
        v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        v_tbc_celda.Controls.Add(v_lbl_label)
        v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

        v_lbl_label = New Label()
        v_lbl_etiqueta = New Label()

        v_lbl_label.CssClass = "lbl_textoInformacion"
        v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        v_lbl_etiqueta.Text = Resources.res_metadata.ter_sucursal_sucursal_codigo + ": "
        v_lbl_label.Text = v_ter_sucursal.a_str_sucursal_codigo
        v_tbc_celda.Controls.Add(v_lbl_etiqueta)
        v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        v_tbc_celda.Controls.Add(v_lbl_label)

        v_tbr_fila.Controls.Add(v_tbc_celda)



        v_tbl_tabla.Controls.Add(v_tbr_fila)

        Return v_tbl_tabla
    End Function

    ''' <summary>
    ''' Activates the view "svw_" plus the given name, which must have been created in s_crearViews,
    ''' then finds the control with that ID inside it and calls its s_enlazar method with the
    ''' selected id.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), Global.System.Web.UI.WebControls.View))
        ''''ENLAZAR TABS
        ''''PASO 1: ENCONTRAR EL USER CONTROL DENTRO DEL TAB
        Dim v_obj_formulario As Object


        v_obj_formulario = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)


        ''''PASO 2: OBTENER EL MÉTODO
        Dim v_mti_metodo As Reflection.MethodInfo = v_obj_formulario.GetType.GetMethod("s_enlazar")

        ''''PASO 3: INVOCAR EL MÉTODO
        Try
            v_mti_metodo.Invoke(v_obj_formulario, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps errors in a reflection exception, so the inner exception, when present,
            ' supplies the message and is kept as the cause.
            Throw New Exception("Error no controlado: " + If(ex.InnerException, ex).Message, If(ex.InnerException, ex))

        End Try
    End Sub

    ''' <summary>
    ''' Looks up the page's parent functionality (type 3 whose nombreControl equals m_str_tabla),
    ''' gets the tabs the current role may see under it, and builds one View per tab with the tab's
    ''' control framed by a table and a footer row.
    ''' </summary>
    Public Sub s_crearViews()


        Dim v_vw_item As View

        Dim v_frm_actual As Control

        Dim v_dtt_funcionalidadPadre As DataTable
        Dim v_str_nombreControl As String
        Dim v_dtt_funcionalidadesTab As DataTable


        ' Single quotes in the page name are doubled before being placed inside the quoted filter
        ' value.
        v_dtt_funcionalidadPadre = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If v_dtt_funcionalidadPadre.Rows.Count > 0 Then


            Dim v_int_idPadre As Integer = v_dtt_funcionalidadPadre.Rows(0).Item("id")

            ' The rows returned here decide which tabs exist and in what order; view 0, the first
            ' row, becomes the active view.
            v_dtt_funcionalidadesTab = New samm_logica.Seguridad().f_dtt_permisosTAB(f_str_rolActual(), v_int_idPadre)

            m_mvw = New MultiView()

            For Each v_drw_funcionalidad As DataRow In v_dtt_funcionalidadesTab.Rows
                v_vw_item = New View()
                v_vw_item.ID = "svw_" & v_drw_funcionalidad("nombreControl")

                Dim v_tbl_tabla As Table
                Dim v_tbr_fila As TableRow
                Dim v_tbc_celda As TableCell

                v_tbl_tabla = New Table()
                v_tbl_tabla.CellPadding = 0
                v_tbl_tabla.CellSpacing = 0
                v_tbl_tabla.Width = New Unit(100, UnitType.Percentage)


                v_tbr_fila = New TableRow()
                v_tbc_celda = New TableCell()
                v_tbc_celda.ColumnSpan = 3
                v_tbc_celda.CssClass = "tbl_marcoFormulario"

                ' Tabs other than the main form load a light control from the ter folder; the row
                ' matching the page name loads the main form in the layout chosen by the stored
                ' preference.
                If v_drw_funcionalidad("nombreControl") <> m_str_tabla Then 'CARGAR CONTROL LIGERO
                    v_str_nombreControl = v_drw_funcionalidad("nombreControl")
                    v_frm_actual = LoadControl("~/controles/ter/" + v_str_nombreControl + ".ascx")


                Else 'CARGAR CONTROL DE FORMULARIO
                    v_str_nombreControl = m_str_tabla

                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        v_frm_actual = LoadControl("~/controles/formsH/" + v_str_nombreControl + ".ascx")
                    Else
                        v_frm_actual = LoadControl("~/controles/formsV/" + v_str_nombreControl + ".ascx")
                    End If


                    m_obj_formulario = v_frm_actual
                    ' Lets the form request a grid refresh, for example after a save, through
                    ' s_enlazarGrilla.
                    AddHandler CType(v_frm_actual, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla


                End If
                ' The control ID equals the tab name so s_mostrarTab can find it with FindControl
                ' using the same name.
                v_frm_actual.ID = v_str_nombreControl


                v_tbc_celda.Controls.Add(v_frm_actual)

                v_tbr_fila.Controls.Add(v_tbc_celda)

                v_tbl_tabla.Controls.Add(v_tbr_fila)

                ' Second row: a three-cell footer with left and right corner images of 8 pixels
                ' and a styled middle cell, matching the ColumnSpan of 3 above.
                v_tbr_fila = New TableRow()

                Dim v_img_imagen As Image

                v_tbc_celda = New TableCell()

                v_img_imagen = New Image()
                v_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"

                v_tbc_celda.Controls.Add(v_img_imagen)
                v_tbc_celda.HorizontalAlign = HorizontalAlign.Left
                v_tbc_celda.Width = New Unit(8, UnitType.Pixel)

                v_tbr_fila.Controls.Add(v_tbc_celda)

                v_tbc_celda = New TableCell()
                v_tbc_celda.CssClass = "td_pieFormulario"

                v_tbr_fila.Controls.Add(v_tbc_celda)

                v_tbc_celda = New TableCell()
                v_img_imagen = New Image()
                v_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"

                v_tbc_celda.Controls.Add(v_img_imagen)
                v_tbc_celda.HorizontalAlign = HorizontalAlign.Right
                v_tbc_celda.Width = New Unit(8, UnitType.Pixel)

                v_tbr_fila.Controls.Add(v_tbc_celda)

                v_tbl_tabla.Controls.Add(v_tbr_fila)


                v_vw_item.Controls.Add(v_tbl_tabla)


                m_mvw.Views.Add(v_vw_item)
            Next

            m_mvw.ActiveViewIndex = 0


            m_mvw.ID = "mvw_secciones"

        End If

    End Sub

    ''' <summary>
    ''' Actualiza la grilla de acuerdo con el filtro que el usuario haya suministrado.
    ''' </summary>
    ''' <param name="sender">Objeto que causó el evento</param>
    ''' <param name="e">Parámetro del evento</param>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim v_dtt_contenido As DataTable
        Dim v_str_filtro As String = ""
        ' The filter comes from the event: ActualizaGrilla carries a new filter, guardarregistro
        ' keeps the grid's current filter and reselects the saved record, and any other call,
        ' including null args, reuses the grid's stored filter.
        If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                v_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                v_str_filtro = griPrincipal.a_str_filtro

                ' Results are ordered by fechaModificacion descending, so when no other sort is
                ' set the just-saved record is the first row and index 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then

                    griPrincipal.a_int_indiceSeleccionado = 0

                End If


                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado

                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))

            End If
        Else
            v_str_filtro = griPrincipal.a_str_filtro
        End If

        If v_str_filtro Is Nothing Then
            v_str_filtro = ""
        End If
        ' The pairs "'%" and "%'" are replaced before lone quotes so the single-quote replacement
        ' does not break them; for example "x like '%ab%'" becomes "x like alt_491abalt_492"
        ' before the filter is registered for the export page.
        CType(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" + m_str_tabla + "&f=" + web.f_str_registrarFiltro(v_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) + "','_blank');return false;"


        ' Refreshes the master's upp_botones panel so the new export link reaches the browser in a
        ' partial postback.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query returns only the count, in column "cuenta", which sets the grid's total
        ' for paging; the second fetches the page rows.
        v_dtt_contenido = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales(v_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("ter_sucursal"))
        griPrincipal.s_establecerCantidadTotalRegistros(v_dtt_contenido.Rows(0)("cuenta"))

        ' The row limit is built from the filter and the grid's page size, followed by the grid's
        ' column list; the company filter is applied only when the table is multi-company.
        v_dtt_contenido = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales(v_str_filtro, " fechaModificacion DESC ", f_str_topBusquedas(v_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) + f_str_columnasGrilla("ter_sucursal", False, True, False), IIf(f_bol_tablaMultiempresa("ter_sucursal"), f_str_empresaActual(), ""))

        griPrincipal.a_str_filtro = v_str_filtro
        griPrincipal.s_enlazar(v_dtt_contenido, False)

        ' A single result is selected automatically unless the form is creating a record;
        ' otherwise only the information panel is refreshed.
        If v_dtt_contenido.Rows.Count = 1 And (m_obj_formulario.a_enu_estadoFormulario <> samm_logica.enu_estadoFormulario.Creacion) Then

            griPrincipal.a_int_indiceSeleccionado = 0

            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", v_dtt_contenido.Rows(0)("id")))

        Else
            s_llenarInformacion()

        End If

    End Sub
    ''' <summary>
    ''' Clears every copy of the selection: page, grid and form. The form mode is reset to search
    ''' only on first load, so callers that set a mode before calling it keep that mode on
    ''' postbacks.
    ''' </summary>
    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar
        End If

        s_mostrarTab(m_str_tabla)


        Tabs.s_inhabilitarLinks()

        ' Delete stays disabled until s_seleccionarItemGrilla enables it for a record that passes
        ' its checks.
        CType(imbEliminar, ImageButton).Enabled = False

        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)

    End Sub

    ''' <summary>
    ''' The prefix is the first three characters of the URL's parent folder: a URL ending in
    ''' "/ter/page.aspx" gives "ter", which picks the resource set "res_etiquetas_ter" and the
    ''' control path "ter/" plus the command's second part plus ".ascx".
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim v_str_prefijo As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim v_gtr_recurso As New System.Resources.ResourceManager("Resources.res_etiquetas_" & v_str_prefijo, System.Reflection.Assembly.Load("App_GlobalResources"))
        popup.a_str_titulo = v_gtr_recurso.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = v_str_prefijo & "/" & p_str_comando.Split("|")(1) & ".ascx"
        ' The popup control receives the selected id as its only parameter.
        popup.a_str_parametro = CStr(a_int_idRegistroSeleccionado)
        popup.a_bol_visible = True

    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            ' Only a confirmed "eliminar" deactivates the record; it is not removed but saved with
            ' active set to False.
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim v_ter_sucursal As New capadatos.samm_datos.ter_sucursal(f_int_usuarioActual())
                Dim v_str_resultado As String = ""
                v_ter_sucursal.a_int_id = a_int_idRegistroSeleccionado
                v_ter_sucursal.a_bol_active = False

                v_str_resultado = v_ter_sucursal.f_strActivar(Nothing)
                ' A non-empty result from f_strActivar is an error message and is thrown, so the
                ' grid is not refreshed after a failed change.
                If v_str_resultado <> "" Then
                    Throw New Exception(v_str_resultado)
                End If
                m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar
                ' Rebinds with the grid's stored filter, then clears the selection that pointed at
                ' the deactivated record.
                s_enlazarGrilla(Nothing, Nothing)
                s_estadoInicial()

            End If
            ' The detail panel is refreshed for every non-null popup result, confirmed or not.
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If

    End Sub
    ''' <summary>
    ''' Reads the query string on first load: "nuevo=1" opens create mode, "id" restricts the grid
    ''' to that record and preselects row 0, and "qry" names a registered filter that is joined to
    ''' any id filter with " and ".
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)

        End If
        If Request.QueryString("id") <> "" Then

            ' The query value is converted to Integer by the property and grid setters; "id=5"
            ' gives the filter "id=5".
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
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

    ''' <summary>
    ''' Duplicacion is set before s_estadoInicial, which keeps it on postbacks because it only
    ''' resets the mode on first load; the selection ids are cleared as for a new record.
    ''' </summary>
    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click

        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicacion
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

End Class

End Namespace
