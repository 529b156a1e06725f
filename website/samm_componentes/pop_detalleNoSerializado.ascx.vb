' Lists the documents in which a non-serialized rental detail item was used. The parameter is the
' detail id: s_cargardetalle loads that detail, queries the document items of its catalog entry
' within its rental document, and binds them to grd_detalle. Nothing is cached, so each page
' change reruns the query with the parameter kept on a_obj_pop.
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web.UI.WebControls
Namespace samm_componentes
Partial Class controles_alq_pop_detalleNoSerializado
    Inherits samm_componentes.Componente

    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_obj_pop.a_str_parametro = p_str

        ' CInt throws if the parameter is not an integer.
        s_cargardetalle(CInt(p_str))

    End Sub

    Private Sub s_cargardetalle(p_int_detalle As Integer)

        Dim logdetalle As New capadatos.samm_datos.equ_detalleAlquiler(p_int_detalle, samm_web.web.f_int_usuarioActual)

        ' The filter keeps active items whose catalog and rental document match the detail and
        ' whose document state code is not 'CAN', with the newest closing date first. documento is
        ' built from prefix, dash and number, so prefix "AL" and number 42 give "AL-42". Type and
        ' state names are looked up by subquery.
        Dim dtt_datos = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("active=1 and id_catalogo =" & logdetalle.a_int_id_catalogo & " and active=1 and doc_documento_id_documento in (" & logdetalle.a_int_id_documento_alquiler & ") and doc_documento_id_estadotipodocumento in ( select id from doc_estadotipodocumento where estadotipodocumento_codigo not in ('CAN')) ", "doc_documento_fechacierre_ff desc", "doc_documento_fechacierre_ff as cierre, doc_documento_prefijo +'-'+ cast(doc_documento_documento_numero as varchar(100)) as documento, cantidadejecutado,(select tipo.tipodocumento from doc_tipodocumento tipo inner join doc_subtipodocumento  subtipo on subtipo.id_tipodocumento=tipo.id where subtipo.active=1 and subtipo.id = doc_documento_id_subtipodocumento)as tipodocumento,(select estado.estadotipodocumento from doc_estadotipodocumento estado where estado.active=1 and estado.id =doc_documento_id_estadotipodocumento ) as estado  ", "")

        For Each cod_dcf As DataControlField In Me.grd_detalle.Columns
            If (cod_dcf.HeaderText.Contains(",")) Then

                cod_dcf.HeaderText = Aplicacion.f_str_textoRecurso(cod_dcf.HeaderText.Split(CChar(","))(0), cod_dcf.HeaderText.Split(CChar(","))(1))

            End If
        Next
        Me.grd_detalle.DataSource = dtt_datos
        Me.grd_detalle.DataBind()

    End Sub

    Protected Sub grd_detalle_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles grd_detalle.PageIndexChanging

        Me.grd_detalle.PageIndex = e.NewPageIndex
        ' The grid keeps no data source between requests, so the query is rerun for the new page.
        s_cargardetalle(CInt(a_obj_pop.a_str_parametro))
    End Sub
End Class
End Namespace
