' The partial page class bills rental lines. It spreads an invoiced amount across the selected
' grid rows, checks the billing dates in both grids, and posts non-serialized rental charges to a
' pre-invoice (PRE) document. s_calcularParciales sums a period total for each selected row,
' together with stand-by and fine amounts, and then rewrites each row's txt_valor with its share
' of what remains. f_str_evaluarFechasGrilla joins the date-comparison messages from the equipment
' grid and the non-serialized grid. f_str_pagarAlquilerNoserializados creates the PRE if needed,
' moves each selected rental detail's last billing date forward, and inserts document items and
' liquidation details from a table filled per row. All three find row controls by fixed IDs, so
' the grid templates must keep those names.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web.web

Namespace samm_web
Partial Class forms_equ_detalleAlquiler
    Inherits FormularioASPX


    ''' <summary>
    ''' Grid of rental details keyed by equipment; only the date check reads it, through
    ''' lbl_idEquipo and equ_equipo.
    ''' </summary>
    Protected WithEvents grd_detalleAlquiler As System.Web.UI.WebControls.GridView
    ''' <summary>
    ''' Grid of non-serialized rental lines keyed by catalog id; the date check reads it, and it is
    ''' the grid passed to the billing routines.
    ''' </summary>
    Protected WithEvents grd_noSerializados As System.Web.UI.WebControls.GridView

    ''' <summary>
    ''' Calcula el valro proporcional de los valores unitarios para las unidades que se van a facturar
    ''' considerando los días de diferencia.
    ''' </summary>
    ''' <param name="p_dbl_valorFatura">Valor que se va a repartir.</param>
    ''' <param name="p_grid">Grid de donde se van a tomar los productos.</param>
    Private Sub s_calcularParciales(ByVal p_dbl_valorFatura As Double, ByVal p_grid As GridView)

        ' Accumulates the stand-by charges (units × unit price) and the fines of the selected
        ' rows. This amount is taken out of the invoice before the rest is shared out.
        Dim l_dbl_valorStandBy As Double = 0
        ' Denominator of the share-out: the sum of what f_dbl_totalXPeriodo returns for each
        ' selected row.
        Dim l_dbl_totalPeriodo As Double = 0

        ' This one variable points in turn at txt_valor, txt_standBy and txt_multa, so the order
        ' of reads in the first loop matters.
        Dim l_txt_valor As TextBox

        Dim l_fec_fechaFacturar As samm_controles.fechaAvanzada

        Dim l_dbl_valorRepartir As Double

        For Each ff_par_grdLinea As GridViewRow In p_grid.Rows

            If CType(ff_par_grdLinea.FindControl("chb_seleccionar"), CheckBox).Checked Then

                l_txt_valor = CType(ff_par_grdLinea.FindControl("txt_valor"), TextBox)

                Dim l_datFechaFactura As Date

                ' The row value must be read before the variable is repointed to the stand-by
                ' textbox on the next step.
                Dim l_db_valor As Double = CDbl(l_txt_valor.Text)

                ' From here until the fine is read, l_txt_valor.Text is the stand-by unit count.
                ' It is used both in the period call and in the stand-by charge.
                l_txt_valor = CType(ff_par_grdLinea.FindControl("txt_standBy"), TextBox)

                l_fec_fechaFacturar = CType(ff_par_grdLinea.FindControl("fec_fechaFacturar"), samm_controles.fechaAvanzada)

                l_datFechaFactura = CType(ff_par_grdLinea.FindControl("fec_fechaUltimaFactura"), samm_controles.fechaAvanzada).FechaSeleccionada

                Dim l_dbl_valorStandByUnidad As Double = CDbl(CType(ff_par_grdLinea.FindControl("lbl_valorStandBy"), Label).Text)

                Dim dff_drp_periodoAlquiler As DropDownList = CType(ff_par_grdLinea.FindControl("drp_periodoAlquiler"), DropDownList)

                ' The period total is built from the row value, an item holding the selected
                ' rental period, the last-billed and to-bill dates, the stand-by count, the
                ' equipment id, the hour-meter reading and the detail id.
                l_dbl_totalPeriodo += f_dbl_totalXPeriodo(l_db_valor, _
                                                          New doc_itemDocumento(CInt(dff_drp_periodoAlquiler.SelectedValue), 0), _
                                                          l_datFechaFactura, _
                                                          l_fec_fechaFacturar.FechaSeleccionada, _
                                                          CDbl(l_txt_valor.Text), _
                                                          CInt(CType(ff_par_grdLinea.FindControl("lbl_idEquipo"), Label).Text), _
                                                          CDbl(CType(ff_par_grdLinea.FindControl("txt_horometro"), TextBox).Text), _
                                                          CInt(CType(ff_par_grdLinea.FindControl("hdd_id"), HiddenField).Value))

                ' Stand-by charge is units times the unit price from lbl_valorStandBy, for example
                ' 2 × 50 = 100.
                l_dbl_valorStandBy += CDbl(l_txt_valor.Text) * l_dbl_valorStandByUnidad

                l_txt_valor = CType(ff_par_grdLinea.FindControl("txt_multa"), TextBox)

                ' The fine is withheld from the shared amount in full, like the stand-by charge.
                l_dbl_valorStandBy += CDbl(l_txt_valor.Text)

            End If

        Next

        ' Example: an invoice of 1000, a stand-by charge of 100 and a fine of 20 leave 880 to
        ' share among the rows.
        l_dbl_valorRepartir = p_dbl_valorFatura - l_dbl_valorStandBy

        For Each ff_par_grdLinea As GridViewRow In p_grid.Rows

            If CType(ff_par_grdLinea.FindControl("chb_seleccionar"), CheckBox).Checked Then

                l_txt_valor = CType(ff_par_grdLinea.FindControl("txt_valor"), TextBox)

                Dim l_db_valor As Double = CDbl(l_txt_valor.Text)

                ' The weight is the row's current txt_valor, not its period total. If the period
                ' totals add up to 800, a row worth 300 becomes 300 × 880 / 800 = 330, rounded to
                ' m_int_decimales. Only selected rows reach this division.
                l_txt_valor.Text = Math.Round(l_db_valor * l_dbl_valorRepartir / l_dbl_totalPeriodo, m_int_decimales)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Valida las fechas de las grillas de detalles y devuelve los mensajes de las fechas inválidas.
    ''' </summary>
    Private Function f_str_evaluarFechasGrilla() As String

        ' Collects one piece of text per checked row that has a billing date, built up across both
        ' grids.
        Dim l_str_mensaje As String = ""

        For Each ff_par_grdLinea As GridViewRow In grd_detalleAlquiler.Rows

            Dim l_chb_seleccionar As CheckBox = CType(ff_par_grdLinea.FindControl("chb_seleccionar"), CheckBox)

            ' Rows are skipped when they are unchecked or when their checkbox carries the
            ' "invisible" CSS class. Both conditions are evaluated because the plain And does not
            ' short-circuit.
            If l_chb_seleccionar.Checked And l_chb_seleccionar.CssClass <> "invisible" Then

                Dim l_lbl_temp As Label = CType(ff_par_grdLinea.FindControl("lbl_idEquipo"), Label)

                Dim l_fec_fechaFacturar As samm_controles.fechaAvanzada

                l_fec_fechaFacturar = CType(ff_par_grdLinea.FindControl("fec_fechaFacturar"), samm_controles.fechaAvanzada)

                ' The equipment is loaded only to put its serial in the message, and it is loaded
                ' even when no billing date is set.
                Dim l_equ_equipo As New equ_equipo(CInt(l_lbl_temp.Text), web.f_int_usuarioActual())

                ' No comparison is made when the billing date is Nothing or equals 01/01/1900.
                If l_fec_fechaFacturar.FechaSeleccionada <> Nothing And l_fec_fechaFacturar.FechaSeleccionada <> "01/01/1900" Then

                    ' The last-billed date and the billing date go to
                    ' Alquiler.f_compararFechasInicioFin together with a ready message ending in
                    ' <br>. Its result is appended, so several failures stack as HTML lines.
                    l_str_mensaje += Alquiler.f_compararFechasInicioFin(CType(ff_par_grdLinea.FindControl("fec_fechaUltimaFactura"), samm_controles.fechaAvanzada).FechaSeleccionada, _
                                                                        l_fec_fechaFacturar.FechaSeleccionada, _
                                                                        f_str_textoDesdeArchivoRecurso("res_mensajes", "fechaInvalida") + " - " + _
                                                                        f_str_textoDesdeArchivoRecurso("res_campoGrilla", "equ_equipo_equipo_serial") + ": " + _
                                                                        l_equ_equipo.a_str_equipo_serial + "<br>")

                End If

            End If

        Next

        ' Same pass for the non-serialized rows, identified by lbl_idcatalogo instead of an
        ' equipment id.
        For Each ff_par_grdLinea As GridViewRow In grd_noSerializados.Rows

            Dim l_chb_seleccionar As CheckBox = CType(ff_par_grdLinea.FindControl("chb_seleccionar"), CheckBox)

            If l_chb_seleccionar.Checked And l_chb_seleccionar.CssClass <> "invisible" Then


                Dim l_lbl_temp As Label = CType(ff_par_grdLinea.FindControl("lbl_idcatalogo"), Label)

                Dim l_fec_fechaFacturar As samm_controles.fechaAvanzada

                l_fec_fechaFacturar = CType(ff_par_grdLinea.FindControl("fec_fechaFacturar"), samm_controles.fechaAvanzada)

                ' The catalog entry supplies the name shown in the message for this row.
                Dim lc_cat_referencia As New cat_catalogo(CInt(l_lbl_temp.Text), web.f_int_usuarioActual())

                If l_fec_fechaFacturar.FechaSeleccionada <> Nothing And l_fec_fechaFacturar.FechaSeleccionada <> "01/01/1900" Then


                    ' Uses doc_Alquiler for the comparison. The label comes from the same serial
                    ' resource key as the equipment grid, followed by the catalog name.
                    l_str_mensaje += doc_Alquiler.f_compararFechasInicioFin(CType(ff_par_grdLinea.FindControl("fec_fechaUltimaFactura"), samm_controles.fechaAvanzada).FechaSeleccionada, _
                                                                            l_fec_fechaFacturar.FechaSeleccionada, _
                                                                            f_str_textoDesdeArchivoRecurso("res_mensajes", "fechaInvalida") + " - " + _
                                                                            f_str_textoDesdeArchivoRecurso("res_campoGrilla", "equ_equipo_equipo_serial") + ": " + _
                                                                            lc_cat_referencia.a_str_catalogo + "<br>")

                End If

            End If

        Next

        ' Callers get the joined text of both grids.
        Return l_str_mensaje

    End Function

    ''' <summary>
    ''' Registra en la base de datos los cobros de alquileres no serializados.
    ''' </summary>
    ''' <param name="p_grid">Grilla origen</param>
    ''' <param name="p_int_idPRE">Identificador de la PRE.</param>
    ''' <param name="p_int_idUsuario">Identificador del usuario conectado.</param>
    ''' <param name="p_int_idPagoAlq">Identificador del pago de Alquileres N.Serializados a cobrar.</param>    
    Private Function f_str_pagarAlquilerNoserializados(ByVal p_grid As GridView, _
                                                       ByVal p_str_eid As String, _
                                                       ByVal p_str_uid As String, _
                                                       ByVal p_int_idUsuario As Integer, _
                                                       ByRef p_int_idPRE As Integer, _
                                                       ByRef p_int_idPagoAlq As Integer) As String

        ' Collects the text returned by each item insertion.
        Dim l_str_mensaje As String = ""

        ' The rental document is loaded from the page's current record, a_int_registro, and is
        ' used only when a new PRE must be created.
        Dim l_documento As New doc_documento_alquiler(a_int_registro, p_int_idUsuario)

        Dim l_db_ValorProporcional As Double = 0
        Dim l_db_Descuentos As Double = 0
        Dim l_dbl_valorUnitarioCalculo As Double = 0
        Dim l_dbl_subValorXlinea As Double = 0

        ' p_int_idPRE is ByRef. Zero causes a PRE to be created for the branch chosen in
        ' bus_sucursal, and its id is handed back, so a caller can reuse the same PRE on a later
        ' call.
        If p_int_idPRE = 0 Then

            p_int_idPRE = doc_Alquiler.f_int_crearPRE(l_documento, _
                                                      p_int_idUsuario, _
                                                      bus_sucursal.ValorSeleccionado, _
                                                      p_str_eid, _
                                                      p_str_uid)

        End If

        Dim l_equ_pagoAlquiler As New equ_pagoAlquiler(p_int_idPagoAlq, p_int_idUsuario)

        Dim l_db_SuValorXLineas As Double
        Dim l_txt_valor As TextBox
        Dim l_hdd_id As HiddenField
        Dim l_int_idcatalogo As Integer
        Dim l_drp_periodoAlquiler As DropDownList
        ' Holds a Double despite its name. It is reset at the top of every row.
        Dim l_int_cantidadincluidad As Double = 0
        Dim l_dia_FechaUltimaFactura As Date = Nothing
        Dim l_dia_fechaFacturar As Date = Nothing
        ' One detail table serves the whole grid. The per-item calculation adds rows to it, and
        ' each grid row later reads only its own rows through a filter on id_detallealquiler.
        Dim l_dtt_tablaDetalleAlquiler As DataTable = f_dtt_crearTablaDetalle()

        For Each ff_par_grdLinea As GridViewRow In p_grid.Rows

            l_int_cantidadincluidad = 0

            Dim l_chb_seleccionar As CheckBox = CType(ff_par_grdLinea.FindControl("chb_seleccionar"), CheckBox)
            l_hdd_id = CType(ff_par_grdLinea.FindControl("hdd_id"), HiddenField)

            If l_chb_seleccionar.Checked Then

                l_drp_periodoAlquiler = CType(ff_par_grdLinea.FindControl("drp_periodoAlquiler"), DropDownList)

                Dim l_int_idcatalogo1 As Integer = CInt(CType(ff_par_grdLinea.FindControl("lbl_idcatalogo"), Label).Text)

                ' This is the value left in txt_valor, which s_calcularParciales may already have
                ' rewritten to a prorated amount.
                l_dbl_valorUnitarioCalculo = CDbl(CType(ff_par_grdLinea.FindControl("txt_valor"), TextBox).Text)

                l_db_Descuentos = CDbl(CType(ff_par_grdLinea.FindControl("txt_descuento"), TextBox).Text)

                ' The included quantity is looked up from the hidden detail id, given as a string.
                l_int_cantidadincluidad = f_dbl_cantidadincluidad(l_hdd_id.Value)
                l_int_idcatalogo = l_int_idcatalogo1
                l_dia_FechaUltimaFactura = CType(ff_par_grdLinea.FindControl("fec_fechaUltimaFactura"), samm_controles.fechaAvanzada).FechaSeleccionada
                l_dia_fechaFacturar = CType(ff_par_grdLinea.FindControl("fec_fechaFacturar"), samm_controles.fechaAvanzada).FechaSeleccionada
                Dim l_itd_itemDocumento As New doc_itemDocumento(CInt(l_drp_periodoAlquiler.SelectedValue))
                ' Computes the line subtotal from the unit value, rental period, catalog, detail
                ' id and the two dates. It passes the shared table and included quantity so the
                ' calculation can record the billed intervals.
                l_dbl_subValorXlinea = f_dbl_calcularValorPorItemNoSerializado(l_dbl_valorUnitarioCalculo, _
                                                                               l_itd_itemDocumento, _
                                                                               l_int_idcatalogo1, _
                                                                               CInt(CType(ff_par_grdLinea.FindControl("hdd_id"), HiddenField).Value), _
                                                                               l_dia_FechaUltimaFactura, _
                                                                               l_dia_fechaFacturar, _
                                                                               l_dtt_tablaDetalleAlquiler, _
                                                                               l_int_cantidadincluidad)

                ' Running total of the subtotals across the selected rows.
                l_db_SuValorXLineas += l_dbl_subValorXlinea

                l_txt_valor = CType(ff_par_grdLinea.FindControl("txt_valor"), TextBox)

                Dim l_fec_fechaFacturar As samm_controles.fechaAvanzada

                l_fec_fechaFacturar = CType(ff_par_grdLinea.FindControl("fec_fechaFacturar"), samm_controles.fechaAvanzada)

                Dim l_datFechaFactura As Date

                l_datFechaFactura = CType(ff_par_grdLinea.FindControl("fec_fechaUltimaFactura"), samm_controles.fechaAvanzada).FechaSeleccionada

                l_drp_periodoAlquiler = CType(ff_par_grdLinea.FindControl("drp_periodoAlquiler"), DropDownList)

                l_int_idcatalogo1 = CInt(CType(ff_par_grdLinea.FindControl("lbl_idcatalogo"), Label).Text)

                ' txt_multa is read here, and the fine is added to l_db_ValorProporcional.
                l_txt_valor = CType(ff_par_grdLinea.FindControl("txt_multa"), TextBox)

                'se suma a la linea del retiro o set complem completo

                l_db_ValorProporcional += CDbl(l_txt_valor.Text)

                ' The rental detail is reloaded by the hidden id and its last billing date is set
                ' to the date being billed. It is saved before any item is inserted, and this
                ' happens even when the subtotal is zero.
                Dim l_equ_detalleAlquiler As New equ_detalleAlquiler(CInt(l_hdd_id.Value), p_int_idUsuario)

                l_equ_detalleAlquiler.a_dat_fechaUltimaFactura_fh = l_dia_fechaFacturar
                l_equ_detalleAlquiler.f_strActualizar()

                ' Document items are created only for lines whose subtotal is above zero.
                If l_dbl_subValorXlinea > 0 Then

                    ' The filter limits the view to this detail's rows, and ToTable gives the set
                    ' of rows that the inner loop walks.
                    l_dtt_tablaDetalleAlquiler.DefaultView.RowFilter = "id_detallealquiler=" & l_equ_detalleAlquiler.a_int_id

                    For Each lf_dtr_filaDetalle As DataRow In l_dtt_tablaDetalleAlquiler.DefaultView.ToTable().Rows
                        'crear doc_itemDocumento
                        l_itd_itemDocumento = New doc_itemDocumento(CInt(l_drp_periodoAlquiler.SelectedValue))
                        ' Item description: the repuestoAlquiler label, the catalog name, the
                        ' interval's start and end, and the remaining quantity (saldo).
                        Dim l_str_equ_equipo_descripcion As String = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "repuestoAlquiler") & " - " & _
                                                                     New cat_catalogo(l_int_idcatalogo1).a_str_catalogo & ": " & _
                                                                     lf_dtr_filaDetalle("fechaInicio") & " - " & lf_dtr_filaDetalle("fechaFin") & _
                                                                     " Cnt:" & lf_dtr_filaDetalle("saldo")
                        ' Planned quantity is saldo × days, for example 3 units for 10 days gives
                        ' 30.
                        l_itd_itemDocumento.a_dbl_cantidadPlaneado = lf_dtr_filaDetalle("saldo") * lf_dtr_filaDetalle("dias")
                        ' The id is cleared before the insert. The id read in the next steps is
                        ' whatever the item holds after
                        ' doc_Alquiler.f_str_insertarNOSerialADocumento returns.
                        l_itd_itemDocumento.a_int_id = 0
                        ' Each interval is inserted into the PRE with its own valor as the price,
                        ' and the text returned is appended to the result.
                        l_str_mensaje += doc_Alquiler.f_str_insertarNOSerialADocumento(l_itd_itemDocumento, p_int_idPRE, CDbl(lf_dtr_filaDetalle("valor")), _
                                                                                       l_str_equ_equipo_descripcion, 0, p_int_idUsuario, p_str_eid, p_str_uid)

                        ' A liquidation detail is written only for intervals whose
                        ' id_itemDocumento is 0. The new item id is stored on the row first.
                        If lf_dtr_filaDetalle("id_itemDocumento") = 0 Then

                            lf_dtr_filaDetalle("id_itemDocumento") = l_itd_itemDocumento.a_int_id

                            'creo el detalle de la liquidación
                            Dim l_alq_detalleLiquidacion As New alq_detalleLiquidacion(p_int_idUsuario)

                            l_alq_detalleLiquidacion.a_int_cantidad = lf_dtr_filaDetalle("cantidad")
                            l_alq_detalleLiquidacion.a_int_dias = lf_dtr_filaDetalle("dias")
                            l_alq_detalleLiquidacion.a_dat_fechaInicio_fh = lf_dtr_filaDetalle("fechaInicio")
                            l_alq_detalleLiquidacion.a_dat_fechaFin_fh = lf_dtr_filaDetalle("fechaFin")
                            l_alq_detalleLiquidacion.a_int_cantidad = lf_dtr_filaDetalle("cantidad")
                            l_alq_detalleLiquidacion.a_int_saldo = lf_dtr_filaDetalle("saldo")
                            l_alq_detalleLiquidacion.a_int_id_itemDocumento = l_itd_itemDocumento.a_int_id
                            ' Links the liquidation record to both the new document item and the
                            ' rental detail it bills.
                            l_alq_detalleLiquidacion.a_int_id_detalleAlquiler = l_equ_detalleAlquiler.a_int_id
                            ' The liquidation code comes from the interval's documentoMovimiento
                            ' column.
                            l_alq_detalleLiquidacion.a_str_detalleLiquidacion_codigo = lf_dtr_filaDetalle("documentoMovimiento")
                            ' Passes the user and company ids in the order uid, eid.
                            l_alq_detalleLiquidacion.f_strInsertar(p_str_uid, p_str_eid)

                        End If

                    Next

                End If

            End If

        Next

        ' Only the joined insertion messages are returned. The PRE id goes back through
        ' p_int_idPRE.
        Return l_str_mensaje

    End Function

End Class
End Namespace
