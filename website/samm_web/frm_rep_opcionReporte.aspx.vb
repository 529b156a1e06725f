Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports website.samm_controles

Imports samm_logica

Imports capadatos

Imports controles

Namespace samm_web

Partial Public Class frm_rep_opcionReporte
    Inherits FormularioASPX

#Region "/* PROPIEDADES */"

    '/*--------------------------------------------------------------------*
    ' | a_int_idRegistroSeleccionado
    ' |--------------------------------------------------------------------
    ' | capa:		    [presentación]
    ' | tabla(s):     
    ' | descipción: 	id del registro seleccionado en la grilla
    ' *--------------------------------------------------------------------*/
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal Value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = Value
        End Set
    End Property

#End Region

#Region "/* VARIABLES */"

    '/*--------------------------------------------------------------------*
    ' | m_mvw
    ' |--------------------------------------------------------------------
    ' | capa:		    [presentación]
    ' | tabla(s):      
    ' | descipción: 	multiview donde se cargan las diferentes secciones del formulario
    ' *--------------------------------------------------------------------*/
    Private m_mvw As MultiView

    '/*--------------------------------------------------------------------*
    ' | m_obj_formulario
    ' |--------------------------------------------------------------------
    ' | capa:		    [presentación]
    ' | tabla(s):      
    ' | descipción: 	formulario de negocio cargado
    ' *--------------------------------------------------------------------*/
    Private m_obj_formulario As formularioASCX

    '/*--------------------------------------------------------------------*
    ' | m_str_tabla
    ' |--------------------------------------------------------------------
    ' | capa:		    [presentación]
    ' | tabla(s):      
    ' | descipción: 	nombre tabla a cargar 
    ' *--------------------------------------------------------------------*/
    Private m_str_tabla As String

    Private m_bln_puedeEliminar As Boolean

