' Code-behind for a list-and-form maintenance page for cat_sistema records, with a grid, a main
' form, section tabs, a toolbar and popups. During Init it reads the page name from the URL and
' builds one view per section from gui_funcionalidad metadata. The main form control raises
' ActualizaGrilla into s_enlazarGrilla, which rebinds the grid and may select a record. Selecting
' a record runs s_seleccionarItemGrilla, which redraws the active tab, the information panel, the
' tabs and the toolbar. The selected id is kept in ViewState across postbacks, and s_estadoInicial
' returns everything to the no-selection state.
Imports System.Web
Imports System.Web.UI

Imports System.Web.UI.WebControls
Imports samm_logica
Imports System.Reflection
Imports System.Resources

Imports controles
Imports website.samm_controles

Imports System.Web.UI.HtmlControls
Imports capadatos
Imports System.Data.Common

Namespace samm_web
Partial Class frm_cat_sistema
    Inherits FormularioASPX

    ''' <summary>
    ''' MultiView holding one View per section. It is created in s_crearViews and added to the page
    ''' in s_inicializarControles.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main form control, loaded from formsH or formsV. It must exist before
    ''' s_inicializarBotones or s_estadoInicial runs, which the Init-then-Load order ensures.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx", for example "cat_sistema". It serves as the table name, the
    ''' main control's ID and the metadata key.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed on every Load by s_inicializarBotones and read by s_seleccionarItemGrilla to
    ''' decide whether Delete can be enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean


    ''' <summary>
    ''' Id of the selected record, kept in ViewState so it survives postbacks. Before anything is
    ''' stored, the empty value converts to 0, which the code treats as no selection.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property


#Region "Init, Load y PreInit"

    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        ' Takes the last path segment before any query string and cuts it at ".aspx". For example,
        ' "/forms/cat/cat_sistema.aspx?id=5" gives "cat_sistema".
        m_str_tabla = Split(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length - 1), ".aspx")(0)

        ' Dynamic views and controls are created in Init so they exist before postback data and
        ' events are processed.
        s_inicializarControles()
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request because permission-based Enabled states and m_bln_puedeEliminar
        ' are not carried between requests by this code.
        s_inicializarBotones()

        If Not IsPostBack Then
            ' URL parameters are read before the grid is bound, so the filter they place on
            ' griPrincipal is the one s_enlazarGrilla uses when it receives Nothing.
            s_parametrosURL()

            s_enlazarGrilla(sender, Nothing)

            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        ' An empty preference or "1" selects the vertical master page, and any other value selects
        ' the horizontal one. s_crearViews applies the same test to pick formsH or formsV.
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"

        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"

        End If
    End Sub

#End Region

#Region "Tabs"

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        ' The command argument is the section control's name, which becomes the view ID "svw_"
        ' plus that name.
        s_mostrarTab(CStr(CType(e, CommandEventArgs).CommandArgument))
    End Sub

#End Region

#Region "Selecciones"

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        ' The id arrives as the command argument from the grid, a URL parameter or a saved record.
        a_int_idRegistroSeleccionado = CInt(CType(e, CommandEventArgs).CommandArgument)
        Me.barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & Me.a_int_idRegistroSeleccionado
        Me.barraHerramientas.a_bln_inhabilitarTodos = False
        Me.barraHerramientas.s_enlazar(True)

        ' Strips the "svw_" prefix from the active view's ID to get the control name, so the tab
        ' already on screen is rebound for the new id. For example, "svw_cat_sistema" gives
        ' "cat_sistema".
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()

        m_obj_formulario.Focus()

        Me.Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        ' Delete needs both the permission and a record that Aplicacion.f_bln_registroPorDefecto
        ' does not flag. A form uid of Nothing is passed as an empty string.
        If m_bln_puedeEliminar Then
            CType(Me.imbEliminar, ImageButton).Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))

        Else
            CType(Me.imbEliminar, ImageButton).Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Sorting clears the selection, because the selected row index no longer matches the reordered
    ''' data.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Paging also clears the selection, for the same reason as sorting.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

