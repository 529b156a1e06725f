' Sustituto (stand-in) de AjaxControlToolkit: no es la biblioteca original, que NuGet no sirve aquí.
' Cada extensor hace su trabajo en el cliente con un script corto registrado con ScriptManager.RegisterStartupScript,
' que vuelve a correr tras cada postback parcial de un UpdatePanel.

''' <summary>Base de los extensores: control destino, habilitado y registro del script de cliente.</summary>
Public MustInherit Class ExtenderControlBase
    Inherits Control

    Public Property TargetControlID As String
        Get
            Return CStr(If(ViewState("TargetControlID"), ""))
        End Get
        Set(ByVal value As String)
            ViewState("TargetControlID") = value
        End Set
    End Property

    Public Property Enabled As Boolean
        Get
            Return CBool(If(ViewState("Enabled"), True))
        End Get
        Set(ByVal value As Boolean)
            ViewState("Enabled") = value
        End Set
    End Property

    ''' <summary>Cuerpo del script de cliente para el control destino ya renderizado.</summary>
    Protected MustOverride Function f_str_script(ByVal p_ctl_destino As Control) As String

    Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
        MyBase.OnPreRender(e)
        If Not Enabled Then Return
        Dim l_ctl_destino As Control = f_ctl_buscar(TargetControlID)
        ' Sin destino visible no hay nada que extender en la página.
        If l_ctl_destino Is Nothing OrElse Not l_ctl_destino.Visible Then Return
        s_registrarScript(Me, ClientID, "(function(){" & f_str_script(l_ctl_destino) & "})();")
    End Sub

    ''' <summary>Registra el script de inicio con el ScriptManager de la página, o sin él si la página no lo tiene.</summary>
    Friend Shared Sub s_registrarScript(ByVal p_ctl As Control, ByVal p_str_clave As String, ByVal p_str_script As String)
        If ScriptManager.GetCurrent(p_ctl.Page) Is Nothing Then
            p_ctl.Page.ClientScript.RegisterStartupScript(GetType(ExtenderControlBase), p_str_clave, p_str_script, True)
        Else
            ScriptManager.RegisterStartupScript(p_ctl, GetType(ExtenderControlBase), p_str_clave, p_str_script, True)
        End If
    End Sub

    ''' <summary>Control con ese ID en el mismo contenedor de nombres que el extensor.</summary>
    Protected Function f_ctl_buscar(ByVal p_str_id As String) As Control
        If String.IsNullOrEmpty(p_str_id) Then Return Nothing
        Dim l_ctl As Control = NamingContainer.FindControl(p_str_id)
        If l_ctl Is Nothing AndAlso Page IsNot Nothing Then l_ctl = Page.FindControl(p_str_id)
        Return l_ctl
    End Function

    ''' <summary>ClientID del control con ese ID de servidor (el mismo ID si no está en la página).</summary>
    Protected Function f_str_idCliente(ByVal p_str_id As String) As String
        Dim l_ctl As Control = f_ctl_buscar(p_str_id)
        If l_ctl Is Nothing Then Return If(p_str_id, "")
        Return l_ctl.ClientID
    End Function

    ''' <summary>Texto como literal de cadena de JavaScript.</summary>
    Protected Friend Shared Function f_str_js(ByVal p_str_texto As String) As String
        Return """" & HttpUtility.JavaScriptStringEncode(If(p_str_texto, "")) & """"
    End Function

    ''' <summary>URL de una imagen resuelta para el cliente ("" si no hay).</summary>
    Protected Function f_str_url(ByVal p_str_url As String) As String
        If String.IsNullOrEmpty(p_str_url) Then Return ""
        Return ResolveClientUrl(p_str_url)
    End Function

    Protected Shared Function f_str_numero(ByVal p_dbl_valor As Double) As String
        Return p_dbl_valor.ToString(CultureInfo.InvariantCulture)
    End Function

    Protected Function f_str_propiedad(ByVal p_str_nombre As String, ByVal p_str_defecto As String) As String
        Return CStr(If(ViewState(p_str_nombre), p_str_defecto))
    End Function
End Class
