Imports System.Data
Imports System.Data.Common
Imports System.Reflection
Imports System.Resources
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports website.Resources
Imports website.samm_web
Imports samm_logica
Imports samm_logica.Recurso

Namespace samm_web
Partial Public Class frm_cat_catalogo_repuesto
    Inherits FormularioASPX

#Region "ATTRIBUTES"

    'Atributos de Informacion del Registro seleccionado
    Private m_mvw As MultiView
    Private m_obj_formulario As formularioASCX
    Private m_str_tabla As String
    Private m_bln_puedeEliminar As Boolean
#End Region

#Region "PROPERTIES"


    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#End Region

#Region "METHODS"

#Region "Formulario"

    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init

        'Capturamos el nombre de la Tabla
        m_str_tabla = Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0)

        'Registramos los helpers en el manejo de datos generales
        If Not Page.IsPostBack Then
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "local", "../../js/Bodega/Localizacion.js?" & f_str_version())
        End If

        'Cargamos los componentes de la página
        s_inicializarControles()

        'Definimos los controles padres
        Me.popup = popupInterno

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Inicializamos los botones estandares del formulario
        s_inicializarBotones()

        'Llenamos la grilla
        If Not Page.IsPostBack Then

            'Cargamos los parametros de la URL
            s_parametrosURL()

            'Seleccionamos el primer elemento de la grilla si existe, o el que viene x URL si está en la grilla
            Me.s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                Me.s_seleccionarItemGrilla(Me, New CommandEventArgs("", CType(Request.QueryString("id"), String)))
            End If

        End If

    End Sub

