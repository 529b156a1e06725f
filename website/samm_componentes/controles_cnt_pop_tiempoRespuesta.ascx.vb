' Popup editor for one response-time entry of a contract. The host passes a parameter string; the
' control binds its two lookups and, when an entry id is given, loads that entry's values. On save
' it inserts or updates the entry and then notifies the host.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports website.samm_web
Imports samm_logica
Imports controles

Namespace samm_componentes
    Partial Class controles_cnt_pop_tiempoRespuesta
        Inherits Componente

#Region "Propiedades"

        Public Property a_int_idTiempoRespuesta As Integer
            Get
                Return CType(ViewState("a_int_idTiempoRespuesta"), Integer)
            End Get
            Set(value As Integer)
                ViewState("a_int_idTiempoRespuesta") = value
            End Set
        End Property


#End Region

#Region "propiedades y listas"
        ''' <summary>
        ''' The parameter is either "contract" or "contract|entry", for example "12|3" loads entry 3
        ''' of contract 12, while "12" starts a new entry (id 0) for contract 12.
        ''' </summary>
        Public Overrides Sub s_establecerParametro(p_str As String)
            MyBase.s_establecerParametro(p_str)
            ' Lookups are bound before s_enlazarRespuesta runs, so the stored selections are set
            ' on lists that already hold their items.
            s_inicializarControles()
            If p_str.Contains("|") Then
                a_int_idRegistro = CType(p_str.Split(CChar("|"))(0), Integer)
                a_int_idTiempoRespuesta = CType(p_str.Split(CChar("|"))(1), Integer)
                s_enlazarRespuesta()
            Else
                a_int_idRegistro = CType(p_str, Integer)
                a_int_idTiempoRespuesta = 0
            End If
        End Sub

#End Region

#Region "Funciones y procedimientos"

        Private Sub s_inicializarControles()
            txt_tiempo.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,true,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

            ' Only priorities whose id_tipodocumento is 2 are offered.
            bus_prioridad.a_str_filtros = "id_tipodocumento=" & 2

            bus_estrategia.s_enlazar()
            bus_prioridad.s_enlazar()
        End Sub

        Private Sub s_enlazarRespuesta()
            Dim l_cnt_respuesta As New cnt_tiempoRespuesta(a_int_idTiempoRespuesta, web.f_int_usuarioActual)
            bus_estrategia.ValorSeleccionado = l_cnt_respuesta.a_int_id_estrategiaPrioridad
            bus_prioridad.ValorSeleccionado = l_cnt_respuesta.a_int_id_prioridadDocumento
            ' The "F" format writes the integer with the culture's default decimals, for example 5
            ' becomes "5.00" under the invariant culture.
            txt_tiempo.Text = String.Format("{0:F}", l_cnt_respuesta.a_int_tiempoLimite)
        End Sub

#End Region
#Region "Eventos"
        Protected Sub bti_guardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click
            Dim l_cnt_respuesta As New cnt_tiempoRespuesta(a_int_idTiempoRespuesta, web.f_int_usuarioActual)
            l_cnt_respuesta.a_int_tiempoLimite = CInt(txt_tiempo.Text)
            l_cnt_respuesta.a_int_id_contrato = a_int_idRegistro
            l_cnt_respuesta.a_int_id_estrategiaPrioridad = bus_estrategia.ValorSeleccionado
            l_cnt_respuesta.a_int_id_prioridadDocumento = bus_prioridad.ValorSeleccionado
            ' An entry id of 0 means no entry was loaded, so a new row is inserted under the
            ' current licence and company; otherwise the loaded row is updated.
            If a_int_idTiempoRespuesta = 0 Then
                l_cnt_respuesta.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cnt_contrato"))
            Else
                l_cnt_respuesta.f_strActualizar()
            End If
            ' The host is told the save finished through the accept event with command "guardar".
            MyBase.OnAceptar(Me, New CommandEventArgs("guardar", True))

        End Sub
#End Region
    End Class

End Namespace
