' Popup for entering a holiday reason. A parameter other than "-1" pre-fills the text, shows the
' remove button and marks edit mode by setting a_int_idRegistro to -5. Accept raises OnAceptar
' with "editar" or "crear" and the text. Remove raises "quitar".
Namespace samm_componentes
Public Class controles_gen_pop_motivoFestivo
    Inherits Componente
#Region "Metodos"
    'Metodos 
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        If p_str <> "-1" Then
            Me.a_int_idRegistro = -5
            Me.txt_motivoFestivo.Text = p_str
            bti_quitar.Visible = True
        Else
            bti_quitar.Visible = False
        End If

    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Dim str_motivo As String = Me.txt_motivoFestivo.Text

        ' -5 is set only by s_establecerParametro, so any other id counts as creation.
        If Me.a_int_idRegistro = -5 Then
            MyBase.OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("editar", str_motivo))
        Else
            MyBase.OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("crear", str_motivo))
        End If

    End Sub

#End Region

    Protected Sub bti_quitar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_quitar.Click
        MyBase.OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("quitar", True))
    End Sub

End Class
End Namespace
