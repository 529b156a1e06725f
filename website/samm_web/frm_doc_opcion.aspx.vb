Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports website.Resources
Namespace samm_web
''' <summary>
''' Clase detrás de la página web del formulario para el manejo de la información de la tabla doc_opcion
''' </summary>
Partial Public Class frm_doc_opcion
    Inherits FormularioASPX

#Region "Campos del formulario"

#Region "Barra de herramientas"

#End Region

#Region "Barra de Título"

#End Region

#End Region

#Region "Variables globales del formulario"

#Region "Propiedades"

    'Indica cuál registro de la grilla_registro_limpiar_visuales fue seleccionado
    ''' <summary>
    ''' Obtiene o establece el valor del registro de la grilla_registro_limpiar_visuales fue seleccionado
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return CInt((Me.ViewState("a_int_idRegistroSeleccionado")))
        End Get
        Set(ByVal Value As Integer)
            Me.ViewState("a_int_idRegistroSeleccionado") = CInt(Value)
        End Set
    End Property

#End Region

    'Vista activa
    Dim m_mvw As MultiView

    'Utilizado para guardar el código de sender para el almacenar y continuar o cerrar
    Private m_obj_formulario As formularioASCX

    'Almacena si el usuario puede eliminar solo un registro
    Private m_bln_puedeEliminar As Boolean

    'Almacena el nombre de la tabla del formulario
    Private m_str_tabla As String


#End Region

#Region "Eventos del formulario"

    Protected Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        m_str_tabla = Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0)


        s_inicializarControles()
        popup = popupInterno
    End Sub

    ''' <summary>
    ''' Carga el formulario inicialmente
    ''' </summary>
    ''' <param name="sender">Objeto que llama al método</param>
    ''' <param name="e">Argumentos del evento</param>
    ''' <remarks></remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        s_inicializarBotones()

        If Not IsPostBack Then
            'Verifica si se requiere un procesamiento especial de acuerdo con los parámetros del request
            s_parametrosURL()

            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Métodod que se ejecuta al seleccionar un elemento del menú
    '''</summary>
    '''<param name="sender">Objeto del menú</param>
    '''<param name="e">Argumentos del evento</param>
    '''<remarks></remarks>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Método que se ejecuta al dar clic en el botón buscar
    ''' </summary>
    ''' <param name="sender">Objeto que causa la ejecución del método</param>
    ''' <param name="e">Argumentos del evento</param>
    ''' <remarks></remarks>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        'Si está buscando, ejecuta la consulta sobre la grilla
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            Me.s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
            'De lo contrario, inicializa el botón y prepara el formulario para una consulta
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscando
            Me.a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            Me.s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Método que controla cuando se da clic en el botón nuevo
    ''' </summary>
    ''' <param name="sender">Control que llama al método</param>
    ''' <param name="e">Argumentos del evento</param>
    ''' <remarks></remarks>
    Protected Sub imbNuevo_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        'Activa la primera pestaña
        m_obj_formulario.Focus()
        'Prepara el formulario para ingresar
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Ingresar
        s_llenarInformacion()

    End Sub

    ''' <summary>
    ''' Método que controla cuando se da clic en el botón eliminar
    ''' </summary>
    ''' <param name="sender">Objeto que llama al método</param>
    ''' <param name="e">Argumentos del método</param>
    ''' <remarks></remarks>
    Protected Sub imbEliminar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click

        popupInterno.a_str_titulo = res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar" & "|" & res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & _
                                       CStr(Me.a_int_idRegistroSeleccionado)

        popupInterno.a_bol_visible = True
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

    End Sub

    ''' <summary>
    ''' Método que controla cuando se da clic en el botón girar
    ''' </summary>
    ''' <param name="sender">Control que llama al método</param>
    ''' <param name="e">Argumentos del evento</param>
    ''' <remarks></remarks>
    Protected Sub imbGirar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click

        Dim obj_cookie As HttpCookie

        If f_bol_formularioHorizontal() Then
            'Cuando el formulario está horizontal, lo dispone verticalmente
            obj_cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            'Cuando el formulario está vertical, lo dispone horizontalmente
            obj_cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        obj_cookie.Expires = Date.Now.AddYears(100)

        Response.Cookies.Add(obj_cookie)

        Response.Redirect(Request.RawUrl)

    End Sub

#End Region

#Region "Métodos del formulario"

    ''' <summary>
    ''' Inicializar la página maestra dependiendo de la disposición de la pantalla
    ''' </summary>
    ''' <param name="sender">Objeto que llama a la funcionalidad</param>
    ''' <param name="e">Argumentos del evento</param>
    ''' <remarks></remarks>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
            If f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Método que se ejecuta al seleccionar un elemento de la grilla
    ''' </summary>
    ''' <param name="sender">Objeto que se verificará si se subclasifica o se le copiarán los permisos de uso</param>
    ''' <param name="e">Argumentos del evento</param>
    ''' <remarks></remarks>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc" & "&tab=" & m_str_tabla & "&id=" & CStr(a_int_idRegistroSeleccionado)
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()

        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(CStr(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid)))
        Else
            imbEliminar.Enabled = False
        End If

    End Sub

    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        Me.s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        Me.s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Método que inicializa los botones de la página
    ''' </summary>
    ''' <remarks>Invocado internamente</remarks>
    Public Sub s_inicializarBotones()

        'Objeto con las propiedades y métodos para determinar los permisos del rol actual
        Dim seg_seguridad As New samm_logica.Seguridad

        seg_seguridad.s_setPermisos(CInt(f_str_rolActual()))
        'Inicializar los botones con base en los permisos del usuario actual para la tabla

        m_bln_puedeEliminar = seg_seguridad.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = seg_seguridad.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = seg_seguridad.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = seg_seguridad.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        If f_bln_empresaActualEsHoja() Then
            'Si se trata de la hoja (sin empresa seleccionada), solo se puede duplicar cuando se está creando un registro
            imbNuevo.Enabled = seg_seguridad.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = seg_seguridad.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            'Caso contrario, seleccionan empresa y le dan mantenimiento
            If Aplicacion.f_bol_tablaMultiempresa("doc_opcion") Then
                'En el caso de que la tabla sea protegida y se haya seleccionado una empresa diferente a la hoja
                'el usuario no podrá crear nuevos registros
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = seg_seguridad.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = seg_seguridad.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = seg_seguridad.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "duplicar")
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled


        'Inicializar los botones que no tienen nada que ver con los permisos
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        'Los botones guardar, desechar, siguiente y anterior se activan solo cuando haya un registro en la grilla_registro_limpiar_visuales seleccionado
        'o cuando se va a ingresar un registro
        m_obj_formulario.a_bln_puedeEditar = seg_seguridad.f_bln_tienePermiso(Split(Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1), ".aspx")(0), "editar")


        If f_bol_formularioHorizontal() Then
            'Cuando el formulario está horizontal, cambia el botón para disponerlo verticalmente
            CType(imbGirar, System.Web.UI.WebControls.Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            'Cuando el formulario está vertical, cambia el botón para disponerlo horizontalmente
            CType(imbGirar, System.Web.UI.WebControls.Image).ImageUrl = "~/images/botones/girarH.gif"
        End If


        'Inicializa los links de ayuda y columnas
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & _
                                 "/ayuda/indice/ayuda.aspx?frm=" & _
                                 Request.CurrentExecutionFilePath.Split("/")(Request.CurrentExecutionFilePath.Split("/").Length - 1).Split("?"c)(0) & _
                                 " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"


    End Sub

    ''' <summary>
    ''' Método que inicializa los controles del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()

        'Agrega los controles activos al final de la página antes de los controles de seguridad
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        'Linkea las pestañas del formulario y la barra de herramientas
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        'Inicializar estado de los controles
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Llena la información del registro seleccionado
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_llenarInformacion()
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = Me.a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim p_tbl_informacion As New Table
        Dim p_tbr_informacion As TableRow
        Dim p_tbd_informacion As TableCell

        Dim p_lbl_informacion, p_lbl_etiquetas As System.Web.UI.WebControls.Label

        Dim obj_doc_opcion As New capadatos.samm_datos.doc_opcion(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual)

        p_tbr_informacion = New TableRow
        p_tbd_informacion = New TableCell
        p_tbd_informacion.Controls.Add(New LiteralControl("<br/>"))

        p_lbl_informacion = New Label
        p_lbl_etiquetas = New Label


        p_lbl_informacion.CssClass = "lbl_textoInformacion"
        p_lbl_etiquetas.CssClass = "lbl_etiquetaInformacion"

        p_lbl_etiquetas.Text = res_metadata.doc_opcion_opcion & ": "
        p_lbl_informacion.Text = HttpUtility.HtmlEncode(obj_doc_opcion.a_str_opcion)
        p_tbd_informacion.Controls.Add(p_lbl_etiquetas)
        p_tbd_informacion.Controls.Add(New LiteralControl("<br/>"))
        p_tbd_informacion.Controls.Add(p_lbl_informacion)
        p_tbd_informacion.Controls.Add(New LiteralControl("<br/>"))


        p_lbl_informacion = New Label
        p_lbl_etiquetas = New Label


        p_lbl_informacion.CssClass = "lbl_textoInformacion"
        p_lbl_etiquetas.CssClass = "lbl_etiquetaInformacion"

        p_lbl_etiquetas.Text = res_metadata.doc_opcion_opcion_codigo & ": "
        p_lbl_informacion.Text = HttpUtility.HtmlEncode(obj_doc_opcion.a_str_opcion_codigo)
        p_tbd_informacion.Controls.Add(p_lbl_etiquetas)
        p_tbd_informacion.Controls.Add(New LiteralControl("<br/>"))
        p_tbd_informacion.Controls.Add(p_lbl_informacion)

        p_tbr_informacion.Controls.Add(p_tbd_informacion)
        p_tbl_informacion.Controls.Add(p_tbr_informacion)


        Return p_tbl_informacion
    End Function

    ''' <summary>
    ''' Muestra el tab especificado como parámetro
    ''' </summary>
    ''' <param name="p_str_nombreControl">Nombre del control de usuario de la pestaña que se desea mostrar</param>
    ''' <remarks></remarks>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)

        'Obtiene la lista de usercontrols que se necesitan cargar y los carga
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        Dim p_ctl_hijo As Control
        p_ctl_hijo = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        Dim mtdLlenar As System.Reflection.MethodInfo
        mtdLlenar = p_ctl_hijo.GetType.GetMethod("s_enlazar")
        Try
            Call mtdLlenar.Invoke(p_ctl_hijo, New Object() {Me.a_int_idRegistroSeleccionado})
        Catch ex As Exception
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    Public Sub s_crearViews()
        Dim p_dtt_Funcionalidades, p_dtt_funcionalidadestipo3 As DataTable
        Dim p_vew_Vista As View
        Dim p_str_nombreControl As String
        Dim p_int_idTipoFuncionalidad As Integer

        p_dtt_funcionalidadestipo3 = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CStr(3) & " and nombreControl='" & Replace(m_str_tabla, "'", "''") & "'", "", "", "")

        If p_dtt_funcionalidadestipo3.Rows.Count > 0 Then
            p_int_idTipoFuncionalidad = CInt(p_dtt_funcionalidadestipo3.Rows(0)("id"))

            p_dtt_Funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CStr(1) & " and id_funcionalidad=" & CStr(p_int_idTipoFuncionalidad), "orden", "", "")
            m_mvw = New MultiView


            Dim p_drw_funcionalidadesTab As DataRow

            Dim p_ctl_control As Control
            Dim p_tbl_control As Table
            Dim p_tbr_control As TableRow
            Dim p_tbd_control As TableCell
            Dim p_int_cuenta As Integer = 0

            For Each p_drw_funcionalidadesTab In p_dtt_Funcionalidades.Rows
                'Carga el control para ser mostrado
                p_vew_Vista = New View
                p_vew_Vista.ID = "svw_" & p_drw_funcionalidadesTab("nombreControl")

                'Creando la tabla que almacena el marco de la forma
                p_tbl_control = New Table
                p_tbl_control.CellPadding = 0
                p_tbl_control.CellSpacing = 0
                p_tbl_control.Width = New Unit(100, UnitType.Percentage)

                'Creación de la fila
                p_tbr_control = New TableRow
                'Creando la celda
                p_tbd_control = New TableCell
                p_tbd_control.ColumnSpan = 3 'numero de columnas que ocupa
                p_tbd_control.CssClass = "tbl_marcoFormulario"
                If p_drw_funcionalidadesTab("nombreControl") <> m_str_tabla Then
                    p_str_nombreControl = CStr(p_drw_funcionalidadesTab("nombreControl"))
                    p_ctl_control = LoadControl("~/controles/doc/" & p_str_nombreControl & ".ascx")
                Else
                    p_str_nombreControl = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
                        If f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            p_ctl_control = LoadControl("~/controles/formsH/" & p_str_nombreControl & ".ascx")
                        Else
                            p_ctl_control = LoadControl("~/controles/formsV/" & p_str_nombreControl & ".ascx")
                        End If
                    Else
                        p_ctl_control = LoadControl("~/controles/formsV/" & p_str_nombreControl & ".ascx")
                    End If
                    m_obj_formulario = p_ctl_control
                    AddHandler CType(p_ctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If
                p_ctl_control.ID = p_str_nombreControl

                p_tbd_control.Controls.Add(p_ctl_control)
                'Termina de crear la celda
                'Agrega la celda a la fila
                p_tbr_control.Controls.Add(p_tbd_control)
                'Agrega la fila a la tabla
                p_tbl_control.Controls.Add(p_tbr_control)
                'Termina de crear la fila
                'Creación de la fila
                p_tbr_control = New TableRow
                'Creando la celda (cuadiculas de la parte inferior del formulario)
                p_tbd_control = New TableCell
                'Cuadricula inferior de la tabla (izquierda)
                Dim p_img_esquinas As Image
                p_img_esquinas = New Image
                p_img_esquinas.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                p_tbd_control.Controls.Add(p_img_esquinas)
                p_tbd_control.HorizontalAlign = HorizontalAlign.Left
                p_tbd_control.Width = New Unit(8, UnitType.Pixel)
                'Agrega la celda a la fila
                p_tbr_control.Controls.Add(p_tbd_control)
                'Termina de crear la fila
                'Creando la celda (cuadiculas de la parte inferior del formulario)
                p_tbd_control = New TableCell
                p_tbd_control.CssClass = "td_pieFormulario"
                'Agrega la celda a la fila
                p_tbr_control.Controls.Add(p_tbd_control)
                'Termina de crear la fila
                'Creando la celda (cuadiculas de la parte inferior del formulario)
                p_tbd_control = New TableCell
                p_img_esquinas = New Image
                p_img_esquinas.ImageUrl = "../../images/interfaz/pieFormDer.png"
                p_tbd_control.Controls.Add(p_img_esquinas)
                p_tbd_control.HorizontalAlign = HorizontalAlign.Right
                p_tbd_control.Width = New Unit(8, UnitType.Pixel)
                'Agrega la celda a la fila
                p_tbr_control.Controls.Add(p_tbd_control)
                'Termina de crear la fila
                'Agrega la fila a la table
                p_tbl_control.Controls.Add(p_tbr_control)
                'Agrega la tabla a la vista
                p_vew_Vista.Controls.Add(p_tbl_control)
                'Agrega la vista
                m_mvw.Views.Add(p_vew_Vista)
                p_int_cuenta += 1

            Next

            'Muestra el primer tab (Datos principales)
            m_mvw.ActiveViewIndex = 0


            m_mvw.ID = "mvw_secciones"

        End If
    End Sub

    ''' <summary>
    ''' Llena la grilla con todos los registros
    ''' </summary>
    ''' <param name="sender">Objeto que llama al evento</param>
    ''' <param name="e">Argumentos del evento</param>
    ''' <remarks></remarks>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)

        Dim p_str_filtro As String = ""
        Dim p_dtt_registros As DataTable

        'Verifica si el parámetro es una condición
        If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                'Obtiene el nuevo filtro de las condiciones del formulario de búsqueda
                p_str_filtro = CType(e, CommandEventArgs).CommandArgument

            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                p_str_filtro = CStr(griPrincipal.a_str_filtro)

                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = CInt(m_obj_formulario.a_int_idRegistroSeleccionado)

                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If

        Else
            p_str_filtro = CStr(griPrincipal.a_str_filtro)
        End If

        'Tabla que permite indicar cuáles registros necesita exportar
        'Si el filtro si encuentra una vacío, se propáguna a nivel del javascript
        If p_str_filtro Is Nothing Then
            p_str_filtro = ""
        End If
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & _
                                    "&f=" & web.f_str_registrarFiltro(p_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        'Descarga el total de registros para saber cuántos son
        p_dtt_registros = capadatos.samm_datos.doc_opcion.f_dttdoc_opciones(p_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("doc_opcion"))
        griPrincipal.s_establecerCantidadTotalRegistros(CInt(p_dtt_registros.Rows(0)("cuenta")))

        'Vuelve a cargar la grilla con el filtro de búsqueda
        p_dtt_registros = capadatos.samm_datos.doc_opcion.f_dttdoc_opciones(p_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(p_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("doc_opcion", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("doc_opcion"), f_str_empresaActual, ""))

        griPrincipal.a_str_filtro = p_str_filtro
        griPrincipal.s_enlazar(p_dtt_registros, False)

        'Selecciona el primer elemento de la grilla (en el caso de ser un solo registro) o todos los items en caso de pertenecer al grupo
        If p_dtt_registros.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Ingresar Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", p_dtt_registros.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Inicializa el estado de los controles
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_estadoInicial()
        'Inicializa la variables con el Id del registro
        Me.a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        'inicia el estado del formulario
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscando
        End If

        'Activa la primera pestaña
        s_mostrarTab(m_str_tabla)

        'Inhabilita los liks de la barra y las pestañas
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False

        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        'Desactiva la grilla_registro_limpiar_visuales
        s_removerSeleccionGrilla(griPrincipal)

    End Sub
    ''' <summary>
    ''' Almacena el tab que se selecciona de la barra de herramientas
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_accionBarra(ByVal p_str_comando As String)

        'Crea el objeto para tomar el archivo de recursos de etiquetas
        Dim p_str_localizacionRecursos As String
        p_str_localizacionRecursos = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim manClases As New System.Resources.ResourceManager("Resources.res_etiquetas_" & p_str_localizacionRecursos, System.Reflection.Assembly.Load("App_GlobalResources"))


        popup.a_str_titulo = manClases.GetString(p_str_comando.Split("|"c)(1))
        popup.a_str_control = p_str_localizacionRecursos & "/" & p_str_comando.Split("|"c)(1) & ".ascx"


        popup.a_bol_visible = True

    End Sub

    ''' <summary>
    ''' Método que elimina un registro cuando da clic en el botón aceptar del popup
    ''' </summary>
    ''' <param name="sender">Objeto que llama al método</param>
    ''' <param name="e">Argumentos del evento</param>
    ''' <remarks></remarks>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then

                    Dim p_str_error As String = ""

                    Dim obj_doc_opcion As New capadatos.samm_datos.doc_opcion(f_int_usuarioActual)

                    With obj_doc_opcion
                        .a_int_id = Me.a_int_idRegistroSeleccionado
                        .a_bol_active = False
                        p_str_error = .f_strActivar(Nothing)
                    End With

                    If p_str_error <> "" Then
                        Throw New Exception(p_str_error)
                    End If

                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscando
                    Call s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If
            CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub
    ''' <summary>
    ''' Verifica si hay ejecución de un parámetro especial en el request
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_parametrosURL()

        'Si se va a ingresar un nuevo registro, prepara todo para ingresarlo
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        'Si se hace un llamado a la página para editar (carga el registro directamente)
        If Request.QueryString("id") <> "" Then
            Me.a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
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

    Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
        Call s_estadoInicial()
        'Activa la primera pestaña
        m_obj_formulario.Focus()
        s_llenarInformacion()


    End Sub

#End Region

End Class
End Namespace
