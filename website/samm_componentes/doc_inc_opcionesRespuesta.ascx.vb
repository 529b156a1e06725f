' Edits the answer options of the question whose id is held in a_int_idRegistro, shown in a grid
' sorted by "orden". The new button inserts a blank option for the question, the accept button
' saves every row and closes the window, and deleting a row deactivates that option. Each action
' writes the business layer's messages into lblMensaje, and only an empty message counts as
' success and leads to a grid reload or to closing the window.
Imports capadatos.samm_datos
Imports samm_logica.Reportes
Imports System.Web.UI.WebControls
Imports website.samm_web
Imports website.samm_componentes.componentes

Namespace samm_componentes
Partial Class controles_doc_inc_opcionesRespuesta
    Inherits Componente

    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)

        If p_id > 0 Then
            s_enlazarGrilla()
            For Each row As GridViewRow In grvOpciones.Rows
                'Solo Numeros, sin decimales
                CType(row.FindControl("txtOrden"), TextBox).Attributes("onkeypress") = "return pulsaNumero(event,this.id,false,true,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & "');"
                CType(row.FindControl("txtValor"), TextBox).Attributes("onkeypress") = "return pulsaNumero(event,this.id,false,true,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & "');"
            Next
        End If
    End Sub

    Sub s_enlazarGrilla()
        Dim dtt_datos As DataTable
        dtt_datos = doc_opcionRespuesta.f_dttdoc_opcionRespuestas("id_pregunta=" & a_int_idRegistro, "orden", , web.f_str_empresaActual("doc_opcionRespuesta"))
        With grvOpciones
            .DataSource = dtt_datos
            .DataBind()
        End With
    End Sub

    Protected Sub btiNuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btiNuevo.Click
        s_nuevaOpcion()
    End Sub

    Sub s_nuevaOpcion()
        ' An id of 0 builds a new option, which is linked to the current question before it is
        ' inserted.
        Dim opr As New doc_opcionRespuesta(0, web.f_int_usuarioActual)
        opr.a_int_id_pregunta = a_int_idRegistro
        lblMensaje.Text = ""
        lblMensaje.Text = opr.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("doc_opcionRespuesta"))
        ' The grid is rebound only after a successful insert, so the new empty row appears for
        ' editing.
        If lblMensaje.Text = "" Then
            s_enlazarGrilla()
        End If
    End Sub

    Protected Sub btiAceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        lblMensaje.Text = ""
        ' Each row is saved on its own and the messages are appended, so a failing row does not
        ' stop the remaining rows from being saved.
        For Each row As GridViewRow In grvOpciones.Rows
            Dim opr As New doc_opcionRespuesta(CType(row.FindControl("lblId"), Label).Text, web.f_int_usuarioActual)
            opr.a_bol_activa = CType(row.FindControl("chkActiva"), CheckBox).Checked
            ' The text is converted implicitly to an integer, so an empty or non-numeric box
            ' raises a conversion error here.
            opr.a_int_orden = CType(row.FindControl("txtOrden"), TextBox).Text
            opr.a_int_valor = CType(row.FindControl("txtValor"), TextBox).Text
            opr.a_str_opcionRespuesta = CType(row.FindControl("txtOpcion"), TextBox).Text
            lblMensaje.Text &= opr.f_strActualizar()

            opr = Nothing
        Next

        ' The window closes only when no row returned a message.
        If lblMensaje.Text = "" Then
            CType(Page.Master, MasterPage).s_aplicarScript(Me, "window.close();")
        End If
    End Sub

    Protected Sub grvOpciones_RowDeleting(sender As Object, e As System.Web.UI.WebControls.GridViewDeleteEventArgs) Handles grvOpciones.RowDeleting
        ' The row is not removed from the data; the option is marked inactive and saved through
        ' f_strActivar.
        Dim opr As New doc_opcionRespuesta(CType(grvOpciones.Rows(e.RowIndex).FindControl("lblId"), Label).Text, web.f_int_usuarioActual)
        opr.a_bol_active = False
        lblMensaje.Text = ""
        lblMensaje.Text = opr.f_strActivar()
        If lblMensaje.Text = "" Then
            s_enlazarGrilla()
        End If
    End Sub

End Class
End Namespace
