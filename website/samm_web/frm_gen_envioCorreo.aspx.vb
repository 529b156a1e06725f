' Drives a list-and-detail page for gen_envioCorreo records: a grid of records sits beside a form,
' and the page keeps the form's mode and the selected record in step with the grid. PreInit
' chooses a horizontal or vertical master page from a stored preference. Init builds one MultiView
' view per configured panel and loads the main form control. Load applies role permissions and, on
' the first request only, reads URL parameters and binds the grid. The selected record id is kept
' in ViewState and flows from grid selection into the toolbar, the active tab, the information box
' and the tabs control, while deletion goes through a confirmation popup that sets the record
' inactive.
Imports samm_logica
Imports capadatos
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace samm_web
Public Class frm_gen_envioCorreo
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
    ''' MultiView holding one view per panel. It is created in s_crearViews during Init and used by
    ''' s_mostrarTab and s_seleccionarItemGrilla, so it must exist before Load.
    ''' </summary>
    Dim m_mvw As MultiView
    ''' <summary>
    ''' Main form control for this table, loaded in s_crearViews; most handlers read or set its
    ''' a_enu_estadoFormulario and selected id.
    ''' </summary>
    Dim m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page name without its extension, e.g. frm_gen_envioCorreo. It serves as the main form's
    ''' panel name, in the delete popup parameter and in the toolbar and export links.
    ''' </summary>
    Dim m_str_tabla As String
    ''' <summary>
    ''' Set from the eliminar permission on each load; s_seleccionarItemGrilla enables the delete
    ''' button only when this is true.
    ''' </summary>
    Dim m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Id of the record selected in the grid, kept in ViewState so it survives postbacks; 0 means
    ''' no selection. Until a value is stored, the lookup yields Nothing, which the Integer return
    ''' turns into 0.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return viewstate.item("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            viewstate.item("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#Region "Formulario"


    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts it at .aspx: /a/b/frm_gen_envioCorreo.aspx gives
        ' frm_gen_envioCorreo. This must run before s_inicializarControles, which looks up panels
        ' by this name.
        m_str_tabla = Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()
        ' Hands this popup to the base class, so code using the inherited popup property, such as
        ' s_accionBarra, shows this same control.
        MyBase.popup = popupInterno
    End Sub


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request because button states and client scripts are recomputed from
        ' permissions each time, and it needs m_obj_formulario from Init.
        s_inicializarBotones()
        If Not IsPostBack Then
            s_parametrosURL()
            ' Binds with no event args, so s_enlazarGrilla uses the grid's stored filter, which
            ' s_parametrosURL may just have set.
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' Selects the requested record explicitly, because the auto-selection inside
                ' s_enlazarGrilla is skipped when the form is in state 0, as after nuevo=1.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub


    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar passes a CommandEventArgs whose argument is the pipe-separated command that
        ' s_accionBarra splits.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub


    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' A click while the form is already in state 1 runs the search with the form's filter.
        ' Otherwise the click only switches the form to state 1 and clears the selection.
        If m_obj_formulario.a_enu_estadoFormulario = 1 Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            'enviamos el formulario a modo buscar
            m_obj_formulario.a_enu_estadoFormulario = 1
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub


    ''' <summary>
    ''' Resets first and only then sets state 0, so the new mode also holds when this runs from
    ''' s_parametrosURL on the first request, where s_estadoInicial forces state 1.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = 0
        s_llenarInformacion()
    End Sub


    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameter for the popup, e.g. eliminar|<message>|frm_gen_envioCorreo|42;
        ' popup_aceptar later receives the confirmation.
        popupInterno.a_str_parametro = "eliminar|" + Resources.res_mensajes.confirmarEliminacion + "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the master's upp_barra update panel so the popup shows after a partial
        ' postback.
        CType(Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub


    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cookie As HttpCookie
        ' Writes the opposite orientation: 1 when the form is currently horizontal, 0 otherwise;
        ' Page_PreInit reads it on the next request.
        If web.f_bol_formularioHorizontal Then
            cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        cookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cookie)
        ' Redirects to the same URL because a master page can only be set in PreInit, so the new
        ' layout needs a fresh request.
        Response.Redirect(Request.RawUrl)
    End Sub


    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
        ' An empty preference or 1 gives the vertical master, and any other value gives the
        ' horizontal one. s_crearViews applies the same rule to choose between formsH and formsV.
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub


    ''' <summary>
    ''' Event-handler overload that forwards the command argument, a panel name, to the string
    ''' overload.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

#End Region


#Region "Grilla"


    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' For record 42 the toolbar gets archivos,t=arc&tab=frm_gen_envioCorreo&id=42.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Rebinds the panel currently shown for the new id. Dropping the first four characters
        ' turns the view ID svw_frm_gen_envioCorreo back into the control name
        ' frm_gen_envioCorreo.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' Delete needs the eliminar permission and a record that Aplicacion does not report as a
        ' default record; a Nothing uid is passed as an empty string.
        If m_bln_puedeEliminar Then
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Sorting, like paging below, drops the current selection through s_estadoInicial.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub


    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub


    ''' <summary>
    ''' Recomputes every toolbar permission for the current role, keyed by the page name. The
    ''' search, create and edit flags are copied into the main form's a_bln_ properties.
    ''' </summary>
    Sub s_inicializarBotones()
        Dim obj_Seg As New Seguridad
        obj_Seg.s_setPermisos(web.f_str_rolActual())
        m_bln_puedeEliminar = obj_Seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = obj_Seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = obj_Seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = obj_Seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        If Not IsPostBack Then
            ' The print script is assigned only on the first request.
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If
        ' New and share follow permissions when the current company is a leaf. Otherwise New is
        ' disabled for a multi-company table and share keeps the state it already has.
        If web.f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = obj_Seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = obj_Seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If (Aplicacion.f_bol_tablaMultiempresa("gen_envioCorreo")) Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = obj_Seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = obj_Seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If
        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = obj_Seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "duplicar")
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = obj_Seg.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The icon shows the orientation the button switches to: girarV while horizontal, girarH
        ' otherwise.
        If web.f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' Help opens in a new window with the URL-encoded page file name as the frm parameter.
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & HttpUtility.UrlEncode(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1).Split("?")(0)) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub


    ''' <summary>
    ''' Called from Page_Init, so the panels are built and placed in the cph_general placeholder
    ''' before Load and the loaded controls take part in ViewState and events.
    ''' </summary>
    Sub s_inicializarControles()
        s_crearViews()
        ' Runs before ViewState is restored, so it sees the selected id as 0; Load and the
        ' handlers call it again later.
        s_llenarInformacion()
        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()

        barraHerramientas.s_enlazar(False)
        ' Only the first request starts from the initial state; postbacks keep the state restored
        ' from ViewState.
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub


    Sub s_llenarInformacion()
        ' Renders the table from f_tbl_Informacion to plain HTML and passes it, with the table
        ' name and id, to the information control.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub


    ''' <summary>
    ''' Builds a one-cell table with two label/value pairs, each label and value separated by a line
    ''' break. The record is loaded with the selected id, which is 0 when nothing is selected.
    ''' </summary>
    Function f_tbl_Informacion() As Table
        Dim tbl_Informacion As Table : tbl_Informacion = New Table()

        Dim tr_Informacion As TableRow
        Dim td_Informacion As TableCell
        tr_Informacion = New TableRow()
        td_Informacion = New TableCell()
        Dim obj_envio_correo As capadatos.samm_datos.gen_envioCorreo
        obj_envio_correo = New capadatos.samm_datos.gen_envioCorreo(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        Dim lblTextoInformacion, lblEtiquetaInformacion As Label

        td_Informacion.Controls.Add(New LiteralControl("<br/>"))

        lblTextoInformacion = New Label()
        lblEtiquetaInformacion = New Label()
        lblTextoInformacion.CssClass = "lbl_textoInformacion"
        lblEtiquetaInformacion.CssClass = "lbl_etiquetaInformacion"
        lblEtiquetaInformacion.Text = Resources.res_metadata.gen_enviocorreo_enviocorreo & ": "
        lblTextoInformacion.Text = obj_envio_correo.a_str_envioCorreo
        td_Informacion.Controls.Add(lblEtiquetaInformacion)
        td_Informacion.Controls.Add(New LiteralControl("<br/>"))
        td_Informacion.Controls.Add(lblTextoInformacion)
        td_Informacion.Controls.Add(New LiteralControl("<br/>"))
        lblTextoInformacion = New Label()
        lblEtiquetaInformacion = New Label()
        lblTextoInformacion.CssClass = "lbl_textoInformacion"
        lblEtiquetaInformacion.CssClass = "lbl_etiquetaInformacion"
        lblEtiquetaInformacion.Text = Resources.res_metadata.gen_enviocorreo_enviocorreo_codigo & ": "
        lblTextoInformacion.Text = obj_envio_correo.a_str_envioCorreo_codigo
        td_Informacion.Controls.Add(lblEtiquetaInformacion)
        td_Informacion.Controls.Add(New LiteralControl("<br/>"))
        td_Informacion.Controls.Add(lblTextoInformacion)
        tr_Informacion.Controls.Add(td_Informacion)

        tbl_Informacion.Controls.Add(tr_Informacion)

        Return tbl_Informacion
    End Function


    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        ' Views are named svw_ plus the control name, as set in s_crearViews.
        m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), View))
        Dim control
        Dim metodo As Reflection.MethodInfo

        ' Finds the control by the ID s_crearViews gave it and calls its s_enlazar with the
        ' selected id through reflection, since the control type differs per panel.
        control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        metodo = control.GetType.GetMethod("s_enlazar")
        Try
            metodo.Invoke(control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Reflection wraps errors thrown inside s_enlazar, so the inner exception's message
            ' and object are used when present.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub


    Sub s_crearViews()
        Dim viw_Seccion As View
        Dim int_formulario As Integer
        Dim dtt_Paneles As DataTable
        ' The type 3 row whose nombreControl equals this page name gives the form id; single
        ' quotes in the name are doubled inside the filter literal.
        dtt_Paneles = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        ' The rest of the page needs a matching row, because m_mvw and m_obj_formulario are only
        ' set inside this branch.
        If dtt_Paneles.Rows.Count > 0 Then
            int_formulario = dtt_Paneles.Rows(0)("id")
            ' Type 1 rows of that form, ordered by orden, become the panels in that order, so view
            ' 0 is the first panel.
            dtt_Paneles = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & int_formulario, "orden", "", "")

            Dim str_nombreControl As String
            Dim ctl_uc As Control
            Dim tbl_formulario As Table
            Dim trw_fila As TableRow
            Dim tdc_columna As TableCell
            m_mvw = New MultiView
            Dim int_viewCount As Integer = 0
            For Each dtw_fila As DataRow In dtt_Paneles.Rows

                'Creamos la nueva seccion

                viw_Seccion = New View
                ' The svw_ prefix is what s_mostrarTab adds and s_seleccionarItemGrilla strips.
                viw_Seccion.ID = "svw_" & dtw_fila("nombreControl")

                'creamos la tabla dentro
                tbl_formulario = New Table
                tbl_formulario.CellPadding = 0
                tbl_formulario.CellSpacing = 0
                tbl_formulario.Width = Unit.Percentage(100)

                trw_fila = New TableRow
                tdc_columna = New TableCell
                ' Spans the three cells of the footer row built below.
                tdc_columna.ColumnSpan = 3
                tdc_columna.CssClass = "tbl_marcoFormulario"
                'creamos el control dentro
                If dtw_fila("nombreControl") <> m_str_tabla Then
                    str_nombreControl = dtw_fila("nombreControl")
                    ctl_uc = Me.LoadControl("~/controles/gen/" & str_nombreControl & ".ascx")
                Else

                    str_nombreControl = m_str_tabla
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        ctl_uc = Me.LoadControl("~/controles/formsH/" & str_nombreControl & ".ascx")
                    Else
                        ctl_uc = Me.LoadControl("~/controles/formsV/" & str_nombreControl & ".ascx")
                    End If
                    Me.m_obj_formulario = ctl_uc
                    ' The form's ActualizaGrilla event is routed to s_enlazarGrilla, whose command
                    ' name chooses between a filtered search and a save.
                    AddHandler CType(ctl_uc, formularioASCX).ActualizaGrilla, AddressOf Me.s_enlazarGrilla
                End If
                ' The ID equals the panel name so s_mostrarTab can find the control with
                ' FindControl.
                ctl_uc.ID = str_nombreControl
                tdc_columna.Controls.Add(ctl_uc)
                trw_fila.Controls.Add(tdc_columna)
                tbl_formulario.Controls.Add(trw_fila)

                'agregamos el panel inferior a la tabla
                trw_fila = New TableRow
                tdc_columna = New TableCell
                Dim img_esquina As Image = New Image
                img_esquina.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tdc_columna.Controls.Add(img_esquina)
                tdc_columna.HorizontalAlign = HorizontalAlign.Left
                tdc_columna.Width = Unit.Pixel(8)
                trw_fila.Controls.Add(tdc_columna)

                tdc_columna = New TableCell
                tdc_columna.CssClass = "td_pieFormulario"
                trw_fila.Controls.Add(tdc_columna)

                tdc_columna = New TableCell
                img_esquina = New Image
                img_esquina.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tdc_columna.Controls.Add(img_esquina)
                tdc_columna.HorizontalAlign = HorizontalAlign.Right
                tdc_columna.Width = Unit.Pixel(8)
                trw_fila.Controls.Add(tdc_columna)
                tbl_formulario.Controls.Add(trw_fila)

                'agregamos la tabla a la vista
                viw_Seccion.Controls.Add(tbl_formulario)

                'Agregamos la seccion al multiview
                m_mvw.Views.Add(viw_Seccion)
                int_viewCount += 1
            Next
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If

    End Sub


    ''' <summary>
    ''' Picks the filter from the event. ActualizaGrilla uses its argument, guardarregistro reuses
    ''' the grid's stored filter and selects the saved record, and no args or non-command args reuse
    ''' the stored filter. Any other command name leaves the filter empty.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dt As DataTable
        Dim str_filtro As String : str_filtro = ""
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                str_filtro = griPrincipal.a_str_filtro
                ' Rows are ordered by fechaModificacion DESC, so when the grid is sorted by that
                ' column or not sorted, index 0 is selected for the saved record.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                Me.s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))

            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
        End If
        If str_filtro Is Nothing Then str_filtro = ""

        ' The export link carries a registered copy of the filter with '%, %' and ' replaced by
        ' the alt_ tokens. upp_botones is refreshed so the new link reaches the browser.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        CType(Me.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query only counts matching rows, to give the grid its paging total.
        dt = samm_datos.gen_envioCorreo.f_dttgen_envioCorreos(str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("gen_envioCorreo"))

        griPrincipal.s_establecerCantidadTotalRegistros(dt.Rows(0).Item("cuenta"))

        ' The second query fetches the rows, newest modification first, using a top clause from
        ' Aplicacion and the configured grid columns. The company filter applies only when the
        ' table is multi-company.
        dt = samm_datos.gen_envioCorreo.f_dttgen_envioCorreos(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("gen_envioCorreo", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("gen_envioCorreo"), web.f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dt, False)
        ' A single result is selected automatically unless the form is in state 0; otherwise the
        ' information box is refreshed for the current selection.
        If dt.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> 0 Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dt.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub


    ''' <summary>
    ''' Clears the selection in the page, grid and form, shows the main form panel, disables tabs,
    ''' delete and toolbar, and removes the grid highlight. It forces state 1 only on the first
    ''' request, so callers set their own state before or after it.
    ''' </summary>
    Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = 1
        End If
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub


