Imports samm_logica
Imports website.samm_web.web
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Reflection
Imports website.samm_controles
Imports controles
Imports System.Data.Common
Namespace samm_web
Partial Public Class frm_lic_parametro
    Inherits FormularioASPX
    Private m_mvw As System.Web.UI.WebControls.MultiView
    Private m_obj_formulario As formularioASCX
    Private m_str_tabla As String
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Identificador del registro activo
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return CInt(ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Interfaz para la carga de controles
    ''' </summary>
    ''' <param name="sender">Evento del generador</param>
    ''' <param name="e">Parametros del evento</param>
    ''' <remarks>Usado para la inicialización de controles del formulario</remarks>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        m_str_tabla = Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0)

        s_inicializarControles()
        popup = popupInterno
    End Sub

    ''' <summary>
    ''' Inicializa el formulario
    ''' </summary>
    ''' <param name="sender">origen del llamado</param>
    ''' <param name="e">parámetros de llamado</param>
    ''' <remarks>
    ''' Usado como el evento principal de inicialización de formularios
    ''' </remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        s_inicializarBotones()
        If Not IsPostBack Then
            s_parametrosURL()


            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Request.QueryString("id")))
            End If
        End If

    End Sub


    ''' <summary>
    ''' Acción de las barras de herramientas
    ''' </summary>
    ''' <remarks>
    ''' Controla las acciones del Menú Arbol y Barra de Herramientas
    ''' </remarks>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Accion para el botón de busqueda 
    ''' </summary>
    ''' <param name="sender">Objeto que recibe el evento</param>
    ''' <param name="e">Parametros del evento</param>
    ''' <remarks>
    ''' Realiza la acción de buscar de la barra de herramientas
    ''' </remarks>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            'si se hace una segunda búsqueda en base a la primera
            s_estadoInicial()
            s_enlazarGrilla(sender, New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", CType(m_obj_formulario, formularioASCX).f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            'se va a hacer una nueva búsqueda, hay que pasar al modo de búsqueda
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Accion para el botón de nuevo
    ''' </summary>
    ''' <param name="sender">Objeto que recibe el evento</param>
    ''' <param name="e">Parametros del evento</param>
    ''' <remarks>
    ''' Realiza la acción de nuevo de la barra de herramientas
    ''' </remarks>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Insertar
        s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Acción del botón de eliminar
    ''' </summary>
    ''' <param name="sender">Objeto que recibe el evento</param>
    ''' <param name="e">Parámetros del evento</param>
    ''' <remarks>
    ''' Realiza la acción de eliminar la selección de la barra de herramientas
    ''' </remarks>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""

        popupInterno.a_bol_mostrarSAMM = True


        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado

        popupInterno.a_bol_visible = True
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Acción del botón de Girar
    ''' </summary>
    ''' <param name="sender">Objeto que recibe el evento</param>
    ''' <param name="e">Parámetros del evento</param>
    ''' <remarks>
    ''' Coloca página en horizontal o vertical dependiendo del estado que tenga
    ''' </remarks>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cookiePantalla As HttpCookie
        If f_bol_formularioHorizontal() = True Then
            cookiePantalla = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cookiePantalla = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        cookiePantalla.Expires = System.DateTime.Now.AddYears(100)
        Response.Cookies.Add(cookiePantalla)
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' Dibuja el contenido de la página validando el uso de las mastersPage verticales u horizontales
    ''' </summary>
    ''' <param name="sender">Objeto que recibe el evento</param>
    ''' <param name="e">Parámetros del evento</param>
    ''' <remarks>
    ''' Este código es insertado en todos los formularios para controlar la selección
    ''' de mastesPage
    ''' </remarks>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Muestra el contenido asociado a un tab seleccionado
    ''' </summary>
    ''' <param name="sender">Objeto que recibe el evento</param>
    ''' <param name="e">Parámetros del evento</param>
    ''' <remarks>Recibe el acceso rapido de un menú o tab y lo lleva al control pedido </remarks>
    Protected Sub s_mostrarTab(ByVal sender As System.Object, ByVal e As System.EventArgs)
        s_mostrarTab(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>Método que se ejecuta cuando se va a seleccionar un item en la grilla. </summary>
    ''' <param name="sender">Agente que ejecuta el método.</param>
    ''' <param name="e">Parámetros con el identificador del registro seleccionado.</param>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)

        a_int_idRegistroSeleccionado = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc" & "&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>Método que se ejecuta cuando se va a ordenar la grilla</summary>
    ''' <param name="sender">Agente que ejecuta el método.</param>
    ''' <param name="e">Evento de ordenar grilla.</param>
    ''' <remarks>Devuelve el formulario a su estado inicial. </remarks>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    ''' <summary>Método que se ejecuta cuando se va a cambiar la página de la grilla </summary>
    ''' <param name="sender">Agente que ejecuta el método.</param>
    ''' <param name="e">Evento de paginar grilla.</param>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    ''' <summary>Inicializa los controles de la barra de botones</summary>
    ''' <remarks>
    ''' Este procedimiento inicializa recursos, texto de ayuda y evento de los controles de la barra de botones
    ''' </remarks>
    Public Sub s_inicializarBotones()
        Dim ObjSeguridad As New Seguridad()
        Dim str_formulario As String = Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0)
        ObjSeguridad.s_setPermisos(CType(f_str_rolActual(), Integer))
        m_bln_puedeEliminar = ObjSeguridad.f_bln_tienePermiso(str_formulario, "eliminar")
        imbImprimir.Enabled = ObjSeguridad.f_bln_tienePermiso(str_formulario, "imprimir")
        imbExportar.Enabled = ObjSeguridad.f_bln_tienePermiso(str_formulario, "exportar")
        imbBuscar.Enabled = ObjSeguridad.f_bln_tienePermiso(str_formulario, "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = ObjSeguridad.f_bln_tienePermiso(str_formulario, "crear")
            imbCompartir.Enabled = ObjSeguridad.f_bln_tienePermiso(str_formulario, "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("lic_parametro") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = ObjSeguridad.f_bln_tienePermiso(str_formulario, "crear")
                imbCompartir.Enabled = ObjSeguridad.f_bln_tienePermiso(str_formulario, "compartir")
            End If
        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = ObjSeguridad.f_bln_tienePermiso(str_formulario, "duplicar")
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = ObjSeguridad.f_bln_tienePermiso(str_formulario, "editar")

        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        imbAyuda.OnClientClick = "window.open('" + f_str_sitioWeb() + "/ayuda/indice/ayuda.aspx?frm=" & Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1) & " ','_blank','');" & "return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    ''' <summary>Inicializa todos los controles de la página</summary>
    ''' <remarks>
    ''' Este procedimiento crea los mulview, inserta la información de la tabla, enlaza los tabs y demás inicializaciones
    ''' de los controles de la página. 
    ''' </remarks>
    Public Sub s_inicializarControles()

        s_crearViews()
        s_llenarInformacion()
        CType(Master.FindControl(FORM_NAME), System.Web.UI.Control).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then s_estadoInicial()

    End Sub

    ''' <summary>Llena la información en la barra de información del formulario</summary>
    ''' <remarks>
    '''En este procedimiento se llena la información con la tabla resultante de la creación de informacion
    ''' </remarks>
    Public Sub s_llenarInformacion()
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>Crea la tabla de información del formulario</summary>
    ''' <returns>Retorna una tabla con la información del formulario</returns>
    ''' <remarks>
    ''' Crea y enlaza la información del formulario para ser insertado en el modo de información
    ''' </remarks>
    Public Function f_tbl_Informacion() As Table
        Dim objtbl_informacion As New Table
        Dim objtrw_informacionFila As TableRow
        Dim objtcl_informacionCelda As TableCell
        Dim objlbl_informacion As Label
        Dim objlbl_etiqueta As Label
        Dim objDato As New capadatos.samm_datos.lic_parametro(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        objtrw_informacionFila = New TableRow

        objtcl_informacionCelda = New TableCell
        objtcl_informacionCelda.Controls.Add(New LiteralControl("<br/>"))
        objlbl_informacion = New Label
        objlbl_etiqueta = New Label

        objlbl_informacion.CssClass = "lbl_textoInformacion"
        objlbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        objlbl_etiqueta.Text = Resources.res_metadata.lic_parametro_parametro & ": "
        objlbl_informacion.Text = objDato.a_str_parametro

        objtcl_informacionCelda.Controls.Add(objlbl_etiqueta)
        objtcl_informacionCelda.Controls.Add(New LiteralControl("<br/>"))
        objtcl_informacionCelda.Controls.Add(objlbl_informacion)
        objtcl_informacionCelda.Controls.Add(New LiteralControl("<br/>"))

        objlbl_informacion = New Label
        objlbl_etiqueta = New Label

        objlbl_informacion.CssClass = "lbl_textoInformacion"
        objlbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        objlbl_etiqueta.Text = Resources.res_metadata.lic_parametro_parametro_codigo & ": "
        objlbl_informacion.Text = objDato.a_str_parametro_codigo

        objtcl_informacionCelda.Controls.Add(objlbl_etiqueta)
        objtcl_informacionCelda.Controls.Add(New LiteralControl("<br/>"))
        objtcl_informacionCelda.Controls.Add(objlbl_informacion)
        objtrw_informacionFila.Controls.Add(objtcl_informacionCelda)
        objtbl_informacion.Controls.Add(objtrw_informacionFila)

        Return (objtbl_informacion)
    End Function

    ''' <summary>Muestra los controles asociados al Tab</summary>
    ''' <param name="p_str_nombreControl">Nombre del control que se va a mostrar</param>
    ''' <remarks>Procedimiento usado para mostrar los formularios y controles 
    ''' asociados a la página seleccionada
    ''' </remarks>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim Method As MethodInfo
        Dim control As Object
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        Method = control.GetType.GetMethod("s_enlazar")
        Try
            Method.Invoke(control, New Object() {a_int_idRegistroSeleccionado})
        Catch exc As Exception
            Throw New Exception("Error no controlado: " & If(exc.InnerException, exc).Message, If(exc.InnerException, exc))
        End Try
    End Sub

    ''' <summary>Crea todos los multiviews necesarios para cargar los formularios que contengan los controles asociados a la página</summary>
    ''' <remarks>
    ''' Este procedimiento carga de manera automática los controles que hacen parte del formulario Multiview.
    ''' Cada página debe tener en la tabla GUI_funcionalidad un registro de tipo Formulario (3) con el nombre del formulario
    ''' y todos aquellos controles de tipo Control (1) asociados a él.
    ''' </remarks>
    Public Sub s_crearViews()
        Dim objvwr_control As View
        Dim idFormulario As Integer
        Dim tblFormularios As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If tblFormularios.Rows.Count > 0 Then
            idFormulario = CInt(tblFormularios.Rows(0)("id"))
            Dim tblsubformularios As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & idFormulario, "orden", "", "")
            Dim str_nombreControl As String
            Dim objCtrl As Control
            Dim tbl_tablaPrincipal As Table
            Dim trw_FilaPrincipal As TableRow
            Dim tcl_celdaPrincipal As TableCell
            Dim int_contadorFormularios As Integer = 0
            m_mvw = New System.Web.UI.WebControls.MultiView

            For Each fila As DataRow In tblsubformularios.Rows
                objvwr_control = New View
                objvwr_control.ID = "svw_" & fila("nombreControl")
                tbl_tablaPrincipal = New Table
                tbl_tablaPrincipal.CellPadding = 0
                tbl_tablaPrincipal.CellSpacing = 0
                tbl_tablaPrincipal.Width = New Unit(100, UnitType.Percentage)

                trw_FilaPrincipal = New TableRow
                tcl_celdaPrincipal = New TableCell
                tcl_celdaPrincipal.ColumnSpan = 3
                tcl_celdaPrincipal.CssClass = "tbl_marcoFormulario"

                If fila("nombreControl") <> m_str_tabla Then
                    str_nombreControl = fila("nombreControl")
                    objCtrl = LoadControl("~/controles/lic/" & str_nombreControl & ".ascx")
                Else
                    str_nombreControl = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        objCtrl = LoadControl("~/controles/formsV/" & str_nombreControl & ".ascx")
                    Else
                        objCtrl = LoadControl("~/controles/formsV/" & str_nombreControl & ".ascx")
                    End If
                    m_obj_formulario = CType(objCtrl, formularioASCX)
                    AddHandler CType(objCtrl, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If
                objCtrl.ID = str_nombreControl
                tcl_celdaPrincipal.Controls.Add(objCtrl)

                trw_FilaPrincipal.Controls.Add(tcl_celdaPrincipal)
                tbl_tablaPrincipal.Controls.Add(trw_FilaPrincipal)

                trw_FilaPrincipal = New TableRow
                tcl_celdaPrincipal = New TableCell
                Dim img As New Image
                img.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tcl_celdaPrincipal.Controls.Add(img)
                tcl_celdaPrincipal.HorizontalAlign = HorizontalAlign.Left
                tcl_celdaPrincipal.Width = New Unit(8, UnitType.Pixel)
                trw_FilaPrincipal.Controls.Add(tcl_celdaPrincipal)

                tcl_celdaPrincipal = New TableCell
                tcl_celdaPrincipal.CssClass = "td_pieFormulario"
                trw_FilaPrincipal.Controls.Add(tcl_celdaPrincipal)

                tcl_celdaPrincipal = New TableCell
                img = New Image
                img.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tcl_celdaPrincipal.Controls.Add(img)
                tcl_celdaPrincipal.HorizontalAlign = HorizontalAlign.Right
                tcl_celdaPrincipal.Width = New Unit(8, UnitType.Pixel)
                trw_FilaPrincipal.Controls.Add(tcl_celdaPrincipal)
                tbl_tablaPrincipal.Controls.Add(trw_FilaPrincipal)
                objvwr_control.Controls.Add(tbl_tablaPrincipal)
                m_mvw.Views.Add(objvwr_control)
                int_contadorFormularios += 1
            Next
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    ''' <summary>Refresca la grilla principal</summary>
    ''' <param name="sender">Objeto que recibe el evento</param>
    ''' <param name="e">Parámetros del evento</param>
    ''' <remarks>Procedimiento usado para buscar y refrescar la grilla principal
    ''' cuando se crea, busca o modifica un registro
    ''' </remarks>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tbl_datos As DataTable
        Dim str_filtro As String = ""

        If Not e Is Nothing AndAlso TypeOf (e) Is System.Web.UI.WebControls.CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument()
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower() = "guardarregistro" Then
                str_filtro = griPrincipal.a_str_filtro
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    'se trajo la grilla ordenada por la última modificación
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
        End If

        If str_filtro Is Nothing Then str_filtro = ""
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        tbl_datos = lic_parametro.f_dttlic_parametros(str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("lic_parametro"))
        griPrincipal.s_establecerCantidadTotalRegistros(tbl_datos.Rows(0).Item("cuenta"))
        tbl_datos = lic_parametro.f_dttlic_parametros(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("lic_parametro", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("lic_parametro"), f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(tbl_datos, False)
        If (tbl_datos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Insertar) Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", tbl_datos.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Reinicializa los controles a su estado inicial
    ''' </summary>
    ''' <remarks>
    ''' Se usa cuando se trae un formulario hijo desde una Master page 
    ''' hacia abajo, limpiando todos las etiquetas organizadores.
    ''' Se setea además a vacío el id de tabla principal y secundaria
    ''' para reseterar el formularios 
    ''' </remarks>
    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If (Not IsPostBack) Then m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    ''' <summary>
    ''' Controla las acciones del Menú Arbol y Barra de Herramientas
    ''' </summary>
    ''' <param name="p_str_comando">Comando que se va a enlazar</param>
    ''' <remarks>
    ''' Permite la apertura del formulario asociado al desplegar un menú desde 
    ''' la barra de herramientas
    ''' </remarks>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim str_recurso As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim rm_manager As New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_recurso, System.Reflection.Assembly.Load("App_GlobalResources"))

        popup.a_str_titulo = rm_manager.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_recurso & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True

    End Sub

    ''' <summary>
    ''' Método ejecutado cuando se oprime el botón aceptar del formulario popup
    ''' </summary>
    ''' <param name="sender">Objeto que lanza el evento</param>
    ''' <param name="e">Parámetros del evento</param>
    ''' <remarks>Controla la acción del evento aceptar para el popup de confirmación de eliminar.
    ''' </remarks>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        Dim str_msgError As String
        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                str_msgError = ""
                str_msgError = New capadatos.samm_datos.lic_parametro(web.f_int_usuarioActual()) With {.a_int_id = a_int_idRegistroSeleccionado, .a_bol_active = False}.f_strActivar(Nothing)
                If str_msgError <> "" Then
                    Throw New Exception(str_msgError)
                Else
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub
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
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar

        s_estadoInicial()

        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
End Class
End Namespace
