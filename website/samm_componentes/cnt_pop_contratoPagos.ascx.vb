' Adds or edits one payment of a contract in a popup. s_establecerParametro sets up labels and
' input validation, then either loads an existing payment or clears the fields. The payment id is
' kept in ViewState so it survives postbacks until the user accepts. The accept click calls
' s_guardarFormulario, which inserts the payment when the id is 0 and updates it otherwise, and
' then raises the base accept event with the command "pago".
Option Explicit On

Namespace samm_componentes
Partial Class controles_cnt_pop_contratoPagos
        Inherits Componente

#Region "Propiedades"

    Public Property a_int_idPagoContrato As Integer
        Get
            ' Before any value is set, ViewState holds Nothing and CInt gives 0, which the save
            ' routine treats as a new payment.
            Return CInt(ViewState("a_int_idPagoContrato"))
        End Get
        Set(value As Integer)
            ViewState("a_int_idPagoContrato") = value
        End Set
    End Property

#End Region

#Region "Metodos"

    ''' <summary>
    ''' metodo que permite recibir parametros 
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)

        s_inicializarControles()

        ' "12|5" means contract 12 and payment 5, which is then loaded. "12" means contract 12 and
        ' a new payment with blank fields.
        If p_str.Contains("|") Then

            a_int_idRegistro = CInt(p_str.Split("|"c)(0))
            a_int_idPagoContrato = CInt(p_str.Split("|"c)(1))

            s_enlazarPago(a_int_idPagoContrato)
        Else
            a_int_idRegistro = CInt(p_str)
            a_int_idPagoContrato = 0
            txt_pagosContrato.Text = ""
            txt_valor.Text = ""
        End If
    End Sub

    Private Sub s_inicializarControles()
        lbl_pagosContrato.Text = website.Resources.res_metadata.cnt_pagoscontrato_pagoscontrato
        lbl_fecha_ff.Text = website.Resources.res_metadata.cnt_pagoscontrato_fecha_ff
        lbl_valor.Text = website.Resources.res_metadata.cnt_pagoscontrato_valor

        'Se asigna caracteres para validar en los controles filtrados
        ftb_valor.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()

        ' When the only allowed extra character is a comma, a client-side keypress handler called
        ' pulsaNumero is attached to the amount box.
        If ftb_valor.ValidChars = "," Then
            txt_valor.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
        End If

        'Textos de los validadores
        vlsFormulario.HeaderText = website.Resources.res_mensajes.camposObligatorios

    End Sub

    Private Sub s_enlazarPago(p_int_idRegistro As Integer)
        ' An id of zero or less leaves the fields as they are.
        If p_int_idRegistro > 0 Then
            Dim l_pagosContrato As New capadatos.samm_datos.cnt_pagosContrato(p_int_idRegistro, website.samm_web.web.f_int_usuarioActual)

            txt_pagosContrato.Text = l_pagosContrato.a_str_pagosContrato
            fec_fecha_ff.FechaSeleccionada = l_pagosContrato.a_dat_fecha_ff
            ' The amount is shown as a plain number in the current culture with full precision, for
            ' example 1500.125 as "1500.125" under en-US.
            txt_valor.Text = l_pagosContrato.a_dbl_valor.ToString("R")


        End If
    End Sub

    Public Sub s_guardarFormulario()
        Dim l_pagosContrato As New capadatos.samm_datos.cnt_pagosContrato(a_int_idPagoContrato, website.samm_web.web.f_int_usuarioActual)
        Dim l_str_error As String = ""

        l_pagosContrato.a_str_pagosContrato = txt_pagosContrato.Text
        l_pagosContrato.a_dat_fecha_ff = fec_fecha_ff.FechaSeleccionada
        ' CDbl parses with the current culture and throws on an empty or non-numeric amount.
        l_pagosContrato.a_dbl_valor = CDbl(txt_valor.Text)

        ' The payment is tied to the contract id received in s_establecerParametro.
        l_pagosContrato.a_int_id_contrato = Me.a_int_idRegistro

        If a_int_idPagoContrato = 0 Then
            l_str_error = l_pagosContrato.f_strInsertar(website.samm_web.web.f_str_licencia(True), website.samm_web.web.f_str_empresaActual(), Nothing)
        Else
            l_str_error = l_pagosContrato.f_strActualizar(Nothing)
        End If


        ' An empty string means the save succeeded. Any other text is added to the generic save
        ' error and thrown.
        If l_str_error <> "" Then
            Throw New Exception(website.Resources.res_mensajes.errorGuardar & l_str_error)
        End If

    End Sub

#End Region

#Region "Eventos"

    Protected Sub bti_aceptar_Click(sender As Object, e As Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardarFormulario()
        ' This is reached only if the save did not throw, so listeners are told about saved
        ' payments only.
        MyBase.OnAceptar(New Web.UI.WebControls.CommandEventArgs("pago", True))
    End Sub

#End Region


End Class
End Namespace
