' Popup that duplicates the selected equipment under the serial typed in txtSerial.
' s_establecerParametro stores the equipment id in ViewState and enables accept only for a
' positive id. The click handler passes that id to f_str_duplicarEquipo and raises OnAceptar with
' "guardarregistro" on success.
Imports System.Web.UI.WebControls
Imports samm_logica.Equipo
Imports samm_logica.licencia
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_equ_pop_duplicar
    Inherits Componente


#Region "Propiedades"

    Public Property m_int_idEquipo As Integer
        Get
            Return ViewState("m_int_idEquipo")
        End Get
        Set(value As Integer)
            ViewState("m_int_idEquipo") = value
        End Set
    End Property


#End Region

#Region "Métodos"
    ''' <summary>
    ''' Clears the serial on each opening. An id of 0 or less disables accept and shows
    ''' noHaySeleccion.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        m_int_idEquipo = CInt(p_str)
        txtSerial.Text = ""
        If m_int_idEquipo > 0 Then
            btiAceptar.Enabled = True
            lblMensaje.Text = ""
        Else
            btiAceptar.Enabled = False
            lblMensaje.Text = Resources.res_mensajes.noHaySeleccion
        End If
    End Sub

    Protected Sub btiAceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        Dim rm As New System.Resources.ResourceManager("Resources.res_mensajes", System.Reflection.Assembly.Load("App_GlobalResources"))
        Dim l_str_resultado As String = f_str_duplicarEquipo(Me.m_int_idEquipo, txtSerial.Text, f_int_usuarioActual, f_str_empresaActual("equ_equipo"), f_str_licencia(True))
        ' An empty or numeric result counts as success and is passed on as the command argument.
        If l_str_resultado = "" Or IsNumeric(l_str_resultado) Then
            If lblMensaje.Text = "" Then
                lblMensaje.Text = rm.GetString("actualizacionSatisfactoria")
            End If
            lblMensaje.Text = ""
            MyBase.OnAceptar(Me, New CommandEventArgs("guardarregistro", l_str_resultado))
            Return
        End If
        ' Any other result is looked up as a res_mensajes key, and when that yields no text the
        ' raw result is shown instead.
        lblMensaje.Text = rm.GetString(l_str_resultado)
        If lblMensaje.Text = "" Then
            lblMensaje.Text = l_str_resultado
        End If
    End Sub

#End Region

End Class
End Namespace
