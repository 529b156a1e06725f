' Edits and searches a lic_parametro record through three text boxes: parametro, parametro_codigo
' and descripcion. s_enlazar loads a record by id, asks the application whether it is editable,
' fills the boxes and sets the form state. s_cambiarEstadoControles then restyles the boxes for
' that state. The save button either writes the boxes back through lic_parametro or, in search
' mode, turns them into a WHERE filter passed to the host grid through OnActualizaGrilla. A
' checkbox switches per-field client help bubbles on and off.
Imports website.samm_web.web
Imports capadatos.samm_datos
Imports System.Data.Common
Imports interfaces.componentes
Imports website.samm_web
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_seg_lic_parametro_N
    Inherits website.samm_web.formularioASCX
    ''' <summary>
    ''' Set by s_enlazar from the application's editability check for the loaded uid; it decides
    ''' whether auxiliaries are bound and which form state follows.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#Region "Eventos"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels are filled only on the first request, and later postbacks keep the texts set
        ' then.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        ' In NUEVO the record is saved before the grid is told, so a save exception stops the grid
        ' refresh. In EDICION the click does nothing.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.NUEVO Then
            Me.s_guardarFormulario()
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.BUSQUEDA Then
            ' The grid receives the filter text as the command argument and does the querying
            ' itself.
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro()))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If (chb_ayudaCampo.Checked) Then
            Me.establecerToolTipAyuda()
        Else
            Me.quitarToolTipAyuda()
        End If
    End Sub
#End Region
#Region "Métodos Generador"
    Public Sub s_inicializarControles()
        Me.lbl_parametro.Text = Resources.res_metadata.lic_parametro_parametro
        Me.lbl_parametro_codigo.Text = Resources.res_metadata.lic_parametro_parametro_codigo
        Me.lbl_descripcion.Text = Resources.res_metadata.lic_parametro_descripcion
        Me.vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' Cambie el estado de los controles del formulario segun el 
    ''' estado del formulario
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base class runs first, and the state branches below then override the text box
        ' styling it may have set.
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.EDICION Then
            Me.s_ocultarControlesBusqueda()
            Me.txt_parametro.CssClass = "txt_formulario_blo"
            Me.txt_parametro_codigo.CssClass = "txt_formulario_blo"
            Me.txt_descripcion.CssClass = "txt_formulario_blo"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.BUSQUEDA Then
            ' Entering search mode empties the boxes so a new filter starts from no conditions.
            Me.s_limpiarControles()
            Me.s_mostrarControlesBusqueda()
            Me.txt_parametro.CssClass = "txt_formulario_bus"
            Me.txt_parametro_codigo.CssClass = "txt_formulario_bus"
            Me.txt_descripcion.CssClass = "txt_formulario_bus"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.NUEVO Then
            Me.s_ocultarControlesBusqueda()
            Me.txt_parametro.CssClass = "txt_formulario"
            Me.txt_parametro_codigo.CssClass = "txt_formulario"
            Me.txt_descripcion.CssClass = "txt_formulario"
        End If
    End Sub

    ''' <summary>
    ''' Limpia los controles del formulario
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        Me.txt_parametro.Text = ""
        Me.txt_parametro_codigo.Text = ""
        Me.txt_descripcion.Texto = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Passes the ClientID because the focus call targets the rendered client-side element.
        Me.SetFocus(Me.txt_parametro.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Int32)
        Dim ln_Parametro As lic_parametro

        ' Ids of zero or below leave the boxes, id, uid and state untouched.
        If (p_int_idRegistro > 0) Then
            ln_Parametro = New capadatos.samm_datos.lic_parametro(p_int_idRegistro, f_int_usuarioActual())

            'Se guarda la llave del registro para saber cuales son los valores del 
            'objeto que se está editando
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            'Se guarda su uid para saber si podemos seguir editando 
            'navegando en el arbol
            Me.a_str_uid = ln_Parametro.f_str_getUid()

            'Se adquiere el permiso de edición del registro
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, "lic_parametro")

            ' Auxiliaries are bound only for records that will be shown read-only.
            If Not (m_bol_registroEditable) Then
                ln_Parametro.f_str_enlazarAuxiliares()
            End If

            Me.txt_parametro.Text = ln_Parametro.a_str_parametro
            Me.txt_parametro_codigo.Text = ln_Parametro.a_str_parametro_codigo
            Me.txt_descripcion.Texto = ln_Parametro.a_str_descripcion


            ' For example, with id 7, an editable record and a_bln_puedeEditar true, the form goes
            ' to NUEVO with its normal styles and the save button acts. Without edit rights it
            ' goes to EDICION, which shows the locked "_blo" styles.
            If (m_bol_registroEditable) Then
                If (Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear) Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.NUEVO
                ElseIf (Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar) Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.NUEVO
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.EDICION
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.EDICION
            End If
        End If
    End Sub

    ''' <summary>
    ''' Crear una nueva instancia base de datos y actualiza el id 
    ''' del registro seleccionado.
    ''' </summary>
    Public Sub s_guardarFormulario()
        ' Built from the selected id, so id 0 produces an insert and any other id produces an
        ' update of that record.
        Dim ln_Parametro As New capadatos.samm_datos.lic_parametro(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual())
        Dim lstr_error As String = ""

        ln_Parametro.a_str_parametro = Me.txt_parametro.Text
        ln_Parametro.a_str_parametro_codigo = Me.txt_parametro_codigo.Text
        ln_Parametro.a_str_descripcion = Me.txt_descripcion.Texto

        If Me.a_int_idRegistroSeleccionado = 0 Then
            ' New records are created with the current licence and company. A non-empty returned
            ' string is treated as the error text.
            lstr_error = ln_Parametro.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
        Else
            lstr_error = ln_Parametro.f_strActualizar(Nothing)
        End If

        If Not lstr_error = "" Then
            ' The storage message is appended to the generic save-error resource text, and raising
            ' it keeps the page from closing.
            Throw New Exception(Resources.res_mensajes.errorGuardar & lstr_error)
        End If

        'Si es una creacion, al guardar la primera vez se cambia al estado editar
        If Me.a_int_idRegistroSeleccionado <> ln_Parametro.a_int_id Then
            Me.a_int_idRegistroSeleccionado = ln_Parametro.a_int_id
            ' The client window is closed after a successful save in both branches.
            DirectCast(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close()", False)
            Me.s_cambiarEstadoControles()
        Else
            If lstr_error = "" Then
                DirectCast(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' permite generar un filtro de busqueda 
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets each condition be appended with a leading " and" whether or not earlier ones
        ' were added.
        Dim lstr_Where As String = "1=1"

        If Not Me.txt_parametro.Text = "" Then
            ' Single quotes are doubled before the text goes inside the quoted LIKE pattern. For
            ' example, abc'd becomes "1=1 and [parametro] like '%abc''d%'".
            lstr_Where &= " and [parametro] like '%" & Me.txt_parametro.Text.Replace("'", "''") & "%'"
        End If

        If Not Me.txt_parametro_codigo.Text = "" Then
            lstr_Where &= " and [parametro_codigo] like '%" & Me.txt_parametro_codigo.Text.Replace("'", "''") & "%'"
        End If

        ' The description box exposes its value through Texto rather than Text. The same property
        ' is used when reading, clearing and saving it.
        If Not Me.txt_descripcion.Texto = "" Then
            lstr_Where &= " and [descripcion] like '%" & Me.txt_descripcion.Texto.Replace("'", "''") & "%'"
        End If

        Return lstr_Where
    End Function
#End Region

    Private Sub establecerToolTipAyuda()
        ' The help resource text is placed inside a single-quoted JavaScript string. Showing on
        ' both click and focus covers mouse and keyboard entry.
        Me.txt_parametro.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_CampoAyuda.lic_parametro_parametro & "')"
        Me.txt_parametro.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_CampoAyuda.lic_parametro_parametro & "')"
        ' Leaving the field or typing hides the bubble table tbl_bocadillo again.
        Me.txt_parametro.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_parametro.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.txt_parametro_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_CampoAyuda.lic_parametro_parametro_codigo & "')"
        Me.txt_parametro_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_CampoAyuda.lic_parametro_parametro_codigo & "')"
        Me.txt_parametro_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_parametro_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' The description control takes its help text through its own TextoBocadillo property
        ' instead of raw attributes.
        Me.txt_descripcion.TextoBocadillo = Resources.res_campoAyuda.lic_parametro_descripcion
    End Sub
    Private Sub quitarToolTipAyuda()
        ' Empty attribute values replace the show-bubble handlers, and an empty TextoBocadillo
        ' removes the description's help text.
        Me.txt_parametro.Attributes("onclick") = ""
        Me.txt_parametro.Attributes("onfocus") = ""
        Me.txt_parametro_codigo.Attributes("onclick") = ""
        Me.txt_parametro_codigo.Attributes("onfocus") = ""
        Me.txt_descripcion.TextoBocadillo = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()

    End Sub
    Private Sub s_ocultarControlesBusqueda()

    End Sub


End Class
End Namespace
