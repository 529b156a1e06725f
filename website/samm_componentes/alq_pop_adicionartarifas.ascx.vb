Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samcore
Namespace samm_componentes
''' <summary>
''' Una tarifa para todas las líneas de un alquiler (alq_tarifas.aspx, bti_agregartodos): se elige la tarifa, su tipo y
''' lo incluido, y Aceptar lo devuelve a la página, que lo agrega a cada línea (s_adicionartodos).
''' </summary>
Partial Public Class controles_alq_pop_adicionartarifas
    Inherits Componente
    ''' <summary>
    ''' El parámetro es el id del alquiler. Las tarifas son los ítems "otro" con periodo de alquiler, como en la
    ''' búsqueda de tarifas de cada línea de la página.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_obj_pop.a_str_parametro = p_str
        bus_tarifa.ValorSeleccionado = 0
        bus_tarifa.a_str_filtroTemporal = "periodoalquiler>0"
        bus_tarifa.s_enlazar()
        bus_tipotarifa.ValorSeleccionado = 0
        bus_tipotarifa.s_enlazar()
        txt_horas.Text = "0"
        txt_cantidadincluida.Text = "0"
        lbl_mensaje.Text = ""
        lbl_tarifa.Text = Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "tarifa")
        lbl_tipotarifa.Text = Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "tipotarifa")
        lbl_horas.Text = Aplicacion.f_str_textoRecurso("res_campoGrilla", "alq_tarifa_horasincluidas")
        lbl_cantidadincluida.Text = Aplicacion.f_str_textoRecurso("res_campoGrilla", "alq_tarifa_cantidadincluida")
        ' la página separa lo devuelto por comas: horas y cantidad van sin decimales (la coma es el separador decimal)
        txt_horas.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false);"
        txt_cantidadincluida.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false);"
    End Sub
    ''' <summary>
    ''' Sin tarifa o sin tipo no devuelve nada y avisa; si no, "tarifa,tipo,horas,cantidad" con el comando "atodos".
    ''' </summary>
    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        lbl_mensaje.Text = ""
        If bus_tarifa.ValorSeleccionado > 0 And bus_tipotarifa.ValorSeleccionado > 0 Then
            Dim l_int_horas As Integer = If(IsNumeric(txt_horas.Text), CInt(txt_horas.Text), 0)
            Dim l_int_cantidad As Integer = If(IsNumeric(txt_cantidadincluida.Text), CInt(txt_cantidadincluida.Text), 0)
            MyBase.OnAceptar(Me, New CommandEventArgs("atodos", bus_tarifa.ValorSeleccionado & "," & bus_tipotarifa.ValorSeleccionado & "," & l_int_horas & "," & l_int_cantidad))
        Else
            lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "seleccionTipoTarifas")
        End If
    End Sub
End Class
End Namespace
