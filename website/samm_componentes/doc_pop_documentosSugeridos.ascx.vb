' Binds the suggested documents for the id passed in, then on save runs them and tells the host
' through the accept event.
Imports System.Web

Namespace samm_componentes
Partial Class controles_doc_pop_documentosSugeridos
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str_id As String)
        With sugeridos
            .str_valores = p_str_id
            .s_enlazar(0)
            ' Save is shown only when binding found suggestions.
            imbGuardar.Visible = .bln_haySugeridos
        End With
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        sugeridos.s_ejecutarSugeridos()

        ' The accept event is skipped when the run sets the close flag.
        If Not sugeridos.bln_cerrarPOP Then
            MyBase.OnAceptar(sender, New System.Web.UI.WebControls.CommandEventArgs("documentosSugeridos", a_int_idRegistro))
        End If


    End Sub

End Class
End Namespace
