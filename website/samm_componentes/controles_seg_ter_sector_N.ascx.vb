Imports capadatos
Imports samm_logica
Imports website.samm_web
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Public Class controles_seg_ter_sector_N
    Inherits formularioASCX

    ''' <summary>
    ''' Set by s_enlazar; as a plain field it lasts only for the current request.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Formulario"
    ''' <summary>
    ''' Maneja el evento load de la pagina
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Se ejecuta la primera vez que carga la página
        If Not IsPostBack Then
            ' Se establecen las propiedades y los metodos
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Maneja el evento click del botón de guardar
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Relacionar saves the same way as Insertar; in any other state but Buscar the click does
        ' nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.Insertar Or a_enu_estadoFormulario = enu_estadoFormulario.Relacionar Then
            ' Se guarda el registro
            s_guardarFormulario()
            ' Se actualiza la grilla principal relacionada
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' Se actualiza la grilla principal relacionada
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Maneja el evento checkChanged del Check que muestra la ayuda sobre los campos
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            ' Si la propiedad del check esta encendida, se establece la ayuda sobre los campos
            establecerToolTipAyuda()
        Else
            ' Si la propiedad del check esta apagada, se quita la ayuda sobre los campos
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Inicializa los controles. Carga textos a los Labels
    ''' </summary>
    Public Sub s_inicializarControles()
        ' Inicialización de labels de datos principales
        lbl_sector.Text = Resources.res_metadata.ter_sector_sector
        lbl_sector_codigo.Text = Resources.res_metadata.ter_sector_sector_codigo

        ' Inicialización de validación de campos obligatorios
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' Configura los controles dependiendo de si es inserción o modificación
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base class runs first, then the text box style is set for the current state; states
        ' not listed here keep what the base class set.
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Consultar Then
            s_ocultarControlesBusqueda()
            txt_sector.CssClass = "txt_formulario_blo"
            txt_sector_codigo.CssClass = "txt_formulario_blo"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' Search starts from empty fields so that old values do not narrow the filter.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_sector.CssClass = "txt_formulario_bus"
            txt_sector_codigo.CssClass = "txt_formulario_bus"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then
            s_ocultarControlesBusqueda()
            txt_sector.CssClass = "txt_formulario"
            txt_sector_codigo.CssClass = "txt_formulario"
        End If

    End Sub

    ''' <summary>
    ''' Borra los datos de los controles del formulario
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_sector.Text = ""
        txt_sector_codigo.Text = ""
    End Sub

    ''' <summary>
    ''' Establece el foco dentro del formulario
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' The cursor goes to the sector name, the first field of the form.
        SetFocus(txt_sector.ClientID)
    End Sub

#End Region

#Region "Metodos generador"
    ''' <summary>
    ''' Carga los datos del registro en los controles
    ''' </summary>
    ''' <param name="p_int_idRegistro">Identificador del registro</param>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        ' An id of zero or less leaves the fields and the form state unchanged.
        If p_int_idRegistro > 0 Then
            ' Se crea un objeto auxiliar
            Dim lyr_ter_sector As New samm_datos.ter_sector(p_int_idRegistro, web.f_int_usuarioActual)

            ' Se guarda el identificador para evitar reconsulta
            a_int_idRegistroSeleccionado = p_int_idRegistro

            ' Se guarda el identificador unico
            a_str_uid = lyr_ter_sector.f_str_getUid()

            ' Se valida si el registro es editable
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "ter_sector")

            ' Se asignan los auxiliares sin editar
            If Not m_bol_registroEditable Then
                lyr_ter_sector.f_str_enlazarAuxiliares()
            End If

            ' Se cargan los datos para que puedan ser editados
            txt_sector.Text = lyr_ter_sector.a_str_sector
            txt_sector_codigo.Text = lyr_ter_sector.a_str_sector_codigo

            ' Cambio el estado del formulario
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insertar
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    ' Editing reuses the Insertar state; s_guardarFormulario tells insert from
                    ' update by the selected id.
                    a_enu_estadoFormulario = enu_estadoFormulario.Insertar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Consultar
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Consultar
            End If

        End If
    End Sub

    ''' <summary>
    ''' Guarda los datos del formulario en la base de datos
    ''' </summary>
    Public Sub s_guardarFormulario()

        Dim lyr_ter_sector As New samm_datos.ter_sector(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        ' An empty error text means the insert or update succeeded.
        Dim lstr_Error As String = ""

        ' Se cargan los datos leidos del formulario
        lyr_ter_sector.a_str_sector = txt_sector.Text
        lyr_ter_sector.a_str_sector_codigo = txt_sector_codigo.Text

        ' An id of 0 means no record is loaded, so the data is inserted as a new record.
        If a_int_idRegistroSeleccionado = 0 Then

            'Inserta el registro
            lstr_Error = lyr_ter_sector.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            If a_enu_estadoFormulario = enu_estadoFormulario.Relacionar Then
            End If
        Else
            'Actualiza el registro
            lstr_Error = lyr_ter_sector.f_strActualizar(Nothing)
        End If

        ' A failed save throws before the id is taken, so the selected id stays the same and the
        ' click handler never refreshes the grid.
        If lstr_Error <> "" Then Throw New Exception(Resources.res_mensajes.errorGuardar & lstr_Error)

        ' Only an insert changes the id, so an update leaves the popup open and the form state as
        ' it is.
        If a_int_idRegistroSeleccionado <> lyr_ter_sector.a_int_id Then
            ' Keep the new id so that a later save updates this record instead of inserting it
            ' again.
            a_int_idRegistroSeleccionado = lyr_ter_sector.a_int_id
            'CerrarPopup
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            ' Finaliza la inserción
            s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Obtiene el filtro que se aplica en la consulta principal
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String

        Dim lstr_filtro As String

        ' Ningún filtro aplicado
        lstr_filtro = "1=1"

        ' Filtros generales
        If txt_sector.Text <> "" Then
            ' Starting from "1=1" lets each filled field add its own " and " clause; with both
            ' fields empty every record matches. Quotes are doubled to stay inside the SQL
            ' literal, e.g. O'Neil gives "1=1 and [sector] like '%O''Neil%'".
            lstr_filtro = lstr_filtro & " and [sector] like '%" & txt_sector.Text.Replace("'", "''") & "%'"
        End If
        If txt_sector_codigo.Text <> "" Then
            lstr_filtro = lstr_filtro & " and [sector_codigo] like '%" & txt_sector_codigo.Text.Replace("'", "''") & "%'"
        End If

        Return lstr_filtro
    End Function

    ''' <summary>
    ''' Establece la ayuda sobre los campos
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        ' Click and focus show the field help; blur and any keypress hide it again.
        txt_sector.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sector_sector & "')")
        txt_sector.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sector_sector & "')")
        txt_sector.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_sector.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_sector_codigo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sector_sector_codigo & "')")
        txt_sector_codigo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sector_sector_codigo & "')")
        txt_sector_codigo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_sector_codigo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
    End Sub

    ''' <summary>
    ''' Quita la ayuda de los campos
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        ' Blanking only click and focus stops the help from showing; the blur and keypress
        ' handlers are kept because they only hide it.
        txt_sector.Attributes.Add("onclick", "")
        txt_sector.Attributes.Add("onfocus", "")
        txt_sector_codigo.Attributes.Add("onclick", "")
        txt_sector_codigo.Attributes.Add("onfocus", "")
    End Sub

    ''' <summary>
    ''' Hace visibles los controles de busqueda
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

    End Sub

    ''' <summary>
    ''' Oculta los controles de busqueda
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

    End Sub


#End Region

  
End Class
End Namespace
