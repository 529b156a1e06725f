' Provides the form for the resource maintenance screen: a file dropdown, key and value text
' boxes, and save and cancel buttons. The host fills the dropdown with s_enlazarArchivos and loads
' a record with s_enlazarRecurso. The form state (Buscar, Consulta, Creacion) and
' a_int_idRegistroSeleccionado decide which fields are editable and required: zero means a new
' key, nonzero means an existing one. Save becomes a command passed to OnActualizaGrilla, and
' cancel raises Cancelar.
Option Strict On
Option Explicit On

Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Public Class controles_gui_recursoMantenimiento
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Raised only by the cancel button; the host decides what cancelling does.
    ''' </summary>
    Public Event Cancelar As EventHandler
    Public Property Archivo As String
        Get
            Return ddl_archivo.SelectedValue
        End Get
        Set(value As String)
            ' The setter matches the value case-insensitively; a value not in the list leaves the
            ' selection cleared.
            s_seleccionarArchivo(value)
        End Set
    End Property

    Public Property Clave As String
        Get
            Return txt_clave.Text
        End Get
        Set(value As String)
            txt_clave.Text = value
        End Set
    End Property

    Public Property Valor As String
        Get
            Return txt_valor.Text
        End Get
        Set(value As String)
            txt_valor.Text = value
        End Set
    End Property

    Public Property Mensaje As String
        Get
            Return lbl_mensaje.Text
        End Get
        Set(value As String)
            lbl_mensaje.Text = value
        End Set
    End Property

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        Dim sm_scriptManager As System.Web.UI.ScriptManager = System.Web.UI.ScriptManager.GetCurrent(Page)
        If sm_scriptManager IsNot Nothing Then
            ' Both buttons post the whole page even when the form sits inside an asynchronous
            ' panel.
            sm_scriptManager.RegisterPostBackControl(imbGuardar)
            sm_scriptManager.RegisterPostBackControl(imbCancelar)
        End If

        ' The header is set only on first load; view state keeps it on later postbacks.
        If Not IsPostBack Then
            vlsFormulario.HeaderText = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
        End If
    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' In Buscar, save acts as search and sends "ActualizaGrilla" without validation. In
        ' Creacion, the "formRecurso" group must validate before "GuardarRegistro" is sent. In any
        ' other state the click does nothing.
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", String.Empty))
        ElseIf Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Creacion Then
            Page.Validate("formRecurso")
            If Page.IsValid = False Then Exit Sub
            OnActualizaGrilla(New CommandEventArgs("GuardarRegistro", String.Empty))
        End If
    End Sub

    Protected Sub imbCancelar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbCancelar.Click
        RaiseEvent Cancelar(Me, EventArgs.Empty)
    End Sub

    Public Sub s_enlazarArchivos(p_lst_archivos As List(Of String))

        ' The current selection is read before the list is cleared so it can be restored. For
        ' example, a selected "a.resx" is still selected after a rebind that includes it.
        Dim l_str_archivoActual As String = Archivo
        ddl_archivo.Items.Clear()
        ' The first item, "all", has an empty value, so Archivo returns an empty string when no
        ' file filter is chosen.
        ddl_archivo.Items.Add(New ListItem(website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "todos"), String.Empty))

        For Each l_str_archivo As String In p_lst_archivos
            ddl_archivo.Items.Add(New ListItem(l_str_archivo, l_str_archivo))
        Next

        s_seleccionarArchivo(l_str_archivoActual)
    End Sub

    Public Sub s_enlazarRecurso(p_str_archivo As String, p_str_clave As String, p_str_valor As String)
        ' Any nonzero id marks the record as existing for Focus and s_cambiarEstadoControles. In
        ' Creacion this locks the file and key and leaves only the value editable.
        Me.a_int_idRegistroSeleccionado = 1

        Archivo = p_str_archivo
        Clave = p_str_clave
        Valor = p_str_valor
    End Sub

    Public Overrides Sub s_limpiarControles()
        ' This guards against a list that has not been bound yet.
        If ddl_archivo.Items.Count > 0 Then ddl_archivo.SelectedIndex = 0
        txt_clave.Text = String.Empty
        txt_valor.Text = String.Empty
        Mensaje = String.Empty
    End Sub
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus goes to the file dropdown when searching or creating a new key, and to the value
        ' box when editing an existing record.
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar OrElse Me.a_int_idRegistroSeleccionado = 0 Then
            SetFocus(ddl_archivo.ClientID)
        Else
            SetFocus(txt_valor.ClientID)
        End If
    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        Dim l_bol_buscar As Boolean = Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar
        Dim l_bol_consulta As Boolean = Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta
        Dim l_bol_creacion As Boolean = Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Creacion
        ' Creacion with id 0 creates a new key; Creacion with a nonzero id edits the value of an
        ' existing one.
        Dim l_bol_creacionClave As Boolean = l_bol_creacion AndAlso Me.a_int_idRegistroSeleccionado = 0

        If l_bol_consulta Then
            lbl_estadoFormulario.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gui", "modoConsultaRecursos")
        End If

        ' Buscar leaves all three fields editable, and so does Creacion of a new key. Creacion of
        ' an existing key leaves only the value editable. Consulta, or any other state, locks all
        ' three.
        ddl_archivo.Enabled = If(l_bol_buscar, True, l_bol_creacionClave)
        txt_clave.ReadOnly = If(l_bol_buscar OrElse l_bol_creacionClave, False, True)
        txt_valor.ReadOnly = If(l_bol_buscar OrElse l_bol_creacion, False, True)

        txt_clave.CssClass = If(l_bol_consulta, "txt_formulario_blo", If(l_bol_buscar, "txt_formulario_bus", "txt_formulario"))
        txt_valor.CssClass = If(l_bol_consulta, "txt_formulario_blo", If(l_bol_buscar, "txt_formulario_bus", "txt_formulario"))

        rfv_archivo.Enabled = l_bol_creacionClave

        ' This works out to Creacion with an id of zero or more, so the key is required both for
        ' new and for existing records.
        rfv_clave.Enabled = If(l_bol_creacionClave OrElse (l_bol_creacion AndAlso Me.a_int_idRegistroSeleccionado > 0), True, False)
        rfv_valor.Enabled = If(l_bol_creacion, True, False)

        imbCancelar.Visible = l_bol_creacion

        ' In Buscar the save button acts as search, so its tooltip changes to match.
        If l_bol_buscar Then
            imbGuardar.ToolTip = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "buscar")
        Else
            imbGuardar.ToolTip = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "guardar")
        End If
    End Sub


    ' Selecciona un archivo en el ddl
    Private Sub s_seleccionarArchivo(p_str_archivo As String)
        ddl_archivo.ClearSelection()
        ' A null or empty file name selects the first item, "all".
        If String.IsNullOrEmpty(p_str_archivo) Then
            If ddl_archivo.Items.Count > 0 Then ddl_archivo.SelectedIndex = 0
            Exit Sub
        End If
        For Each l_item As ListItem In ddl_archivo.Items
            ' Only the first case-insensitive match is selected.
            If String.Equals(l_item.Value, p_str_archivo, StringComparison.OrdinalIgnoreCase) Then
                l_item.Selected = True
                Exit Sub
            End If
        Next
    End Sub
End Class
End Namespace
