' Sets the date chosen in fec_garantia as a_dat_vencimientoGarantia_ff on items of the record
' whose id the popup receives. On accept, s_asignarFechas updates the matching items and leaves
' their concatenated messages in lbl_mensaje. OnAceptar with "fechaGarantia" is raised only if
' that text is empty.
Imports System
Imports System.Web.UI
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_doc_pop_fechaGarantia
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_int_idRegistro = CInt(p_str)

    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_asignarFechas()

        ' lbl_mensaje was just overwritten with the update messages. Empty means every update
        ' succeeded or no item matched.
        If lbl_mensaje.Text = "" Then
            MyBase.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("fechaGarantia", ""))
        End If
    End Sub

    Private Sub s_asignarFechas()

        ' Every item of the current record whose catalog subtype is an active subtype of catalog type 2
        ' gets the chosen date. No match means no update and an empty message.
        Dim subTiposItem As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" + CStr(a_int_idRegistro) + " and cat_catalogo_id_subtipoCatalogo in(select id from cat_subtipocatalogo where id_tipoCatalogo=" + CStr(2) + " and active=1)", "", "id", web.f_str_empresaActual("doc_itemDocumento"))
        Dim objItemDocumento As doc_itemDocumento
        Dim str_mensaje As String = ""

        For Each dr As DataRow In subTiposItem.Rows
            ' Each item is reloaded by its id with the current user before the date is set and
            ' saved.
            objItemDocumento = New doc_itemDocumento(CInt(dr("id")), web.f_int_usuarioActual)
            objItemDocumento.a_dat_vencimientoGarantia_ff = fec_garantia.FechaSeleccionada
            str_mensaje += objItemDocumento.f_strActualizar()
        Next

        lbl_mensaje.Text = str_mensaje
    End Sub
End Class
End Namespace