#End Region


#Region "Botones"


    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' Takes the first three characters of the folder that holds the page: for
        ' /forms/general/page.aspx the segment general/ gives gen. The folder name must be at
        ' least three characters long.
        Dim l_str_directorio As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        ' Titles come from the res_etiquetas_ resource for that folder, keyed by the second pipe
        ' field of the command. The same field names the control shown in the popup, e.g.
        ' gen/name.ascx.
        Dim l_mngr_administradorRecursos As New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_directorio, System.Reflection.Assembly.Load("App_GlobalResources"))
        popup.a_str_titulo = l_mngr_administradorRecursos.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = l_str_directorio & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub


    ''' <summary>
    ''' Acts only on aceptarConfirmar with argument eliminar, which comes from the parameter built
    ''' in imbEliminar_Click.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        'Detectamos si es eliminar
        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim l_obj_envio_correo_d As New capadatos.samm_datos.gen_envioCorreo(web.f_int_usuarioActual)
                    Dim l_str_result As String : l_str_result = ""
                    l_obj_envio_correo_d.a_int_id = a_int_idRegistroSeleccionado

                    ' The record is set inactive through f_strActivar instead of being removed; a
                    ' non-empty result is the error text and is thrown.
                    l_obj_envio_correo_d.a_bol_active = False
                    l_str_result = l_obj_envio_correo_d.f_strActivar(Nothing)

                    If l_str_result <> "" Then
                        Throw New Exception(l_str_result)
                    Else

                        ' Rebinds with the grid's stored filter, then clears the selection so no
                        ' deactivated record stays selected.
                        m_obj_formulario.a_enu_estadoFormulario = 1
                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                    End If
                End If
            End If
            ' upp_detalle is refreshed for any popup acceptance that carries args, not only for
            ' deletes.
            CType(Me.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub


    Private Sub s_parametrosURL()
        ' nuevo=1 opens an empty form as if New were clicked; that handler does not use its args.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' Restricts the grid to the requested record, e.g. id=42, and marks row 0 as selected.
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        ' A registered filter named by qry is appended with and: id=42 plus a filter F gives id=42
        ' and F.
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro += " and "
            End If
            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub


    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click


        ' State 3 is set before s_estadoInicial. Since this handler only runs on a postback,
        ' s_estadoInicial does not overwrite it with 1.
        m_obj_formulario.a_enu_estadoFormulario = 3
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub


#End Region


End Class
End Namespace
