Option Explicit On
Imports samm_logica
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Public Class frm_doc_opcionCondicion
    Inherits FormularioASPX

    Private m_mvw As MultiView
    Private m_obj_formulario As formularioASCX
    Private m_str_tabla As String
    Private m_bln_puedeEliminar As Boolean

    Public Property a_int_idRegistroSeleccionado As Integer
        Get
            Return CInt(ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#Region "Eventos Controles"

    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        'Sin estos métodos el contenido se borra al generarse un PostBack
        s_inicializarControles()
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        s_inicializarBotones()
        If Not IsPostBack Then
            'Si se llama a la forma desde alguna otra aplicación
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)

            'Si se llama a la forma desde alguna otra aplicación
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As System.EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR Then
            'Se llama al método de enlazar la grilla con el parámetro de ActualizaGrilla para que haga el mismo proceso de cuando se hace un filtro.
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))

            'Se establece el foco de tal manera que el usuario pueda continuar escribiendo en el formulario
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR

            'Variable para controlar el registro seleccionado de la grilla, de tal manera que s_seleccionarItemGrilla pueda acceder a uno de sus valores
            a_int_idRegistroSeleccionado = Nothing

            'Se limpia la información del formulario
            s_llenarInformacion()
            s_estadoInicial()
        End If

    End Sub

    Protected Sub imbNuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.NUEVO
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True

        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim l_Cookie As HttpCookie

        If f_bol_formularioHorizontal() Then
            l_Cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            l_Cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        l_Cookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(l_Cookie)

        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(sender As Object, e As System.EventArgs) Handles Me.PreInit
        'Definición de disposición de pantalla
        If f_str_leerPreferencia("samm_disposicionPantalla") = "" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        ElseIf f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        End If
    End Sub

#End Region

