' Code-behind for a user control that shows one seg_perfil record (name, code, description and a
' yes/no mostrarBotones choice) for creating, editing or searching. On first load it sets the
' labels and, given an "id" in the query string, binds that record through s_enlazar, which also
' decides whether the form is editable or blocked. The save button either saves the record through
' s_guardarFormulario or builds a SQL filter from the fields with f_str_obtenerFiltro; in both
' cases it passes a command to OnActualizaGrilla. The inherited a_enu_estadoFormulario state
' drives both that choice and the CSS applied in s_cambiarEstadoControles.
Imports Microsoft.VisualBasic
Imports website.samm_web
Imports capadatos.samm_datos
Imports website.samm_controles
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_seg_seg_perfil_N
    Inherits website.samm_web.formularioASCX


#Region "atributos"

    ''' <summary>
    ''' Set only in s_enlazar, from Aplicacion.f_bol_registroEditable for the record's uid, and read
    ''' only there to choose between the creacion and bloqueo states.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#End Region

#Region "metodos"

    ''' <summary>
    ''' Evento que se ejecuta cuando se carga el elemento Web control y despliega la información respectiva asociada a la tabla que carga dicho control.
    ''' </summary>
    ''' <param name="sender">
    ''' Control que hace el llamado al evento
    ''' </param>
    ''' <param name="e">
    ''' Argumentos que se envían en el evento
    ''' </param>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Setup and binding run only on the first request; on postbacks the controls keep their
        ' values through view state, so rebinding would overwrite user input.
        If Not IsPostBack Then
            s_inicializarControles() 'se inicializan los controles con su configuración inicial
            ' A missing "id" comes back as Nothing, which VB compares equal to "", so nothing is
            ' bound. Otherwise the string is converted to Integer for s_enlazar.
            If Request.QueryString("id") <> "" Then
                s_enlazar(Request.QueryString("id"))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Evento que guarda los cambios realizados a los datos que requiere el formulario mostrado
    ''' </summary>
    ''' <param name="sender">
    ''' Control que hace el llamado al evento
    ''' </param>
    ''' <param name="e">
    ''' Argumentos que se envían en el evento
    ''' </param>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbGuardar.Click

        ' In creacion the record is saved and the grid is told "guardarRegistro" with an empty
        ' argument. In busqueda the current field values become the filter argument of
        ' "ActualizaGrilla". In any other state, such as bloqueo, the click does nothing.
        If (a_enu_estadoFormulario = enu_estadoFormulario.creacion) Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf (a_enu_estadoFormulario = enu_estadoFormulario.busqueda) Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If

    End Sub

    ''' <summary>
    ''' Toggles the client-side help bubbles on the four input controls.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If (chb_ayudaCampo.Checked = True) Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Inicializa los controles (pone el texto de las etiquetas y titulos)
    ''' </summary>
    Public Sub s_inicializarControles()

        'etiquetas y titulos 
        lbl_perfil.Text = Resources.res_metadata.seg_perfil_perfil
        lbl_perfil_codigo.Text = Resources.res_metadata.seg_perfil_perfil_codigo
        lbl_descripcion.Text = Resources.res_metadata.seg_perfil_descripcion
        lbl_mostrarBotones.Text = Resources.res_metadata.seg_perfil_mostrarbotones
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

    End Sub

