' Redirects to a type-specific page: loads the document by query id, then sends the browser to
' doc_documento_ plus its enu_tipoDocumento name, keeping the same id.
Imports capadatos
Imports samm_logica
Partial Public Class forms_doc_doc_documento
    Inherits System.Web.UI.Page

    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        Dim int_id As Integer = Request.QueryString("id")
        Dim obj_doc_documento As New samm_datos.doc_documento(int_id, -1)
        Response.Redirect("doc_documento_" & CType(obj_doc_documento.a_int_id_tipodocumento, enu_tipoDocumento).ToString & ".aspx?id=" & Request.QueryString("id"))
    End Sub
End Class
