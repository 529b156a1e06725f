' Master page that exposes its hidden popup field through the overridden base members and, on
' Init, aligns the script manager's asynchronous postback timeout with the configured httpRuntime
' execution timeout.
Imports System.Web
Imports System.Web.Configuration
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Class master_mas_FormularioSinGrilla
    Inherits MasterPage

    ''' <summary>
    ''' The client ID lets browser script locate hdd_popup, while the Value accessors below read and
    ''' write what it posts back.
    ''' </summary>
    Public Overrides Function s_clientHiddenPOPUP() As String
        Return hdd_popup.ClientID
    End Function

    Public Overrides Function f_hdd_HiddenPOPUP() As String
        Return hdd_popup.Value
    End Function

    Public Overrides Sub s_establecerHiddenPOPUP(ByVal p_str_value As String)
        hdd_popup.Value = p_str_value
    End Sub

    Protected Sub Page_Init1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Dim p_int_AsyncPostBackTimeout As Integer = 0
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''''''''''''' Titulo: Parametrización del tiempo de respuesta '''''''''''''
        Dim _section As HttpRuntimeSection = DirectCast(System.Configuration.ConfigurationManager.GetSection("system.web/httpRuntime"), HttpRuntimeSection)
        If Not _section Is Nothing Then
            ' ExecutionTimeout is a TimeSpan, so 110 seconds yields 110; CInt rounds any
            ' fractional seconds.
            p_int_AsyncPostBackTimeout = CInt(_section.ExecutionTimeout.TotalSeconds)
        End If
        ' A missing section leaves the value at 0, so scm_general keeps its own timeout.
        If p_int_AsyncPostBackTimeout > 0 Then
            scm_general.AsyncPostBackTimeout = p_int_AsyncPostBackTimeout
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''''''''''''''                   Fin                     '''''''''''''''''''''
    End Sub

    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not IsPostBack Then

        End If

    End Sub

End Class
End Namespace
