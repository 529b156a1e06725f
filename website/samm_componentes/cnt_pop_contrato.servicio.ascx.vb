' Hosts a popup control that links a contract to a service type priced from a chosen price list.
' The host passes either the contract id alone or "contractId|lineId". With a line id, the stored
' link is loaded and both lookups are preselected. Saving is refused with a resource message until
' a price list is chosen. Otherwise the link is inserted or updated, depending on whether the line
' id is zero, and the host is notified through OnAceptar.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports contrato = capadatos.samm_datos.cnt_contrato
Imports contratoServicio = capadatos.samm_datos.cnt_contrato_tipoServicio
Imports informacion = capadatos.samm_datos.inv_informacion
Imports Newtonsoft.Json
Imports System.Web.Services
Imports capadatos.couchbase
Imports website.samm_web.web

Namespace samm_componentes
Partial Public Class controles_cnt_pop_contratoServicio
    Inherits Componente

    ''' <summary>
    ''' Line id kept in ViewState across postbacks; zero makes the save insert instead of update.
    ''' </summary>
    Public Property a_int_idContrato_Servicio() As Integer
        Get
            Return CInt(ViewState("a_int_idContrato_Servicio"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idContrato_Servicio") = value
        End Set
    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' Clears the message and fills both lookups before any stored selection is applied to
        ' them.
        s_inicializarControles()
        If p_str.Contains("|") Then
            a_int_idRegistro = CInt(p_str.Split("|"c)(0))
            a_int_idContrato_Servicio = CInt(p_str.Split("|"c)(1))
            s_enlazarRespuesta()
        Else
            a_int_idRegistro = CInt(p_str)
        End If
    End Sub

    Private Sub s_inicializarControles()
        lbl_mensaje.Text = ""
        bus_lista.s_enlazar()
        bus_servicio.s_enlazar()
    End Sub

    Private Sub s_enlazarRespuesta()
        Dim v_contratoServicio = New contratoServicio(a_int_idContrato_Servicio, f_int_usuarioActual())
        bus_lista.ValorSeleccionado = v_contratoServicio.a_int_id_listaPrecio
        bus_servicio.ValorSeleccionado = v_contratoServicio.a_int_id_tipoServicio
    End Sub

    Protected Sub bti_guardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click
        ' A selected value of zero or less means no price list was picked, so nothing is saved and
        ' the message is shown instead.
        If bus_lista.ValorSeleccionado > 0 Then
            Dim v_contratoServicio = New contratoServicio(f_int_usuarioActual())
            v_contratoServicio.a_int_id = a_int_idContrato_Servicio
            v_contratoServicio.a_int_id_listaPrecio = bus_lista.ValorSeleccionado
            v_contratoServicio.a_int_id_tipoServicio = bus_servicio.ValorSeleccionado
            v_contratoServicio.a_int_id_contrato = a_int_idRegistro
            If a_int_idContrato_Servicio = 0 Then
                v_contratoServicio.f_strInsertar(f_str_licencia(True), f_str_empresaActual("cnt_contrato"), Nothing)
            Else
                v_contratoServicio.f_strActualizar(Nothing)
            End If
            ' Raised only after a successful save path, letting the host close the popup.
            MyBase.OnAceptar(Me, New CommandEventArgs("guardar", True))
        Else
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "noListaPrecio")
        End If
    End Sub

End Class
End Namespace