#Region "Procesamiento - Boguear"

    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(DirectCast(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click

        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.t_buscar Then
            s_estadoInicial()
            Me.s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            'Cambiamos el estado del formulario a buscar
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.t_buscar
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()

            'Enviamos a estado inicial
            s_estadoInicial()
        End If

    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click

        'Enviamos a estado inicial
        s_estadoInicial()

        'Cambiamos el estado del formulario a insertar nuevo
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.t_insertar
        s_llenarInformacion()

    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click

        'Mostramos popup de eliminar el registro seleccionado
        popupInterno.a_str_titulo = res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" & res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True

        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

    End Sub

    Protected Sub imbGirar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click

        Dim cokPreferencia As HttpCookie
        If (f_bol_formularioHorizontal()) Then
            cokPreferencia = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cokPreferencia = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        cokPreferencia.Expires = DateTime.Now.AddYears(100)

        Response.Cookies.Add(cokPreferencia)
        Response.Redirect(Request.RawUrl)

    End Sub

    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit

        'Definimos si cargamos el formulario vertical u horizontal
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If

    End Sub

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        s_mostrarTab(DirectCast(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)

        'Almacenamos el id seleccionado y definimos la tab que se mostrara
        a_int_idRegistroSeleccionado = CInt(DirectCast(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        'Llenamos la informacion
        s_llenarInformacion()

        'Ubicamos el focus en el formulario abierto
        m_obj_formulario.Focus()

        'Habilitamos las subsecciones y el menu
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        'Actualizamos los links del menu
        Dim param_traslado  As String
        param_traslado = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|" &
                        "precios,t=pre&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|" &
                        "comodin,id=" & a_int_idRegistroSeleccionado & "|"
        barraHerramientas.a_str_parametrosLink = param_traslado

        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        'Definimos los botones a mostrar
        If m_bln_puedeEliminar Then
            CType(imbEliminar, ImageButton).Enabled = Not f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            CType(imbEliminar, ImageButton).Enabled = False
        End If
        CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"

        'Actualizamos la barra de botones
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

    End Sub

#End Region

    'Eventos de la grilla posteriores
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    Public Sub s_inicializarBotones()

        Dim oSeguridad As New Seguridad
        oSeguridad.s_setPermisos(f_str_rolActual)

        'Personalizamos los botones preestablecidos del formulario
        m_bln_puedeEliminar = oSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "eliminar")

        CType(imbImprimir, ImageButton).Enabled = oSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "imprimir")
        CType(imbExportar, ImageButton).Enabled = oSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "exportar")
        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")

        'Buscar
        CType(imbBuscar, ImageButton).Enabled = oSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = CType(imbBuscar, ImageButton).Enabled

        'Imprimir
        If Not Page.IsPostBack Then CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        If f_bln_empresaActualEsHoja() Then

            'Insertar
            CType(imbNuevo, ImageButton).Enabled = oSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "crear")
            CType(imbCompartir, ImageButton).Enabled = oSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "compartir")
            CType(imbDuplicar, ImageButton).Enabled = oSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "duplicar")

        Else

            If f_bol_tablaMultiempresa("cat_catalogo.repuesto") Then

                CType(imbNuevo, ImageButton).Enabled = False
                CType(imbDuplicar, ImageButton).Enabled = False

            Else

                'Insertar
                CType(imbNuevo, ImageButton).Enabled = oSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "crear")
                CType(imbCompartir, ImageButton).Enabled = oSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "compartir")
                CType(imbDuplicar, ImageButton).Enabled = oSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "duplicar")

            End If

        End If

        m_obj_formulario.a_bln_puedeCrear = CType(imbNuevo, ImageButton).Enabled

        'Compartir
        CType(imbCompartir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        'Girar / Restaurar
        m_obj_formulario.a_bln_puedeEditar = oSeguridad.f_bln_tienePermiso(Split(Request.Path.Split("/"c)(Request.Path.Split("/"c).Length - 1), ".aspx")(0), "editar")
        If f_bol_formularioHorizontal() Then
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If

        'Ayuda
        CType(imbAyuda, ImageButton).OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/"c)(CInt(Request.Path.Split("/"c).Length - 1)).Split("?"c)(0) & " ','_blank','');return false;"

        'Ayuda columnas
        CType(imbColumnas, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub

    Public Sub s_inicializarControles()

        'Cargamos las Views
        s_crearViews()

        'Inicializamos estado del formulario
        s_llenarInformacion()

        'Ubicamos las Views dentro del MultiView
        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        'Enlazamos las Tabs
        Tabs.s_enlazar()

        'Enlazamos Barra de Herramientas
        barraHerramientas.s_enlazar(False)

        'Enviamos al Estado Inicial
        If Not Page.IsPostBack Then
            s_estadoInicial()
        End If

    End Sub

#Region "Informacion"

    Public Sub s_llenarInformacion()

        'Informacion del Navegador
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()

        If a_int_idRegistroSeleccionado > 0 Then

            'Información Movil
            InformacionMovil.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_InformacionMovil(), False)
            InformacionMovil.a_str_tabla = m_str_tabla
            InformacionMovil.a_int_id = a_int_idRegistroSeleccionado
            InformacionMovil.s_eligeTabla()

        Else

            'Información Movil
            InformacionMovil.a_str_textoHtml = ""
            InformacionMovil.a_str_tabla = m_str_tabla
            InformacionMovil.a_int_id = a_int_idRegistroSeleccionado
            InformacionMovil.s_eligeTabla()

        End If

    End Sub

    Function f_tbl_InformacionMovil() As Table

        'Creamos la tabla
        Dim objTabla As New Table
        Dim objRegistro As TableRow
        Dim objCelda As TableCell
        Dim objControl, objEtiqueta As Label

        'Consultamos la Información del Registro Seleccionado
        Dim m_obj_cat_catalogo_repuesto As New capadatos.samm_datos.cat_catalogo_repuesto(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        'Creamos los Objetos
        objControl = New Label
        objEtiqueta = New Label

        'Configurarmos el texto
        objControl.CssClass = "lbl_textoInformacion"
        objEtiqueta.CssClass = "lbl_etiquetaInformacion"
        objEtiqueta.Text = res_metadata.cat_catalogo_repuesto_catalogo_repuesto & ": "
        objControl.Text = m_obj_cat_catalogo_repuesto.a_str_catalogo_repuesto

        'Agregamos al objeto cat_catalogo_repuesto
        objCelda = New TableCell
        objCelda.Controls.Add(objEtiqueta)
        objCelda.Controls.Add(New LiteralControl("<br/>"))
        objCelda.Controls.Add(objControl)
        objRegistro = New TableRow
        objRegistro.Controls.Add(objCelda)

        objCelda = New TableCell
        objControl = New Label
        objEtiqueta = New Label

        objControl.CssClass = "lbl_textoInformacion"
        objEtiqueta.CssClass = "lbl_etiquetaInformacion"
        objEtiqueta.Text = res_metadata.cat_catalogo_catalogo_codigo & ": "
        objControl.Text = m_obj_cat_catalogo_repuesto.a_str_catalogo_codigo

        'Agregamos al objeto cat_catalogo_repuesto
        objCelda.Controls.Add(objEtiqueta)
        objCelda.Controls.Add(New LiteralControl("<br/>"))
        objCelda.Controls.Add(objControl)

        objRegistro.Controls.Add(objCelda)

        If a_int_idRegistroSeleccionado > 0 Then

            'Agregamos el inventario
            objCelda = New TableCell
            objControl = New Label
            objControl.Text = f_str_obtenerInventario(a_int_idRegistroSeleccionado)
            If objControl.Text <> String.Empty Then

                objEtiqueta = New Label

                objControl.CssClass = "lbl_textoInformacion"
                objEtiqueta.CssClass = "lbl_etiquetaInformacion"
                objEtiqueta.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "infoInventario") & ": "

                objCelda.Controls.Add(objEtiqueta)
                objCelda.Controls.Add(New LiteralControl("<br/>"))
                objCelda.Controls.Add(objControl)

                objRegistro.Controls.Add(objCelda)

            End If

        End If

        'Agregamos el registro a la tabla
        objTabla.Controls.Add(objRegistro)

        'Retornamos la información generada
        Return objTabla

    End Function

    Function f_tbl_Informacion() As Table

        Dim m_tbl_informacion As Table
        Dim m_tbr_informacion As TableRow
        Dim m_tbc_informacion As TableCell
        Dim m_lbl_control, m_lbl_etiqueta As Label

        'Consultamos la Información del Registro Seleccionado
        Dim m_obj_cat_catalogo_repuesto As New capadatos.samm_datos.cat_catalogo_repuesto(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        'Creamos la tabla
        m_tbl_informacion = New Table

        'Creamos la fila del Registro Seleccionado
        m_tbr_informacion = New TableRow
        m_tbc_informacion = New TableCell

        'Espaciador
        m_tbc_informacion.Controls.Add(New LiteralControl("<br/>"))

        m_lbl_control = New Label
        m_lbl_etiqueta = New Label

        'Configurarmos el texto
        m_lbl_control.CssClass = "lbl_textoInformacion"
        m_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        m_lbl_etiqueta.Text = res_metadata.cat_catalogo_repuesto_catalogo_repuesto & ": "
        m_lbl_control.Text = m_obj_cat_catalogo_repuesto.a_str_catalogo_repuesto

        'Agregamos al objeto cat_catalogo_repuesto
        m_tbc_informacion.Controls.Add(m_lbl_etiqueta)
        m_tbc_informacion.Controls.Add(New LiteralControl("<br/>"))
        m_tbc_informacion.Controls.Add(m_lbl_control)
        m_tbc_informacion.Controls.Add(New LiteralControl("<br/>"))

        m_lbl_control = New Label
        m_lbl_etiqueta = New Label

        m_lbl_control.CssClass = "lbl_textoInformacion"
        m_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        m_lbl_etiqueta.Text = res_metadata.cat_catalogo_catalogo_codigo & ": "
        m_lbl_control.Text = m_obj_cat_catalogo_repuesto.a_str_catalogo_codigo

        'Agregamos al objeto cat_catalogo_repuesto
        m_tbc_informacion.Controls.Add(m_lbl_etiqueta)
        m_tbc_informacion.Controls.Add(New LiteralControl("<br/>"))
        m_tbc_informacion.Controls.Add(m_lbl_control)

        If a_int_idRegistroSeleccionado > 0 Then

            'Espaciador
            m_tbc_informacion.Controls.Add(New LiteralControl("<br/>"))

            'Agregamos el inventario
            m_lbl_control = New Label
            m_lbl_control.Text = f_str_obtenerInventario(a_int_idRegistroSeleccionado)
            If m_lbl_control.Text <> String.Empty Then

                m_lbl_etiqueta = New Label

                m_lbl_control.CssClass = "lbl_textoInformacion"
                m_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                m_lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "infoInventario") & ": "

                m_tbc_informacion.Controls.Add(m_lbl_etiqueta)
                m_tbc_informacion.Controls.Add(New LiteralControl("<br/>"))
                m_tbc_informacion.Controls.Add(m_lbl_control)

            End If

        End If

        'Agregamos el registro a la tabla
        m_tbr_informacion.Controls.Add(m_tbc_informacion)
        m_tbl_informacion.Controls.Add(m_tbr_informacion)

        'Retornamos la información generada
        Return m_tbl_informacion

    End Function

#End Region

#Region "Secciones"

    Protected Sub s_mostrarTab(p_str_nombreControl As String)
        'Traemos la View que se va a mostrar
        m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), View))

        'Invocamos el control para enlazarlo
        Dim obj_control As Object
        Dim metodoEnlazar As MethodInfo
        obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        metodoEnlazar = obj_control.GetType.GetMethod("s_enlazar")
        Try
            metodoEnlazar.Invoke(obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    'Creamos las vistas
    Sub s_crearViews()

        'Variables locales
        Dim p_nombreControl As String = m_str_tabla

        'Traemos las Secciones que tiene permitida esta página
        Dim dttGUI_Funcionalidades As Data.DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")

        'Solo continuamos si hay Tabs
        If dttGUI_Funcionalidades.Rows.Count > 0 Then

            'Traemos el Id de la página buscada
            Dim m_int_idGUI_Funcionalidades As Integer = CType(dttGUI_Funcionalidades.Rows(0)("id"), Integer)

            'Si hay secciones seccionadas, traemos los permisos
            dttGUI_Funcionalidades = New Seguridad().f_dtt_permisosTAB(CType(f_str_rolActual(), Integer), m_int_idGUI_Funcionalidades)

            'Creamos el MultiView
            m_mvw = New MultiView

            'Creamos las Vistas
            Dim objView As View
            Dim objTabla As Table
            Dim objFila, objPiePagina_fila As TableRow
            Dim objCelda, objPiePagina_derecho, objPiePagina_medio, objPiePagina_izquierdo As TableCell

            Dim objControl As Control
            Dim objImagen As Image

            'Llenamos las tabs
            Dim int_i As Integer = 0
            For Each drw_tabs As DataRow In dttGUI_Funcionalidades.Rows

                'Creamos la View para cada tab que tenga permiso
                objView = New View
                objView.ID = "svw_" & drw_tabs("nombreControl")

                'Creamos la tabla
                objTabla = New Table
                objTabla.CellPadding = 0
                objTabla.CellSpacing = 0
                objTabla.Width = New Unit(100, UnitType.Percentage)

                'Formulario
                'Agregamos un registro con el control Formulario
                objFila = New TableRow
                objCelda = New TableCell
                objCelda.ColumnSpan = 3
                objCelda.CssClass = "tbl_marcoFormulario"

                'Instanciamos el formulario enviado
                If drw_tabs("nombreControl") <> m_str_tabla Then

                    'Control relacionado
                    p_nombreControl = CType(drw_tabs("nombreControl"), String)
                    objControl = LoadControl("~/controles/cat/" & p_nombreControl & ".ascx")
                Else

                    'Control principal
                    p_nombreControl = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        objControl = LoadControl("~/controles/formsH/" & p_nombreControl & ".ascx")
                    Else
                        objControl = LoadControl("~/controles/formsV/" & p_nombreControl & ".ascx")
                    End If

                    'Asociamos el evento al refrescar la grilla
                    m_obj_formulario = CType(objControl, formularioASCX)
                    AddHandler CType(objControl, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If

                'Asociamos los controles
                objControl.ID = p_nombreControl
                objCelda.Controls.Add(objControl)
                objFila.Controls.Add(objCelda)
                objTabla.Controls.Add(objFila)

                'Generamos la fila del pie con las celdas que contienen las imágenes
                objPiePagina_fila = New TableRow()

                'Pie del formulario
                objPiePagina_izquierdo = New TableCell()
                objImagen = New Image()
                objImagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                objPiePagina_izquierdo.Controls.Add(objImagen)
                objPiePagina_izquierdo.HorizontalAlign = HorizontalAlign.Left
                objPiePagina_izquierdo.Width = New Unit(8, UnitType.Pixel)
                objPiePagina_fila.Controls.Add(objPiePagina_izquierdo)

                objPiePagina_medio = New TableCell()
                objPiePagina_medio.CssClass = "td_pieFormulario"
                objPiePagina_fila.Controls.Add(objPiePagina_medio)

                objPiePagina_derecho = New TableCell()
                objImagen = New Image()
                objImagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                objPiePagina_derecho.Controls.Add(objImagen)
                objPiePagina_derecho.HorizontalAlign = HorizontalAlign.Right
                objPiePagina_derecho.Width = New Unit(8, UnitType.Pixel)
                objPiePagina_fila.Controls.Add(objPiePagina_derecho)

                objTabla.Controls.Add(objPiePagina_fila)

                'Agregamos la tabla a la vista
                objView.Controls.Add(objTabla)

                'Agregamos a la MultiView
                m_mvw.Views.Add(objView)
                int_i += 1

            Next

            'Activamos la primera tab y le damos visibilidad
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"

        End If

    End Sub

#End Region

#End Region

#Region "Grilla"

    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)

        'Variables locales
        Dim dttCatCatalogos As DataTable
        Dim m_str_filtro As String = ""

        If (Not e Is Nothing) AndAlso TypeOf (e) Is CommandEventArgs Then

            If DirectCast(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then

                'Traemos el filtro enviado
                m_str_filtro = DirectCast(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument

            ElseIf DirectCast(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower() = "guardarregistro" Then

                'Traemos el filtro de la grilla
                m_str_filtro = griPrincipal.a_str_filtro

                'Almacenamos el id del componente insertado o actualizado
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then

                    'Buscamos el registro insertado
                    griPrincipal.a_int_indiceSeleccionado = 0

                End If

                'Almacenamos el id para determinar si toca actualizar contenido
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))

            End If

        Else
            'Tomamos el filtro de la grilla
            m_str_filtro = griPrincipal.a_str_filtro
        End If

        'Escribimos los filtros mínimos del componente
        If m_str_filtro Is Nothing Then
            m_str_filtro = ""
        End If

        'Filtro de los repuestos alquilables
        If Request.QueryString("ra") <> Nothing Then
            If m_str_filtro= "" Then
                m_str_filtro = " id in(select id from  v_repuestosalquilables)"
            Else
                m_str_filtro = m_str_filtro & " and  id in(select id from v_repuestosalquilables)"
            End If
        End If

        CType(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(m_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"

        'Actualizamos la barra de botones
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        'Contamos los registros totales
        dttCatCatalogos = capadatos.samm_datos.cat_catalogo_repuesto.f_dttcat_catalogo_repuestos(m_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("cat_catalogo.repuesto"))
        griPrincipal.s_establecerCantidadTotalRegistros(CType(dttCatCatalogos.Rows(0)("cuenta"), Integer))

        'Enlazamos la grilla de acuerdo al orden actual y el filtro guardado
        dttCatCatalogos = capadatos.samm_datos.cat_catalogo_repuesto.f_dttcat_catalogo_repuestos(m_str_filtro, " fechaModificacion DESC ", f_str_topBusquedas(m_str_filtro, CType(griPrincipal.s_obtenerNumeroRegistros(), Integer)) & f_str_columnasGrilla("cat_catalogo.repuesto", False, True, False), IIf(f_bol_tablaMultiempresa("cat_catalogo.repuesto"), f_str_empresaActual(), ""))

        'Almacenamos el filtro con el que se hizo la consulta
        griPrincipal.a_str_filtro = m_str_filtro

        'Enlazamos la grilla en el orden que está y el filtro guardado
        griPrincipal.s_enlazar(dttCatCatalogos, False)

        'Si solo me llega uno, lo selecciono automáticamente si no estoy insertando
        If dttCatCatalogos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.t_insertar Then

            'Seleccionamos el único elemento de la grilla
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dttCatCatalogos.Rows(0)("id")))

        Else

            'Llenamos la información
            s_llenarInformacion()

        End If

    End Sub

#End Region

#Region "Estado"

    Public Sub s_estadoInicial()

        'Inicializamos la variable de Id del registro seleccionado
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0

        'Inicializamos la variable de Id del Formulario
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        If Not Page.IsPostBack Then
            'Cambiamos el estado del formulario a buscar
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.t_buscar
        End If

        'Escondemos las pestañas secundarias
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()

        'Desactivamos el botón de eliminar
        CType(imbEliminar, ImageButton).Enabled = False

        'Desactivamos los botones de la barra
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        'Quitamos la seleccion de la grilla
        s_removerSeleccionGrilla(griPrincipal)

    End Sub

#End Region

#Region "Barra"
    Private Sub s_accionBarra(p_str_comando As String)

        'Traemos el tema Actual
        Dim str_tema As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim rsManager As New ResourceManager("Resources.res_etiquetas_" & str_tema, Assembly.Load("App_GlobalResources"))

            'Mostramos el popup con la operación a realizar
            If a_int_idRegistroSeleccionado > 0 Then

                'Mostramos popup de la operación sobre el registro seleccionado
                popup.a_str_titulo = rsManager.GetString(p_str_comando.Split("|"c)(1))
                popup.a_str_control = str_tema & "/" & p_str_comando.Split("|"c)(1) & ".ascx"
                popup.a_str_parametro = a_int_idRegistroSeleccionado
                popup.a_bol_visible = True

            End If

    End Sub

#End Region

#Region "Aceptar"

    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar

        If Not e Is Nothing AndAlso DirectCast(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso DirectCast(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument = "eliminar" Then

            'Creamos la variable que almacenará el resultado
            Dim str_respuesta As String = ""

            'Creamos el nuevo objeto
            Dim m_obj_cat_catalogo_repuesto As New capadatos.samm_datos.cat_catalogo_repuesto(f_int_usuarioActual)
            m_obj_cat_catalogo_repuesto.a_int_id = a_int_idRegistroSeleccionado
            m_obj_cat_catalogo_repuesto.a_bol_active = False
            str_respuesta = m_obj_cat_catalogo_repuesto.f_strActivar(Nothing)

            If str_respuesta <> "" Then
                Throw New Exception(str_respuesta)
            Else

                'Actualizamos el formulario en modo buscar
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.t_buscar

                'Cuando termine de eliminar el registro, ejecutamos la búsqueda
                s_enlazarGrilla(Nothing, Nothing)

                'Enviamos a estado inicial
                s_estadoInicial()

                'Actualizamos el formulario de detalle
                CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()

            End If

        End If
    End Sub

#End Region

#Region "Parámetros URL"

    Private Sub s_parametrosURL()

        'Cambiamos el estado del formulario a insertar nuevo
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        'Seleccionamos el elemento de la grilla por Id
        If Request.QueryString("id") <> "" Then

            'Almacenamos el criterio de búsqueda de la grilla
            a_int_idRegistroSeleccionado = CType(Request.QueryString("id"), Integer)
            griPrincipal.a_int_valorSeleccionado = CType(Request.QueryString("id"), Integer)
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0

            'Habilitamos la pestaña principal
            s_mostrarTab(m_str_tabla)

        End If

        'Si viene un querystring con query como filtro adicional lo agregamos a la grilla
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            'agregamos el and
            If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
            'agregamos el query a la grilla
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub

#End Region

    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click

        'Cambiamos el estado del formulario a duplicar
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.t_duplicar

        'Enviamos a estado inicial
        s_estadoInicial()

        'Ubicamos el focus en el formulario
        m_obj_formulario.Focus()

        'Actualizamos el detalle del componente
        s_llenarInformacion()

    End Sub


#End Region

End Class
End Namespace
