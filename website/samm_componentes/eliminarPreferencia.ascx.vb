' Clears the saved preferences of one record by writing an empty value for each, then drops the
' session copy so they are read again. The record id comes from the parameter string, so it must
' be set before the accept button is clicked.
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_pop_eliminarPreferencia
    Inherits Componente

    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' CInt throws if the parameter is not numeric text.
        a_int_idRegistro = CInt(p_str)
    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click

        Dim intPref As Integer = 0
        Dim strPref As String
        strPref = CType(intPref, samm_logica.enu_preferencias).ToString
        ' An undefined enum value's ToString gives its number, so the loop stops at the first gap
        ' and only contiguous values from zero are cleared. For example, with values 0 to 4
        ' defined, intPref 5 yields "5" and the loop ends.
        Do While (strPref <> "") And (Not IsNumeric(strPref))
            web.s_guardarPreferencia(strPref, "", a_int_idRegistro)
            intPref += 1
            strPref = CType(intPref, samm_logica.enu_preferencias).ToString
        Loop

        ' Each table row gets its own sort-order preference key built from the table name.
        For Each dwoRow As DataRow In capadatos.samm_datos.tablas.f_dtt_tablas(TriState.UseDefault).Rows
            web.s_guardarPreferencia("samm_orden(" & dwoRow("tabla").ToString() & ")", "", a_int_idRegistro)
        Next
        web.s_guardarPreferencia("samm_menuReciente", "", a_int_idRegistro)

        ' Actualizo Preferencias para que tome las que se acaban de borrar
        Page.Session("preferencias") = Nothing

        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "eliminarPreferenciasOk")

    End Sub
End Class
End Namespace
