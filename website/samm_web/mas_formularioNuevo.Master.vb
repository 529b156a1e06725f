Imports samm_logica
Namespace samm_web
Partial Class mas_formularioNuevo
    Inherits MasterPage

    ''' <summary>
    ''' This master has no UpdatePanel, so each postback reloads the whole window, while the base master and the date
    ''' and search controls register their scripts on the first request only: the scripts that the windows' controls
    ''' call (key filters, date checks, search lists, form rules) are registered here on every request, under the
    ''' same keys.
    ''' </summary>
    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "general", "../../js/interfaz/general.js?" + Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "forms", "../../js/interfaz/formularios.js?" + Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "fechaAvanzada", "../../js/Interfaz/fechaAvanzada.js?" + Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "busquedaAvanzada", "../../js/Interfaz/busquedaAvanzada.js?" + Aplicacion.f_str_version())

    End Sub

    Public Overrides Function s_clientHiddenPOPUP() As String
        s_clientHiddenPOPUP = Me.hdd_popup.ClientID

    End Function

    ''' <summary>
    ''' The value travels with each postback, so what content pages set survives round trips.
    ''' </summary>
    Public Overrides Function f_hdd_HiddenPOPUP() As String
        f_hdd_HiddenPOPUP = hdd_popup.Value

    End Function

    Public Overrides Sub s_establecerHiddenPOPUP(ByVal p_str_value As String)
        hdd_popup.Value = p_str_value

    End Sub

End Class
End Namespace
