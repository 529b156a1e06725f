Imports System.Web.UI.WebControls
Imports System.Web.UI

Public Class master_master_mas_FormularioAyuda
    Inherits samm_web.MasterPage

#Region "PROPIEDADES"

    ''' <summary>
    ''' Retorna el ID HTML del bloque oculto utilizado para abrir POPUP EXTENDER
    ''' </summary>
    Public Overrides Function s_clientHiddenPOPUP() As String
        Return hdd_popup.ClientID
    End Function

    Public Overrides Function f_hdd_HiddenPOPUP() As String
        Return hdd_popup.Value
    End Function

    Public Overrides Sub s_establecerHiddenPOPUP(p_str_value As String)
        hdd_popup.Value = p_str_value
    End Sub

#End Region

End Class
