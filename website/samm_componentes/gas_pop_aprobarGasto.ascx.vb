' Confirmation popup for approving an expense advance. s_establecerParametro receives the expense
' id and shows the sum of valor × cantidad over its details. It hides the accept button when the
' id is not positive or the expense has no details. On accept, the label is cleared and s_aprobar
' writes the text returned by the approval logic into it. OnAceptar with command "aprobar" is
' raised only when that text is empty.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web
Imports capadatos
Imports capadatos.samm_datos
Namespace samm_componentes
Partial Public Class controles_gas_pop_aprobarGasto
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)

        MyBase.s_establecerParametro(p_str)
        Dim ldbl_total As Double = 0
        ' Si se quiere editar
        a_int_idRegistro = CInt(p_str)

        If a_int_idRegistro > 0 Then

            If samm_logica.Gasto.f_bol_tieneDetalleGasto(a_int_idRegistro) Then
                Dim ldtt_detalle As DataTable
                ' The expense is loaded with user argument -1 only to read its details; s_aprobar
                ' loads it with the current user.
                Dim ld As New capadatos.samm_datos.gas_gasto(a_int_idRegistro, -1)
                ldtt_detalle = ld.f_dtt_detalleGastos("")
                For Each lrow As DataRow In ldtt_detalle.Rows
                    ' Rows 10 × 3 and 5 × 2 give a total of 40, which is shown as ": $40" after
                    ' the resource message.
                    ldbl_total = ldbl_total + (CDbl(lrow("valor")) * CDbl(lrow("cantidad")))
                Next
                ldtt_detalle = Nothing
                lblmensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "seApruebaGasto") & ": $" & CStr(ldbl_total)
                bti_aceptar.Visible = True
            Else
                lblmensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "gastosinDetalle")
                bti_aceptar.Visible = False
            End If


        Else
            bti_aceptar.Visible = False
        End If

    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        lblmensaje.Text = ""
        s_aprobar()
        ' A non-empty label means the approval logic returned a message, so the popup stays open
        ' and shows it.
        If lblmensaje.Text = "" Then
            MyBase.OnAceptar(Me, New CommandEventArgs("aprobar", ""))
            Exit Sub
        End If
    End Sub

    Private Sub s_aprobar()

        Dim ld_gasto As New gas_gasto(a_int_idRegistro, web.f_int_usuarioActual)

        lblmensaje.Text = samm_logica.Gasto.f_str_aprobarAdelantoDeFondos(ld_gasto, web.f_str_licencia(True), web.f_str_empresaActual("gas_gasto"), web.f_int_usuarioActual)


    End Sub
End Class
End Namespace
