' Popup that renews a contract by moving its end date and then realigning its maintenance
' schedule. The host passes the contract id through s_establecerParametro. That method fills the
' labels, preloads the current end date into the picker and enables the accept button only for a
' positive id. On accept, the chosen date is validated and classified as an extension or a
' shortening. A shortening that conflicts with the contract's work orders is refused. Otherwise
' the new end date is saved and the schedule is adjusted.
Imports System.Data.Common
Imports capadatos.samm_datos
Imports Newtonsoft.Json
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_cnt_pop_renovarContrato
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' Labels are filled before the id check, so both branches show translated text.
        s_inicializarControles()
        a_int_idRegistro = CInt(p_str)
        If a_int_idRegistro > 0 Then
            Dim o_contrato As New cnt_contrato(a_int_idRegistro, web.f_int_usuarioActual)
            fec_fecha.FechaSeleccionada = o_contrato.a_dat_fechaFin_ff
            lbl_mensaje.Text = ""
            bti_aceptar.Enabled = True
        Else
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "noContrato")
            bti_aceptar.Enabled = False
        End If
    End Sub

    Private Sub s_inicializarControles()
        lbl_fecha.Text = Resources.res_metadata.cnt_contrato_fechafin_ff
        lbl_ajustarManuales.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "ajustarManuales")
        rbl_ajustarManuales.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "ajustarPorHorometro")
        rbl_ajustarManuales.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "ajustarPorFecha")
    End Sub
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Dim o_contrato As New cnt_contrato(a_int_idRegistro, web.f_int_usuarioActual)
        Dim o_fechaNueva As DateTime = fec_fecha.FechaSeleccionada
        Dim o_intTipoFecha As Integer = 1 'Fija
        Dim o_strMensaje As String = ""
        ' The new date must fall after the contract start and after the current moment. Otherwise
        ' nothing is saved and an invalid-date message is shown.
        If o_contrato.a_dat_fechaInicio_ff < o_fechaNueva And Now < o_fechaNueva Then
            ' 1 when the new date lies beyond the current end date (an extension). 0 when it is on
            ' or before it, so choosing the same end date counts as 0.
            o_intTipoFecha = IIf(o_contrato.a_dat_fechaFin_ff < o_fechaNueva, 1, 0)
            ' AndAlso runs the work-order lookup only for type 0. A non-empty message skips the
            ' update.
            If o_intTipoFecha = 0 AndAlso New Contrato().f_bol_otsContrato(o_contrato.a_int_id, o_fechaNueva, web.f_str_empresaActual) Then
                o_strMensaje = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "renovarContratoOt")
            End If
            If o_strMensaje = "" Then
                o_contrato.a_dat_fechaFin_ff = o_fechaNueva
                o_strMensaje = o_contrato.f_strActualizar()
                ' The manual-adjustment flag is True only when the selected radio value is "0".
                Contrato.s_ajustarCronogramaXContrato(o_contrato, rbl_ajustarManuales.SelectedValue = "0", o_intTipoFecha, web.f_str_empresaActual("cnt_contratoEquipo"), web.f_str_empresaActual("cat_catalogo.tempario"), web.f_str_empresaActual("equ_equipo"), web.f_str_licencia(True), web.f_int_usuarioActual)
                o_strMensaje = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
                ' Disabled after success so the same renewal cannot be submitted again from this
                ' popup.
                bti_aceptar.Enabled = False
            End If
        Else
            o_strMensaje = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "fechaInvalida")
        End If
        lbl_mensaje.Text = o_strMensaje
    End Sub
End Class
End Namespace
