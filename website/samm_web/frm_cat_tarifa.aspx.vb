' Runs a catalog page for tariff records: a paged grid, a tabbed detail area built at run time, a
' summary panel and a toolbar whose buttons depend on the role's permissions. PreInit picks the
' master page from the stored layout preference. Init builds one MultiView tab per configured
' functionality row, loads the main form control and routes its ActualizaGrilla event to the grid
' binding. Load applies permissions and, on the first request, reads URL parameters before binding
' the grid. The selected record id lives in ViewState and is shared by the grid selection, the
' tabs, the summary panel and the delete confirmation.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos
Namespace samm_web
Partial Public Class frm_cat_tarifa
    Inherits FormularioASPX

    ''' <summary>
    ''' Built on every request by s_crearViews and stays Nothing when no functionality row matches
    ''' the table name; the other methods use it without checking.
    ''' </summary>
    Dim m_mvw As MultiView
    ''' <summary>
    ''' The main tab's control, the one whose name equals m_str_tabla, set in s_crearViews and used
    ''' for the form mode, the selected id and the focus.
    ''' </summary>
    Dim m_obj_formulario As formularioASCX
    ''' <summary>
    ''' The page file name without ".aspx", filled in Page_Init; a request path a/b/name.aspx gives
    ''' "name". It is used as the table key in links, queries and control names.
    ''' </summary>
    Dim m_str_tabla As String
    ''' <summary>
    ''' Recomputed by s_inicializarBotones on every Load and read when a record is selected to
    ''' decide whether imbEliminar may be enabled.
    ''' </summary>
    Dim m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Este es el id del registro seleccionado sobre el cual se está 
    ''' trabajando. Se almacena en el ViewState y se jala en los métodos que se requieran 
    ''' cuando se quiere saber el Id. seleccionado para no depender del GridView.
    ''' </summary>
    ''' <value>Integer</value>
    ''' <remarks>
    ''' Cada vez que se hace click con el mouse sobre un registro, se asigna un valor a 
    ''' (Value) y éste lo guarda en el ViewState("a_int_idRegistroSeleccionado") para poder ser consultado en 
    ''' el futuro por una función que solo requiera leerlo.
    ''' </remarks>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' Before any assignment the entry is Nothing, which the Integer return turns into 0,
            ' the same value the page uses for "no selection".
            Return Me.ViewState("a_int_idRegistroSeleccionado")
        End Get

        Set(ByVal value As Integer)
            Me.ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property


#Region "Eventos"

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        ' Splits the path on "/", takes the last segment and cuts it at ".aspx";
        ' "/x/y/cat_tarifa.aspx" yields "cat_tarifa".
        Dim str_tabla() As String = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")
        m_str_tabla = str_tabla(0)

        ' Dynamic controls are created in Init so their ViewState and events are restored on
        ' postback; s_crearViews inside this call needs m_str_tabla already set.
        s_inicializarControles()
        ' Points the inherited popup reference at this page's popup control, which s_accionBarra
        ' then configures.
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs before the first-request branch so permissions and the form's create flag are set
        ' before s_parametrosURL may call imbNuevo_Click.
        s_inicializarBotones()

        If Not IsPostBack Then

            ' URL parameters go into griPrincipal.a_str_filtro first, because s_enlazarGrilla
            ' called with Nothing as its argument reads its filter from the grid.
            s_parametrosURL()

            s_enlazarGrilla(sender, Nothing)

            ' After binding, an id in the URL is selected explicitly so the toolbar, tabs, summary
            ' panel and delete button reflect that record.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Request.QueryString("id")))
            End If

        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The command argument has the form "command|controlName"; s_accionBarra uses only the
        ' second part.
        s_accionBarra(CStr(DirectCast(e, CommandEventArgs).CommandArgument))
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' Search works as a toggle: the first click clears the selection and puts the form in
        ' query mode, and a second click in that mode applies the form's filter to the grid.
        If (m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consultado) Then
            Me.s_estadoInicial()
            ' The "ActualizaGrilla" command name makes s_enlazarGrilla use the argument as the
            ' filter instead of the grid's stored one.
            Me.s_enlazarGrilla(sender, New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()

        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consultado
            a_int_idRegistroSeleccionado = 0
            Me.s_llenarInformacion()
            Me.s_estadoInicial()
        End If

    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' The reset comes first because it clears the selected ids, so the Creado mode set
        ' afterwards starts from an empty record.
        Me.s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Creado
        Me.s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameters: "eliminar", the confirmation text, the table and the id, e.g.
        ' "eliminar|...|cat_tarifa|42"; "eliminar" is the argument popup_aceptar checks for.
        popupInterno.a_str_parametro = "eliminar" + "|" + Resources.res_mensajes.confirmarEliminacion + "|" + m_str_tabla + "|" + CStr(a_int_idRegistroSeleccionado)
        popupInterno.a_bol_visible = True
        ' Refreshes the toolbar UpdatePanel so the popup appears during a partial postback.
        DirectCast(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim girar As HttpCookie

        ' Writes the opposite of the current layout: horizontal stores "1", which PreInit reads as
        ' vertical. Otherwise it stores "0", which PreInit reads as horizontal.
        If (web.f_bol_formularioHorizontal) Then
            girar = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            girar = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        ' The long expiry keeps the layout choice across sessions. The redirect is needed because
        ' the master page can only change in PreInit of a new request.
        girar.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(girar)
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        ' Only a stored value that is neither empty nor "1" selects the horizontal master page, so
        ' a user with no preference gets the vertical one.
        If (web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1") Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"

        End If

    End Sub

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        ' Event-handler form of s_mostrarTab: takes the tab name from the command argument and
        ' calls the string overload.
        s_mostrarTab(CStr(DirectCast(e, CommandEventArgs).CommandArgument))
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        ' CInt accepts either the string taken from the query string or the integer from the grid.
        a_int_idRegistroSeleccionado = CInt(DirectCast(e, CommandEventArgs).CommandArgument)
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & CInt(a_int_idRegistroSeleccionado)
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' View IDs are "svw_" plus the control name, so dropping the first four characters gives
        ' the name; "svw_cat_tarifa" rebinds "cat_tarifa" with the new id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        s_llenarInformacion()

        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        If (m_bln_puedeEliminar) Then
            ' Delete needs both the permission and a record that
            ' Aplicacion.f_bln_registroPorDefecto does not flag; a Nothing uid is passed as "".
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
        ' Both panels are refreshed explicitly so the button and toolbar states reach the browser
        ' during partial postbacks.
        DirectCast(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        DirectCast(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        ' Sorting or paging moves rows, so the selection is cleared rather than left pointing at a
        ' different record.
        Me.s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        Me.s_estadoInicial()
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Loads the current role's permissions; every check is keyed by the page file name, derived
    ''' from the path the same way as m_str_tabla.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim obj_seguridad As New Seguridad()
        obj_seguridad.s_setPermisos(web.f_str_rolActual)
        m_bln_puedeEliminar = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        imbImprimir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbBuscar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        If Not IsPostBack Then
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp');return false;"
        End If

        ' Where the current company is a leaf, create, share and duplicate follow the permissions.
        ' Otherwise a multi-company table turns off create and duplicate and leaves imbCompartir
        ' unchanged.
        If (web.f_bln_empresaActualEsHoja) Then
            imbNuevo.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            imbDuplicar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        Else


            'ahora se utiliza una función que toma en cuenta jerarquia
            If (Aplicacion.f_bol_tablaMultiempresa("cat_tarifa")) Then
                'esta tabla es multiempresa
                imbNuevo.Enabled = False
                imbDuplicar.Enabled = False
            Else
                imbNuevo.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
                imbDuplicar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
            End If
        End If
        ' Set after all the branches so the form sees the final state of the New button.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The rotate icon is chosen from the current layout.
        If (web.f_bol_formularioHorizontal) Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help link passes the page file name with any "?" part removed.
        imbAyuda.OnClientClick = "window.open('" + web.f_str_sitioWeb() + "/ayuda/indice/ayuda.aspx?frm=" + Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) + " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"

    End Sub

    Public Sub s_inicializarControles()


        ' The views must exist before the MultiView is placed on the page and before
        ' s_estadoInicial, which uses m_obj_formulario and s_mostrarTab.
        s_crearViews()
        s_llenarInformacion()

        ' Places the MultiView in the "cph_general" placeholder inside the master page's form.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        If (IsPostBack = False) Then
            s_estadoInicial()
        End If

    End Sub

    Public Sub s_llenarInformacion()
        ' The summary panel receives the table from f_tbl_Informacion rendered to HTML, together
        ' with the table name and the selected id.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As System.Web.UI.WebControls.Table
        Dim tbl As New Table
        Dim trr As New TableRow
        Dim tcll As New TableCell
        Dim li As Label, ln As Label

        ' Loads the record for the selected id and current user; a single cell holds label/value
        ' pairs for the tariff name and code, separated by line breaks.
        Dim cat_tarifa = New samm_datos.cat_tarifa(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        tcll.Controls.Add(New LiteralControl("<br/>"))

        'fila 0
        li = New Label
        ln = New Label
        ln.CssClass = "lbl_etiquetaInformacion"
        ln.Text = Resources.res_metadata.cat_tarifa_tarifa + ": "
        li.CssClass = "lbl_textoInformacion"
        li.Text = cat_tarifa.a_str_tarifa
        tcll.Controls.Add(ln)
        tcll.Controls.Add(New LiteralControl("<br/>"))
        tcll.Controls.Add(li)

        tcll.Controls.Add(New LiteralControl("<br/>"))

        'fila 1
        li = New Label
        ln = New Label
        ln.CssClass = "lbl_etiquetaInformacion"
        ln.Text = Resources.res_metadata.cat_tarifa_tarifa_codigo + ": "
        li.CssClass = "lbl_textoInformacion"
        li.Text = cat_tarifa.a_str_tarifa_codigo
        tcll.Controls.Add(ln)
        tcll.Controls.Add(New LiteralControl("<br/>"))
        tcll.Controls.Add(li)

        trr.Controls.Add(tcll)
        tbl.Controls.Add(trr)
        Return tbl
    End Function

    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        ' Activates the view "svw_" + name, finds the user control with that ID in it, and calls
        ' its public s_enlazar by reflection with the selected id. Every tab control needs such a
        ' method.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" + p_str_nombreControl))

        Dim ctr As Object
        Dim metodo As Reflection.MethodInfo
        ctr = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        metodo = ctr.GetType().GetMethod("s_enlazar")

        Try
            metodo.Invoke(ctr, New System.Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps errors raised by the called method, so the inner exception is used,
            ' when present, for both the message and the cause.
            Throw New Exception("Error no controlado: " + CStr(If(ex.InnerException, ex).Message), If(ex.InnerException, ex))
        End Try
    End Sub

    Public Sub s_crearViews()
        Dim mvw As View
        Dim int_funcionalidad As Integer
        Dim dtt_tabs As DataTable
        Dim str_nombreControl As String
        Dim ctr As System.Web.UI.Control
        Dim tbl As Table
        Dim trr As TableRow
        Dim tcll As TableCell
        Dim int_contadorTabs As Integer = 0
        Dim img_borde As Image


        '** Consultar el formulario padre para cargar el control del usuario (ASCX).
        dtt_tabs = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        '** Cargar las tabs.
        If (dtt_tabs.Rows.Count > 0) Then
            int_funcionalidad = dtt_tabs.Rows(0)("id")
            dtt_tabs = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & int_funcionalidad, "orden", "", "")
            ' The MultiView is created only when the parent row exists.
            m_mvw = New MultiView

            For Each row As DataRow In dtt_tabs.Rows
                mvw = New View
                mvw.ID = "svw_" & row("nombreControl")
                tbl = New Table
                tbl.CellPadding = 0
                tbl.CellSpacing = 0
                tbl.Width = New Unit(100, UnitType.Percentage)
                trr = New TableRow
                tcll = New TableCell
                tcll.ColumnSpan = 3
                tcll.CssClass = "tbl_marcoFormulario"
                ' Secondary tabs load from ~/controles/cat/. The main form loads from formsH or
                ' formsV using the same preference rule as Page_PreInit.
                If (row("nombreControl") <> m_str_tabla) Then
                    str_nombreControl = CType(row("nombreControl"), String)
                    ctr = LoadControl("~/controles/cat/" & str_nombreControl & ".ascx")
                Else
                    str_nombreControl = m_str_tabla
                    If (web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1") Then

                        ctr = LoadControl("~/controles/formsH/" & str_nombreControl & ".ascx")
                    Else
                        ctr = LoadControl("~/controles/formsV/" & str_nombreControl & ".ascx")
                    End If


                    ' Keeps the main form and routes its ActualizaGrilla event to s_enlazarGrilla,
                    ' so a save in the form rebinds the grid and selects the saved record.
                    m_obj_formulario = CType(ctr, formularioASCX)
                    AddHandler CType(ctr, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' The ID equals the control name so that s_mostrarTab's FindControl can locate it.
                ctr.ID = str_nombreControl
                tcll.Controls.Add(ctr)
                trr.Controls.Add(tcll)
                tbl.Controls.Add(trr)
                'Pie redondeado del formulario
                trr = New TableRow
                tcll = New TableCell
                img_borde = New Image
                img_borde.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tcll.Controls.Add(img_borde)
                tcll.HorizontalAlign = HorizontalAlign.Left
                tcll.Width = New Unit(8, UnitType.Pixel)
                trr.Controls.Add(tcll)
                tcll = New TableCell
                tcll.CssClass = "td_pieFormulario"
                trr.Controls.Add(tcll)
                tcll = New TableCell
                img_borde = New Image
                img_borde.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tcll.Controls.Add(img_borde)
                tcll.HorizontalAlign = HorizontalAlign.Right
                tcll.Width = New Unit(8, UnitType.Pixel)
                trr.Controls.Add(tcll)
                tbl.Controls.Add(trr)
                '************************
                mvw.Controls.Add(tbl)
                m_mvw.Views.Add(mvw)
                int_contadorTabs += 1

            Next
            ' Starts on the first tab; the fixed ID lets the state of the dynamic MultiView match
            ' across postbacks.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If

        '*Fin Crear Views*'
    End Sub

    ''' <summary>
    ''' Chooses the filter: "ActualizaGrilla" uses the command argument, "guardarregistro" keeps the
    ''' grid's filter and selects the saved record, and no arguments use the grid's filter. Other
    ''' command names leave it empty.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim str_parametroFiltro As String = ""
        Dim dtt_datosGrilla As DataTable
        Dim bol_esSeleccionable As Boolean = True

        If Not e Is Nothing AndAlso TypeOf e Is System.Web.UI.WebControls.CommandEventArgs Then
            If DirectCast(e, CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then
                str_parametroFiltro = DirectCast(e, CommandEventArgs).CommandArgument
            ElseIf DirectCast(e, CommandEventArgs).CommandName.ToLower() = "guardarregistro" Then
                str_parametroFiltro = griPrincipal.a_str_filtro

                ' After a save, with the sort on fechaModificacion or with no sort, the saved
                ' record is the first row, so index 0 is selected.
                If (Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing) Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            str_parametroFiltro = griPrincipal.a_str_filtro
        End If

        '*** Se buscan los datos para llenar la grilla y el grid.

        If (str_parametroFiltro Is Nothing) Then
            str_parametroFiltro = ""
        End If



        ' Registers the filter for the export page with quotes replaced by tokens. The "'%" and
        ' "%'" pairs are replaced before single quotes, so "nombre like '%a%'" becomes "nombre
        ' like alt_491aalt_492".
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_parametroFiltro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' First query only counts the matching rows, which gives the grid its total for paging.
        dtt_datosGrilla = samm_datos.cat_tarifa.f_dttcat_tarifas(str_parametroFiltro, "1", "count(*) as cuenta", web.f_str_empresaActual("cat_tarifa"))
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_datosGrilla.Rows(0)("cuenta"))


        ' Second query fetches the rows newest first, with the top clause and the configured grid
        ' columns; the company argument is the current company only for multi-company tables.
        dtt_datosGrilla = samm_datos.cat_tarifa.f_dttcat_tarifas(str_parametroFiltro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_parametroFiltro, griPrincipal.s_obtenerNumeroRegistros()) + web.f_str_columnasGrilla("cat_tarifa", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("cat_tarifa"), web.f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = str_parametroFiltro
        ' The estrategia codes are swapped for text before binding.
        griPrincipal.s_enlazar(f_dtt_formatoColumnaEstrategia(dtt_datosGrilla), False)

        ' A single result, outside create mode, is selected automatically; opening with ?id=42
        ' filters "id=42" and lands directly on that record.
        If (dtt_datosGrilla.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Creado) Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", dtt_datosGrilla.Rows(0)("id")))

            ' The DBNull check guards the integer assignments and the files link.
            If (Not IsDBNull(dtt_datosGrilla.Rows(0)("id"))) Then
                griPrincipal.a_int_valorSeleccionado = dtt_datosGrilla.Rows(0)("id")

                barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & CInt(dtt_datosGrilla.Rows(0)("id"))
                barraHerramientas.a_bln_inhabilitarTodos = False
                barraHerramientas.s_enlazar(True)
            End If

        Else
            ' With zero or several rows, only the summary panel is refreshed for the current
            ' selection.
            s_llenarInformacion()
        End If


    End Sub

    Private Function f_dtt_formatoColumnaEstrategia(ByVal p_dtt As System.Data.DataTable) As System.Data.DataTable
        Dim dtrFila As System.Data.DataRow

        ' A DataTable column cannot change its type once it holds data, so a string column is
        ' added and filled, the numeric one is removed, and the new one takes its name. Codes
        ' other than Capacidad or Hora stay DBNull.
        If (p_dtt.Columns.Contains("estrategia")) Then
            p_dtt.Columns.Add("estrategiaTemp", GetType(System.String))

            For Each dtrFila In p_dtt.Rows
                If (dtrFila("estrategia") = enu_estrategias.Capacidad) Then
                    dtrFila("estrategiaTemp") = Resources.res_controles.capacidad
                ElseIf (dtrFila("estrategia") = enu_estrategias.Hora) Then
                    dtrFila("estrategiaTemp") = Resources.res_controles.hora
                End If
            Next

            'Reemplazar el valor de la llave foránea por un string predefinido.
            p_dtt.Columns.Remove("estrategia")
            p_dtt.Columns("estrategiaTemp").ColumnName = "estrategia"


        End If

        Return p_dtt
    End Function

    Public Sub s_estadoInicial()

        ' Clears the selection in the page, the grid and the form.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        ' The form mode is reset only on the first request, so Creado or Duplicado set by the
        ' calling handler survives, whether it was set before or after this call.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consultado
        End If

        ' Rebinds the main tab with id 0 and disables the tab links, delete and the toolbar until
        ' a record is selected.
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()

        imbEliminar.Enabled = False

        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)

    End Sub

#End Region

#Region "Funciones del Usuario"


    ''' <summary>
    ''' Subrutina que atiende el click para abrir la ventana popup, eligiendo el archivo de recurso de idioma, control y parámetros.
    ''' </summary>
    ''' <param name="p_str_comando">Parámetros separados por pipe (|). La primer parte es el comando y la segunda es el nombre del control.</param>
    ''' <remarks></remarks>
    Private Sub s_accionBarra(p_str_comando As String)
        ' The language folder is the first three characters of the second-to-last URL segment,
        ' e.g. "abc_x/" gives "abc". It selects the resource set "Resources.res_etiquetas_abc" and
        ' the control path "abc/name.ascx".
        Dim str_carpetaIdioma = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        'archivo de recurso
        Dim str_archivoRecurso As New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_carpetaIdioma, System.Reflection.Assembly.Load("App_GlobalResources"))

        'título del popup
        popup.a_str_titulo = str_archivoRecurso.GetString(p_str_comando.Split("|")(1))
        'el control
        popup.a_str_control = str_carpetaIdioma + "/" + p_str_comando.Split("|")(1) + ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar

        ' Acts only on the delete confirmation. The delete is a deactivation: the record is saved
        ' with a_bol_active set to False through f_strActivar.
        If (Not (e Is Nothing) AndAlso (DirectCast(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso DirectCast(e, CommandEventArgs).CommandArgument = "eliminar")) Then
            Dim str_respuesta As String = ""

            'objeto a utilizar, a_int_idRegistroSeleccionado
            str_respuesta = (New samm_datos.cat_tarifa(web.f_int_usuarioActual) With {
                .a_int_id = a_int_idRegistroSeleccionado,
                .a_bol_active = False
            }).f_strActivar(Nothing)

            'Éxito
            If (str_respuesta <> "") Then
                ' A non-empty response is an error message and is raised as an exception; an empty
                ' one means success.
                Throw New Exception(str_respuesta)
            ElseIf (str_respuesta = "") Then
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consultado
                ' The grid is rebound before the reset, so any row that binding selected
                ' automatically is cleared again; the detail panel is then refreshed.
                s_enlazarGrilla(Nothing, Nothing)
                s_estadoInicial()
                DirectCast(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
            End If
        End If
    End Sub

    'Procesa los parámetros enviados por URL ?id= (selecciona el formulario del id).
    Private Sub s_parametrosURL()
        ' nuevo=1 opens the page directly in create mode.
        If (Request.QueryString("nuevo") = "1") Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        ' Selects the record and narrows the grid filter, e.g. ?id=42 gives the filter "id=42"
        ' with the first row selected.
        If (Request.QueryString("id") <> "") Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & a_int_idRegistroSeleccionado
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        ' qry is a key to a registered filter, appended with " and "; with an id it becomes "id=42
        ' and " followed by the registered filter.
        If (web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "") Then
            If (griPrincipal.a_str_filtro <> "") Then
                griPrincipal.a_str_filtro += " and "
            End If
            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

#End Region

    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' Duplicado is set before the reset; s_estadoInicial keeps the mode on postbacks but
        ' clears the selected ids.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicado
        Me.s_estadoInicial()
        m_obj_formulario.Focus()
        Me.s_llenarInformacion()
    End Sub

End Class
End Namespace