#End Region

#Region "Botones"

    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CStr(CType(e, CommandEventArgs).CommandArgument))
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbBuscar.Click
        ' Search is a two-step action. The first click switches the form to Buscar and clears the
        ' selection, and the second click takes the form's filter and rebinds the grid with it.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()

        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar

            Me.a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()

        End If

    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbNuevo.Click
        ' s_estadoInicial only forces Buscar on the first request, so on a postback the Nuevo mode
        ' set afterwards is kept.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo

        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameter: action, confirmation text, table and record id. The confirmed
        ' answer comes back through popup_aceptar.
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & Me.a_int_idRegistroSeleccionado

        popupInterno.a_bol_visible = True

        ' Refreshes the toolbar's update panel so the now-visible popup reaches the browser during
        ' a partial postback.
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbGirar.Click
        Dim cck_disposicionPantalla As HttpCookie
        Dim str_valor As String

        ' Writes the opposite layout. If the form is currently horizontal, "1" is stored, which
        ' Page_PreInit reads as vertical on the next request.
        If web.f_bol_formularioHorizontal() Then
            str_valor = "1"

        Else
            str_valor = "0"

        End If

        cck_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", str_valor)
        cck_disposicionPantalla.Expires = System.DateTime.Now.AddYears(100)
        Response.Cookies.Add(cck_disposicionPantalla)

        ' redirect para que se aplique la preferencia de disopsicion
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' The mode is set before s_estadoInicial, which on a postback does not overwrite it.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

#End Region