#End Region

    '/*------------------------------------------------------------------------------------*
    ' | page_init()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			    [11.jul.2008] 
    ' | fecha de modificación:         
    ' | descipción: 	                [carga de controles (Usados en el diseñador)]
    ' *-----------------------------------------------------------------------------------*/
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)

        '++carga de controles
        Call s_inicializarControles()

        '++parametro de controles llamados desde popup
        MyBase.popup = popupInterno

    End Sub

    '/*------------------------------------------------------------------------------------*
    ' | Page_Load()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			    [11.jul.2008] 
    ' | fecha de modificación:         
    ' | descipción: 	                [carga inicial de la pagina]
    ' *-----------------------------------------------------------------------------------*/
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        '++inicializar permisos para los botones a usar en el formulario
        Call s_inicializarBotones()

        If Not IsPostBack Then

            Call s_parametrosURL()

            '++buscar registros para llenar grilla
            Call s_enlazarGrilla(sender, Nothing)

            '++si llega un id por parametro se manda a cargar la informacion
            If Request.QueryString("id") <> "" Then

                Call s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))

            End If

        End If

    End Sub

    '/*------------------------------------------------------------------------------------------*
    ' | barraHerramientas_AccionBarra()
    ' |-----------------------------------------------------------------------------------------
    ' | fecha de diseño: 			    [03.Jul.2010] 
    ' | fecha de modificación:         
    ' | descipción: 	                [accion generada desde el control barra herramientas
    ' *-----------------------------------------------------------------------------------------*/
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As EventArgs) Handles barraHerramientas.AccionBarra

        Call s_accionBarra(CType(e, CommandEventArgs).CommandArgument)

    End Sub

    '/*------------------------------------------------------------------------------------*
    ' | imbBuscar_Click()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			    [11.jul.2008] 
    ' | fecha de modificación:         
    ' | descipción: 	                [boton buscar o crear]
    ' *-----------------------------------------------------------------------------------*/
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click

        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then

            '++buscar registros para llenar grilla
            Call s_estadoInicial()
            Call s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()

        Else
            '++cambio de estado
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda

            '++limpiar resultados
            a_int_idRegistroSeleccionado = 0
            Call s_llenarInformacion()

            '++estado inicial
            Call s_estadoInicial()
        End If


    End Sub

    '/*------------------------------------------------------------------------------------*
    ' | imbNuevo_Click()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			    [11.jul.2008] 
    ' | fecha de modificación:         
    ' | descipción: 	                [boton de nuevo]
    ' *-----------------------------------------------------------------------------------*/
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click

        '++estado inicial
        Call s_estadoInicial()

        '++focus al control
        m_obj_formulario.Focus()

        '++poner en estado creación
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.creacion
        Call s_llenarInformacion()

    End Sub

    '/*------------------------------------------------------------------------------------------*
    ' | imbEliminar_Click()
    ' |-----------------------------------------------------------------------------------------
    ' | fecha de diseño: 			    [07.Jul.2010] 
    ' | fecha de modificación:         
    ' | descipción: 	                [boton de eliminar]
    ' *-----------------------------------------------------------------------------------------*/
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click

        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado.ToString
        popupInterno.a_bol_visible = True
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

    End Sub

    '/*-----------------------------------------------------------------------------------------------------*
    ' | imbGirar_Click()
    ' |----------------------------------------------------------------------------------------------------
    ' | fecha de diseño:    			    [09.Jul.2010] 
    ' | fecha de modificación:         
    ' | descipción: 	                [boton girar formulario]
    ' *---------------------------------------------------------------------------------------------------*/
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click

        '++establecer la preferencia(cookie) para saber que clase de formulario mostrar
        Dim l_obj_cookie As HttpCookie
        If web.f_bol_formularioHorizontal() = True Then
            l_obj_cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            l_obj_cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        l_obj_cookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(l_obj_cookie)

        '++volver a cargar la pagina para aplicar el cambio
        Response.Redirect(Request.RawUrl)

    End Sub

    '/*------------------------------------------------------------------------------------*
    ' | Page_PreInit()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			        [09.Jul.2010] 
    ' | fecha de modificación:[nombre - año.mes.dia] 
    ' | descipción: 	                [Antes de cargar la pagina se verifica el tipo de master a cargar]
    ' *-----------------------------------------------------------------------------------*/
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit

        '++cargar el master page.
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then

            If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If

        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If

    End Sub

    '/*------------------------------------------------------------------------------------*
    ' | s_mostrarTab()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			        [10.jul.2008] 
    ' | fecha de modificación:         
    ' | descipción: 	                [carga control de usuario dinamicamente y ocultando los tabs]
    ' *-----------------------------------------------------------------------------------*/
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        Call s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)

        '++tomar el id del item seleccionado
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument

        '++habilitar los items de menu de archivos adjuntos
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc" & "&tab=" & m_str_tabla _
            & "&id=" & a_int_idRegistroSeleccionado.ToString
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        '++mostrar formulario
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        '++poner en estado normal
        Call s_llenarInformacion()

        '++focus al control
        m_obj_formulario.Focus()

        '++habilitar tabs (componentes)
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        '++inhabilitar eliminar si el registro es un elemento por defecto
        If m_bln_puedeEliminar Then

            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))

        Else

            imbEliminar.Enabled = False

        End If

    End Sub

    '/*------------------------------------------------------------------------------------*
    ' | s_ordernarGrilla()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			    [11.jul.2008] 
    ' | fecha de modificación:         
    ' | descipción: 	                [Evento -ordernamiento de la grilla]
    ' *-----------------------------------------------------------------------------------*/
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar

        '++estado inicial
        Call s_estadoInicial()

    End Sub

    '/*------------------------------------------------------------------------------------*
    ' | s_paginarGrilla()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			    [11.jul.2008] 
    ' | fecha de modificación:         
    ' | descipción: 	                [Evento -paginacion de la grilla]
    ' *-----------------------------------------------------------------------------------*/
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar

        '++estado inicial
        Call s_estadoInicial()

    End Sub

    '/*------------------------------------------------------------------------------------*
    ' | s_inicializarBotones()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			    [06.Jul.2010] 
    ' | fecha de modificación: 
    ' | descipción: 	                [inicializar la propiedad enable de los botones de
    ' |                                acuerdo con el rol actual]
    ' *-----------------------------------------------------------------------------------*/
    Public Sub s_inicializarBotones()

        Dim seg As New Seguridad
        seg.s_setPermisos(web.f_str_rolActual())

        '++establecer permisos para el botón de eliminar
        m_bln_puedeEliminar = seg.f_bln_tienePermiso(m_str_tabla, "eliminar")

        '++establecer permisos para el botón de imprimir
        imbImprimir.Enabled = seg.f_bln_tienePermiso(m_str_tabla, "imprimir")

        '++establecer permisos para el botón de exportar
        imbExportar.Enabled = seg.f_bln_tienePermiso(m_str_tabla, "exportar")

        '++establecer permisos para el botón de buscar
        imbBuscar.Enabled = seg.f_bln_tienePermiso(m_str_tabla, "buscar")
        '++saber si el usuario tiene permisos para ver registros
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        '++establecer como javascript el boton de imprimir
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        '++saber si la empresa actual es un elemento hoja 
        If web.f_bln_empresaActualEsHoja() = True Then

            '++habilitar permisos para el botón de nuevo
            imbNuevo.Enabled = seg.f_bln_tienePermiso(m_str_tabla, "crear")

            '++establecer permisos para el botón de compartir
            imbCompartir.Enabled = seg.f_bln_tienePermiso(m_str_tabla, "compartir")

        Else

            '++habilitar el botón nuevo solo si la tabla actual no es multiempresa
            If Aplicacion.f_bol_tablaMultiempresa("rep_opcionReporte") = True Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = seg.f_bln_tienePermiso(m_str_tabla, "crear")
                '++establecer permisos para el botón de compartir
                imbCompartir.Enabled = seg.f_bln_tienePermiso(m_str_tabla, "compartir")
            End If

        End If

        '++establecer permisos para el botón de duplicar
        imbDuplicar.ToolTip =
            web.f_str_textoDesdeArchivoRecurso("res_controles",
                                 "duplicar")
        imbDuplicar.Enabled = seg.f_bln_tienePermiso(m_str_tabla, "duplicar")
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        '++establecer como javascript el boton de compartir
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        '++saber si puede editar 
        m_obj_formulario.a_bln_puedeEditar = seg.f_bln_tienePermiso(m_str_tabla, "editar")

        '++saber que boton de girar colocar
        If web.f_bol_formularioHorizontal() = True Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        '++navegar a la ayuda del formulario via script
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        '++volcar columnas actuales
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub

    '/*------------------------------------------------------------------------------------*
    ' | s_inicializarControles()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			    [11.jul.2008] 
    ' | fecha de modificación: 
    ' | descipción: 	                [llenar los controles con informacion]
    ' *-----------------------------------------------------------------------------------*/
    Public Sub s_inicializarControles()

        '++crear tabs y secciones
        Call s_crearViews()

        '++se carga información
        Call s_llenarInformacion()

        '++agregar la multiview al Form
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        '++inicializa las tabs del formulario
        Tabs.s_enlazar()

        '++barra de herramientas
        barraHerramientas.s_enlazar(False)

        '++estado inicial
        If Not IsPostBack Then Call s_estadoInicial()

    End Sub

    '/*------------------------------------------------------------------------------------*
    ' | s_llenarInformacion()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			    [11.jul.2008] 
    ' | fecha de modificación: 
    ' | descipción: 	                [mostrar la informacion del registro seleccionado]
    ' *-----------------------------------------------------------------------------------*/
    Public Sub s_llenarInformacion()

        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()

    End Sub

    '/*------------------------------------------------------------------------------------*
    ' | f_tbl_Informacion()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			    [11.jul.2008] 
    ' | fecha de modificación: 
    ' | descipción: 	                [cargar la tabla con la informacion basica]
    ' *-----------------------------------------------------------------------------------*/
    Public Function f_tbl_Informacion() As Table

        Dim tbl_informacion As New Table
        Dim rw_fila As New TableRow
        Dim tc_linea As New TableCell

        '++leer registro seleccionado
        Dim reg As New capadatos.samm_datos.rep_opcionReporte(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())

        '++agregar texo relacionado
        tc_linea.Controls.Add(New LiteralControl("<br/>"))

        Dim lbl_texto As New Label
        Dim lbl_etiqueta As New Label

        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        '++opcionReporte
        lbl_etiqueta.Text = Resources.res_metadata.rep_opcionreporte_opcionreporte & ": "
        lbl_texto.Text = reg.a_str_opcionReporte
        tc_linea.Controls.Add(lbl_etiqueta)
        tc_linea.Controls.Add(New LiteralControl("<br/>"))
        tc_linea.Controls.Add(lbl_texto)
        tc_linea.Controls.Add(New LiteralControl("<br/>"))

        '++opcionReporte_codigo
        lbl_etiqueta = New Label
        lbl_texto = New Label

        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

        lbl_etiqueta.Text = Resources.res_metadata.rep_opcionreporte_opcionreporte_codigo & ": "
        lbl_texto.Text = reg.a_str_opcionReporte_codigo
        tc_linea.Controls.Add(lbl_etiqueta)
        tc_linea.Controls.Add(New LiteralControl("<br/>"))
        tc_linea.Controls.Add(lbl_texto)

        rw_fila.Controls.Add(tc_linea)
        tbl_informacion.Controls.Add(rw_fila)

        Return tbl_informacion

    End Function

    '/*------------------------------------------------------------------------------------*
    ' | s_mostrarTab()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			        [10.jul.2008] 
    ' | fecha de modificación:         
    ' | descipción: 	                [carga control de usuario dinamicamente y ocultando los tabs]
    ' *-----------------------------------------------------------------------------------*/
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)

        '++carga el control seleccionado dentro de la multiview y lo muestra
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        '++mostrar la informacion del control
        Dim l_obj_controlUsuario As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        Dim metodoActualizar As Reflection.MethodInfo = l_obj_controlUsuario.GetType.GetMethod("s_enlazar")

        Try

            metodoActualizar.Invoke(l_obj_controlUsuario, New Object() {a_int_idRegistroSeleccionado})

        Catch ex As Exception
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    '/*------------------------------------------------------------------------------------*
    ' | s_crearViews()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			    [09.Jul.2010] 
    ' | fecha de modificación: 
    ' | descipción: 	                [dynamically creates each view and insert it into the multiview]
    ' *-----------------------------------------------------------------------------------*/
    Public Sub s_crearViews()

        Dim v_svw As View
        Dim n_int_nivel As Integer

        '++extraer la tabla principal
        Dim n_dtt_guiFuncionalidades As DataTable = _
        capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=3 and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        If n_dtt_guiFuncionalidades.Rows.Count > 0 Then

            '++se guarda el id del nivel a diseñar
            n_int_nivel = CInt(n_dtt_guiFuncionalidades.Rows(0)("id"))

            '++se extraen todas las secciones de la tabla 
            n_dtt_guiFuncionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=1 and id_funcionalidad=" & n_int_nivel, "orden", "", "")

            m_mvw = New MultiView

            Dim str_nombre As String
            Dim obj_control As Control

            Dim l_int_contador As Integer = 0
            For Each registro As DataRow In n_dtt_guiFuncionalidades.Rows

                v_svw = New View
                v_svw.ID = "svw_" & registro("nombreControl")

                Dim tbp As New Table '++seccion principal
                Dim trw As TableRow '++fila
                Dim tcl As TableCell '++columna

                tbp.CellPadding = 0
                tbp.CellSpacing = 0
                tbp.Width = New Unit(100, UnitType.Percentage)

                trw = New TableRow
                tcl = New TableCell
                tcl.ColumnSpan = 3 '++se debe centrar con respecto a todos los elementos de la tabla
                tcl.CssClass = "tbl_marcoFormulario"

                '++traer el formulario de negocio
                If registro("nombreControl") <> m_str_tabla Then

                    '++cargar formulario adjunto
                    str_nombre = registro("nombreControl")
                    obj_control = LoadControl("~/controles/rep/" & str_nombre & ".ascx")

                Else

                    '++cargar formulario principal
                    str_nombre = m_str_tabla

                    '++dependiendo del master cargar el formulario que corresponde
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
                        If web.f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                            obj_control = LoadControl("~/controles/formsV/" & str_nombre & ".ascx")
                        Else
                            obj_control = LoadControl("~/controles/formsH/" & str_nombre & ".ascx")
                        End If
                    Else
                        obj_control = LoadControl("~/controles/formsV/" & str_nombre & ".ascx")
                    End If
                    m_obj_formulario = obj_control
                    AddHandler CType(obj_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If

                obj_control.ID = str_nombre
                tcl.Controls.Add(obj_control)
                trw.Controls.Add(tcl)
                tbp.Controls.Add(trw)

                trw = New TableRow
                tcl = New TableCell
                Dim img As New Image

                img.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tcl.Controls.Add(img)
                tcl.HorizontalAlign = HorizontalAlign.Left
                tcl.Width = New Unit(8, UnitType.Pixel)
                trw.Controls.Add(tcl)

                tcl = New TableCell
                tcl.CssClass = "td_pieFormulario"
                trw.Controls.Add(tcl)

                tcl = New TableCell
                img = New Image

                img.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tcl.Controls.Add(img)
                tcl.HorizontalAlign = HorizontalAlign.Right
                tcl.Width = New Unit(8, UnitType.Pixel)
                trw.Controls.Add(tcl)

                tbp.Controls.Add(trw)

                v_svw.Controls.Add(tbp)

                '++adicionar la vista al multiview principal
                m_mvw.Views.Add(v_svw)

                l_int_contador += 1

            Next

            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"

        End If

    End Sub

    '/*------------------------------------------------------------------------------------*
    ' | s_enlazarGrilla()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			    [11.jul.2008] 
    ' | fecha de modificación:         
    ' | descipción: 	                [cargar grilla]
    ' *-----------------------------------------------------------------------------------*/
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)

        Dim dtt_resultado As DataTable
        Dim str_filtro As String = ""

        '++verificar si es un evento de refresco
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then

            If DirectCast(e, CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then

                str_filtro = DirectCast(e, CommandEventArgs).CommandArgument

            ElseIf DirectCast(e, CommandEventArgs).CommandName.ToLower() = "guardarregistro" Then

                str_filtro = griPrincipal.a_str_filtro

                '+si se vuelve a la ultima pagina no se actualiza el indice seleccionado
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                Call s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))

            End If

        Else

            '++tomar el filtro actual
            str_filtro = griPrincipal.a_str_filtro

        End If

        '++si el filtro se encuentra vacio estableceer para que traiga todos los registros
        If str_filtro Is Nothing Then str_filtro = ""

        '++script del boton de exportar a excel
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        '++actualizar el panel de botones para aplicar estado
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        '++obtener número de registros resultantes de acuerdo con el query
        dtt_resultado = capadatos.samm_datos.rep_opcionReporte.f_dttrep_opcionReportes(str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("rep_opcionReporte"))
        griPrincipal.s_establecerCantidadTotalRegistros(CType(dtt_resultado.Rows(0)("cuenta"), Integer))

        '++traer los datos
        dtt_resultado = capadatos.samm_datos.rep_opcionReporte.f_dttrep_opcionReportes(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & web.f_str_columnasGrilla("rep_opcionReporte", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("rep_opcionReporte") = True, web.f_str_empresaActual(), ""))

        '++enlazar datos
        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dtt_resultado, False)

        '++si viene algun resultado de la grilla enviar a formulario
        If dtt_resultado.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.creacion Then
            griPrincipal.a_int_indiceSeleccionado = 0
            Call s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_resultado.Rows(0)("id")))
        Else
            '++cargar el formulario con la informacion del registro
            Call s_llenarInformacion()
        End If

    End Sub

    '/*------------------------------------------------------------------------------------*
    ' | s_estadoInicial()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			    [11.jul.2008] 
    ' | fecha de modificación:         
    ' | descipción: 	                [establecer estado inicial de controles al seleccionar
    ' |                                un elemento de la grilla]
    ' *-----------------------------------------------------------------------------------*/
    Public Sub s_estadoInicial()

        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        '++poner en estado inicial
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda
        End If

        '++mantener en pantalla la tab de detalle
        s_mostrarTab(m_str_tabla)

        '++inhabilitar calendario de auditoria
        Tabs.s_inhabilitarLinks()

        '++deshabilitar el eliminar
        imbEliminar.Enabled = False

        '++controles generales que deben desactivarse al ocultar el formulario
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)

    End Sub

    '/*------------------------------------------------------------------------------------------*
    ' | s_accionBarra()
    ' |-----------------------------------------------------------------------------------------
    ' | objetivo: muestra las diferentes opciones generales del formulario
    ' | parametros de entrada: 
    ' |       p_str_comando:    operación a realizar
    ' *-----------------------------------------------------------------------------------------*/
    Private Sub s_accionBarra(ByVal p_str_comando As String)

        '++extraer el pais actual
        Dim l_str_pais As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)

        '++cargar el recurso actual
        Dim rm_etiquetas As New [System].Resources.ResourceManager("Resources.res_etiquetas_" & l_str_pais, [System].Reflection.Assembly.Load("App_GlobalResources"))

        popup.a_str_titulo = rm_etiquetas.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = l_str_pais & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True

    End Sub

    '/*------------------------------------------------------------------------------------------*
    ' | popup_aceptar()
    ' |-----------------------------------------------------------------------------------------
    ' | fecha de diseño: 			    [07.Jul.2010] 
    ' | fecha de modificación: 
    ' | descipción: recibe el evento de aceptar las acciones de eliminar, activar o desactivar elemento
    ' *-----------------------------------------------------------------------------------------*/
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar

        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then

                Dim l_str_mensaje As String = ""

                Dim obj_rep_opcionReporte As New samm_datos.rep_opcionReporte(web.f_int_usuarioActual())
                obj_rep_opcionReporte.a_int_id = a_int_idRegistroSeleccionado
                obj_rep_opcionReporte.a_bol_active = False

                l_str_mensaje = obj_rep_opcionReporte.f_strActivar(Nothing)
                '++valida la eliminacion del elemento
                If l_str_mensaje <> "" Then
                    Throw New Exception(l_str_mensaje)
                End If

                '++cambio de estado
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.busqueda

                '++refrescar la grilla
                s_enlazarGrilla(Nothing, Nothing)

                '++estado inicial
                s_estadoInicial()

            End If

            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()

        End If

    End Sub

    '/*------------------------------------------------------------------------------------*
    ' | s_parametrosURL()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			        [03.Jul.2010]]
    ' | fecha de modificación:         
    ' | descipción:                    [use the parameters passed by URL]
    ' *-----------------------------------------------------------------------------------*/
    Private Sub s_parametrosURL()

        '++si viene la instrucción de sistema
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        '++si llega un id por parametro se manda a cargar la informacion
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        '++si llega un filtro por parametro
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then

            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If

            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))

        End If

    End Sub

    '/*------------------------------------------------------------------------------------*
    ' | imbDuplicar_Click()
    ' |------------------------------------------------------------------------------------
    ' | fecha de diseño:    			    [11.jul.2008] 
    ' | fecha de modificación:         
    ' | descipción: 	                [boton duplicar]
    ' *-----------------------------------------------------------------------------------*/
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click

        '++cambiar el estado para que la duplicacion se realice en la tabla temporal
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.modificando_temporal
        Call s_estadoInicial()

        '++focus al control
        m_obj_formulario.Focus()

        '++llenar información
        Call s_llenarInformacion()

    End Sub

End Class
End Namespace
