' Re-costs the document whose id arrives as the component parameter. The accept button passes four
' flags to the logic layer, one per item kind checked in the list ("act", "rep", "orc", "gas"),
' plus the current user and company. An empty result raises the accept event; any other text is
' shown to the user.
Imports System.Data.Odbc
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web.web
Namespace samm_componentes
Partial Class controles_doc_pop_recostear
    Inherits Componente
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' CInt throws if the parameter is not numeric, so the caller must pass a valid document id
        ' before accept is clicked.
        a_int_idRegistro = CInt(p_str)
    End Sub
    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        Dim l_str_resultado As String = samm_logica.Documento.f_str_recostear(a_int_idRegistro, chb_tipoItem.Items.FindByValue("act").Selected, chb_tipoItem.Items.FindByValue("rep").Selected, chb_tipoItem.Items.FindByValue("orc").Selected, chb_tipoItem.Items.FindByValue("gas").Selected, f_int_usuarioActual(), f_str_empresaActual("doc_documento"))
        ' An empty string from the logic layer means success; any other text is treated as an
        ' error message.
        If l_str_resultado = "" Then
            MyBase.OnAceptar(New CommandEventArgs("recostear", True))
        Else
            lbl_mensaje.Text = l_str_resultado
        End If
    End Sub

End Class
End Namespace
