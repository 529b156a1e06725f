' Runs a list-and-detail maintenance page for catalog-type records: a grid of records, a tabbed
' detail area whose sections come from a functionality table, and a toolbar whose buttons follow
' the current role's permissions. Page_PreInit picks the horizontal or vertical master page,
' Page_Init derives the table name from the request path and builds the section views, and
' Page_Load sets the buttons and, on first load, applies URL parameters and binds the grid.
' Selecting a row, searching, creating, duplicating and deleting all end in either
' s_seleccionarItemGrilla or s_estadoInicial. These keep the selected id in ViewState, the grid,
' the main form control, the tabs and the toolbar in step.
Imports System.Web.UI.WebControls
Imports System.Reflection
Imports Microsoft.VisualBasic
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Data
Imports System.Web
Imports website.samm_controles
Imports System.Web.UI.HtmlControls
Imports System.Resources

Namespace samm_web
Partial Class frm_cat_tipoCatalogo
    Inherits FormularioASPX

#Region "Variables"
    ' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' ''''''''''''''''''''' Declaracion de Variables Publicas '''''''''''''''''''
    Private m_mvw As MultiView
    ''' <summary>
    ''' Main form control of the section whose name matches m_str_tabla; assigned in s_crearViews
    ''' and read by nearly every handler, so it must exist before any of them run.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx"; used as the permission key, the section lookup key and the
    ''' table name passed to popups and links.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Kept in ViewState so the selection survives postbacks; before anything is stored the empty
    ''' entry converts to 0, which the code treats as no selection.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState.Item("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState.Item("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
    ' ''''''''''''''''' DECLARACION DE VARIABLES PRIVADAS (Variables)       '''''''''''''''''''
    ' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
#End Region


#Region "Inicializacion Pagina"


    ''' <summary>
    ''' Takes the last segment of the request path and cuts it at ".aspx", so a path
    ''' "/a/b/name.aspx" gives "name". This must happen before s_inicializarControles, because the
    ''' section query and control paths depend on it.
    ''' </summary>
    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        'Obtiene el nombre de la tabla dependiendo de su archivo físico
        m_str_tabla = Split(Request.FilePath.Split(New Char() {"/"c})(Request.FilePath.Split(New Char() {"/"c}).Length - 1), ".aspx")(0)
        ' Dynamic views are added during Init so they exist before ViewState and postback events
        ' are processed on every request.
        s_inicializarControles()

        ' Points the inherited popup at the page's own popup control, which s_accionBarra fills
        ' in.
        popup = popupInterno
    End Sub 'Page_Init

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Buttons are configured on every request, because permissions and several client scripts
        ' are set here rather than kept between postbacks.
        s_inicializarBotones()
        If Not Page.IsPostBack Then
            ' URL parameters run before the first grid bind, so an id or qry filter already sits
            ' in the grid when it is bound.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' With an id in the URL, the record is selected explicitly even if the bind has
                ' already done so, so the tabs, toolbar and delete button end up configured for
                ' it.
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub 'Page_Load

#End Region

#Region "Eventos Controles"
    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        Dim cmdEvent As System.Web.UI.WebControls.CommandEventArgs
        ' The toolbar raises a plain EventArgs that is always a CommandEventArgs; its argument is
        ' a pipe-separated string read by s_accionBarra.
        cmdEvent = DirectCast(e, System.Web.UI.WebControls.CommandEventArgs)
        s_accionBarra(cmdEvent.CommandArgument)
    End Sub
    Protected Sub imbBuscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' The search button works in two steps. The first click switches the form into search
        ' mode. A second click while already in search mode takes the filter from the form and
        ' rebinds the grid with it.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            'SET estado inicial
            s_estadoInicial()
            '--- LLAMADO A GRILLA
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))

            '--- SET activeView
            m_obj_formulario.Focus()
        Else
            ' Entering search mode clears the selection and refreshes the information panel, so it
            ' no longer describes the previous record.
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            'SET estado inicial
            s_estadoInicial()
        End If
    End Sub
    Protected Sub imbNuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        'SET ESTADO INICIAL
        s_estadoInicial()

        'SET activeView
        m_obj_formulario.Focus()

        ' The state is set after s_estadoInicial because on a first load (for example from nuevo=1
        ' in the URL) s_estadoInicial forces the search state, which would otherwise overwrite
        ' NUEVO.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.NUEVO
        s_llenarInformacion()
    End Sub
    Protected Sub imbEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        ' Sets up a confirmation popup rather than deleting right away; the parameter is
        ' "eliminar|message|table|id", and popup_aceptar acts when the popup reports
        ' aceptarConfirmar with argument "eliminar".
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" + Resources.res_mensajes.confirmarEliminacion + "|" + m_str_tabla + "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' The popup sits in the toolbar's update panel, so that panel has to be refreshed for it
        ' to appear on a partial postback.
        DirectCast(Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()
    End Sub
    Protected Sub imbGirar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        ' Stores the opposite of the current layout. When the page is horizontal it writes "1",
        ' which Page_PreInit maps to the vertical master, and otherwise "0", which maps to
        ' horizontal.
        Dim objCookie As New HttpCookie("samm_disposicionPantalla")
        If web.f_bol_formularioHorizontal Then
            objCookie.Value = "1"
        Else
            objCookie.Value = "0"
        End If
        objCookie.Expires = DateTime.Now.AddYears(100)
        'Agregar la cookie
        Response.Cookies.Add(objCookie)
        ' A master page can only be changed in PreInit, so the page reloads its own URL to apply
        ' the new layout.
        Response.Redirect(Request.RawUrl())
    End Sub

#End Region


#Region "Inicialización Controles"

    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        ' An empty preference or "1" gives the vertical layout; any other stored value gives the
        ' horizontal one. s_crearViews repeats this rule when it picks the formsH or formsV
        ' control.
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Adapter so tab-click command events can reuse the string overload below.
    ''' </summary>
    Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
        Dim cmdEvent As System.Web.UI.WebControls.CommandEventArgs
        cmdEvent = DirectCast(e, System.Web.UI.WebControls.CommandEventArgs)
        s_mostrarTab(cmdEvent.CommandArgument)
    End Sub
    Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)
        Dim _cmd As CommandEventArgs = DirectCast(e, CommandEventArgs)

        ' CommandArgument arrives as a string or an id object and is converted to Integer when
        ' stored in ViewState.
        a_int_idRegistroSeleccionado = _cmd.CommandArgument
        ' Builds the query part the toolbar's file link uses for this record, e.g. id 7 gives
        ' "archivos,t=arc&tab=<table>&id=7".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" + m_str_tabla + "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        'SET activeView
        s_mostrarTab(Microsoft.VisualBasic.Right(m_mvw.Views.Item(m_mvw.ActiveViewIndex).ID, m_mvw.Views.Item(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()

        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' Deletion needs the role's permission and also requires that the record is not a default
        ' one; a form with no uid is checked as "".
        If (m_bln_puedeEliminar) Then
            imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Sorting or paging moves rows, so the selection is cleared rather than left pointing at
    ''' another position.
    ''' </summary>
    Public Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub
    Public Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub
    Public Sub s_inicializarBotones()

        ' All permission checks use m_str_tabla as the object name and the current role.
        Dim objSeguridadUsuario As New Seguridad
        'SET PERMISOS DEL USUARIO
        objSeguridadUsuario.s_setPermisos(web.f_str_rolActual)
        ' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' '''''''''''''''''''''''''''' SET ID, enable  ToolTip, OnClientClick  '''''''
        ' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Eliminar
        m_bln_puedeEliminar = objSeguridadUsuario.f_bln_tienePermiso(m_str_tabla, "eliminar")

        'imprimir
        imbImprimir.Enabled = objSeguridadUsuario.f_bln_tienePermiso(m_str_tabla, "imprimir")
        'exportar
        imbExportar.Enabled = objSeguridadUsuario.f_bln_tienePermiso(m_str_tabla, "exportar")
        'duplicar
        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        'buscar
        imbBuscar.Enabled = objSeguridadUsuario.f_bln_tienePermiso(m_str_tabla, "buscar")
        ' The form control mirrors the page's permissions so it can enable its own search, create
        ' and edit features.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' This script is set only on the first load and relies on the button's ViewState to keep
        ' it on later postbacks.
        If Not Page.IsPostBack Then
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp');return false;"
        End If
        'nuevo
        imbNuevo.Enabled = False
        'duplicar
        imbDuplicar.Enabled = imbNuevo.Enabled
        'compartir 
        If web.f_bln_empresaActualEsHoja Then
            ' Sharing takes the role's permission when the current company is a leaf or the table
            ' is not multi-company; in any other case the button's Enabled value is left as it is.
            imbCompartir.Enabled = objSeguridadUsuario.f_bln_tienePermiso(m_str_tabla, "compartir")
        ElseIf Not Aplicacion.f_bol_tablaMultiempresa("cat_tipoCatalogo") Then
            imbCompartir.Enabled = objSeguridadUsuario.f_bln_tienePermiso(m_str_tabla, "compartir")
        End If
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','com');return false;"
        'Editar
        m_obj_formulario.a_bln_puedeEditar = objSeguridadUsuario.f_bln_tienePermiso(m_str_tabla, "editar")

        'Girar
        If web.f_bol_formularioHorizontal Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        'ayuda
        imbAyuda.OnClientClick = "window.open('" + web.f_str_sitioWeb + "/ayuda/indice/ayuda.aspx?frm=" + Request.FilePath.Split(New Char() {"/"c})(Request.FilePath.Split(New Char() {"/"c}).Length - 1).Split(New Char() {"?"c})(0) + " ','_blank','');return false;"

        ' '''''''''''''''''''''''''''''''''''''''''''''''''''' SET OBJS VALORES '''''''''''''''''''''''''''''''''''''''''''''''''''

        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"
    End Sub

    Public Sub s_inicializarControles()
        ' Views must exist first, because s_llenarInformacion and s_estadoInicial use the controls
        ' they load.
        s_crearViews()
        s_llenarInformacion()

        'SET BARRA HERRAMIENTAS
        Page.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        ' The reset runs only on the first load; on postbacks the selection and state come back
        ' from ViewState.
        If Not Page.IsPostBack Then
            s_estadoInicial()
        End If
    End Sub
    Public Sub s_llenarInformacion()
        ' LLENA CONTROL INFORMACION HTML
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Loads the selected record for the current user and lists its name and code, each label above
    ''' its value, in one cell separated by line breaks.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        ' FUNCION PARA LLENAR EL CONTROL INFORMACION, RETORNA LA TABLA QUE SE PONE EN EL PARAMETRO

        Dim tblContent As New Table
        Dim trFila As TableRow
        Dim tdCelda As TableCell
        Dim lblInformacion As Label
        Dim lblEtiqueta As Label
        Dim tipocatalogoBO As New capadatos.samm_datos.cat_tipoCatalogo(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        trFila = New TableRow
        tdCelda = New TableCell
        tdCelda.Controls.Add(New LiteralControl("<br/>"))

        lblInformacion = New Label
        lblEtiqueta = New Label
        lblInformacion.CssClass = "lbl_textoInformacion"
        lblEtiqueta.CssClass = "lbl_etiquetaInformacion"
        lblEtiqueta.Text = Resources.res_metadata.cat_tipocatalogo_tipocatalogo & ": "
        lblInformacion.Text = tipocatalogoBO.a_str_tipoCatalogo
        tdCelda.Controls.Add(lblEtiqueta)
        tdCelda.Controls.Add(New LiteralControl("<br/>"))
        tdCelda.Controls.Add(lblInformacion)
        tdCelda.Controls.Add(New LiteralControl("<br/>"))

        lblInformacion = New Label
        lblEtiqueta = New Label
        lblInformacion.CssClass = "lbl_textoInformacion"
        lblEtiqueta.CssClass = "lbl_etiquetaInformacion"
        lblEtiqueta.Text = Resources.res_metadata.cat_tipocatalogo_tipocatalogo_codigo & ": "
        lblInformacion.Text = tipocatalogoBO.a_str_tipoCatalogo_codigo
        tdCelda.Controls.Add(lblEtiqueta)
        tdCelda.Controls.Add(New LiteralControl("<br/>"))
        tdCelda.Controls.Add(lblInformacion)

        trFila.Controls.Add(tdCelda)
        tblContent.Controls.Add(trFila)
        Return tblContent
    End Function

    Protected Sub s_mostrarTab(p_str_nombreControl As String)

        ' Activates the view "svw_" plus the name, then looks up the control whose ID is that name
        ' within the now active view.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" + p_str_nombreControl))

        Dim vControl As System.Web.UI.Control = m_mvw.Controls.Item(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' s_enlazar is found by reflection because section controls are loaded as plain Control;
        ' if a control has no such method, m is Nothing and the call below fails inside the Try.
        Dim m As System.Reflection.MethodInfo = vControl.GetType().GetMethod("s_enlazar")

        Try
            'Realizar la llamada al método s_enlazar 
            m.Invoke(vControl, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Invoke wraps errors from the called method in an outer exception, so the inner one
            ' is used for the message when it exists.
            Throw New Exception("Error no controlado: " + If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub
    Public Sub s_crearViews()
        Dim objView As View
        Dim objTabla As System.Web.UI.WebControls.Table
        Dim objFila As System.Web.UI.WebControls.TableRow
        Dim objCelda As System.Web.UI.WebControls.TableCell
        Dim objImagen As System.Web.UI.WebControls.Image
        Dim i As Integer = 0
        Dim int_formulario As Integer
        Dim dt_formulario As DataTable
        ' Finds the form functionality whose control name equals the table name; any quote in the
        ' name is doubled so it stays inside the SQL literal.
        dt_formulario = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tiposFuncionalidad.FORMULARIO & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If dt_formulario.Rows.Count > 0 Then
            int_formulario = dt_formulario.Rows(0)("id")
            ' Sections of that form are read sorted by "orden", which sets both the tab order and
            ' which view comes first.
            dt_formulario = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tiposFuncionalidad.SECCION & " and id_funcionalidad=" & int_formulario, "orden", "", "")
            ' The MultiView is created only when a form row is found.
            m_mvw = New MultiView
            For Each dr_secciones As DataRow In dt_formulario.Rows
                '''''''''''''''''''''' BUCLE Programar vistas
                objView = New View
                'creacion de controles y visibilidad
                objView.ID = "svw_" & dr_secciones("nombreControl")

                objTabla = New Table

                objTabla.CellPadding = 0
                objTabla.CellSpacing = 0
                objTabla.Width = New Unit(100, UnitType.Percentage)

                objFila = New TableRow

                objCelda = New TableCell
                objCelda.ColumnSpan = 3
                objCelda.CssClass = "tbl_marcoFormulario"
                Dim str_nombreControl As String
                Dim objControlAscx As System.Web.UI.Control
                ' Sections other than the main form load from the cat folder. The one named like
                ' the table is the main form, loaded from the horizontal or vertical folder
                ' according to the layout preference.
                If dr_secciones("nombreControl") <> m_str_tabla Then
                    str_nombreControl = dr_secciones("nombreControl")
                    objControlAscx = Me.LoadControl("~/controles/cat/" + str_nombreControl + ".ascx")
                Else
                    str_nombreControl = m_str_tabla
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        objControlAscx = Me.LoadControl("~/controles/formsH/" + str_nombreControl + ".ascx")
                    Else
                        objControlAscx = Me.LoadControl("~/controles/formsV/" + str_nombreControl + ".ascx")
                    End If

                    m_obj_formulario = CType(objControlAscx, formularioASCX)

                    ' A save in the form raises ActualizaGrilla, which reaches s_enlazarGrilla and
                    ' its guardarregistro branch.
                    AddHandler CType(objControlAscx, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If

                ' The control ID equals the section name, which is what s_mostrarTab searches for.
                objControlAscx.ID = str_nombreControl
                objCelda.Controls.Add(objControlAscx)

                objFila.Controls.Add(objCelda)
                objTabla.Controls.Add(objFila)

                ' Footer row: left image, a stretched middle cell and right image, each side fixed
                ' at 8 pixels.
                objFila = New TableRow
                objCelda = New TableCell
                objImagen = New System.Web.UI.WebControls.Image
                objImagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                objCelda.Controls.Add(objImagen)
                objCelda.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left
                objCelda.Width = New Unit(8, UnitType.Pixel)
                objFila.Controls.Add(objCelda)
                objCelda = New TableCell
                objCelda.CssClass = "td_pieFormulario"
                objFila.Controls.Add(objCelda)
                objCelda = New TableCell
                objImagen = New Image
                objImagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                objCelda.Controls.Add(objImagen)
                objCelda.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right
                objCelda.Width = New Unit(8, UnitType.Pixel)
                objFila.Controls.Add(objCelda)
                objTabla.Controls.Add(objFila)

                objView.Controls.Add(objTabla)
                m_mvw.Views.Add(objView)

                i += 1
            Next
            ' The first section by "orden" is shown initially.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

#End Region


#Region "Inicialización Grilla"

    Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)

        Dim dttDatos As DataTable
        Dim str_filter As String = ""
        ' The filter comes from three sources. An ActualizaGrilla command carries a new filter. A
        ' guardarregistro command keeps the grid's current filter and then selects the saved
        ' record. Any other call, including Nothing, reuses the grid's stored filter.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If DirectCast(e, CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then
                str_filter = DirectCast(e, CommandEventArgs).CommandArgument
            ElseIf DirectCast(e, CommandEventArgs).CommandName.ToLower() = "guardarregistro" Then
                '--- GET filtro grilla
                str_filter = griPrincipal.a_str_filtro
                '--- SET indice
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    ' Data is ordered by fechaModificacion descending, so with that sort or no
                    ' sort a just-saved record is the first row, at index 0.
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                '--- SET valor seleccionado
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            str_filter = griPrincipal.a_str_filtro
        End If
        If (str_filter Is Nothing) Then
            str_filter = ""
        End If
        ' Quote and percent sequences are replaced by tokens before the filter is registered, so
        ' the export link carries the registered key instead of the raw filter text.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" + m_str_tabla + "&f=" + web.f_str_registrarFiltro(str_filter.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) + "','_blank');return false;"
        DirectCast(Me.Page.Master.FindControl("upp_botones"), System.Web.UI.UpdatePanel).Update()

        '---OBTIENE Y MUESTRA LA CANTIDAD TOTAL DE REGISTROS
        dttDatos = cat_tipoCatalogo.f_dttcat_tipoCatalogos(str_filter, "1", "count(*) as cuenta", web.f_str_empresaActual("cat_tipoCatalogo"))
        ' A count query runs first, so the grid can show the total even when the data query
        ' returns only a top subset.
        griPrincipal.s_establecerCantidadTotalRegistros(dttDatos.Rows(0)("cuenta"))

        '--- GET DATA
        dttDatos = cat_tipoCatalogo.f_dttcat_tipoCatalogos(str_filter, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filter, griPrincipal.s_obtenerNumeroRegistros()) + web.f_str_columnasGrilla("cat_tipoCatalogo", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("cat_tipoCatalogo"), web.f_str_empresaActual, ""))

        griPrincipal.a_str_filtro = str_filter
        griPrincipal.s_enlazar(dttDatos, False)

        '--- UPDATE PANEL
        If dttDatos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.NUEVO Then
            '--- SET valores
            griPrincipal.a_int_indiceSeleccionado = 0
            ' A single result is selected automatically unless a new record is being entered, so a
            ' form in NUEVO state is not overwritten.
            s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", dttDatos.Rows(0)("id")))
        Else
            ' In every other case the information panel is refreshed for the current selection,
            ' which may be 0.
            s_llenarInformacion()
        End If

    End Sub
    Public Sub s_estadoInicial()

        ' Clears the selection in the page, the grid and the form together so none of them keeps
        ' pointing at an old record.
        a_int_idRegistroSeleccionado = 0
        '--- SET valores
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' On postbacks the form state is left alone, so callers such as imbDuplicar_Click can set
        ' DUPLICAR before calling this.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
        End If

        'Tabs 
        s_mostrarTab(m_str_tabla)

        Tabs.s_inhabilitarLinks()

        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)

    End Sub
    ''' <summary>
    ''' Set on every request by s_inicializarBotones and read by s_seleccionarItemGrilla when
    ''' deciding whether delete is enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean
    'llena o configura pop up de barra de herramietas 
    Private Sub s_accionBarra(p_str_comando As String)
        'Comentario (barraherramientas)|historial,t=gen&tab=cat_producto&id=1        
        Dim str_idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim objRM As ResourceManager = New ResourceManager("Resources.res_etiquetas_" + str_idioma, Assembly.Load("App_GlobalResources"))

        ' The second pipe-separated part of the command is both the resource key for the title and
        ' the name of the control the popup loads.
        popup.a_str_titulo = objRM.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar
        Dim str_mensaje As String = ""
        ' Only a confirmed delete is acted on; other confirmations pass through without effect.
        If Not e Is Nothing AndAlso (DirectCast(e, CommandEventArgs).CommandName = "aceptarConfirmar") Then
            If ((DirectCast(e, CommandEventArgs).CommandArgument = "eliminar")) Then
                'Código para ELIMINACION
                '--- Activar Desactivar Registro
                str_mensaje = New capadatos.samm_datos.cat_tipoCatalogo(web.f_int_usuarioActual) With {.a_int_id = a_int_idRegistroSeleccionado, .a_bol_active = False}.f_strActivar(Nothing)
                If str_mensaje <> "" Then
                    Throw New Exception(str_mensaje)
                Else
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
                    ' Nothing is passed, so the grid is rebound with its stored filter.
                    s_enlazarGrilla(Nothing, Nothing)
                End If
                s_estadoInicial()
                ' The detail area is in its own update panel and must be refreshed for the reset
                ' to show on a partial postback.
                DirectCast(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
            End If
        End If
    End Sub
    Private Sub s_parametrosURL()
        'PARA CREAR:
        If Request.QueryString("nuevo") = "1" Then
            ' nuevo=1 opens the page directly in new-record mode.
            imbNuevo_Click(Nothing, Nothing)
        End If
        'PARA CARGAR REGISTROS DESDE OTRA TABLA
        'LLEGA EL VALOR AISGNADO AL CAMPO ID Y EL CAMPO POR EL QUE SE DEBE FILTRAR COMO PARÁMETROS EN LA URL
        If Request.QueryString("id") <> "" Then
            ' An id in the URL limits the grid to that record, e.g. id=7 gives the filter "id=7"
            ' with row 0 selected.
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & a_int_idRegistroSeleccionado
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        ' A qry key is resolved to a registered filter and joined with " and ", so id=7 plus a
        ' filter F gives "id=7 and F".
        If (web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "") Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro += " and "
            End If
            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        'SET ESTADO INICIAL
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR
        s_estadoInicial()
        'SET activeView
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub


#End Region

End Class
End Namespace