#Region "Métodos Personalizados"
    ''' <summary>
    ''' Evento de mostrar un Tab
    ''' </summary>
    ''' <param name="sender">Control que realiza el llamado a la función</param>
    ''' <param name="e">Argumentos</param>
    ''' <remarks>Se llama a s_mostrarTab propio</remarks>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Seleccionar desde la grilla
    ''' </summary>
    ''' <param name="sender">Objeto que llama al método</param>
    ''' <param name="e">Argumentos</param>
    ''' <remarks>Se llama a s_mostrarTab propio</remarks>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument

        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        'Se muestra el Tab activo
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        s_llenarInformacion()

        'Se establece el foco de tal manera que el usuario pueda continuar escribiendo en el formulario
        m_obj_formulario.Focus()

        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(CStr(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid)))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Evento de ordenamiento
    ''' </summary>
    ''' <param name="sender">Control que realiza el llamado a la función</param>
    ''' <param name="e">Argumentos</param>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Evento de paginación
    ''' </summary>
    ''' <param name="sender">Control que realiza el llamado a la función</param>
    ''' <param name="e">Argumentos</param>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Inicializa los botones
    ''' </summary>
    ''' <remarks>Habilita o deshabilita los botones dependendo de los permisos del usuario</remarks>
    Public Sub s_inicializarBotones()
        Dim l_Seguridad As New Seguridad
        l_Seguridad.s_setPermisos(f_str_rolActual)

        m_bln_puedeEliminar = l_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")

        imbImprimir.Enabled = l_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = l_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = l_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled


        If Page.IsPostBack = False Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        'Si es la empresa hoja todas las tablas pueden editar sonre todas las empresas, si no empresa hoja
        'si la tabla jerarquica
        'mostramos solo los registros de la empresa actual, el resto solo los dw
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = l_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = l_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("doc_opcionCondicion") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = l_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = l_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = l_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")

        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = l_Seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    ''' <summary>
    ''' Realiza la inicialización de controles de página
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        If Page.IsPostBack = False Then s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Llena el control de información con la información, dependiendo del ID seleccionado
    ''' </summary>
    Public Sub s_llenarInformacion()
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)

        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado

        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Crea la información que se mostrará dependiendo del ID seleccionado
    ''' </summary>
    ''' <returns>Tabla de HTML con la información</returns>
    Public Function f_tbl_Informacion() As Table
        Dim l_tbl As New Table
        Dim l_tbr As TableRow
        Dim l_tbc As TableCell
        Dim l_lbl_datoInf As Label
        Dim l_lbl_etiquetaInf As Label
        Dim l_doc_opcionCondicion As capadatos.samm_datos.doc_opcionCondicion

        l_doc_opcionCondicion = New capadatos.samm_datos.doc_opcionCondicion(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        l_tbr = New TableRow
        l_tbc = New TableCell

        l_tbc.Controls.Add(New LiteralControl("<br/>"))

        l_lbl_datoInf = New Label
        l_lbl_etiquetaInf = New Label

        l_lbl_datoInf.CssClass = "lbl_textoInformacion"
        l_lbl_etiquetaInf.CssClass = "lbl_etiquetaInformacion"

        l_lbl_etiquetaInf.Text = Resources.res_metadata.doc_opcioncondicion_opcioncondicion & ": "
        l_lbl_datoInf.Text = HttpUtility.HtmlEncode(l_doc_opcionCondicion.a_str_opcionCondicion)


        l_tbc.Controls.Add(l_lbl_etiquetaInf)
        l_tbc.Controls.Add(New LiteralControl("<br/>"))
        l_tbc.Controls.Add(l_lbl_datoInf)

        l_tbc.Controls.Add(New LiteralControl("<br/>"))

        l_lbl_datoInf = New Label
        l_lbl_etiquetaInf = New Label

        l_lbl_datoInf.CssClass = "lbl_textoInformacion"
        l_lbl_etiquetaInf.CssClass = "lbl_etiquetaInformacion"

        l_lbl_etiquetaInf.Text = Resources.res_metadata.doc_opcioncondicion_opcioncondicion_codigo & ": "
        l_lbl_datoInf.Text = HttpUtility.HtmlEncode(l_doc_opcionCondicion.a_str_opcionCondicion_codigo)


        l_tbc.Controls.Add(l_lbl_etiquetaInf)
        l_tbc.Controls.Add(New LiteralControl("<br/>"))
        l_tbc.Controls.Add(l_lbl_datoInf)


        l_tbr.Controls.Add(l_tbc)
        l_tbl.Controls.Add(l_tbr)

        Return l_tbl
    End Function

    ''' <summary>
    ''' Muestra un Tab
    ''' </summary>
    ''' <param name="p_str_nombreControl">Nombre del control que se quiere mostrar</param>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        Dim l_obj_control As Object
        Dim l_obj_info As Reflection.MethodInfo

        l_obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        l_obj_info = l_obj_control.GetType.GetMethod("s_enlazar")

        Try
            l_obj_info.Invoke(l_obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    Public Sub s_crearViews()
        Dim l_mvw As View
        Dim l_dtt_funcionalidades As DataTable

        l_dtt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoCodigoFuncionalidad.FORMULARIO & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If l_dtt_funcionalidades.Rows.Count > 0 Then
            Dim l_lng_id As Integer
            Dim l_str_nombreControl As String
            Dim l_ctr_objeto As Control
            Dim l_tbl As Table
            Dim l_tbr As TableRow
            Dim l_tbc As TableCell
            Dim l_int_contViews As Integer = 0
            Dim l_img_imagen As Image


            l_lng_id = l_dtt_funcionalidades.Rows(0).Item("id")
            l_dtt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoCodigoFuncionalidad.VIEW & " and id_funcionalidad=" & l_lng_id, "orden", "", "")


            m_mvw = New MultiView
            'Recorre todos los elementos de la tabla
            For Each rowDatos As DataRow In l_dtt_funcionalidades.Rows
                l_mvw = New View()

                l_mvw.ID = "svw_" & rowDatos("nombreControl")

                l_tbl = New Table
                l_tbl.CellPadding = 0
                l_tbl.CellSpacing = 0
                l_tbl.Width = New Unit(100, UnitType.Percentage)
                l_tbr = New TableRow

                l_tbc = New TableCell
                l_tbc.ColumnSpan = 3
                l_tbc.CssClass = "tbl_marcoFormulario"
                If rowDatos("nombreControl") <> m_str_tabla Then
                    l_str_nombreControl = rowDatos("nombreControl")
                    l_ctr_objeto = LoadControl("~/controles/doc/" & l_str_nombreControl & ".ascx")
                Else
                    l_str_nombreControl = m_str_tabla

                    If f_str_leerPreferencia("samm_disposicionPantalla") = "" Then
                        l_ctr_objeto = LoadControl("~/controles/formsV/" & l_str_nombreControl & ".ascx")
                    ElseIf f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                        l_ctr_objeto = LoadControl("~/controles/formsV/" & l_str_nombreControl & ".ascx")
                    Else
                        l_ctr_objeto = LoadControl("~/controles/formsH/" & l_str_nombreControl & ".ascx")
                    End If

                    m_obj_formulario = CType(l_ctr_objeto, formularioASCX)
                    AddHandler CType(l_ctr_objeto, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                l_ctr_objeto.ID = l_str_nombreControl
                l_tbc.Controls.Add(l_ctr_objeto)

                l_tbr.Controls.Add(l_tbc)
                l_tbl.Controls.Add(l_tbr)

                l_tbr = New TableRow
                l_tbc = New TableCell

                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tbc.Controls.Add(l_img_imagen)
                l_tbc.HorizontalAlign = HorizontalAlign.Left
                l_tbc.Width = New Unit(8, UnitType.Pixel)
                l_tbr.Controls.Add(l_tbc)

                l_tbc = New TableCell
                l_tbc.CssClass = "td_pieFormulario"
                l_tbr.Controls.Add(l_tbc)

                l_tbc = New TableCell
                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tbc.Controls.Add(l_img_imagen)
                l_tbc.HorizontalAlign = HorizontalAlign.Right
                l_tbc.Width = New Unit(8, UnitType.Pixel)
                l_tbr.Controls.Add(l_tbc)
                l_tbl.Controls.Add(l_tbr)

                l_mvw.Controls.Add(l_tbl)
                m_mvw.Views.Add(l_mvw)

                l_int_contViews += 1
            Next
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(sender As Object, e As System.EventArgs)
        Dim l_dtt_puntosRecepcion As DataTable
        Dim l_str_filtro As String = ""

        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                l_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                l_str_filtro = griPrincipal.a_str_filtro
                'Si el registro que se está guardando cumple el filtro
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    'El registro va a estar de primero
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado

                'Se llama a esta función para que se llene la información
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            l_str_filtro = griPrincipal.a_str_filtro
        End If

        If l_str_filtro Is Nothing Then l_str_filtro = ""

        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        l_dtt_puntosRecepcion = capadatos.samm_datos.doc_opcionCondicion.f_dttdoc_opcionCondiciones(l_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("doc_opcionCondicion"))

        griPrincipal.s_establecerCantidadTotalRegistros(CInt(l_dtt_puntosRecepcion.Rows(0).Item("cuenta")))

        l_dtt_puntosRecepcion = capadatos.samm_datos.doc_opcionCondicion.f_dttdoc_opcionCondiciones(l_str_filtro, " fechaModificacion DESC ", f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("doc_opcionCondicion", False, True, False), IIf(f_bol_tablaMultiempresa("doc_opcionCondicion"), f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = l_str_filtro
        griPrincipal.s_enlazar(l_dtt_puntosRecepcion, False)

        If l_dtt_puntosRecepcion.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.NUEVO Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", l_dtt_puntosRecepcion.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Estado inicial de los controles
    ''' </summary>
    ''' <remarks>Establece el valor de Inicial a todos los controles</remarks>
    Public Sub s_estadoInicial()
        'Variable para controlar el registro seleccionado de la grilla, de tal manera que s_seleccionarItemGrilla pueda acceder a uno de sus valores
        a_int_idRegistroSeleccionado = Nothing
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = Nothing
        m_obj_formulario.a_int_idRegistroSeleccionado = Nothing

        If Page.IsPostBack = False Then m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR

        s_mostrarTab(m_str_tabla)

        Tabs.s_inhabilitarLinks()

        'Se inhabilita el botón de Eliminar
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    ''' <summary>
    ''' Simula cada uno de los eventos realizados por los botones de la BarraHerramientas
    ''' </summary>
    ''' <param name="p_str_comando">Comando del evento del bottón accionado por el usuario</param>
    ''' <remarks>Se llama en el evento de la barra de herramientas y del métod de parámetros URL</remarks>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim l_str_tabla As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)

        Dim l_rsm_mensajes As New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_tabla, System.Reflection.Assembly.Load("App_GlobalResources"))

        popup.a_str_titulo = l_rsm_mensajes.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = l_str_tabla & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    Protected Sub popup_aceptar(sender As Object, e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            'Llamado desde el botón Aceptar
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim l_str_resultado As String = ""

                    l_str_resultado = New capadatos.samm_datos.doc_opcionCondicion(f_int_usuarioActual) With {.a_int_id = a_int_idRegistroSeleccionado, .a_bol_active = False}.f_strActivar(Nothing)
                    If l_str_resultado <> "" Then
                        Throw New Exception(l_str_resultado)
                    Else
                        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR
                        s_enlazarGrilla(Nothing, Nothing)
                        s_estadoInicial()
                    End If
                End If
            End If

            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    ''' <summary>
    ''' Leer parámetros del URL
    ''' </summary>
    Private Sub s_parametrosURL()

        'Leer si se está realizando un nuevo registro
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        'Leer ID
        If Request.QueryString("id") <> "" Then
            'Actualizar variables de formulario
            a_int_idRegistroSeleccionado = Request.QueryString("id")

            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & CInt(Request.QueryString("id"))
            griPrincipal.a_int_indiceSeleccionado = 0

            'Si se llama a la forma con un ID se selecciona el primer tab, para evitar problemas de validación de datos.
            s_mostrarTab(m_str_tabla)
        End If

        If Not web.f_str_filtroRegistrado(Request.QueryString("qry")) = "" Then
            'Si la grilla tiene un filtro previo se concatena
            If Not griPrincipal.a_str_filtro = "" Then griPrincipal.a_str_filtro &= " and "
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    ''' <summary>
    ''' Evento del botón de Duplicar
    ''' </summary>
    ''' <param name="sender">Control que realiza el llamado a la función</param>
    ''' <param name="e">Argumentos</param>
    Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

#End Region

End Class
End Namespace
