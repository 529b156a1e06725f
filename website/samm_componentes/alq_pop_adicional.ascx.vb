' Shows one existing document item in a popup, with translated labels and number-only input boxes.
' It saves the edited values back through the configuration object when the user clicks edit.
' s_establecerParametro receives the item id, fills the boxes and stores the id on the edit button
' so it is still there on the click postback. After saving, the host is told through OnAceptar
' with the command "cargarAdicional".
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports samcore
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_alq_pop_adicional
    Inherits Componente

    ''' <summary>
    ''' The parameter is the item id as text; CInt throws if it is not numeric.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        s_inicializarControles()
        s_cargarAdicional(CInt(p_str))
    End Sub

    Private Sub s_inicializarControles()
        lbl_cantidad.Text = Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "cantidad")
        lbl_descuento.Text = Aplicacion.f_str_textoRecurso("res_metadata", "doc_itemdocumento_porcdto")
        lbl_iva.Text = Aplicacion.f_str_textoRecurso("res_metadata", "doc_itemdocumento_porciva")
        lbl_item.Text = Aplicacion.f_str_textoRecurso("res_metadata", "doc_itemdocumento_itemdocumento")
        lbl_detalle.Text = Aplicacion.f_str_textoRecurso("res_metadata", "doc_itemdocumento_detalle")
        lbl_valor.Text = Aplicacion.f_str_textoRecurso("res_metadata", "doc_itemdocumento_valorunitarioplaneado")

        ' Keys are filtered in the browser with the current culture's currency decimal separator,
        ' so a typed value such as "12,5" in a comma culture is the same text CDbl parses on the
        ' server.
        txt_cantidad.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        txt_valor.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        txt_descuento.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
    End Sub

    Private Sub s_cargarAdicional(p_int_item As Integer)
        Dim adicional As New doc_itemDocumento(p_int_item, -1)

        txt_cantidad.Text = CStr(adicional.a_dbl_cantidadPlaneado)
        txt_descuento.Text = CStr(adicional.a_dbl_porcdto)
        txt_iva.Text = CStr(adicional.a_dbl_porciva)
        txt_item.Text = adicional.a_str_itemDocumento
        txt_valor.Text = CStr(adicional.a_dbl_valorUnitarioPlaneado)
        txt_detalle.Text = adicional.a_str_detalle
        ' The id is kept in CommandArgument because it is what btn_editar_Click reads back on
        ' postback.
        btn_editar.CommandArgument = CStr(p_int_item)
    End Sub

    Protected Sub btn_editar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_editar.Click
        ' Each number is parsed with CDbl in the current culture. An empty or non-numeric box
        ' makes it throw before anything is saved.
        FabricaConfiguracion.f_obj_obtenerconfiguracion.f_str_editarAdicional(CInt(btn_editar.CommandArgument), txt_item.Text, txt_detalle.Text, CDbl(txt_valor.Text), CDbl(txt_cantidad.Text), CDbl(txt_descuento.Text), CDbl(txt_iva.Text), web.f_int_usuarioActual)
        MyBase.OnAceptar(Me, New CommandEventArgs("cargarAdicional", ""))
    End Sub

End Class
End Namespace