#Region "Creación"

    Public Sub s_inicializarBotones()
        Dim sgr_seguridad As New Seguridad()

        ' Loads the permissions for the current role. Every f_bln_tienePermiso call below uses the
        ' page file name from Request.Path as the resource.
        sgr_seguridad.s_setPermisos(web.f_str_rolActual)

        'Seteo de permisos a botones barra superior
        m_bln_puedeEliminar = sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        CType(Me.imbImprimir, ImageButton).Enabled = sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        CType(Me.imbExportar, ImageButton).Enabled = sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")

        CType(Me.imbDuplicar, WebControl).ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")

        CType(Me.imbBuscar, ImageButton).Enabled = sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' The form's search ability mirrors the button, so a denied permission also limits the
        ' form.
        Me.m_obj_formulario.a_bln_puedeBuscar = CType(Me.imbBuscar, ImageButton).Enabled

        ' The print handler is assigned only on the first request.
        If Not IsPostBack Then CType(Me.imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp');return false;"

        ' In a leaf company, create, share and duplicate follow the permissions. Otherwise, a
        ' multi-company table disables New and Duplicate and leaves Compartir unchanged.
        If web.f_bln_empresaActualEsHoja() Then
            CType(Me.imbNuevo, ImageButton).Enabled = sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            CType(Me.imbCompartir, ImageButton).Enabled = sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            CType(Me.imbDuplicar, ImageButton).Enabled = sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")

        Else
            If Aplicacion.f_bol_tablaMultiempresa("cat_sistema") Then
                CType(Me.imbNuevo, ImageButton).Enabled = False
                CType(Me.imbDuplicar, ImageButton).Enabled = False

            Else
                CType(Me.imbNuevo, ImageButton).Enabled = sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                CType(Me.imbCompartir, ImageButton).Enabled = sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
                CType(Me.imbDuplicar, ImageButton).Enabled = sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
            End If
        End If

        ' Read after all the branches above, so the form's create flag matches the final state of
        ' the New button.
        Me.m_obj_formulario.a_bln_puedeCrear = CType(Me.imbNuevo, ImageButton).Enabled

        CType(Me.imbCompartir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','com');return false;"

        Me.m_obj_formulario.a_bln_puedeEditar = sgr_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        'girar formulario
        If web.f_bol_formularioHorizontal() Then
            CType(Me.imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(Me.imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If

        'ayuda
        CType(Me.imbAyuda, ImageButton).OnClientClick = "window.open('" + web.f_str_sitioWeb() + "/ayuda/indice/ayuda.aspx?frm=" + HttpUtility.JavaScriptStringEncode(Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0)) + " ','_blank','');return false;"

        'Columnas
        CType(Me.imbColumnas, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"
    End Sub

    ''' <summary>
    ''' The order matters here. Views must exist before s_llenarInformacion and before the MultiView
    ''' is added to the master's cph_general placeholder.
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()

        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        Me.Tabs.s_enlazar()

        Me.barraHerramientas.s_enlazar(False)

        ' Initial state is applied only on the first request; postbacks keep the state restored
        ' from ViewState.
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    Public Sub s_llenarInformacion()
        ' The information table is rendered to plain HTML and handed to infPrincipal together with
        ' the table name and the id.
        Me.infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        Me.infPrincipal.a_str_tabla = m_str_tabla
        Me.infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        Me.infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim tbl_informacion As New Table()
        Dim tr_fila As New TableRow()
        Dim td_columna As TableCell

        Dim lbl_valor As Label
        Dim lbl_etiqueta As Label

        ' Loads the selected record for the current user. The two label/value pairs below come
        ' from its sistema and sistema_codigo fields.
        Dim obj_cat_sistema As New capadatos.samm_datos.cat_sistema(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())

        ' Everything goes into one cell, with line breaks between each label and its value.
        td_columna = New TableCell()
        td_columna.Controls.Add(New LiteralControl("<br/>"))


        lbl_valor = New Label
        lbl_etiqueta = New Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"


        lbl_etiqueta.Text = Resources.res_metadata.cat_sistema_sistema & ": "
        lbl_valor.Text = obj_cat_sistema.a_str_sistema

        td_columna.Controls.Add(lbl_etiqueta)
        td_columna.Controls.Add(New LiteralControl("<br/>"))
        td_columna.Controls.Add(lbl_valor)
        td_columna.Controls.Add(New LiteralControl("<br/>"))


        lbl_valor = New Label
        lbl_etiqueta = New Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"


        lbl_etiqueta.Text = Resources.res_metadata.cat_sistema_sistema_codigo & ": "
        lbl_valor.Text = obj_cat_sistema.a_str_sistema_codigo

        td_columna.Controls.Add(lbl_etiqueta)
        td_columna.Controls.Add(New LiteralControl("<br/>"))
        td_columna.Controls.Add(lbl_valor)


        tr_fila.Controls.Add(td_columna)
        tbl_informacion.Controls.Add(tr_fila)

        Return tbl_informacion
    End Function

    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim mti_metodo As MethodInfo
        Dim ctl_control As Control

        ' Activates the view named "svw_" plus the control name, then finds the control whose ID
        ' equals that name inside the view.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" + p_str_nombreControl))

        ctl_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' The method is found by reflection, so any section control only needs a public s_enlazar
        ' that takes the record id.
        mti_metodo = ctl_control.GetType().GetMethod("s_enlazar")

        Try
            mti_metodo.Invoke(ctl_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps exceptions in TargetInvocationException, so the inner exception is
            ' unwrapped when present. A null method lookup also ends here as a
            ' NullReferenceException.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    Public Sub s_crearViews()
        Dim svw_view As View
        Dim int_idFuncionalidad As Integer
        ' Looks up the form-type metadata row whose nombreControl equals the page name. Quotes are
        ' doubled so the name cannot break the literal.
        Dim dtt_metadataFuncionalidad As DataTable = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.Forma & " and nombreControl='" + m_str_tabla.Replace("'", "''") + "'", "", "", "")
        Dim str_nombreControl As String
        Dim ctl_control As Control
        Dim tbl_tabla As Table
        Dim tr_fila As TableRow
        Dim td_columna As TableCell

        Dim int_contador As Integer = 0

        ' When no metadata row matches, no MultiView is created.
        If dtt_metadataFuncionalidad.Rows.Count > 0 Then
            int_idFuncionalidad = dtt_metadataFuncionalidad.Rows(0)("id")

            ' Loads the sections of that form ordered by "orden". View index 0 is therefore the
            ' first section in that order.
            dtt_metadataFuncionalidad = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.Seccion & " and id_funcionalidad=" & int_idFuncionalidad, "orden", "", "")

            m_mvw = New MultiView()

            For Each drw_funcionalidad As DataRow In dtt_metadataFuncionalidad.Rows
                svw_view = New View()
                svw_view.ID = "svw_" & drw_funcionalidad("nombreControl")

                tbl_tabla = New Table
                tbl_tabla.CellPadding = 0
                tbl_tabla.CellSpacing = 0
                tbl_tabla.Width = New Unit(100, UnitType.Percentage)

                tr_fila = New TableRow()
                td_columna = New TableCell()
                td_columna.ColumnSpan = 3
                td_columna.CssClass = "tbl_marcoFormulario"

                ' A section other than the page's own name loads from ~/controles/cat. The section
                ' named after the page is the main form, loaded from the layout folder chosen by
                ' the preference.
                If drw_funcionalidad("nombreControl") <> m_str_tabla Then
                    str_nombreControl = drw_funcionalidad("nombreControl")

                    ctl_control = LoadControl("~/controles/cat/" + str_nombreControl + ".ascx")

                Else
                    str_nombreControl = m_str_tabla

                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        ctl_control = LoadControl("~/controles/formsH/" + str_nombreControl + ".ascx")

                    Else
                        ctl_control = LoadControl("~/controles/formsV/" + str_nombreControl + ".ascx")

                    End If

                    ' Kept as the main form, and its ActualizaGrilla event is wired to rebind the
                    ' grid.
                    m_obj_formulario = ctl_control

                    AddHandler DirectCast(ctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The ID must equal the section name, because s_mostrarTab finds the control by
                ' that ID.
                ctl_control.ID = str_nombreControl
                td_columna.Controls.Add(ctl_control)

                tr_fila.Controls.Add(td_columna)
                tbl_tabla.Controls.Add(tr_fila)

                ' Second row of each section: a footer with two 8-pixel image cells and a styled
                ' middle cell.
                tr_fila = New TableRow()
                td_columna = New TableCell()
                Dim img_imagen As New Image

                '#Izquierda
                img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"

                td_columna.Controls.Add(img_imagen)
                td_columna.HorizontalAlign = HorizontalAlign.Left
                td_columna.Width = New Unit(8, UnitType.Pixel)
                tr_fila.Controls.Add(td_columna)


                '#Centro
                td_columna = New TableCell()
                td_columna.CssClass = "td_pieFormulario"
                tr_fila.Controls.Add(td_columna)

                '#Derecha
                td_columna = New TableCell()
                img_imagen = New Image

                img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"

                td_columna.Controls.Add(img_imagen)
                td_columna.HorizontalAlign = HorizontalAlign.Right
                td_columna.Width = New Unit(8, UnitType.Pixel)
                tr_fila.Controls.Add(td_columna)

                tbl_tabla.Controls.Add(tr_fila)

                svw_view.Controls.Add(tbl_tabla)
                m_mvw.Views.Add(svw_view)

                int_contador += 1
            Next

            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

#End Region

#Region "Operaciones del formulario"

    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
        Dim dtt_registros As DataTable
        Dim str_filtro As String = ""

        ' Chooses the filter. "actualizagrilla" uses the command argument, "guardarregistro" keeps
        ' the grid's filter, and a null or non-command argument also keeps it. Any other command
        ' name leaves the filter empty.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument

            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                str_filtro = griPrincipal.a_str_filtro

                ' With the default fechaModificacion DESC order, or with no sort column in the
                ' session, the saved record sits in the first row, so row 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                ' Selects the record the form has just saved, using the id the form holds.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If

        Else
            str_filtro = griPrincipal.a_str_filtro

        End If
        ' Validación nula dato filtro telerik concatenar
        If str_filtro Is Nothing Then str_filtro = ""
        ' Quotes are swapped for tokens before the filter is registered for the export URL. The
        ' "'%" and "%'" pairs go first so the single-quote rule doesn't consume them. For example,
        ' "a like '%x%'" gives "a like alt_491xalt_492".
        CType(Me.imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' A first query with "count(*) as cuenta" gives the grid its total for paging. A second
        ' query then fetches the visible rows.
        dtt_registros = samm_datos.cat_sistema.f_dttcat_sistemas(str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("cat_sistema"))
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_registros.Rows(0)("cuenta"))

        ' The company filter is applied only to multi-company tables. The column list is prefixed
        ' by Aplicacion.f_str_topBusquedas for the grid's page size.
        dtt_registros = samm_datos.cat_sistema.f_dttcat_sistemas(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & web.f_str_columnasGrilla("cat_sistema", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("cat_sistema"), web.f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dtt_registros, False)

        ' A single result is auto-selected unless the form is creating a new record. Otherwise
        ' only the information panel is refreshed.
        If dtt_registros.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Nuevo Then 'Si solo hay un registro, seleccionarlo
            griPrincipal.a_int_indiceSeleccionado = 0 'Llenar la información con el primer registro
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_registros.Rows(0)("id")))

        Else
            s_llenarInformacion()

        End If

    End Sub

    Public Sub s_estadoInicial()
        ' Index -1 and value 0 mark no selected grid row. The form's id is cleared too, so every
        ' part agrees on having no record.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        CType(m_obj_formulario, formularioASCX).a_int_idRegistroSeleccionado = 0

        If Not IsPostBack Then
            CType(m_obj_formulario, formularioASCX).a_enu_estadoFormulario = enu_estadoFormulario.Buscar
        End If

        ' Rebinds the main form's tab with id 0, then disables the section tabs, Delete and the
        ' toolbar until a record is selected.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()

        CType(Me.imbEliminar, ImageButton).Enabled = False

        Me.barraHerramientas.a_bln_inhabilitarTodos = True
        Me.barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)
    End Sub

#End Region

#Region "Barras y Popups"

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim str_idioma As String
        Dim rs_textos As ResourceManager

        ' The language code is the first three characters of the URL segment before the page. For
        ' example, "/sitio/abc/cat_sistema.aspx" gives "abc"; a segment shorter than three
        ' characters throws.
        str_idioma = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        rs_textos = New ResourceManager("Resources.res_etiquetas_" + str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' The command has the form "x|name". The name part is both the resource key for the title
        ' and the popup control file, such as "abc/name.ascx".
        popup.a_str_titulo = rs_textos.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        ' Acts only on the popup's confirmation of a delete started by imbEliminar_Click.
        If Not e Is Nothing AndAlso CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
            If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim str_error As String = ""
                Dim obj_registro As New samm_datos.cat_sistema(web.f_int_usuarioActual())

                obj_registro.a_int_id = a_int_idRegistroSeleccionado
                ' The record is deactivated through f_strActivar rather than removed. A non-empty
                ' returned message is raised as an exception, and the page state is left
                ' unchanged.
                obj_registro.a_bol_active = False
                str_error = obj_registro.f_strActivar(Nothing)

                If str_error <> "" Then
                    Throw New Exception(str_error)
                End If

                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
                ' Calling with Nothing rebinds using the grid's stored filter. The selection is
                ' then cleared and the detail panel refreshed.
                s_enlazarGrilla(Nothing, Nothing)

                s_estadoInicial()

                CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
            End If
        End If
    End Sub

#End Region

#Region "Código de usuario"

    Private Sub s_parametrosURL()
        ' "nuevo=1" opens the page directly in create mode, as if New had been clicked.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        ' An id in the URL preselects that record and narrows the grid filter to "id=<n>". A value
        ' that isn't numeric fails the conversion.
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")

            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0

            s_mostrarTab(m_str_tabla)
        End If

        ' A registered query named by "qry" is appended to any id filter with " and ".
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro = griPrincipal.a_str_filtro & " and "
            End If

            griPrincipal.a_str_filtro = griPrincipal.a_str_filtro & web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

#End Region
End Class
End Namespace
