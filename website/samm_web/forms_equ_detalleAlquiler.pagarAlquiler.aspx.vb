' Posts payment for the equipment rental rows checked in a grid. First it validates the hour-meter
' readings of the checked rows. It then inserts a rental payment and, on the first billed row,
' creates one pre-settlement document. For each checked row it inserts a payment detail, adds the
' equipment serial to that document, moves the rental line's last-invoice date forward, lowers its
' fine and updates the equipment hour meter. The radio list rbl_alquiler picks the mode: value 0
' bills every checked row against the document in a_int_registro under one payment, and any other
' value bills each row against its own rental document. Every call's messages are appended to one
' string, and later steps run only while that string is empty.
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI.WebControls
Imports samm_logica
Imports System.Data

Namespace samm_web
Partial Class forms_equ_detalleAlquiler
    Inherits FormularioASPX

    'DECLARACIONES DE CONTROLES

#Region "funciones"
    ''' <summary>
    ''' Returns the messages of all steps joined together, empty when everything succeeded.
    ''' p_id_preliquidacion receives the pre-settlement document id, and p_idPagoAlquiler receives
    ''' the id of the last payment inserted. When no row is checked, l_bol_continuar keeps its
    ''' default False, so nothing is written, the result is empty and both ByRef arguments keep the
    ''' values the caller passed.
    ''' </summary>
    Private Function f_str_pagarAlquiler(ByVal p_grid As GridView, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_idUsuario As Integer, ByRef p_id_preliquidacion As Integer, ByRef p_idPagoAlquiler As Integer) As String
        ' Counts billed rows; its only use is to create the pre-settlement document when the first
        ' checked row is reached.
        Dim l_int_facturados As Integer = 0
        Dim l_str_resultado As String = ""
        Dim l_doc_documentoAlquiler As New doc_documento_alquiler(a_int_registro, p_int_idUsuario)
        ' Sums stand-by charges and fines across rows, while l_dbl_ValorTotalAlquiler sums the
        ' period rental amounts; the single-document mode adds the two for the payment's billed
        ' value.
        Dim l_dbl_ValorTotal As Double = 0
        Dim l_dbl_ValorTotalAlquiler As Double = 0

        Dim l_dbl_valor, l_dbl_porcentajes, l_dbl_porcentajestandBy, l_dbl_valorstandBy As Double
        Dim l_fec_ultimaLectura, l_fec_fechaFacturar As samm_controles.fechaAvanzada
        Dim l_fec_fechaUltimaFactura As Date
        Dim l_txt_horometro, l_txt_valor, l_txt_standBy, l_txt_multa As TextBox
        Dim l_lbl_idEquipo As Label
        Dim l_drp_periodoAlquiler As DropDownList
        Dim l_chb_seleccionar As CheckBox

        Dim l_bol_manejaHorometro, l_bol_continuar As Boolean

        Dim l_int_id_equipoAjustaHorometro As Integer
        Dim l_equ_detallepagoAlquiler As equ_detallePagoAlquiler
        Dim l_equ_detalleAlquiler As equ_detalleAlquiler
        Dim l_equ_equipo As equ_equipo
        Dim l_cat_catalogoEquipo As cat_catalogo_equipo
        Dim l_equ_pagoAlquiler As New equ_pagoAlquiler(p_int_idUsuario)
        Dim l_dtv_dataView As DataView
        ' The invoice date and the expected payment date both take the single date chosen in
        ' fec_fechaFactura.
        l_equ_pagoAlquiler.a_dat_fecha_factura_ff = fec_fechaFactura.FechaSeleccionada
        l_equ_pagoAlquiler.a_dat_fechaEsperadaPago_ff = fec_fechaFactura.FechaSeleccionada
        'LLENO EL VALOR EN 0 SI EL MISMO ESTA VACIO
        For Each gvr_row As GridViewRow In p_grid.Rows
            l_chb_seleccionar = CType(gvr_row.FindControl("chb_seleccionar"), CheckBox)
            If l_chb_seleccionar.Checked = True Then
                l_txt_horometro = CType(gvr_row.FindControl("txt_horometro"), TextBox)
                l_lbl_idEquipo = CType(gvr_row.FindControl("lbl_idEquipo"), Label)
                l_fec_ultimaLectura = CType(gvr_row.FindControl("fec_ultimaLectura"), samm_controles.fechaAvanzada)
                ' Assigning 0 to Text stores "0", so the IsNumeric checks on this box in the
                ' billing loops pass for every checked row left blank.
                If l_txt_horometro.Text = "" Then
                    l_txt_horometro.Text = 0
                End If
                ' Loads the equipment and then its catalog only to learn whether this equipment
                ' tracks an hour meter; readings are validated only for those that do.
                l_bol_manejaHorometro = New cat_catalogo_equipo(New equ_equipo(l_lbl_idEquipo.Text).a_int_id_catalogo_equipo).a_bol_manejaHorometro

                If l_bol_manejaHorometro Then
                    l_str_resultado += Equipo.f_str_horometroValido(l_txt_horometro.Text, l_lbl_idEquipo.Text, l_fec_ultimaLectura.FechaSeleccionada)
                End If

                ' l_str_resultado only grows here, so once any checked row fails validation the
                ' flag stays False for every later row and all billing below is skipped.
                l_bol_continuar = (l_str_resultado = "")
            End If
        Next

        If l_bol_continuar Then
            ' A selected value of 0 means all checked rows belong to the document in
            ' a_int_registro; any other value sends control to the per-document loop further down.
            If CDbl(rbl_alquiler.SelectedValue) = 0 Then
                l_equ_pagoAlquiler.a_int_id_documento_alquiler = a_int_registro
                l_equ_pagoAlquiler.a_str_numeroFactura = txt_numFactura.Text
                l_equ_pagoAlquiler.a_str_pagoAlquiler = txt_numFactura.Text
                ' The payment is inserted before the rows so that its generated id, read next, can
                ' be stored on every payment detail.
                l_str_resultado += l_equ_pagoAlquiler.f_strInsertar(p_str_uid, p_str_eid)
                p_idPagoAlquiler = l_equ_pagoAlquiler.a_int_id
                ' Equipment lines still to invoice for this document; the view is re-filtered per
                ' row to find the rental line of that row's equipment.
                l_dtv_dataView = New DataView(f_dtt_equiposXfacturar(a_int_registro, p_str_eid))

                For Each gvr_row As GridViewRow In p_grid.Rows
                    l_chb_seleccionar = CType(gvr_row.FindControl("chb_seleccionar"), CheckBox)
                    If l_chb_seleccionar.Checked = True Then
                        l_int_facturados += 1
                        If l_int_facturados = 1 Then
                            ' Only the first checked row creates the pre-settlement document, and
                            ' every later row adds its serial to that same document.
                            p_id_preliquidacion = doc_Alquiler.f_int_crearPRE(l_doc_documentoAlquiler, p_int_idUsuario, bus_sucursal.ValorSeleccionado, p_str_eid, p_str_uid)
                        End If
                        l_equ_detallepagoAlquiler = New equ_detallePagoAlquiler(p_int_idUsuario)

                        l_txt_valor = CType(gvr_row.FindControl("txt_valor"), TextBox)

                        ' Implicit conversion from the text box to Double under the current
                        ' culture; the box's text must parse as a number.
                        l_dbl_valor = l_txt_valor.Text
                        l_txt_standBy = CType(gvr_row.FindControl("txt_standBy"), TextBox)
                        l_fec_fechaFacturar = CType(gvr_row.FindControl("fec_fechaFacturar"), samm_controles.fechaAvanzada)
                        l_fec_fechaUltimaFactura = CType(gvr_row.FindControl("fec_fechaUltimaFactura"), samm_controles.fechaAvanzada).FechaSeleccionada
                        l_dbl_valorstandBy = CDbl(CType(gvr_row.FindControl("lbl_valorStandBy"), Label).Text)
                        l_lbl_idEquipo = CType(gvr_row.FindControl("lbl_idEquipo"), Label)
                        l_drp_periodoAlquiler = CType(gvr_row.FindControl("drp_periodoAlquiler"), DropDownList)

                        ' Period rental amount from f_dbl_totalXPeriodo, given the base value, the
                        ' selected period item, the date range from last invoice to billing date,
                        ' the stand-by quantity, the equipment id, the hour meter (0 when not
                        ' numeric) and the row's hidden id.
                        l_dbl_porcentajes = f_dbl_totalXPeriodo(l_dbl_valor, New doc_itemDocumento(l_drp_periodoAlquiler.SelectedValue), l_fec_fechaUltimaFactura, l_fec_fechaFacturar.FechaSeleccionada, CDbl(l_txt_standBy.Text), CType(CType(gvr_row.FindControl("lbl_idEquipo"), Label).Text, Integer), If(IsNumeric(CType(gvr_row.FindControl("txt_horometro"), TextBox).Text), CDbl(CType(gvr_row.FindControl("txt_horometro"), TextBox).Text), 0), CType(CType(gvr_row.FindControl("hdd_id"), HiddenField).Value, Integer))

                        l_dbl_ValorTotalAlquiler += l_dbl_porcentajes
                        ' Stand-by charge is quantity times unit value, e.g. 2 stand-by units at
                        ' 50 give 100; with a fine of 30 this row adds 130 to l_dbl_ValorTotal.
                        l_dbl_porcentajestandBy = CDbl(l_txt_standBy.Text) * l_dbl_valorstandBy
                        l_dbl_ValorTotal += l_dbl_porcentajestandBy
                        l_txt_multa = CType(gvr_row.FindControl("txt_multa"), TextBox)
                        l_dbl_ValorTotal += CDbl(l_txt_multa.Text)

                        l_equ_detallepagoAlquiler.a_bol_facturado = True
                        l_equ_detallepagoAlquiler.a_dat_fechaFin_ff = l_fec_fechaFacturar.FechaSeleccionada
                        l_equ_detallepagoAlquiler.a_dat_fechaInicial_ff = l_fec_fechaUltimaFactura
                        ' The detail value holds rental plus stand-by only, e.g. 1000 + 100 =
                        ' 1100, while the fine is stored apart in a_dbl_valorMulta.
                        l_equ_detallepagoAlquiler.a_dbl_valor = l_dbl_porcentajes + l_dbl_porcentajestandBy
                        l_equ_detallepagoAlquiler.a_dbl_valorMulta = CDbl(l_txt_multa.Text)
                        l_equ_detallepagoAlquiler.a_int_id_documento = p_id_preliquidacion
                        l_equ_detallepagoAlquiler.a_int_id_equipo = CType(gvr_row.FindControl("lbl_idEquipo"), Label).Text

                        l_txt_horometro = CType(gvr_row.FindControl("txt_horometro"), TextBox)
                        l_equ_detallepagoAlquiler.a_int_id_pagoAlquiler = l_equ_pagoAlquiler.a_int_id
                        l_equ_detallepagoAlquiler.a_str_detallePagoAlquiler = ""
                        ' The detail is inserted here, before its a_dbl_horometro is assigned
                        ' further down.
                        l_str_resultado += l_equ_detallepagoAlquiler.f_strInsertar(p_str_uid, p_str_eid)

                        ' Numeric filter on equipment id, so each row finds only its own pending
                        ' rental line.
                        l_dtv_dataView.RowFilter = "id_equipo=" & l_equ_detallepagoAlquiler.a_int_id_equipo
                        l_equ_equipo = New equ_equipo(l_equ_detallepagoAlquiler.a_int_id_equipo, p_int_idUsuario)
                        If l_dtv_dataView.Count >= 1 Then
                            ' When several pending lines match, only the first one is updated.
                            l_equ_detalleAlquiler = New equ_detalleAlquiler(l_dtv_dataView.ToTable.Rows(0).Item("id"), p_int_idUsuario)

                            ' A fine is reduced only while one is outstanding, e.g. 50 pending
                            ' with 30 billed leaves 20.
                            If l_equ_detalleAlquiler.a_dbl_valorMulta > 0 Then
                                l_equ_detalleAlquiler.a_dbl_valorMulta -= l_equ_detallepagoAlquiler.a_dbl_valorMulta
                            End If

                            ' Setting the last-invoice date to this billing end date makes the
                            ' next billing period start where this one stopped.
                            l_equ_detalleAlquiler.a_dat_fechaUltimaFactura_fh = l_equ_detallepagoAlquiler.a_dat_fechaFin_ff

                            l_cat_catalogoEquipo = New cat_catalogo_equipo(l_equ_equipo.a_int_id_catalogo_equipo, web.f_int_usuarioActual())
                            ' Adds the equipment serial to the pre-settlement document for value
                            ' plus fine (1100 + 30 = 1130 in the example above), described by the
                            ' resource label joined with the catalog name.
                            l_str_resultado += Alquiler.f_str_insertarSerialADocumento(
                                l_equ_equipo, p_id_preliquidacion, l_equ_detallepagoAlquiler.a_dbl_valor + l_equ_detallepagoAlquiler.a_dbl_valorMulta, l_equ_detallepagoAlquiler,
                                web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoAlquiler") & " - " & l_cat_catalogoEquipo.a_str_catalogo & " ",
                                CDbl(CType(gvr_row.FindControl("drp_periodoAlquiler"), DropDownList).SelectedValue), CType(CType(gvr_row.FindControl("hdd_id"), HiddenField).Value, Integer), _
                                CDbl(CType(gvr_row.FindControl("txt_standBy"), TextBox).Text), If(IsNumeric(l_txt_horometro.Text), CDbl(l_txt_horometro.Text), 0), l_dbl_valor, l_fec_fechaUltimaFactura, p_int_idUsuario, p_str_eid, p_str_uid
                            )

                            l_str_resultado += l_equ_detalleAlquiler.f_strActualizar()
                        Else
                            ' This marker makes l_str_resultado non-empty, which later blocks
                            ' adding elements and totalizing the pre-settlement document.
                            l_str_resultado += "noActualizaDetalleAlquiler"
                        End If


                        ' For numeric readings on hour-meter equipment, the reading is stored on
                        ' the equipment only when a reading date was chosen.
                        If IsNumeric(l_txt_horometro.Text) And l_txt_horometro.Text <> "" Then
                            If New cat_catalogo_equipo(l_equ_equipo.a_int_id_catalogo_equipo).a_bol_manejaHorometro Then
                                l_equ_detallepagoAlquiler.a_dbl_horometro = CDbl(l_txt_horometro.Text)
                                l_fec_ultimaLectura = DirectCast(gvr_row.FindControl("fec_ultimaLectura"), samm_controles.fechaAvanzada)
                                ' 1/1/1900 acts as the "no date" value; a reading dated on or
                                ' before it is not accepted.
                                If l_fec_ultimaLectura.FechaSeleccionada > #1/1/1900# Then
                                    l_equ_equipo.a_dbl_horometroActual = l_equ_detallepagoAlquiler.a_dbl_horometro
                                    l_equ_equipo.a_dat_ultimaLectura_fh = l_fec_ultimaLectura.FechaSeleccionada

                                    l_str_resultado += Equipo.f_str_actualizarHorometro(l_equ_equipo.a_int_id, 0, l_equ_equipo.a_dbl_horometroActual, l_equ_equipo.a_dat_ultimaLectura_fh, p_int_idUsuario, enu_tipoTraza.trazaHorometroAlquiler, "", l_int_id_equipoAjustaHorometro, a_int_registro)
                                Else
                                    ' Plain assignment: this message replaces every message
                                    ' gathered so far rather than being appended.
                                    l_str_resultado = "fechaInvalidaParaHorometro"
                                End If

                            End If
                        Else
                            ' For a non-numeric reading, the equipment's current hour meter is
                            ' passed back unchanged with the 1/1/1900 date, and the detail's
                            ' reading is zeroed.
                            l_str_resultado += Equipo.f_str_actualizarHorometro(l_equ_equipo.a_int_id, 0, l_equ_equipo.a_dbl_horometroActual, #1/1/1900#, p_int_idUsuario, enu_tipoTraza.trazaHorometroAlquiler, "", l_int_id_equipoAjustaHorometro, a_int_registro)
                            l_equ_detallepagoAlquiler.a_dbl_horometro = 0
                        End If
                    End If
                Next


                ' l_str_resultado is empty at this point, so assigning the result of
                ' f_str_agregarElementosPRE loses nothing and a failure there stops totalizing.
                If p_id_preliquidacion > 0 And l_str_resultado = "" Then
                    l_str_resultado = f_str_agregarElementosPRE(p_id_preliquidacion)
                End If

                If p_id_preliquidacion > 0 And l_str_resultado = "" Then
                    l_str_resultado += Documento.f_str_totalizarDocumento(p_id_preliquidacion, True, p_str_eid, p_int_idUsuario)
                    ' Billed value is stand-by plus fines plus rental, e.g. 130 + 1500 = 1630 for
                    ' two rows with rental amounts 1000 and 500.
                    l_equ_pagoAlquiler.a_dbl_valorFacturado = l_dbl_ValorTotal + l_dbl_ValorTotalAlquiler
                    ' Only the rental portion lowers the receivable, and only when a positive
                    ' receivable exists; with 2000 pending and 1500 rental, 500 remains.
                    If l_equ_pagoAlquiler.a_dbl_valorPorCobrar > 0 Then
                        l_equ_pagoAlquiler.a_dbl_valorPorCobrar -= l_dbl_ValorTotalAlquiler
                    End If
                    l_str_resultado += l_equ_pagoAlquiler.f_strActualizar
                End If
            Else
                ' This loop skips unchecked rows. Each checked row inserts a payment through the
                ' same object for its own rental document and then updates it with that row's
                ' amounts.
                For Each gvr_row As GridViewRow In p_grid.Rows
                    ' Same rule as the single-document mode: unchecked rows are ignored entirely.
                    If Not CType(gvr_row.FindControl("chb_seleccionar"), CheckBox).Checked Then Continue For
                    Dim l_lbl_idDocumentoAlquiler As Label = CType(gvr_row.FindControl("lbl_idAlquiler"), Label)
                    Dim l_lbl_id_catalogo As Label = CType(gvr_row.FindControl("lbl_id_catalogo"), Label)
                    ' Each row points the shared payment object at the rental document shown in
                    ' that row.
                    l_equ_pagoAlquiler.a_int_id_documento_alquiler = CInt(l_lbl_idDocumentoAlquiler.Text)
                    l_equ_pagoAlquiler.a_str_numeroFactura = txt_numFactura.Text
                    l_equ_pagoAlquiler.a_str_pagoAlquiler = txt_numFactura.Text
                    ' p_idPagoAlquiler is overwritten on every row, so the caller receives the id
                    ' from the last checked row.
                    l_str_resultado += l_equ_pagoAlquiler.f_strInsertar(p_str_uid, p_str_eid)
                    p_idPagoAlquiler = l_equ_pagoAlquiler.a_int_id
                    ' The pending equipment lines are loaded from this row's own rental document,
                    ' not from a_int_registro.
                    Dim l_dtv_dataView2 As New DataView(f_dtt_equiposXfacturar(CInt(l_lbl_idDocumentoAlquiler.Text), p_str_eid))
                    If CType(gvr_row.FindControl("chb_seleccionar"), CheckBox).Checked = True Then
                        l_int_facturados += 1
                        If l_int_facturados = 1 Then
                            ' The pre-settlement document is still created only once, so checked
                            ' rows from different rental documents all add their serials to that
                            ' one document.
                            p_id_preliquidacion = doc_Alquiler.f_int_crearPRE(l_doc_documentoAlquiler, p_int_idUsuario, bus_sucursal.ValorSeleccionado, p_str_eid, p_str_uid)
                        End If
                        l_equ_detallepagoAlquiler = New equ_detallePagoAlquiler(p_int_idUsuario)

                        l_txt_valor = CType(gvr_row.FindControl("txt_valor"), TextBox)
                        l_dbl_valor = l_txt_valor.Text
                        l_txt_standBy = CType(gvr_row.FindControl("txt_standBy"), TextBox)
                        l_fec_fechaFacturar = CType(gvr_row.FindControl("fec_fechaFacturar"), samm_controles.fechaAvanzada)
                        l_fec_fechaUltimaFactura = CType(gvr_row.FindControl("fec_fechaUltimaFactura"), samm_controles.fechaAvanzada).FechaSeleccionada
                        l_dbl_valorstandBy = CDbl(CType(gvr_row.FindControl("lbl_valorStandBy"), Label).Text)
                        l_lbl_idEquipo = CType(gvr_row.FindControl("lbl_idEquipo"), Label)
                        Dim l_drp_periodoAlquilerXActivo As DropDownList = CType(gvr_row.FindControl("drp_periodoAlquiler"), DropDownList)
                        Dim l_int_valor As Integer = CInt(l_drp_periodoAlquilerXActivo.SelectedValue)

                        ' Same period rental calculation as in the single-document mode, with this
                        ' row's controls.
                        l_dbl_porcentajes = f_dbl_totalXPeriodo(l_dbl_valor, New doc_itemDocumento(l_drp_periodoAlquilerXActivo.SelectedValue), l_fec_fechaUltimaFactura, l_fec_fechaFacturar.FechaSeleccionada, CDbl(l_txt_standBy.Text), CType(CType(gvr_row.FindControl("lbl_idEquipo"), Label).Text, Integer), If(IsNumeric(CType(gvr_row.FindControl("txt_horometro"), TextBox).Text), CDbl(CType(gvr_row.FindControl("txt_horometro"), TextBox).Text), 0), CType(CType(gvr_row.FindControl("hdd_id"), HiddenField).Value, Integer))

                        l_dbl_ValorTotalAlquiler += l_dbl_porcentajes
                        l_dbl_porcentajestandBy = CDbl(l_txt_standBy.Text) * l_dbl_valorstandBy
                        l_dbl_ValorTotal += l_dbl_porcentajestandBy
                        l_txt_multa = CType(gvr_row.FindControl("txt_multa"), TextBox)
                        l_dbl_ValorTotal += CDbl(l_txt_multa.Text)

                        l_equ_detallepagoAlquiler.a_bol_facturado = True
                        l_equ_detallepagoAlquiler.a_dat_fechaFin_ff = l_fec_fechaFacturar.FechaSeleccionada
                        l_equ_detallepagoAlquiler.a_dat_fechaInicial_ff = l_fec_fechaUltimaFactura
                        ' Detail value is rental plus stand-by; the fine goes into
                        ' a_dbl_valorMulta on the next line.
                        l_equ_detallepagoAlquiler.a_dbl_valor = l_dbl_porcentajes + l_dbl_porcentajestandBy
                        l_equ_detallepagoAlquiler.a_dbl_valorMulta = CDbl(l_txt_multa.Text)
                        l_equ_detallepagoAlquiler.a_int_id_documento = p_id_preliquidacion
                        l_equ_detallepagoAlquiler.a_int_id_equipo = CType(gvr_row.FindControl("lbl_idEquipo"), Label).Text
                        l_equ_equipo = New equ_equipo(l_equ_detallepagoAlquiler.a_int_id_equipo, p_int_idUsuario)
                        l_txt_horometro = CType(gvr_row.FindControl("txt_horometro"), TextBox)
                        l_equ_detallepagoAlquiler.a_int_id_pagoAlquiler = l_equ_pagoAlquiler.a_int_id
                        l_equ_detallepagoAlquiler.a_str_detallePagoAlquiler = ""

                        l_str_resultado += l_equ_detallepagoAlquiler.f_strInsertar(p_str_uid, p_str_eid)
                        ' Filtered by equipment id so the row updates its own line within its own
                        ' document.
                        l_dtv_dataView2.RowFilter = "id_equipo=" & l_equ_detallepagoAlquiler.a_int_id_equipo
                        l_equ_equipo = New equ_equipo(l_equ_detallepagoAlquiler.a_int_id_equipo, p_int_idUsuario)
                        If l_dtv_dataView2.Count >= 1 Then
                            l_equ_detalleAlquiler = New equ_detalleAlquiler(l_dtv_dataView2.ToTable.Rows(0).Item("id"), p_int_idUsuario)

                            If l_equ_detalleAlquiler.a_dbl_valorMulta > 0 Then
                                l_equ_detalleAlquiler.a_dbl_valorMulta -= l_equ_detallepagoAlquiler.a_dbl_valorMulta
                            End If

                            l_equ_detalleAlquiler.a_dat_fechaUltimaFactura_fh = l_equ_detallepagoAlquiler.a_dat_fechaFin_ff

                            l_cat_catalogoEquipo = New cat_catalogo_equipo(l_equ_equipo.a_int_id_catalogo_equipo, web.f_int_usuarioActual())
                            ' The equipment passed here is loaded again from the rental line's
                            ' equipment id, and the amount is the detail value plus fine, as in
                            ' the single-document mode.
                            l_str_resultado += Alquiler.f_str_insertarSerialADocumento(New equ_equipo(l_equ_detalleAlquiler.a_int_id_equipo, p_int_idUsuario), p_id_preliquidacion, l_equ_detallepagoAlquiler.a_dbl_valor + l_equ_detallepagoAlquiler.a_dbl_valorMulta, l_equ_detallepagoAlquiler,
                                web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoAlquiler") & " - " & l_cat_catalogoEquipo.a_str_catalogo & " ",
                                CDbl(CType(gvr_row.FindControl("drp_periodoAlquiler"), DropDownList).SelectedValue), CType(CType(gvr_row.FindControl("hdd_id"), HiddenField).Value, Integer),
                                CDbl(CType(gvr_row.FindControl("txt_standBy"), TextBox).Text), If(IsNumeric(l_txt_horometro.Text), CDbl(l_txt_horometro.Text), 0), l_dbl_valor, l_fec_fechaUltimaFactura, p_int_idUsuario, p_str_eid, p_str_uid
                            )
                            ' Saves the lowered fine and the new last-invoice date of the rental
                            ' line.
                            l_str_resultado += l_equ_detalleAlquiler.f_strActualizar()
                        Else
                            l_str_resultado += "noActualizaDetalleAlquiler"
                        End If


                        If IsNumeric(l_txt_horometro.Text) And l_txt_horometro.Text <> "" Then
                            If New cat_catalogo_equipo(l_equ_equipo.a_int_id_catalogo_equipo).a_bol_manejaHorometro Then
                            l_equ_detallepagoAlquiler.a_dbl_horometro = CDbl(l_txt_horometro.Text)
                            l_fec_ultimaLectura = DirectCast(gvr_row.FindControl("fec_ultimaLectura"), samm_controles.fechaAvanzada)
                            If l_fec_ultimaLectura.FechaSeleccionada > #1/1/1900# Then
                                l_equ_equipo.a_dbl_horometroActual = l_equ_detallepagoAlquiler.a_dbl_horometro
                                l_equ_equipo.a_dat_ultimaLectura_fh = l_fec_ultimaLectura.FechaSeleccionada

                                l_str_resultado += Equipo.f_str_actualizarHorometro(l_equ_equipo.a_int_id, 0, l_equ_equipo.a_dbl_horometroActual, l_equ_equipo.a_dat_ultimaLectura_fh, p_int_idUsuario, enu_tipoTraza.trazaHorometroAlquiler, "", l_int_id_equipoAjustaHorometro, a_int_registro)
                            Else
                                ' As above, this assignment discards any messages already
                                ' collected for earlier rows.
                                l_str_resultado = "fechaInvalidaParaHorometro"
                            End If
                            End If


                        Else
                            ' Non-numeric reading: current meter value is resent with the 1/1/1900
                            ' date and the detail reading is set to 0.
                            l_str_resultado += Equipo.f_str_actualizarHorometro(l_equ_equipo.a_int_id, 0, l_equ_equipo.a_dbl_horometroActual, #1/1/1900#, p_int_idUsuario, enu_tipoTraza.trazaHorometroAlquiler, "", l_int_id_equipoAjustaHorometro, a_int_registro)
                            l_equ_detallepagoAlquiler.a_dbl_horometro = 0
                        End If
                    End If

                    ' Each update writes only this row's billed amount and lowers the receivable by
                    ' this row's rental portion.
                    l_equ_pagoAlquiler.a_dbl_valorFacturado = l_equ_detallepagoAlquiler.a_dbl_valor + l_equ_detallepagoAlquiler.a_dbl_valorMulta
                    ' The receivable drops by this row's rental amount only, not by its stand-by
                    ' or fine, and only while it is positive.
                    If l_equ_pagoAlquiler.a_dbl_valorPorCobrar > 0 Then
                        l_equ_pagoAlquiler.a_dbl_valorPorCobrar -= l_dbl_porcentajes
                    End If
                    ' This update runs for every checked row whether or not earlier steps added
                    ' messages to l_str_resultado.
                    l_str_resultado += l_equ_pagoAlquiler.f_strActualizar
                Next
            End If

        End If
        ' An empty string tells the caller that validation, inserts, updates and totalizing all
        ' reported no message.
        Return l_str_resultado
    End Function
#End Region
End Class
End Namespace
