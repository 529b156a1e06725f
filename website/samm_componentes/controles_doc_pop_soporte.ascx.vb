' Shows the support records of one work-order document in a grid and lets the user create a new
' support on another piece of equipment. s_establecerParametro is the entry point: it stores the
' document id and, only for positive ids, enables the accept button, fills the form and binds the
' grid. The equipment id read in s_mostrarControles is kept in ViewState, and every
' equipment-picker filter uses it to exclude that equipment. On accept, an empty result from
' Equipo.f_str_generarSoporte raises OnAceptar; any other result is shown as a message.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports capadatos
Imports samm_logica
Imports website.samm_web
Namespace samm_componentes
Partial Public Class controles_doc_pop_soporte
    Inherits Componente

    ''' <summary>
    ''' Backed by ViewState so the id survives postbacks such as the checkbox toggle; before it is
    ''' set, the empty entry converts to 0.
    ''' </summary>
    Public Property a_int_idEquipo() As Integer
        Get
            Return ViewState("a_int_idEquipo")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idEquipo") = value
        End Set
    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_int_idRegistro = p_str

        ' Zero or negative ids leave the button disabled and both the form and the grid unfilled.
        If a_int_idRegistro > 0 Then
            bti_aceptar.Enabled = True
            s_mostrarControles()
            s_enlazarGrilla()
        Else
            bti_aceptar.Enabled = False
        End If
    End Sub

    Private Sub s_enlazarGrilla()

        With grvDocumentos
            .DataSource = OT.f_dtt_soportes(New doc_documento_ot(a_int_idRegistro, -1))
            .DataBind()
        End With
    End Sub

    Private Sub s_mostrarControles()
        lbl_equiposSoporte.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "equiposSoporte")
        ' The hour-meter field's extra allowed character is the current culture's currency decimal
        ' separator; only when that is a comma is the client-side pulsaNumero keypress handler
        ' attached.
        ftb_horometro.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_horometro.ValidChars = "," Then
            txt_horometro.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        Dim entSalida As New doc_documento_ot(a_int_idRegistro, web.f_int_usuarioActual)
        a_int_idEquipo = entSalida.a_int_id_equipo
        Dim entEquipo As New equ_equipo(entSalida.a_int_id_equipo, web.f_int_usuarioActual)
        Dim entCat As New cat_catalogo_equipo(entEquipo.a_int_id_catalogo_equipo, web.f_int_usuarioActual)
        ' The hour-meter label, textbox and its required validator are active only when the
        ' equipment's catalog entry handles an hour meter.
        If entCat.a_bol_manejaHorometro Then
            Label4.Visible = True
            txt_horometro.Visible = True
            rfv.Enabled = True
        Else
            Label4.Visible = False
            txt_horometro.Visible = False
            rfv.Enabled = False
        End If
        fec_fecha.FechaSeleccionada = entSalida.a_dat_fecha_fh
        ' Removes the work order's own equipment from the picker, so the support must go to
        ' different equipment.
        bus_equipo.a_str_filtros = "id <> " & a_int_idEquipo
        bus_equipo.s_enlazar()
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Dim entSalida As New doc_documento_ot(a_int_idRegistro, web.f_int_usuarioActual)

        ' A hidden hour-meter field sends 0, so the text is only read when the catalog uses it.
        lbl_mensaje.Text = Equipo.f_str_generarSoporte(fec_fecha.FechaSeleccionada, _
                                                       IIf(txt_horometro.Visible, txt_horometro.Text, 0), _
                                                       bus_equipo.ValorSeleccionado(), _
                                                       entSalida.a_int_id_sucursal, _
                                                       entSalida.a_int_id_tercero_cliente, _
                                                       entSalida.a_int_id, _
                                                       web.f_str_licencia(True), _
                                                       web.f_str_empresaActual("equ_equipo"), _
                                                       web.f_str_empresaActual("doc_documento.salida"), _
                                                       web.f_str_empresaActual("doc_estadoTipoDocumento"), _
                                                       web.f_int_usuarioActual()
                                                       )
        If lbl_mensaje.Text = "" Then
            MyBase.OnAceptar(New CommandEventArgs("soporte", ""))
        Else
            ' The returned text is used as a resource key; if no resource text is found, the raw
            ' key stays in the label.
            Dim str_mensaje As String = web.f_str_textoDesdeArchivoRecurso("res_mensajes", lbl_mensaje.Text)
            If str_mensaje <> "" Then
                lbl_mensaje.Text = str_mensaje
            End If
        End If
    End Sub

    Protected Sub grvDocumentos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grvDocumentos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' An entry id of -1 means no entry document exists yet, so the link opens the entry
            ' form to create one from the exit's document, passing st=14 and the row's equipment.
            If e.Row.DataItem("id_documentoentrada") = -1 Then
                Dim entsalida As New doc_documento_salida(e.Row.DataItem("id_documentosalida"), -1)
                CType(e.Row.FindControl("hprEntrada"), HyperLink).NavigateUrl = "../../forms/doc/doc_documento_entrada.aspx?src=" & entsalida.a_int_id_documento & "&st=" & 14 & "&equ=" & e.Row.DataItem("id_equipo")
                entsalida = Nothing
                CType(e.Row.FindControl("hprEntrada"), HyperLink).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "crearEntrada")
            Else
                CType(e.Row.FindControl("hprEntrada"), HyperLink).NavigateUrl = "../../forms/doc/doc_documento_entrada.aspx?id=" & e.Row.DataItem("id_documentoentrada")
                ' Each row with an entry preselects its equipment in the picker, so the last such
                ' row bound wins.
                bus_equipo.ValorSeleccionado() = CType(e.Row.DataItem("id_equipo"), Integer)
            End If
            CType(e.Row.FindControl("hprSalida"), HyperLink).NavigateUrl = "../../forms/doc/doc_documento_salida.aspx?id=" & e.Row.DataItem("id_documentosalida")
        End If
    End Sub

    Protected Sub chc_soporte_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chc_soporte.CheckedChanged
        If chc_soporte.Checked Then
            ' Checked narrows the picker to equipment at branches flagged for support; unchecked
            ' restores the base filter that only excludes the work order's equipment.
            bus_equipo.a_str_filtros = "id <> " & a_int_idEquipo & " and ter_sucursal_paraSoporte = 1"
            bus_equipo.s_enlazar()
        Else
            bus_equipo.a_str_filtros = "id <> " & a_int_idEquipo
            bus_equipo.s_enlazar()
        End If
    End Sub

End Class
End Namespace
