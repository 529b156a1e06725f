' Shows each document subtype of the current company with an editable prefix and consecutive
' counter, grouped under one header row per document type, and saves edited counters. On first
' load s_enlazar fetches the subtypes sorted by document type, f_dtt_agruparXTipoDocumento inserts
' the header rows, and the grid is bound. On accept, s_guardar reloads the stored subtypes and
' checks every grid row against them before updating.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports AjaxControlToolkit
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_web
Partial Class forms_doc_consecutivos
    Inherits FormularioASPX

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' Registration happens only on the first request; the version value is appended to the
            ' script URL as a query string.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Grilla", "../../js/interfaz/grilla.js?" + Aplicacion.f_str_version)

            s_enlazar()
        End If

        ' Runs on every request, postbacks included, unlike the binding above.
        popup = popup1
    End Sub

    Private Sub s_enlazar()
        ' The sort by id_tipoDocumento matters: the grouping below only merges adjacent rows with
        ' the same tipodocumento.
        Dim dtt_subtipoDocumento As DataTable = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("", "id_tipoDocumento", "id,subtipoDocumento,prefijo,consecutivo,id_tipoDocumento,doc_tipoDocumento_tipoDocumento as tipodocumento", web.f_str_empresaActual("doc_subtipodocumento"))
        dtt_subtipoDocumento = f_dtt_agruparXTipoDocumento(dtt_subtipoDocumento)

        grd_consecutivos.DataSource = dtt_subtipoDocumento
        grd_consecutivos.DataBind()

        Dim dgi_row As GridViewRow
        Dim ftb_extender As FilteredTextBoxExtender

        For Each dgi_row In grd_consecutivos.Rows
            ftb_extender = CType(dgi_row.FindControl("ftb_consecutivo"), FilteredTextBoxExtender)

            ' Adds the current culture's decimal separator to the extender's allowed characters.
            ftb_extender.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

            If ftb_extender.ValidChars = "," Then
                CType(dgi_row.FindControl("txt_consecutivo"), TextBox).Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Inserts a header row before each run of equal tipodocumento values, with the type name in
    ''' subtipoDocumento, id_tipodocumento -1 and other columns null. Example: types A,A,B become
    ''' H(A),A,A,H(B),B: at index 0 a header is inserted and li_i jumps to 2, index 2 matches A,
    ''' index 3 gets H(B), and the loop ends at 5.
    ''' </summary>
    Private Function f_dtt_agruparXTipoDocumento(ByVal p_dtt As DataTable) As DataTable
        Dim li_i As Integer = 0
        Dim str_td As String = ""

        While li_i < p_dtt.Rows.Count
            If str_td <> p_dtt.Rows(li_i).Item("tipodocumento") Then
                Dim row_new As DataRow = p_dtt.NewRow
                row_new.Item("subtipoDocumento") = p_dtt.Rows(li_i).Item("tipodocumento")
                row_new.Item("id_tipodocumento") = -1
                str_td = p_dtt.Rows(li_i).Item("tipodocumento")
                p_dtt.Rows.InsertAt(row_new, li_i)
                ' Steps over the inserted header so the data row it displaced is not compared
                ' again.
                li_i += 1
            End If
            li_i += 1
        End While

        Return p_dtt
    End Function

    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardar()
    End Sub

    Private Sub s_guardar()
        Dim li_usuario As Integer = web.f_int_usuarioActual()
        Dim li_consecutivo As Integer = 0
        Dim li_td As Integer = 0
        Dim str_prefijo As String = ""
        Dim str_consecutivo As String = ""
        Dim ldec_consecutivo As Decimal = 0

        ' Compared against stored values read once before the loop, so updates made for earlier
        ' rows are not seen by later checks.
        Dim dtt_subtipoDocumento As DataTable = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("", "id_tipoDocumento", "id,subtipoDocumento,prefijo,consecutivo,id_tipoDocumento,doc_tipoDocumento_tipoDocumento as tipodocumento", web.f_str_empresaActual("doc_subtipodocumento"))
        Dim dtv_subtipoDocumento As New DataView(dtt_subtipoDocumento, "", "", DataViewRowState.CurrentRows)

        Dim lbl_label As Label

        lbl_mensaje.Text = ""

        For Each dgr_row As GridViewRow In grd_consecutivos.Rows
            lbl_label = CType(dgr_row.FindControl("lbl_id"), Label)

            ' Rows with an empty id label are skipped.
            If lbl_label.Text <> "" Then
                li_consecutivo = CType(lbl_label.Text, Integer)
                lbl_label = CType(dgr_row.FindControl("lbl_id_TD"), Label)
                li_td = CType(lbl_label.Text, Integer)
                str_prefijo = CType(dgr_row.FindControl("txt_prefijo"), TextBox).Text
                str_consecutivo = CType(dgr_row.FindControl("txt_consecutivo"), TextBox).Text
                ldec_consecutivo = CType(str_consecutivo, Decimal)

                ' Rejects the row if any subtype of the same type and prefix has a larger stored
                ' counter, including the row's own, so lowering a counter from 120 to 100 is
                ' reported. Quotes are doubled for the filter literal, and the invariant culture
                ' keeps a period as decimal point.
                dtv_subtipoDocumento.RowFilter = "id_tipoDocumento=" & li_td & " and prefijo='" & str_prefijo.Replace("'", "''") + "' and consecutivo>" & ldec_consecutivo.ToString(System.Globalization.CultureInfo.InvariantCulture)
                If dtv_subtipoDocumento.ToTable.Rows.Count > 0 Then
                    ' The heading is written once, before the first rejected row.
                    If lbl_mensaje.Text = "" Then
                        lbl_mensaje.Text = Resources.res_etiquetas_doc.consecutivoInvalido & " :"
                    End If
                    lbl_mensaje.Text &= "<br/>" & Server.HtmlEncode(str_prefijo) & " - " + Server.HtmlEncode(str_consecutivo) & " (" + Server.HtmlEncode(CType(dgr_row.FindControl("lbl_subtipo"), Label).Text) & ")"
                Else
                    ' An exact match means the value is already stored, so no update is issued.
                    dtv_subtipoDocumento.RowFilter = "id_tipoDocumento=" & li_td & " and prefijo='" & str_prefijo.Replace("'", "''") + "' and consecutivo=" + ldec_consecutivo.ToString(System.Globalization.CultureInfo.InvariantCulture)
                    If dtv_subtipoDocumento.ToTable.Rows.Count = 0 Then
                        With New doc_subtipoDocumento(li_consecutivo, li_usuario)
                            .a_int_consecutivo = CType(str_consecutivo, Integer)
                            .a_str_prefijo = str_prefijo
                            .f_strActualizar(Nothing)
                        End With
                    End If
                End If
            End If
        Next
    End Sub

End Class
End Namespace
