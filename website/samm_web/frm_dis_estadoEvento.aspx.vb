' Runs a grid-and-form maintenance page for event-state records. Init builds a MultiView of
' section controls from functionality rows. The section whose name matches the page file becomes
' the main form, and the side information panel is filled. Load sets button permissions; on the
' first request it also applies URL parameters, binds the grid and may select a record. The
' selected id is kept in ViewState and pushed into the information panel, the tabs, the toolbar
' and the active section's s_enlazar method. Grid binding, selection and s_estadoInicial call one
' another, so the grid index, the grid value and the form id must be kept in step. A cookie read
' in PreInit picks the horizontal or vertical master page.
Imports System.Data
Imports System.Data.OleDb
Imports System.Web.UI.WebControls


Imports System


Imports System.Web
Imports System.Web.UI.HtmlControls
Imports System.Web.UI

Imports System.Drawing

Imports website.samm_controles

Namespace samm_web
''' <summary>
''' Events and Functions.
''' </summary>
Partial Public Class frm_dis_estadoEvento
    Inherits FormularioASPX

    ''' <summary>
    ''' Built by s_crearViews with one View per section row, and created again on every request
    ''' during Init so the loaded controls can restore their view state and raise postback events.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' Set only for the section whose control name equals m_str_tabla; that control is the editable
    ''' form whose mode, id and filter the page reads.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without extension; for example, a path ending "/dis_estadoEvento.aspx" gives
    ''' "dis_estadoEvento". It serves as the table name, the form control name and the data passed
    ''' to popups.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Not persisted: s_inicializarBotones recomputes it on each Load, before any click handler
    ''' reads it.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks; 0 means nothing is selected, and an
    ''' unset key converts to 0.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal Value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = Value
        End Set
    End Property

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        ' Request.Path holds no query string, so the last "/" segment split on ".aspx" leaves only
        ' the bare page name.
        Me.m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)

        ' Sections are created in Init so they exist before view state is loaded and before their
        ' postback events are dispatched.
        s_inicializarControles()
        ' Points the base class popup at this page's popup, which s_accionBarra then configures.
        Me.popup = popupInterno

    End Sub

    ''' <summary>
    ''' Privates Events.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs on postbacks too, because m_bln_puedeEliminar and the form's permission flags are
        ' not persisted.
        s_inicializarBotones()

        If Not IsPostBack = True Then
            ' s_parametrosURL first writes the grid filter, which s_enlazarGrilla then reads
            ' because it is called with no event arguments.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)

            If Not Request.QueryString("id") = "" Then

                ' Selecting again after binding refreshes the toolbar, tabs and delete button for
                ' the id from the URL, even when binding already auto-selected a single row.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If

        End If

    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As EventArgs) Handles barraHerramientas.AccionBarra

        ' The command argument is expected to be pipe-delimited; s_accionBarra uses its second
        ' piece.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)

    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click

        ' The button toggles: the first click puts the form in Buscar mode and clears the
        ' selection, and a click while already in Buscar applies the form's filter to the grid.
        If Me.m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else

            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar
            Me.a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If


    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click

        ' s_estadoInicial resets the selection first; on postbacks it leaves the form mode alone,
        ' so Crear set afterwards is kept.
        s_estadoInicial()
        m_obj_formulario.Focus()

        Me.m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Crear
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click

        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-delimited payload of action, message, table and id; for example, id 42 ends in
        ' "|dis_estadoEvento|42".
        popupInterno.a_str_parametro = "eliminar" & "|" & Resources.res_mensajes.confirmarEliminacion & "|" & Me.m_str_tabla & "|" & Me.a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True

        ' Refreshes the master's toolbar update panel so the popup shows during a partial
        ' postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click

        Dim v_htc_preferencia As HttpCookie

        ' When f_bol_formularioHorizontal is true it stores "1", which PreInit maps to the
        ' vertical master; otherwise it stores "0", which maps to horizontal, so each click flips
        ' the layout.
        If f_bol_formularioHorizontal() Then
            v_htc_preferencia = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            v_htc_preferencia = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        ' A hundred-year expiry makes the layout choice outlive the browser session.
        v_htc_preferencia.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(v_htc_preferencia)

        ' The master page can be changed only in PreInit, so a fresh request is needed to apply
        ' the new cookie.
        Response.Redirect(Request.RawUrl)

    End Sub

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' A missing or empty preference, or "1", selects vertical; any other value selects
        ' horizontal. s_crearViews repeats this rule so the form variant matches the master.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" _
          AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub


    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Event-signature overload that forwards the command argument to the string overload.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub


    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)

        ' CommandArgument is converted implicitly to Integer, so a non-numeric argument throws
        ' here.
        Me.a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument

        ' For id 42 this yields "archivos,t=arc&tab=dis_estadoEvento&id=42".
        Me.barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & Me.a_int_idRegistroSeleccionado
        Me.barraHerramientas.a_bln_inhabilitarTodos = False
        Me.barraHerramientas.s_enlazar(True)

        ' View IDs are "svw_" plus the control name; dropping the 4-character prefix rebinds the
        ' active section to the new id, e.g. "svw_abc" gives "abc".
        s_mostrarTab(Right(Me.m_mvw.Views(Me.m_mvw.ActiveViewIndex).ID, Me.m_mvw.Views(Me.m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()

        m_obj_formulario.Focus()

        Tabs.s_habilitarLinks(Me.a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            ' Delete is enabled only with permission and when f_bln_registroPorDefecto rejects the
            ' form's uid; a Nothing uid is passed as "".
            imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sorting drops the current selection and returns to the main form.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Paging drops the current selection and returns to the main form.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    Public Sub s_inicializarBotones()

        ' Permissions are loaded for the current role and then checked per page name and action.
        Dim v_obj_seguridad As New samm_logica.Seguridad()
        v_obj_seguridad.s_setPermisos(f_str_rolActual)

        Me.m_bln_puedeEliminar = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        Me.imbImprimir.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        Me.imbExportar.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")

        Me.imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")

        Me.imbBuscar.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        Me.m_obj_formulario.a_bln_puedeBuscar = Me.imbBuscar.Enabled

        ' Set only on the first request; later postbacks rely on the value kept in view state.
        If Not IsPostBack Then
            Me.imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" _
             & Me.m_str_tabla & "','" & "imp" & "');return false;"
        End If

        'Division para evitar empresas Padre para capturar registros
        If f_bln_empresaActualEsHoja() Then
            Me.imbNuevo.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            Me.imbCompartir.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            Me.imbDuplicar.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        Else
            ' For a non-leaf company, tables flagged as multi-company cannot get new or duplicated
            ' records; imbCompartir keeps its previous state in that case.
            If samm_logica.Aplicacion.f_bol_tablaMultiempresa("dis_estadoEvento") = False Then
                Me.imbNuevo.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                Me.imbCompartir.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
                Me.imbDuplicar.Enabled = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
            Else
                Me.imbNuevo.Enabled = False
                Me.imbDuplicar.Enabled = False
            End If
        End If

        ' Read after the branches above, so the form receives the final Nuevo state.
        Me.m_obj_formulario.a_bln_puedeCrear = Me.imbNuevo.Enabled

        Me.imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" _
         & Me.m_str_tabla & "','" & "com" & "');return false;"

        m_obj_formulario.a_bln_puedeEditar = v_obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        If f_bol_formularioHorizontal() Then
            Me.imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            Me.imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help page receives the current page file name in its frm parameter.
        Me.imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" _
            & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        Me.imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" _
        & Me.m_str_tabla & "','" & "col" & "');return false;"

    End Sub

    Public Sub s_inicializarControles()

        ' Views come first because s_estadoInicial and later handlers use m_mvw and
        ' m_obj_formulario.
        s_crearViews()
        s_llenarInformacion()

        ' The MultiView is placed inside the master form's cph_general placeholder.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(Me.m_mvw)

        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        If Not IsPostBack Then
            ' Only the first request starts with an empty selection; postbacks take it from
            ' ViewState.
            s_estadoInicial()
        End If

    End Sub

    Public Sub s_llenarInformacion()
        ' The summary table is rendered to plain HTML and handed to the panel with the table name
        ' and id.
        Me.infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        Me.infPrincipal.a_str_tabla = m_str_tabla

        Me.infPrincipal.a_int_id = Me.a_int_idRegistroSeleccionado

        Me.infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As Table

        Dim v_tbl_informacion As New Table
        Dim v_tbr_filaInformacion As New TableRow
        Dim v_tbc_celdaInformacion As New TableCell

        Dim v_lbl_texto, v_lbl_subTitulo As Label
        ' Loads the record for the current selection, on behalf of the current user.
        Dim v_obj_datos As New capadatos.samm_datos.dis_estadoEvento(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual())

        v_tbc_celdaInformacion.Controls.Add(New LiteralControl("<br/>"))

        v_lbl_texto = New Label
        v_lbl_subTitulo = New Label

        v_lbl_texto.CssClass = "lbl_textoInformacion"
        v_lbl_subTitulo.CssClass = "lbl_etiquetaInformacion"
        ' Each field is written as a label line followed by a value line, separated by <br/>
        ' literals.
        v_lbl_subTitulo.Text = Resources.res_metadata.dis_estadoEvento_estadoEvento & ": "

        v_lbl_texto.Text = v_obj_datos.a_str_estadoEvento

        v_tbc_celdaInformacion.Controls.Add(v_lbl_subTitulo)
        v_tbc_celdaInformacion.Controls.Add(New LiteralControl("<br/>"))
        v_tbc_celdaInformacion.Controls.Add(v_lbl_texto)
        v_tbc_celdaInformacion.Controls.Add(New LiteralControl("<br/>"))

        v_lbl_texto = New Label
        v_lbl_subTitulo = New Label

        v_lbl_texto.CssClass = "lbl_textoInformacion"
        v_lbl_subTitulo.CssClass = "lbl_etiquetaInformacion"
        v_lbl_subTitulo.Text = Resources.res_metadata.dis_estadoEvento_estadoEvento_codigo & ": "

        v_lbl_texto.Text = v_obj_datos.a_str_estadoEvento_codigo

        v_tbc_celdaInformacion.Controls.Add(v_lbl_subTitulo)
        v_tbc_celdaInformacion.Controls.Add(New LiteralControl("<br/>"))
        v_tbc_celdaInformacion.Controls.Add(v_lbl_texto)

        v_tbr_filaInformacion.Controls.Add(v_tbc_celdaInformacion)

        v_tbl_informacion.Controls.Add(v_tbr_filaInformacion)

        Return v_tbl_informacion

    End Function

    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)

        ' Expects a View whose ID is "svw_" plus the given name, as s_crearViews assigns.
        Me.m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), View))

        Dim v_mth_metodoActualizar As Reflection.MethodInfo
        Dim v_obj_control As Object

        ' The section control inside the view has an ID equal to the name, set in s_crearViews.
        v_obj_control = Me.m_mvw.Controls(Me.m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)

        ' Late binding lets any section type expose s_enlazar; if none exists, the resulting null
        ' reference is raised inside the Try and wrapped like any other error.
        v_mth_metodoActualizar = v_obj_control.GetType().GetMethod("s_enlazar")

        Try
            v_mth_metodoActualizar.Invoke(v_obj_control, New Object() {Me.a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Unwraps the reflection wrapper so the message and inner exception come from the
            ' section itself.
            Throw New Exception("Error no controlado: " + If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try


    End Sub

    Public Sub s_crearViews()

        Dim v_dtt_funcionalidades As DataTable

        ' First query finds the functionality row of type 3 for this table, with quotes doubled;
        ' its id then selects the type 1 child rows ordered by orden, one per section.
        v_dtt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 _
                                                                                                & " and nombreControl='" & Replace(m_str_tabla, "'", "''") & "'", "", "", "")

        Dim v_int_idFuncionalidad As Integer
        Dim v_log_nombreControl As String
        Dim v_obj_celda As TableCell
        Dim v_ctl_seccion As System.Web.UI.Control
        Dim v_tbl_tabla As Table
        Dim v_tbr_fila As TableRow
        Dim v_tbc_celda As TableCell

        Dim v_int_seccion As Integer = 0

        Dim v_vww_seccion As View


        If v_dtt_funcionalidades.Rows.Count > 0 Then

            v_int_idFuncionalidad = v_dtt_funcionalidades.Rows(0)("id")
            v_dtt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 _
                                                                                                    & " and id_funcionalidad=" & v_int_idFuncionalidad, "orden", "", "")


            ' The MultiView is created only when that parent row exists.
            Me.m_mvw = New MultiView

            Dim v_img_borde As System.Web.UI.WebControls.Image


            For Each v_drr_fila As DataRow In v_dtt_funcionalidades.Rows
                v_vww_seccion = New View
                v_vww_seccion.ID = "svw_" & v_drr_fila("nombreControl")

                v_tbl_tabla = New Table
                v_tbl_tabla.CellPadding = 0
                v_tbl_tabla.CellSpacing = 0
                v_tbl_tabla.Width = New Unit(100, UnitType.Percentage)

                v_tbr_fila = New TableRow
                v_tbc_celda = New TableCell
                v_tbc_celda.ColumnSpan = 3
                v_tbc_celda.CssClass = "tbl_marcoFormulario"

                'Si el formulario tiene controles sobrepuestos
                If v_drr_fila("nombreControl") <> Me.m_str_tabla Then
                    ' Sections other than the main form are loaded from controles/dis.
                    v_log_nombreControl = v_drr_fila("nombreControl")
                    v_ctl_seccion = LoadControl("~/controles/dis/" & v_log_nombreControl & ".ascx")

                Else
                    v_log_nombreControl = Me.m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" _
                AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        ' Uses the same cookie rule as PreInit so the form variant matches the
                        ' chosen master.
                        v_ctl_seccion = LoadControl("~/controles/formsH/" & v_log_nombreControl & ".ascx")
                    Else
                        v_ctl_seccion = LoadControl("~/controles/formsV/" & v_log_nombreControl & ".ascx")
                    End If

                    Me.m_obj_formulario = CType(v_ctl_seccion, formularioASCX)
                    ' The form raises ActualizaGrilla into s_enlazarGrilla, which acts on the
                    ' command names it carries.
                    AddHandler CType(v_ctl_seccion, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If

                ' The ID equals the section name so s_mostrarTab can find it.
                v_ctl_seccion.ID = v_log_nombreControl
                v_tbc_celda.Controls.Add(v_ctl_seccion)
                v_tbr_fila.Controls.Add(v_tbc_celda)

                v_tbl_tabla.Controls.Add(v_tbr_fila)

                v_tbr_fila = New TableRow
                v_tbc_celda = New TableCell


                ' The footer row has an 8-pixel left corner image, a styled middle cell and an
                ' 8-pixel right corner image.
                v_img_borde = New System.Web.UI.WebControls.Image
                v_img_borde.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                v_tbc_celda.Controls.Add(v_img_borde)
                v_tbc_celda.HorizontalAlign = HorizontalAlign.Left
                v_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                v_tbr_fila.Controls.Add(v_tbc_celda)

                v_tbc_celda = New TableCell
                v_tbc_celda.CssClass = "td_pieFormulario"
                v_tbr_fila.Controls.Add(v_tbc_celda)

                v_tbc_celda = New TableCell

                v_img_borde = New System.Web.UI.WebControls.Image
                v_img_borde.ImageUrl = "../../images/interfaz/pieFormDer.png"
                v_tbc_celda.Controls.Add(v_img_borde)
                v_tbc_celda.HorizontalAlign = HorizontalAlign.Right
                v_tbc_celda.Width = New Unit(8, UnitType.Pixel)


                v_tbr_fila.Controls.Add(v_tbc_celda)
                v_tbl_tabla.Controls.Add(v_tbr_fila)

                v_vww_seccion.Controls.Add(v_tbl_tabla)

                Me.m_mvw.Views.Add(v_vww_seccion)
                v_int_seccion = v_int_seccion + 1

            Next

            ' The first section is active until s_mostrarTab chooses another.
            Me.m_mvw.ActiveViewIndex = 0
            Me.m_mvw.ID = "mvw_secciones"

        End If

    End Sub


    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim v_dtt_registros As DataTable
        Dim v_str_filtro As String = ""

        ' The filter comes from ActualizaGrilla's argument; GuardarRegistro and all other calls
        ' reuse the grid's stored filter, and GuardarRegistro also selects the saved record.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                v_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                v_str_filtro = Me.griPrincipal.a_str_filtro
                ' When sorted by modification date or unsorted, the saved record becomes the first
                ' row, so index 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    Me.griPrincipal.a_int_indiceSeleccionado = 0
                End If

                Me.griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado

                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            v_str_filtro = Me.griPrincipal.a_str_filtro
        End If

        If v_str_filtro Is Nothing Then
            v_str_filtro = ""
        End If


        ' Quotes and percent pairs are replaced before the filter is registered, and the returned
        ' key goes in the export URL.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & Me.m_str_tabla & "&f=" & web.f_str_registrarFiltro(v_str_filtro _
                                    .Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        ' Refreshes the buttons panel so the new export link reaches the client on partial
        ' postbacks.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' First query asks only for "count(*) as cuenta", which sets the grid's total for paging.
        v_dtt_registros = capadatos.samm_datos.dis_estadoEvento.f_dttdis_estadoEventos(v_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("dis_estadoEvento"))
        Me.griPrincipal.s_establecerCantidadTotalRegistros(v_dtt_registros.Rows(0)("cuenta"))

        ' Second query returns the rows, newest modification first, with a top clause and grid
        ' columns; the company filter applies only to multi-company tables.
        v_dtt_registros = capadatos.samm_datos.dis_estadoEvento.f_dttdis_estadoEventos(v_str_filtro, " fechaModificacion DESC " _
                                                             , samm_logica.Aplicacion.f_str_topBusquedas(v_str_filtro, Me.griPrincipal.s_obtenerNumeroRegistros) _
                                                             & f_str_columnasGrilla("dis_estadoEvento", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("dis_estadoEvento"), f_str_empresaActual, ""))

        Me.griPrincipal.a_str_filtro = v_str_filtro

        Me.griPrincipal.s_enlazar(v_dtt_registros, False)

        ' A single result is auto-selected unless a new record is being created; And evaluates
        ' both sides.
        If v_dtt_registros.Rows.Count = 1 And Not Me.m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Crear Then

            Me.griPrincipal.a_int_indiceSeleccionado = 0

            s_seleccionarItemGrilla(Me.griPrincipal, New CommandEventArgs("seleccion", v_dtt_registros.Rows(0)("id")))

        Else
            s_llenarInformacion()

        End If

    End Sub

    Public Sub s_estadoInicial()
        ' Clears every selection holder: page id 0, grid index -1, grid value 0 and form id 0.
        Me.a_int_idRegistroSeleccionado = 0
        Me.griPrincipal.a_int_indiceSeleccionado = -1

        Me.griPrincipal.a_int_valorSeleccionado = 0

        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        ' On postbacks the form mode is left as it is, so callers set Crear or Duplicar
        ' themselves.
        If Not Me.IsPostBack Then
            Me.m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar
        End If


        ' Shows the main form, bound with id 0.
        Me.s_mostrarTab(Me.m_str_tabla)

        Tabs.s_inhabilitarLinks()

        Me.imbEliminar.Enabled = False
        Me.barraHerramientas.a_bln_inhabilitarTodos = True
        Me.barraHerramientas.s_enlazar(False)


        s_removerSeleccionGrilla(griPrincipal)

    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)

        ' The culture is the first three characters of the second-to-last URL segment; for
        ' example, segments ending "abc/" and "page.aspx" give "abc".
        Dim v_str_culture As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim v_rm_etiquetas As New System.Resources.ResourceManager("Resources.res_etiquetas_" & v_str_culture, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' The second pipe piece of the command is both the title's resource key and the control
        ' file name.
        popup.a_str_titulo = v_rm_etiquetas.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = v_str_culture & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True

    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar

        ' Only a confirmed "eliminar" is handled here; any other popup result is ignored.
        If Not e Is Nothing AndAlso CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then

            Dim v_obj_datos As New capadatos.samm_datos.dis_estadoEvento(f_int_usuarioActual())
            Dim v_str_error As String = ""

            v_obj_datos.a_int_id = Me.a_int_idRegistroSeleccionado
            ' Deletion is soft: the record is marked inactive via f_strActivar, and any non-empty
            ' result is thrown.
            v_obj_datos.a_bol_active = False

            v_str_error = v_obj_datos.f_strActivar(Nothing)

            ' Si hubo un error mostrarlo
            If Not v_str_error = "" Then Throw New Exception(v_str_error)

            Me.m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar

            'Refrescar controles
            s_enlazarGrilla(Nothing, Nothing)

            ' The grid is rebound before the selection is cleared, so the inactive record no
            ' longer shows.
            s_estadoInicial()

        End If

    End Sub

    Private Sub s_parametrosURL()
        'Cuando recibe nuevo, se hace click en el botón nuevo
        If Request.QueryString("nuevo") = "1" Then
            ' Behaves as a Nuevo click; the handler does not read its arguments.
            imbNuevo_Click(Nothing, Nothing)
        End If

        'Trae el valor de id desde el URL y se muestra la información de ese id
        If Not Request.QueryString("id") = "" Then
            ' The query value is converted implicitly to Integer.
            a_int_idRegistroSeleccionado = Request.QueryString("id")

            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")

            ' Limits the grid to the requested record; for example, id=42 gives the filter "id=42"
            ' with row 0 selected.
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0

            s_mostrarTab(Me.m_str_tabla)
        End If

        ' A registered filter looked up by the qry key is appended with " and " to any id filter.
        If Not web.f_str_filtroRegistrado(Request.QueryString("qry")) = "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro += " and "
            End If

            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click

        ' Duplicar is set before s_estadoInicial, which keeps the mode on postbacks while clearing
        ' every selected id.
        Me.m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()

        s_llenarInformacion()

    End Sub


End Class
End Namespace
