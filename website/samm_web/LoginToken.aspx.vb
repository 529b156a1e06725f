' Signs a user in from a link whose aut query value holds encrypted credentials followed by a
' token. The credentials are decrypted with the licence string and split into user and key. These
' are then checked by the user object together with the session id and token, and the result
' becomes a ticket for the default company.
Namespace samm_web
Public Class forms_publica_LoginToken
    Inherits System.Web.UI.Page

    Dim t_obj_usuario As samcore.IUsuario
    Dim t_obj_licencia As samcore.ILicencia
    Dim t_obj_criptografia As samcore.ICriptografia


    Protected Sub form1_Load(sender As Object, e As System.EventArgs) Handles form1.Load
        If t_obj_usuario Is Nothing Then
            t_obj_usuario = samcore.FabricaUsuario.f_obtenerUsuario()
        End If
        If t_obj_licencia Is Nothing Then
            t_obj_licencia = samcore.FabricaLicencia.f_obj_obtenerLicencia()
        End If
        If t_obj_criptografia Is Nothing Then
            t_obj_criptografia = samcore.FabricaCriptografia.f_obj_obtenerCriptografia()
        End If

        If Request.QueryString("aut") Is Nothing OrElse Not Request.QueryString("aut").Contains("tkn=") Then Exit Sub
        ' Swapping "tkn=" for "#" and splitting gives the encrypted part at index 0 and the token
        ' at index 1, so "ENCtkn=T" becomes {"ENC","T"}.
        Dim token As String = Request.QueryString("aut").Replace("tkn=", "#").Split(New Char() {"#"c})(1)
        Dim autenticacion As String = t_obj_criptografia.f_str_decriptar(Request.QueryString("aut").Replace("tkn=", "#").Split(New Char() {"#"c})(0), t_obj_licencia.f_str_obtenerLicencia(False))
        ' The decrypted text is read as "usr=<user>clv=<key>", and the split limit of 2 keeps any
        ' later "clv=" inside the key.
        Dim clave As String = autenticacion.Split(New String() {"clv="}, 2, StringSplitOptions.None)(1)

        Dim usuario As String = autenticacion.Split(New String() {"clv="}, 2, StringSplitOptions.None)(0).Replace("usr=", "")

        web.s_crearTicket(t_obj_usuario.f_est_validarUsuario(usuario, clave, samm_logica.Aplicacion.f_str_EmpresaPorDefecto(), Session.SessionID, token), samm_logica.Aplicacion.f_str_EmpresaPorDefecto())

    End Sub

End Class
End Namespace
