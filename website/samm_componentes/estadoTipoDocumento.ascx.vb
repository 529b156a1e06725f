' A user control that shows the states of one document type in the grid gri_estados. When
' s_enlazar gets a positive id, it binds the grid ordered by Orden, enables the new and edit
' buttons by permission, sets their client-side popup scripts, and clears the selection and
' message. Selecting a row points the edit button's script at that state's id. Refresh repeats
' s_enlazar with the stored id.
Imports System.Web.UI.WebControls

Namespace samm_componentes
    Partial Class controles_doc_inc_estadoTipoDocumento
        Inherits Componente

        Protected Sub gri_estados_Seleccionar(sender As Object, e As EventArgs) Handles gri_estados.Seleccionar
            ' Until a row is selected, the edit script is "return false;" (set in s_enlazar), so
            ' the edit button does nothing on the client.
            CType(bti_editar, ImageButton).OnClientClick = "popup_ventanaNuevo('doc_estadoTipoDocumento','','','','&id=" + CType(gri_estados.a_int_valorSeleccionado, String) + "');return false;"

        End Sub

        Protected Sub bti_actualizar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
            s_enlazar(a_int_idRegistro)
        End Sub

        Public Overrides Sub s_enlazar(ByVal p_id As Integer)

            MyBase.s_enlazar(p_id)

            If a_int_idRegistro > 0 Then
                s_enlazarGrilla()
                CType(bti_nuevo, ImageButton).Enabled = f_bln_validarPermiso("doc_estadoTipoDocumento", "crear", True)
                CType(bti_editar, ImageButton).Enabled = f_bln_validarPermiso("doc_estadoTipoDocumento", "editar", True)
                ' The new popup gets the document type id as &tid=, while the edit popup gets the
                ' selected state id as &id=.
                CType(bti_nuevo, ImageButton).OnClientClick = "popup_ventanaNuevo('doc_estadoTipoDocumento','' ,'' ,'' ,'&tid=" + CType(a_int_idRegistro, String) + "');return false;"
                gri_estados.a_int_indiceSeleccionado = -1
                CType(bti_editar, ImageButton).OnClientClick = "return false;"
                lbl_mensaje.Text = ""
            End If

        End Sub


        Private Sub s_enlazarGrilla()

            Dim dtt_datos As DataTable
            ' Rows are filtered by id_tipoDocumento, sorted by Orden, and scoped by the value from
            ' f_str_empresaActual.
            dtt_datos = capadatos.samm_datos.doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("id_tipoDocumento=" + CType(a_int_idRegistro, String), "Orden", "id,estadoTipoDocumento,afectaIndicador,editaDocumento,Orden,PuedeRegresar,afectaInventario,observacionesObligatorio,motivoObligatorio", website.samm_web.web.f_str_empresaActual("doc_estadotipoDocumento"))
            gri_estados.s_enlazar(dtt_datos, False)
            ' The selection is cleared after rebinding so an old index cannot point at a different
            ' row.
            gri_estados.a_int_indiceSeleccionado = -1

        End Sub

    End Class
End Namespace
