' Fills the checkbox list with the tempario links of one document and writes the ticked state
' back. s_establecerParametro gets the document id, loads its link rows and adds one item per row,
' ticked from the active column. The save handler walks the same items, passes each id and tick
' through f_strActivar, then raises the accept event.
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_doc_pop_asignaTempario
    Inherits Componente

    Dim a_dtt_documentotempario As DataTable

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)

        MyBase.s_establecerParametro(p_str)

        a_dtt_documentotempario = capadatos.samm_datos.doc_documento_catalogo_tempario.f_dttdoc_documento_catalogo_temparios("id_documento=" & p_str, "", _
            "id,active,[cat_catalogo.tempario_catalogo.tempario] as tempario", web.f_str_empresaActual("doc_documento_catalogo.tempario"))


        For _i As Int16 = 0 To a_dtt_documentotempario.Rows.Count - 1

            Dim _item As New System.Web.UI.WebControls.ListItem

            _item.Text = a_dtt_documentotempario.Rows.Item(_i).Item("tempario")
            ' The Value holds the link row id, which the save handler copies back into a_int_id.
            _item.Selected = a_dtt_documentotempario.Rows.Item(_i).Item("active")
            _item.Value = a_dtt_documentotempario.Rows.Item(_i).Item("id")

            cbl_.Items.Add(_item)

        Next

    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click


        Dim _doc_documento_Catalogo_tempario As New capadatos.samm_datos.doc_documento_catalogo_tempario(web.f_int_usuarioActual())

        For Each _chk As System.Web.UI.WebControls.ListItem In cbl_.Items

            ' One data object serves every item, so id and active are overwritten before each
            ' f_strActivar call.
            _doc_documento_Catalogo_tempario.a_int_id = _chk.Value
            _doc_documento_Catalogo_tempario.a_bol_active = _chk.Selected

            _doc_documento_Catalogo_tempario.f_strActivar(Nothing)

        Next

        MyBase.OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("asignaTempario", True))

    End Sub

End Class
End Namespace
