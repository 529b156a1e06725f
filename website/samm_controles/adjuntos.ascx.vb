' Sets up the attachment indicator for a document. Both icons get the same client-side popup call
' carrying str_tabla and the document id. Exactly one icon is made visible, depending on whether
' the file count for that id under str_nombre_tabla is zero. s_enlazar ignores its argument and
' uses only inherited values.
Imports samcore
Imports samm_logica

Namespace samm_controles
    Partial Class controles_general_adjuntos
        Inherits adjunto
        Public Overrides Sub s_enlazar(ByVal p_id As Integer)
            s_cargarValores()
        End Sub
        Private Sub s_cargarValores()
            Dim p_str_nombreTabla As String = str_nombre_tabla
            Dim p_int_documento As Integer = int_id_documento
            Dim p_str_tabla As String = str_tabla
            img_conAdjuntos.Attributes("onclick") = "popup_ventanaNuevo('-','','','','&t=arc&tab=" & str_tabla.ToString & "&id=" & int_id_documento & "');"
            img_sinAdjuntos.Attributes("onclick") = "popup_ventanaNuevo('-','','','','&t=arc&tab=" & str_tabla.ToString & "&id=" & int_id_documento & "');"

            ' The count is keyed by str_nombre_tabla, while the popup above uses str_tabla, so the
            ' two inherited values can differ.
            If CStr(FabricaArchivo.f_obj_obtenerArchivo.f_str_contarArchivos(int_id_documento, p_str_nombreTabla)) = 0 Then
                img_sinAdjuntos.Visible = True
            Else
                img_conAdjuntos.Visible = True
            End If


        End Sub

    End Class
End Namespace
