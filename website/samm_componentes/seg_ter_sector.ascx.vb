Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.Security
Imports System.Web.HttpContext
Imports System.Web.UI.WebControls
Imports samm_logica
Imports samm_logica.Aplicacion
Imports capadatos.samm_datos
Imports website.samm_web
Imports website.samm_web.web

Namespace samm_componentes
Partial Class controles_seg_ter_sector
    Inherits formularioASCX

    Private m_bol_registroEditable As Boolean


    ''' <summary>
    ''' Carga de la página
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub


    ''' <summary>
    ''' Evento Click de la imagen Guardar
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = enu_estadoFormulario.insertando _
            Or a_enu_estadoFormulario = enu_estadoFormulario.copiando Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub


    ''' <summary>
    ''' Evento CheckChanged del checkbox que alterna la visibilidad 
    ''' de las ayudas de campo
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub


    ''' <summary>
    ''' Inicializar los controles del formulario
    ''' </summary>
    Public Sub s_inicializarControles()
        'Asignación de literales
        lbl_sector.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sector_sector")
        lbl_sector_codigo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sector_sector_codigo")
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub


    ''' <summary>
    ''' Cambiar mensaje estado del formulario
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.viendo Then
            s_ocultarControlesBusqueda()
            txt_sector.CssClass = "txt_formulario_blo"
            txt_sector_codigo.CssClass = "txt_formulario_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_sector.CssClass = "txt_formulario_bus"
            txt_sector_codigo.CssClass = "txt_formulario_bus"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.insertando Then
            s_ocultarControlesBusqueda()
            txt_sector.CssClass = "txt_formulario"
            txt_sector_codigo.CssClass = "txt_formulario"

        End If

    End Sub


    ''' <summary>
    ''' Limpiar el contenido de todos los controles del formulario
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_sector.Text = ""
        txt_sector_codigo.Text = ""
    End Sub


    ''' <summary>
    ''' Establece el foco en el formulario
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()

        SetFocus(txt_sector.ClientID)
    End Sub


    ''' <summary>
    ''' Enlaza los datos de la entidad de negocio relacionada 
    ''' con el formulario
    ''' </summary>
    ''' <param name="p_int_idRegistro">
    ''' Identifica la entidad de negocio por su clave primaria. <strong>Si la entidad
    ''' no existe deberá ser cero (0) el valor del parámetro</strong>.
    ''' </param>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim lo_ter_sector As New ter_sector(p_int_idRegistro, f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro

            'Uid
            a_str_uid = lo_ter_sector.f_str_getUid

            'Verificar si la entidad puede ser editada
            m_bol_registroEditable = f_bol_registroEditable(a_str_uid, "ter_sector")

            If Not m_bol_registroEditable Then
                'Cargar auxiliares
                lo_ter_sector.f_str_enlazarAuxiliares()
            End If


            'Enlazar con los controles del formulario
            txt_sector.Text = lo_ter_sector.a_str_sector
            txt_sector_codigo.Text = lo_ter_sector.a_str_sector_codigo


            'Estado del formulario
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 _
                    AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.insertando

                ElseIf a_int_idRegistroSeleccionado > 0 _
                    AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.insertando

                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.viendo
                End If

            Else
                a_enu_estadoFormulario = enu_estadoFormulario.viendo
            End If

        End If
    End Sub


    ''' <summary>
    ''' Guarda en la base de datos el nuevo elemento o
    ''' actualiza para los elementos editados
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim lo_ter_sector As New ter_sector(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        Dim lo_str_resultado As String = ""


        'Cargar los datos de la entidad
        lo_ter_sector.a_str_sector = txt_sector.Text
        lo_ter_sector.a_str_sector_codigo = txt_sector_codigo.Text


        'Guardar datos
        If a_int_idRegistroSeleccionado = 0 Then
            'Guardar
            lo_str_resultado = lo_ter_sector.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
        Else
            'Actualizar
            lo_str_resultado = lo_ter_sector.f_strActualizar(Nothing)
        End If

        If lo_str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar _
            + lo_str_resultado)
        Else

            'Actualizar el id seleccionado a partir del objeto de negocio
            If a_int_idRegistroSeleccionado <> lo_ter_sector.a_int_id Then
                a_int_idRegistroSeleccionado = lo_ter_sector.a_int_id
                'Actualizar el estado del formulario
                s_cambiarEstadoControles()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Obtiene el filtro para la consulta sobre la entidad 
    ''' manejada en el formulario.
    ''' </summary>
    ''' <returns>
    ''' Where en formato (Tsql) que delimita la consulta.
    ''' </returns>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim lo_str_sqlWhere As String = "1=1"


        If Not txt_sector.Text = "" Then
            lo_str_sqlWhere &= " and [sector] like '%" & txt_sector.Text.Replace("'", "''") & "%'"
        End If

        If Not txt_sector_codigo.Text = "" Then
            lo_str_sqlWhere &= " and [sector_codigo] like '%" & txt_sector_codigo.Text.Replace("'", "''") & "%'"
        End If

        Return lo_str_sqlWhere
    End Function


#Region "Ayudas de campo"

    ''' <summary>
    ''' Establece los ToolTip para los controles del formulario.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        'Asignar la Ayuda a cada campo
        txt_sector.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + _
            f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_sector_sector") + "')"
        txt_sector.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + _
            f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_sector_sector") + "')"
        txt_sector.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_sector.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_sector_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + _
            f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_sector_sector_codigo") + "')"
        txt_sector_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + _
            f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_sector_sector_codigo") + "')"
        txt_sector_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_sector_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub


    ''' <summary>
    ''' Quita las ayudas de campo de los controles del formulario
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        'Quitar los textos de ayuda por Control
        txt_sector.Attributes.Item("onclick") = ""
        txt_sector.Attributes.Item("onfocus") = ""
        txt_sector_codigo.Attributes.Item("onclick") = ""
        txt_sector_codigo.Attributes.Item("onfocus") = ""
    End Sub

#End Region

#Region "Utilidades"

    ''' <summary>
    ''' Muestra los controles de filtro en el formulario
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
    End Sub


    ''' <summary>
    ''' Oculta los controles de filtro en el formulario
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
    End Sub


#End Region

End Class
End Namespace
