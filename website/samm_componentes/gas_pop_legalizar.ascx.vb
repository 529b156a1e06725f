' Confirmation popup for legalizing an expense. s_establecerParametro shows the sum of valor ×
' cantidad over the details, or hides accept when the id is not positive or there are no details.
' On accept the label is cleared and s_legalizar runs. OnAceptar with "legalizar" is raised only
' if the legalization logic returned no text.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports samm_logica.Configuracion

Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports website.samm_web
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Namespace samm_componentes
Partial Public Class controles_gas_pop_legalizar
    Inherits Componente

    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        lblMensaje.Text = ""
        s_legalizar()
        If lblMensaje.Text = "" Then
            MyBase.OnAceptar(New CommandEventArgs("legalizar", ""))
            Exit Sub
        End If
    End Sub

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)

        MyBase.s_establecerParametro(p_str)

        ' Si se quiere editar
        a_int_idRegistro = CInt(p_str)

        Dim ldbl_total As Double = 0
        lblMensaje.Text = ""

        If a_int_idRegistro > 0 Then

            If samm_logica.Gasto.f_bol_tieneDetalleGasto(a_int_idRegistro) Then
                Dim ldtt_detalle As DataTable
                Dim ld As New capadatos.samm_datos.gas_gasto(a_int_idRegistro, -1)
                ldtt_detalle = ld.f_dtt_detalleGastos("")
                For Each lrow As DataRow In ldtt_detalle.Rows
                    ldbl_total = ldbl_total + (CDbl(lrow("valor")) * CDbl(lrow("cantidad")))
                Next
                ldtt_detalle = Nothing
                ' The same "seApruebaGasto" resource text used by the approval popup introduces
                ' the total here, for example ": $40" for rows 10 × 3 and 5 × 2.
                lblMensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "seApruebaGasto") & ": $" & CStr(ldbl_total)
                bti_aceptar.Visible = True
            Else
                lblMensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "gastosinDetalle")
                bti_aceptar.Visible = False
            End If


        Else
            bti_aceptar.Visible = False
        End If

    End Sub

    Private Sub s_legalizar()

        Dim ld_gas As New capadatos.samm_datos.gas_gasto(a_int_idRegistro, web.f_int_usuarioActual)

        ' The result is appended to a label the click handler has just cleared, so any returned
        ' text blocks OnAceptar. The company is resolved with the "doc_itemDocumento" key rather
        ' than "gas_gasto".
        lblMensaje.Text += samm_logica.Gasto.f_str_legalizarGasto(ld_gas, web.f_str_licencia(True), web.f_str_empresaActual("doc_itemDocumento"), web.f_int_usuarioActual)

    End Sub

End Class
End Namespace