#Region "Comportamiento Formulario"
    ''' <summary>
    ''' Cambia el estado de los controles del formulario, pasandolos a edición de registro, busqueda de registros o bloqueados.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base class runs first; then each state gets its own CSS suffix: "_blo" for bloqueo,
        ' "_bus" for busqueda, and none for creacion.
        MyBase.s_cambiarEstadoControles()

        If (a_enu_estadoFormulario = enu_estadoFormulario.bloqueo) Then 'bloqueado
            s_ocultarControlesBusqueda()
            txt_perfil.CssClass = "txt_formulario_blo"
            txt_perfil_codigo.CssClass = "txt_formulario_blo"
            txt_descripcion.CssClass = "txt_formulario_blo"
            rbl_mostrarBotones.CssClass = "rbl_blo"
        End If

        If (a_enu_estadoFormulario = enu_estadoFormulario.busqueda) Then 'busqueda
            ' Fields are emptied on entering search so that values left over from a bound record
            ' do not turn into filter criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_perfil.CssClass = "txt_formulario_bus"
            txt_perfil_codigo.CssClass = "txt_formulario_bus"
            txt_descripcion.CssClass = "txt_formulario_bus"
            rbl_mostrarBotones.CssClass = "rbl_bus"
        End If
        If (a_enu_estadoFormulario = enu_estadoFormulario.creacion) Then
            s_ocultarControlesBusqueda()
            txt_perfil.CssClass = "txt_formulario"
            txt_perfil_codigo.CssClass = "txt_formulario"
            txt_descripcion.CssClass = "txt_formulario"
            rbl_mostrarBotones.CssClass = "rbl"
        End If


    End Sub

    Public Overrides Sub s_limpiarControles()

        txt_perfil.Text = ""
        txt_perfil_codigo.Text = ""
        txt_descripcion.Text = ""
        ' Setting SelectedValue to Nothing clears the radio selection, so f_str_obtenerFiltro then
        ' adds no mostrarBotones condition.
        rbl_mostrarBotones.SelectedValue = Nothing

    End Sub

    ''' <summary>
    ''' Sends focus to the perfil text box, using its ClientID as rendered in the page.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_perfil.ClientID)
    End Sub
    ''' <summary>
    ''' Enlaza los datos traidos de la base de datos en el formulario asociado al componente que lo carga (Menú de opciones, lista jerarquica.ascx)
    ''' </summary>
    ''' <param name="p_int_idRegistro">
    ''' Identificador del registro que se encuentra seleccionado a consultar
    ''' </param>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or less leave the form untouched, with no binding and no state change.
        If p_int_idRegistro > 0 Then
            Dim l_seg_perfil As New seg_perfil(p_int_idRegistro, web.f_int_usuarioActual)
            'guardo en variables globales
            a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The uid of the loaded record, not its numeric id, decides whether the record may be
            ' edited.
            a_str_uid = l_seg_perfil.f_str_getUid()
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "seg_perfil")
            If (m_bol_registroEditable = False) Then
                l_seg_perfil.f_str_enlazarAuxiliares()
            End If
            txt_perfil.Text = l_seg_perfil.a_str_perfil
            txt_perfil_codigo.Text = l_seg_perfil.a_str_perfil_codigo
            txt_descripcion.Text = l_seg_perfil.a_str_descripcion
            ' The Boolean is mapped onto the radio list's "1"/"0" values, which
            ' s_guardarFormulario converts back.
            If (l_seg_perfil.a_bol_mostrarBotones = True) Then
                rbl_mostrarBotones.SelectedValue = "1"
            Else
                rbl_mostrarBotones.SelectedValue = "0"
            End If
            ' An editable record still needs the matching permission: creation rights when the
            ' selected id is 0, edit rights when it is positive. Without the permission, or when
            ' the record is not editable, the form is blocked.
            If (m_bol_registroEditable = True) Then
                If (a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear = True) Then
                    a_enu_estadoFormulario = enu_estadoFormulario.creacion
                ElseIf (a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar = True) Then
                    a_enu_estadoFormulario = enu_estadoFormulario.creacion
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.bloqueo
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.bloqueo
            End If
        End If
    End Sub

    ''' <summary>
    ''' Guarda o actualiza el registro segun estado del formulario "edición/Creación")
    ''' </summary>
    Public Sub s_guardarFormulario()

        ' The object is built from the selected id, 0 for a new record, and the current user. Its
        ' fields are then overwritten with the form values.
        Dim l_seg_perfil As New seg_perfil(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim l_str_resultado As String = ""
        l_seg_perfil.a_str_perfil = txt_perfil.Text
        l_seg_perfil.a_str_perfil_codigo = txt_perfil_codigo.Text
        l_seg_perfil.a_str_descripcion = txt_descripcion.Text
        ' With no radio selected, SelectedValue is "", which VB treats as equal to Nothing, so the
        ' flag keeps whatever value the object was constructed with. When a value is selected, VB
        ' converts the string to Boolean: "1" becomes True and "0" becomes False.
        If (rbl_mostrarBotones.SelectedValue <> Nothing) Then
            l_seg_perfil.a_bol_mostrarBotones = rbl_mostrarBotones.SelectedValue
        End If


        ' Id 0 means insert, which passes the license and the current company; any other id
        ' updates the existing record.
        If (a_int_idRegistroSeleccionado = 0) Then
            'Es un nuevo registro
            l_str_resultado = l_seg_perfil.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
        Else
            l_str_resultado = l_seg_perfil.f_strActualizar(Nothing)
        End If

        ' A non-empty result string is the error text. It is thrown with the generic save-error
        ' message in front, and the popup is not closed.
        If (l_str_resultado <> "") Then
            Throw New Exception(Resources.res_mensajes.errorGuardar + l_str_resultado)
        Else
            'guardo el ID que se genero o actualizo
            a_int_idRegistroSeleccionado = l_seg_perfil.a_int_id
            'recargar drop
            If (Request.QueryString("nx") <> "") Then
                ' When the page was opened with "nx", the opener window receives the new id and
                ' the name of its refresh function. For example, nx=abc and id 7 produce
                ' capturarNuevoID('7','s_busquedaAvanzada_abc()'). The popup then closes itself.
                DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
        End If

        ' Reapplies the control styling after the save.
        s_cambiarEstadoControles()


    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        Dim l_str_filtro As String
        ' The "1=1" start lets every condition be appended with " and", and a form with no values
        ' gives "1=1". For example, perfil "ad'm" adds " and [perfil] like '%ad''m%'", because
        ' each single quote is doubled.
        l_str_filtro = "1=1"

        If txt_perfil.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [perfil] like '%" & txt_perfil.Text.Replace("'", "''") & "%'"
        End If

        If txt_perfil_codigo.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [perfil_codigo] like '%" & txt_perfil_codigo.Text.Replace("'", "''") & "%'"
        End If
        If txt_descripcion.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [descripcion] like '%" & txt_descripcion.Text.Replace("'", "''") & "%'"
        End If

        ' The selected "1" or "0" is appended without quotes, giving " and [mostrarBotones] = 1".
        If rbl_mostrarBotones.SelectedValue <> "" Then
            l_str_filtro = l_str_filtro & " and [mostrarBotones] = " & rbl_mostrarBotones.SelectedValue
        End If

        Return l_str_filtro
    End Function

    Private Sub establecerToolTipAyuda()
        ' Focus or a click shows the field's help text from res_campoAyuda in the bubble; leaving
        ' the field or typing hides it again.
        txt_perfil.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_perfil & "')"
        txt_perfil.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_perfil & "')"
        txt_perfil.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_perfil.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_perfil_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_perfil_codigo & "')"
        txt_perfil_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_perfil_codigo & "')"
        txt_perfil_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_perfil_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_descripcion.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_descripcion & "')"
        txt_descripcion.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_descripcion & "')"
        txt_descripcion.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_descripcion.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_mostrarBotones.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_mostrarbotones & "')"
        rbl_mostrarBotones.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_perfil_mostrarbotones & "')"
        ' While the pointer is over the radio list, document.onmousedown is cleared so a click
        ' there does not hide the bubble; leaving the list restores ocultar_bocadillo.
        rbl_mostrarBotones.Attributes.Item("onmouseover") = "document.onmousedown = null;" 'Código explicado en web.js
        rbl_mostrarBotones.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;" 'Código explicado en web.js

    End Sub

    ''' <summary>
    ''' Only the onclick and onfocus handlers are emptied. The onblur, onkeypress and mouse handlers
    ''' stay set, and they only hide the bubble.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_perfil.Attributes.Item("onclick") = ""
        txt_perfil.Attributes.Item("onfocus") = ""

        txt_perfil_codigo.Attributes.Item("onclick") = ""
        txt_perfil_codigo.Attributes.Item("onfocus") = ""

        txt_descripcion.Attributes.Item("onclick") = ""
        txt_descripcion.Attributes.Item("onfocus") = ""

        rbl_mostrarBotones.Attributes.Item("onclick") = ""
        rbl_mostrarBotones.Attributes.Item("onfocus") = ""

    End Sub

    Private Sub s_mostrarControlesBusqueda()

    End Sub

    Private Sub s_ocultarControlesBusqueda()

    End Sub


#End Region
#End Region

End Class
End Namespace
