' Implements only the base master page's three popup-field overrides, all over hdd_popup, with no
' load-time script wiring.
Imports samm_logica
Namespace samm_web
Partial Class mas_formularioNuevo
    Inherits MasterPage

    ''' <summary>
    ''' Returns ClientID so client script can find the rendered hidden input.
    ''' </summary>
    Public Overrides Function s_clientHiddenPOPUP() As String
        s_clientHiddenPOPUP = Me.hdd_popup.ClientID

    End Function

    Public Overrides Function f_hdd_HiddenPOPUP() As String
        f_hdd_HiddenPOPUP = hdd_popup.Value

    End Function

    Public Overrides Sub s_establecerHiddenPOPUP(ByVal p_str_value As String)
        hdd_popup.Value = p_str_value

    End Sub

End Class
End Namespace
