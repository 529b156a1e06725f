' Hosts a popup control for adding or editing one spare-part line of a contract, holding its
' included, consumed and remaining quantities, sale price and notes. The host passes either the
' contract id alone (new line) or "contractId|lineId" (edit), which s_establecerParametro parses,
' storing the line id in ViewState so it survives until the save postback. On save, the form
' values are copied into a fresh record and either inserted or updated, depending on whether a
' line id was given. The host is then notified through OnAceptar.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports contrato = capadatos.samm_datos.cnt_contrato
Imports contratoRepuesto = capadatos.samm_datos.cnt_contrato_catalogo
Imports informacion = capadatos.samm_datos.inv_informacion
Imports Newtonsoft.Json
Imports System.Web.Services
Imports capadatos.couchbase
Imports System.Globalization
Imports website.samm_web.web

Namespace samm_componentes
Partial Public Class controles_cnt_pop_contratoRepuesto
    Inherits Componente

    ''' <summary>
    ''' Line id kept across postbacks; zero means a new line that will be inserted on save.
    ''' </summary>
    Public Property a_int_idContrato_Repuesto() As Integer
        Get
            Return CInt(ViewState("a_int_idContrato_Repuesto"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idContrato_Repuesto") = value
        End Set
    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' Runs before binding the record, so the part lookup is populated when its selected value
        ' is set.
        s_inicializarControles()
        If p_str.Contains("|") Then
            a_int_idRegistro = CInt(p_str.Split("|"c)(0))
            a_int_idContrato_Repuesto = CInt(p_str.Split("|"c)(1))
            s_enlazarRepuesto()
        Else
            a_int_idRegistro = CInt(p_str)
            ' Clears any id left in ViewState from an earlier edit, so the save inserts a new
            ' line.
            a_int_idContrato_Repuesto = 0
        End If
    End Sub

    Private Sub s_inicializarControles()
        ' Passes the current culture's decimal separator to the client-side key filter, so
        ' decimals can be typed in the local format.
        txt_cantidad.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
        txt_consumida.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
        txt_precioVenta.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
        bus_repuesto.s_enlazar()
        ' Recomputes the remaining quantity in the browser whenever the included or consumed
        ' amount changes.
        txt_cantidad.Attributes("onkeyup") = "javascript:calcularSaldo('" + txt_cantidad.ClientID + "','" + txt_consumida.ClientID + "','" + txt_saldo.ClientID + "')"
        txt_consumida.Attributes("onkeyup") = "javascript:calcularSaldo('" + txt_cantidad.ClientID + "','" + txt_consumida.ClientID + "','" + txt_saldo.ClientID + "')"
    End Sub

    Private Sub s_enlazarRepuesto()
        Dim v_contratoRepuesto As New contratoRepuesto(a_int_idContrato_Repuesto, f_int_usuarioActual())
        bus_repuesto.ValorSeleccionado = v_contratoRepuesto.a_int_id_catalogo
        txt_saldo.Text = String.Format("{0:F}", v_contratoRepuesto.a_dbl_saldo)
        txt_cantidad.Text = String.Format("{0:F}", v_contratoRepuesto.a_dbl_incluida)
        txt_consumida.Text = String.Format("{0:F}", v_contratoRepuesto.a_dbl_consumida)
        txt_precioVenta.Text = String.Format("{0:C}", v_contratoRepuesto.a_dbl_precioVenta)
        txt_notas.Text = v_contratoRepuesto.a_str_notas
    End Sub

    Protected Sub bti_guardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click
        Dim v_contratoRepuesto = New contratoRepuesto(f_int_usuarioActual())
        v_contratoRepuesto.a_int_id = a_int_idContrato_Repuesto
        v_contratoRepuesto.a_dbl_consumida = CDbl(txt_consumida.Text)
        v_contratoRepuesto.a_dbl_incluida = CDbl(txt_cantidad.Text)
        v_contratoRepuesto.a_dbl_precioVenta = CDbl(txt_precioVenta.Text)
        ' The remaining quantity is recalculated on the server rather than read from the form:
        ' included 10 minus consumed 3 stores 7.
        v_contratoRepuesto.a_dbl_saldo = v_contratoRepuesto.a_dbl_incluida - v_contratoRepuesto.a_dbl_consumida
        v_contratoRepuesto.a_str_notas = txt_notas.Text
        v_contratoRepuesto.a_int_id_catalogo = bus_repuesto.ValorSeleccionado
        v_contratoRepuesto.a_int_id_contrato = a_int_idRegistro
        If a_int_idContrato_Repuesto = 0 Then
            ' Insert needs the license and the current company for the contract module; update
            ' only needs the id.
            v_contratoRepuesto.f_strInsertar(f_str_licencia(True), f_str_empresaActual("cnt_contrato"), Nothing)
        Else
            v_contratoRepuesto.f_strActualizar(Nothing)
        End If
        ' Tells the host the save happened so it can close the popup and refresh.
        MyBase.OnAceptar(Me, New CommandEventArgs("guardar", True))
    End Sub

End Class
End Namespace
