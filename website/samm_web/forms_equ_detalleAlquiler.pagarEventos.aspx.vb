' Builds and bills the event-based charges of a rental document, identified by a_int_registro,
' from the grd_eventos grid. For the preview, f_dtt_crearTablaEventosPorEquipo makes one header
' row per equipment followed by rows of event quantities grouped by catalogue item. It prices them
' from the rental's items and from any extra rentals picked in bus_alquiler, whose list
' bus_sucursal_seleccionar narrows to the rental's client. sumarValoresEquiposSeleccionados totals
' only the checked equipment. f_str_pagarAlquilerEventos then writes the pre-liquidation items and
' payment records, and moves each rental detail's last invoice date forward so the next billing
' starts the day after.
#Region "Importaciones"
Imports samm_logica
Imports capadatos.samm_datos
Imports samm_logica.web
#End Region

Namespace samm_web
Partial Public Class forms_equ_detalleAlquiler
    Inherits FormularioASPX

#Region "Controles"
#End Region

#Region "Métodos"
    ''' <summary>
    ''' crear una tabla con los campos necesarios para facturar un alquiler por eventos
    ''' </summary>
    ''' <param name="eid"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_dtt_crearTablaEventosPorEquipo(ByVal eid As String) As DataTable

        ' Every column is typed String, so prices and totals are stored as currency-formatted text
        ' and parsed back with CDbl, which uses the current culture.
        Dim tablaReporteEventos As New DataTable("eventosPorEquipo")

        'estas dos columnas solo se usan para resaltar el último detalle del período anterior
        tablaReporteEventos.Columns.Add("id_detalleAlquiler", GetType(String))
        tablaReporteEventos.Columns.Add("id_equipo", GetType(String))

        ' A header row fills equipo, fechaInicio and fechaAFacturar but never total. Event rows
        ' fill total but leave fechaInicio empty and put 0 in id_equipo.
        tablaReporteEventos.Columns.Add("equipo", GetType(String))
        tablaReporteEventos.Columns.Add("fechaInicio", GetType(String))
        tablaReporteEventos.Columns.Add("fechaAFacturar", GetType(String))
        tablaReporteEventos.Columns.Add("codigoInventario", GetType(String))
        tablaReporteEventos.Columns.Add("precio", GetType(String))
        tablaReporteEventos.Columns.Add("cantidad", GetType(String))
        tablaReporteEventos.Columns.Add("porcdto", GetType(String))
        tablaReporteEventos.Columns.Add("total", GetType(String))


        ' The current rental id always comes first, and each id picked in bus_alquiler that parses
        ' as an integer is appended. For example, a registro of 12 with a selection of "15, x,20"
        ' gives "12,15,20", which then feeds the SQL "in(...)" list of the item query below.
        Dim listaAlquileres As String = a_int_registro
        If bus_alquiler.ValorSeleccionado <> "" Then
            For Each valorAlquiler As String In bus_alquiler.ValorSeleccionado.Split(","c)
                Dim idAlquiler As Integer
                If Integer.TryParse(valorAlquiler.Trim, idAlquiler) Then
                    listaAlquileres &= "," & idAlquiler
                End If
            Next
        End If
        ' Each returned row is one rental detail, with its id, id_equipo, equipo, despacho and
        ' fechaUltimaFactura_fh fields.
        Dim tablaEquipos As DataTable = f_dtt_equiposXfacturar(a_int_registro, web.f_str_empresaActual("doc_documento"))
        For Each equipo As DataRow In tablaEquipos.Rows

            Dim nuevoDetalle As DataRow = tablaReporteEventos.NewRow
            nuevoDetalle.Item("id_detalleAlquiler") = equipo.Item("id") 'el identificador del detalle
            nuevoDetalle.Item("id_equipo") = equipo.Item("id_equipo") 'el identificadpor del equipo
            nuevoDetalle.Item("equipo") = equipo.Item("equipo")
            ' The end date comes from the date picked for this equipment in the grid, or Now when
            ' the equipment has no grid row.
            nuevoDetalle.Item("fechaAFacturar") = f_dat_fechaFinalPorEquipo(CInt(equipo.Item("id_equipo")))
            ' The year 1900 marks a detail that was never invoiced, so billing starts at the
            ' dispatch date. Otherwise it starts the day after the last invoice, e.g. a last
            ' invoice on 31/03 gives a start of 01/04.
            If CDate(equipo.Item("fechaUltimaFactura_fh")).Year = 1900 Then
                nuevoDetalle.Item("fechaInicio") = equipo.Item("despacho")
            Else
                nuevoDetalle.Item("fechaInicio") = CDate(equipo.Item("fechaUltimaFactura_fh")).AddDays(1)
            End If

            ' The header row must be added before its event rows, because
            ' sumarValoresEquiposSeleccionados reads each header as a switch for the rows that
            ' follow it.
            tablaReporteEventos.Rows.Add(nuevoDetalle)

            ' Day, month and year are joined as d/M/yyyy text and parsed back with CDate, which
            ' drops the time part of the stored value.
            Dim filtroInicio As String() = {CDate(nuevoDetalle.Item("fechaInicio")).Day,
                                            "/", CDate(nuevoDetalle.Item("fechaInicio")).Month,
                                             "/", CDate(nuevoDetalle.Item("fechaInicio")).Year}

            ' The upper bound is the day after the billing date, so events starting any time on
            ' the billing date itself are included.
            Dim filtroFin As String() = {CDate(nuevoDetalle.Item("fechaAFacturar")).AddDays(1).Day,
                                            "/", CDate(nuevoDetalle.Item("fechaAFacturar")).AddDays(1).Month,
                                             "/", CDate(nuevoDetalle.Item("fechaAFacturar")).AddDays(1).Year}

            ' The filter text closes a parenthesis and appends a group by on the catalogue code,
            ' price, name and id, and the fields sum cantidad. Each returned row is therefore one
            ' catalogue item's total quantity for this equipment in the range.
            Dim tablaEventos As DataTable = dis_evento_catalogo.f_dttdis_evento_catalogos("dis_evento_fechaHoraInicio_ff>=" & Quavavan.f_str_fechaBD_hora(CDate(String.Concat(filtroInicio))) & " and dis_evento_fechaHoraInicio_ff<=" & Quavavan.f_str_fechaBD_hora(CDate(String.Concat(filtroFin))) & " and  dis_evento_id_equipo=" & equipo.Item("id_equipo") & ") group by (cat_catalogo_codigoInventario),(cat_catalogo_precioVenta),(cat_catalogo_catalogo),(id_catalogo", "cat_catalogo_codigoInventario", "sum(cantidad) as cantidad, cat_catalogo_codigoInventario as codigoInventario,cat_catalogo_precioVenta as precio,cat_catalogo_catalogo as catalogo,id_catalogo", eid)
            ' The agreed price and discount are looked up among the active catalogue lines of the
            ' current rental and of the extra rentals, and the view's RowFilter is changed once
            ' per event row.
            Dim tablaItems As New DataView(doc_itemDocumento.f_dttdoc_itemDocumentos("active=1 and id_catalogo>0 and id_documento in(" & listaAlquileres & ")", "", "id,id_catalogo, valorUnitarioPlaneado as valor, porcdto,porciva", eid))
            Dim nuevoElementoTabla As DataRow

            For Each elemento As DataRow In tablaEventos.Rows
                nuevoElementoTabla = tablaReporteEventos.NewRow
                ' Event rows carry id_equipo 0, so they never match a selected equipment id and
                ' can never switch the summing flag on their own.
                nuevoElementoTabla.Item("fechaAFacturar") = Now
                nuevoElementoTabla.Item("id_equipo") = 0
                nuevoElementoTabla.Item("equipo") = "--->" & elemento.Item("catalogo")

                ' A non-numeric summed quantity counts as 0, so such a row adds nothing to the
                ' total.
                If IsNumeric(elemento.Item("cantidad")) Then
                    nuevoElementoTabla.Item("cantidad") = elemento.Item("cantidad")
                Else
                    nuevoElementoTabla.Item("cantidad") = 0

                End If
                nuevoElementoTabla.Item("codigoInventario") = elemento.Item("codigoInventario")
                ' Only the first matching line is used. When several rentals share a catalogue
                ' item, which line's price wins depends on the order the rows come back in.
                tablaItems.RowFilter = "id_catalogo=" & elemento.Item("id_catalogo")
                Dim itemSeleccionado As DataTable = tablaItems.ToTable
                If itemSeleccionado.Rows.Count > 0 Then
                    ' A matching rental line sets both price and discount, and its agreed unit
                    ' value overrides the catalogue sale price.
                    nuevoElementoTabla.Item("precio") = FormatCurrency(itemSeleccionado.Rows(0).Item("valor"))
                    nuevoElementoTabla.Item("porcdto") = itemSeleccionado.Rows(0).Item("porcdto")
                Else
                    ' With no agreed line, the discount is 0 and the catalogue sale price is used,
                    ' or 0 when that price is not numeric.
                    nuevoElementoTabla.Item("porcdto") = 0
                    If IsNumeric(elemento.Item("precio")) Then
                        nuevoElementoTabla.Item("precio") = FormatCurrency(elemento.Item("precio"))
                    Else
                        nuevoElementoTabla.Item("precio") = FormatCurrency(0)
                    End If
                End If
                ' The price is read back from its currency text. For example, a price of 10000
                ' with a quantity of 3 gives 30000, and a porcdto of 10 then brings it to 27000.
                Dim valor As Double = CDbl(nuevoElementoTabla.Item("precio")) * CDbl(nuevoElementoTabla.Item("cantidad"))
                valor = valor - (valor * nuevoElementoTabla.Item("porcdto") / 100)
                nuevoElementoTabla.Item("total") = FormatCurrency(valor)

                tablaReporteEventos.Rows.Add(nuevoElementoTabla)
            Next
        Next
        Return tablaReporteEventos
    End Function
    ''' <summary>
    ''' indicar hasta que fecha se va  facturar en la grilla, esta funcion se utiliza para facturar alquileres dia por dia
    ''' </summary>
    ''' <param name="idEquipo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_dat_fechaFinalPorEquipo(ByVal idEquipo As Integer) As Date
        ' Only data rows are scanned, and the first row whose lbl_idequipo equals the id decides
        ' the date.
        For Each filaGrilla As GridViewRow In grd_eventos.Rows
            If filaGrilla.RowType = DataControlRowType.DataRow Then
                If CDbl(CType(filaGrilla.FindControl("lbl_idequipo"), Label).Text) = idEquipo Then
                    Return CType(filaGrilla.FindControl("fec_fechaFacturar"), website.samm_controles.fechaAvanzada).FechaSeleccionada
                End If
            End If
        Next
        ' With no grid row for the equipment, the current moment is used as the billing end date.
        Return Now
    End Function
    ''' <summary>
    ''' calcular el total de los eventos para la fecha inicial y final que se desea facturar
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_dbl_calcularValorEventos() As Double

        ' The company id is taken for the doc_documento context, the same context used when the
        ' equipment list is loaded.
        Dim eid As String = f_str_empresaActual("doc_documento")
        'crear tabla de detalle
        Dim tablaDetalleEventos As DataTable = f_dtt_crearTablaEventosPorEquipo(eid)
        'identificar los ids  de los equipos que se van a facturar
        Dim idEquipos As ArrayList = identificarIdsSeleccionados(Nothing, Nothing, Nothing)
        'sumar los valores
        Return sumarValoresEquiposSeleccionados(tablaDetalleEventos, idEquipos)
    End Function
    ''' <summary>
    ''' identificar los ids de los equipos que se deben facturar
    ''' </summary>
    ''' <param name="fechasInicioPorEquipo">arreglo de fechas iniciales, El parametro que se envie la función solo sera actualizado, es decir si no se va actualizar en la función  enviar el parametro con nothing </param>
    ''' <param name="fechasFinPorEquipo">arreglo de fechas finales, El parametro que se envie la función solo sera actualizado, es decir si no se va actualizar en la función  enviar el parametro con nothing </param>
    ''' <param name="idDetallesAlquiler">arreglo de ids de detalles del alquiler, El parametro que se envie la función solo sera actualizado, es decir si no se va actualizar en la función  enviar el parametro con nothing </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function identificarIdsSeleccionados(ByVal fechasInicioPorEquipo As ArrayList, ByVal fechasFinPorEquipo As ArrayList, ByVal idDetallesAlquiler As ArrayList) As ArrayList

        ' Ids are added as the label text, i.e. strings, which matches the String id_equipo column
        ' that sumarValoresEquiposSeleccionados compares against.
        Dim idEquipos As New ArrayList
        ' Only the start list decides whether dates are filled, so a caller passing a start list
        ' must also pass an end list. The start, end and detail lists then stay index-aligned with
        ' the returned ids.
        Dim actualizarFechas As Boolean = (fechasInicioPorEquipo IsNot Nothing)
        Dim actualizarDetalles As Boolean = (idDetallesAlquiler IsNot Nothing)

        For Each itemGrid As GridViewRow In grd_eventos.Rows

            ' Rows whose checkbox is hidden are skipped even when checked.
            If itemGrid.FindControl("chb_seleccionar").Visible = True AndAlso CType(itemGrid.FindControl("chb_seleccionar"), CheckBox).Checked = True Then

                If actualizarFechas Then
                    ' Keeps only the short date text to drop the time.
                    fechasInicioPorEquipo.Add(CType(itemGrid.FindControl("fec_fechaUltimaFactura"), samm_controles.fechaAvanzada).FechaSeleccionada.ToShortDateString)
                    ' End dates are kept as Date values, while start dates are kept as short date
                    ' text.
                    fechasFinPorEquipo.Add(CType(itemGrid.FindControl("fec_fechaFacturar"), samm_controles.fechaAvanzada).FechaSeleccionada)
                End If

                If actualizarDetalles Then
                    idDetallesAlquiler.Add(CType(itemGrid.FindControl("lbl_id"), Label).Text)
                End If

                ' Equipment ids are added in grid order, and the billing loop relies on the same
                ' index to read the matching date and detail entries.
                idEquipos.Add(CType(itemGrid.FindControl("lbl_idequipo"), Label).Text)
            End If
        Next
        Return idEquipos
    End Function
    ''' <summary>
    ''' sumar los valores de los equipos seleccionados
    ''' </summary>
    ''' <param name="resumenEquiposEventos"></param>
    ''' <param name="idEquipos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function sumarValoresEquiposSeleccionados(ByVal resumenEquiposEventos As DataTable, ByVal idEquipos As ArrayList) As Double

        ' The flag starts false, so event rows that appear before any header are ignored.
        Dim actualizarFila As Boolean = False
        Dim totalFacturacion As Double = 0
        For Each detalleEvento As DataRow In resumenEquiposEventos.Rows
            ' Only event rows have a numeric total. Header rows have an empty total and instead
            ' decide whether the following event rows count.
            If IsNumeric(detalleEvento.Item("total")) Then
                If actualizarFila Then
                    totalFacturacion = totalFacturacion + CDbl(detalleEvento.Item("total"))
                End If
            Else
                ' The header's id_equipo text must equal one of the checked ids. For example, with
                ' {"5"} checked and rows header 5, 27000, 3000, header 7, 1000, the result is
                ' 30000.
                If idEquipos.Contains(detalleEvento.Item("id_equipo")) Then
                    actualizarFila = True
                Else
                    actualizarFila = False
                End If
            End If
        Next
        Return totalFacturacion
    End Function
    ''' <summary>
    ''' facturar un documento de alquiler por eventos
    ''' </summary>
    ''' <param name="p_grid"></param>
    ''' <param name="p_str_eid"></param>
    ''' <param name="p_str_uid"></param>
    ''' <param name="p_int_idUsuario"></param>
    ''' <param name="p_int_idPRE"></param>
    ''' <param name="p_int_idPagoAlq"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_str_pagarAlquilerEventos(ByVal p_grid As GridView, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_idUsuario As Integer, ByRef p_int_idPRE As Integer, ByVal p_int_idPagoAlq As Integer) As String
        ' Error text from each insert and totalization is appended here, and an empty string means
        ' none was reported.
        Dim mensajeError As String = ""
        Dim alquiler As New doc_documento_alquiler(a_int_registro, p_int_idUsuario)
        ' p_int_idPRE is passed ByRef, so a pre-liquidation created here is handed back and reused
        ' on later calls, which then skip creating it.
        If p_int_idPRE = 0 Then 'no se haa creado preliquidacion
            p_int_idPRE = doc_Alquiler.f_int_crearPRE(alquiler, p_int_idUsuario, bus_sucursal.ValorSeleccionado, p_str_eid, p_str_uid)
        End If
        ' This id is passed ByVal, so a payment created here is referenced only within this call.
        If p_int_idPagoAlq = 0 Then ' no se haa creado el pago del alquiler
            Dim pago As New equ_pagoAlquiler(0) With {.a_int_id_documento_alquiler = a_int_registro,
                 .a_dat_fecha_factura_ff = fec_fechaFactura.FechaSeleccionada,
                 .a_str_numeroFactura = txt_numFactura.Text,
                 .a_dbl_valorFacturado = txt_valorFactura.Text
                 }
            ' The payment is inserted before the loop because every payment detail row written
            ' below points to its id.
            pago.f_strInsertar(p_str_uid, p_str_eid)
            p_int_idPagoAlq = pago.a_int_id
        End If


        'buscar los equipos
        Dim fechasInicio As New ArrayList
        Dim fechasFin As New ArrayList
        Dim idDetallesAlquiler As New ArrayList
        ' The three lists are filled in step with the returned ids, so fechasInicio(i),
        ' fechasFin(i) and idDetallesAlquiler(i) all belong to idEquipos(i).
        Dim idEquipos As ArrayList = identificarIdsSeleccionados(fechasInicio, fechasFin, idDetallesAlquiler)


        'ya esta la PRE, crear el item del equipo
        Dim tablaItemsDocumento As New DataView(doc_itemDocumento.f_dttdoc_itemDocumentos("active=1 and id_catalogo>0 and id_documento=" & a_int_registro, "", "id,id_catalogo, valorUnitarioPlaneado as valor, porcdto,porciva", p_str_eid))
        ' One parent item per equipment groups its event items and accumulates their totals.
        Dim itemPreLiquidacionEquipo, itemPreLiquidacionEvento As doc_itemDocumento
        Dim iteracion As Integer = 0

        ' Each id is label text that is converted to Integer here, and iteracion tracks its
        ' position in the parallel lists.
        For Each idEquipo As Integer In idEquipos 'se asume que es detalle del alquiler
            ' Unlike the preview, events are not grouped here: each active event becomes its own
            ' item, ordered by catalogue id, with the same day-after upper bound.
            Dim tablaEventos As DataTable = dis_evento_catalogo.f_dttdis_evento_catalogos("active=1 and dis_evento_id_equipo=" & idEquipo & " AND dis_evento_fechaHoraInicio_ff>=" & Quavavan.f_str_fechaBD(fechasInicio(iteracion)) _
                                                                                              & " AND dis_evento_fechaHoraInicio_ff<=" & Quavavan.f_str_fechaBD(CDate(fechasFin(iteracion)).AddDays(1)), "id_catalogo", "id,dis_evento_fechaHoraInicio_ff as fecha,id_catalogo,cat_catalogo_catalogo as catalogo,cat_catalogo_precioVenta as precio,cantidad", p_str_eid)

            ' The parent item is named after the equipment and saved before the event loop,
            ' because each event item reads its a_int_id as its superior item.
            itemPreLiquidacionEquipo = New doc_itemDocumento(p_int_idUsuario)
            itemPreLiquidacionEquipo.a_str_itemDocumento = (New equ_equipo(idEquipo, p_int_idUsuario)).a_str_equipo
            itemPreLiquidacionEquipo.a_int_id_documento = p_int_idPRE 'id del documcumento de la preliquidación
            samm_logica.Documento.f_str_guardarItemDocumento(itemPreLiquidacionEquipo, True, p_str_uid, p_str_eid, p_int_idUsuario, True, 0, "")

            For Each filaEvento As DataRow In tablaEventos.Rows
                itemPreLiquidacionEvento = New doc_itemDocumento(p_int_idUsuario)
                With itemPreLiquidacionEvento
                    ' Only the current rental's items are consulted here, not the extra rentals
                    ' used in the preview.
                    tablaItemsDocumento.RowFilter = "id_catalogo=" & filaEvento.Item("id_catalogo")
                    Dim itemSeleccionado As DataTable = tablaItemsDocumento.ToTable

                    ' With an agreed line, the event item is linked to it and takes its discount
                    ' and unit value.
                    If itemSeleccionado.Rows.Count > 0 Then
                        .a_dbl_porcdto = itemSeleccionado.Rows(0).Item("porcdto")
                        .a_int_id_itemDocumento = itemSeleccionado.Rows(0).Item("id")
                        .a_dbl_valorUnitarioPlaneado = itemSeleccionado.Rows(0).Item("valor")
                    Else
                        ' Without an agreed line, the discount keeps the new item's default, and
                        ' the price falls back to the catalogue sale price or 0.
                        .a_int_id_itemDocumento = 0
                        If IsNumeric(filaEvento.Item("precio")) Then
                            .a_dbl_valorUnitarioPlaneado = filaEvento.Item("precio")
                        Else
                            .a_dbl_valorUnitarioPlaneado = 0
                        End If
                    End If
                    ' The description joins the event date and the catalogue name, so each event
                    ' is shown separately on the pre-liquidation.
                    .a_str_itemDocumento = filaEvento.Item("fecha") & " - " & filaEvento.Item("catalogo")
                    .a_int_id_catalogo = filaEvento.Item("id_catalogo")
                    .a_dbl_cantidadPlaneado = filaEvento.Item("cantidad")
                    .a_int_id_documento = p_int_idPRE 'id del documcumento de la preliquidación
                    ' The event item is linked to the equipment's parent item.
                    .a_int_id_itemDocumento_superior = itemPreLiquidacionEquipo.a_int_id
                    ' The item is inserted first, then saved again through
                    ' f_str_guardarItemDocumento, whose computed amounts are summed into the
                    ' parent below.
                    mensajeError = mensajeError & .f_strInsertar(p_str_uid, p_str_eid)

                    'totalizar item de preliquidacion
                    mensajeError = mensajeError & samm_logica.Documento.f_str_guardarItemDocumento(itemPreLiquidacionEvento, True, p_str_uid, p_str_eid, p_int_idUsuario, False, 0, "")

                    ' The parent's discount, tax, subtotal and total are running sums of its
                    ' events, and they are saved by the f_strActualizar call after the loop.
                    itemPreLiquidacionEquipo.a_dbl_dtoPlaneado += .a_dbl_dtoPlaneado
                    itemPreLiquidacionEquipo.a_dbl_ivaPlaneado += .a_dbl_ivaPlaneado
                    itemPreLiquidacionEquipo.a_dbl_subtotalPlaneado += .a_dbl_subtotalPlaneado
                    itemPreLiquidacionEquipo.a_dbl_totalPlaneado += .a_dbl_totalPlaneado
                End With


                'digita el detalle de la factura de alquiler
                Dim detalleNuevo As New equ_detallePagoAlquiler(0) With {.a_int_id_pagoAlquiler = p_int_idPagoAlq,
                    .a_int_id_itemDocumento = itemPreLiquidacionEvento.a_int_id,
                    .a_int_id_documento = p_int_idPRE,
                    .a_int_id_equipo = idEquipo,
                    .a_dat_fechaInicial_ff = filaEvento.Item("fecha"),
                    .a_dat_fechaFin_ff = filaEvento.Item("fecha"),
                    .a_dbl_valor = itemPreLiquidacionEvento.a_dbl_totalPlaneado
                                                                        }
                ' Each event gets its own payment detail, with the event date as both start and
                ' end and the event item's planned total as the value.
                detalleNuevo.f_strInsertar(p_str_uid, p_str_eid)
            Next
            'actualziar detalle del alquiler  
            Dim detalleAlquiler As New equ_detalleAlquiler(idDetallesAlquiler(iteracion), p_int_idUsuario)
            ' Setting the last invoice date to the billed end date makes the next preview start on
            ' the following day.
            detalleAlquiler.a_dat_fechaUltimaFactura_fh = CDate(fechasFin(iteracion))
            detalleAlquiler.f_strActualizar()

            'actualizar el detalle de la prelquidacion del equipo
            itemPreLiquidacionEquipo.f_strActualizar()
            ' This advances to the next position in the parallel date and detail lists.
            iteracion += 1
        Next
        'totalizar la preliquidacion
        mensajeError = mensajeError & samm_logica.Documento.f_str_totalizarDocumento(p_int_idPRE, True, p_str_eid, p_int_idUsuario)
        ' Errors from the inserts and saves of the parent items, the payment, the payment details
        ' and the rental details are not collected here.
        Return mensajeError
    End Function

#End Region


#Region "Eventos"

    Protected Sub bti_actualizar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' Rebinding the grid refreshes the selection and dates that the preview and billing
        ' methods read.
        s_enlazarGrillaEventos()
    End Sub


#End Region

#Region "Tablas"

    ''' <summary>
    ''' crear tabla detalle resumen para el equipo
    ''' </summary>
    ''' <param name="p_dtt_tabla"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_str_crearTablaDetalle(ByVal p_dtt_tabla As DataTable) As String

        Dim detalleDoc As String = ""
        ' The header labels come from the res_metadata resources, and their order matches the
        ' seven cells written for each row below.
        detalleDoc = "<tr><td><b>" & Aplicacion.f_str_textoRecurso("res_metadata", "doc_documento_documento") & "</b></td><td><b>" & Aplicacion.f_str_textoRecurso("res_metadata", "cnt_contrato_fechainicio_ff") & "</b></td><td><b>" & Aplicacion.f_str_textoRecurso("res_metadata", "cnt_contrato_fechafin_ff") & "</b></td><td><b>" & Aplicacion.f_str_textoRecurso("res_metadata", "cnt_visitafija_catalogo_cantidad") & "</b></td><td><b>" & Aplicacion.f_str_textoRecurso("res_metadata", "doc_documento_cotizacion_condicion_documento_cotizacion_condicion") & "</b></td><td><b>" & Aplicacion.f_str_textoRecurso("res_metadata", "gas_gasto_dias") & "</b></td><td><b>" & Aplicacion.f_str_textoRecurso("res_metadata", "cnt_contrato_catalogo_saldo") & "</b></td></tr>"
        ' The filter and sort are set on the caller's table's DefaultView, so they stay in effect
        ' after this call.
        p_dtt_tabla.DefaultView.RowFilter = "id_documento <>''"
        Dim tabla As DataTable

        ' fechacierre is typed DateTime in f_dtt_crearTablaDetalle, so this sort is chronological
        ' rather than textual.
        p_dtt_tabla.DefaultView.Sort = "fechacierre asc"
        tabla = p_dtt_tabla.DefaultView.ToTable
        For Each elemento As DataRow In tabla.Rows
            detalleDoc = detalleDoc & "<tr><td>" & elemento.Item("documento") & "</td><td>" & elemento.Item("fechaInicio") & "</td><td>" & elemento.Item("fechaFin") & "</td><td>" & elemento.Item("cantidadEjecutado") & "</td><td>" & elemento.Item("valor") & "</td><td>" & elemento.Item("dias") & "</td><td>" & elemento.Item("saldo") & "</td></tr>"
        Next
        ' The rows built above are wrapped in a bordered table with no cell spacing.
        detalleDoc = "<table border=1" & " " & "style=border-spacing:0px >" & detalleDoc & "</table>"

        Return detalleDoc
    End Function
    ''' <summary>
    ''' Builds the empty detail table whose columns f_str_crearTablaDetalle reads. Only fechacierre
    ''' is typed, and all other columns hold text.
    ''' </summary>
    Private Function f_dtt_crearTablaDetalle() As DataTable
        Dim tablaDetallePreliquidacion As New DataTable("detalleLiquidacion")
        '-----columnas--------

        'cantidad contratada
        tablaDetallePreliquidacion.Columns.Add(New DataColumn("cantidad"))
        'cantidad ejecutada
        tablaDetallePreliquidacion.Columns.Add(New DataColumn("cantidadEjecutado"))
        ' valor unitario
        tablaDetallePreliquidacion.Columns.Add(New DataColumn("valor"))
        'dias
        tablaDetallePreliquidacion.Columns.Add(New DataColumn("dias"))
        'saldo a facturar
        tablaDetallePreliquidacion.Columns.Add(New DataColumn("saldo"))
        'fecha inicial
        tablaDetallePreliquidacion.Columns.Add(New DataColumn("fechaInicio"))
        'fecha fin
        tablaDetallePreliquidacion.Columns.Add(New DataColumn("fechaFin"))
        'id item del documento
        tablaDetallePreliquidacion.Columns.Add(New DataColumn("id_itemDocumento"))
        'id_detallealquiler
        tablaDetallePreliquidacion.Columns.Add(New DataColumn("id_detalleAlquiler"))
        'documentos complementarios
        tablaDetallePreliquidacion.Columns.Add(New DataColumn("documentoMovimiento"))
        'id del documento
        tablaDetallePreliquidacion.Columns.Add(New DataColumn("id_documento"))
        'codigo del documento
        tablaDetallePreliquidacion.Columns.Add(New DataColumn("documento"))
        'fecha de cierre del documento
        tablaDetallePreliquidacion.Columns.Add(New DataColumn("fechacierre", GetType(System.DateTime)))
        ' The table is returned empty, and the caller fills its rows.
        Return tablaDetallePreliquidacion
    End Function

#End Region


    ''' <summary>
    ''' cantidad incluida por equipo
    ''' </summary>
    ''' <param name="p_int_detalle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_dbl_cantidadincluidad(ByVal p_int_detalle As Integer) As Double
        Dim tablaTarifas As DataTable
        Dim cantidadincluida As Double = 0
        ' Only active tariffs with a positive included quantity for this rental detail are
        ' considered.
        tablaTarifas = alq_tarifa.f_dttalq_tarifas("active=1 and cantidadincluida>0 and id_detallealquiler=" & p_int_detalle, "", "", "")
        ' With no such tariff the result is 0. With several, the first returned row is used, since
        ' no sort is given.
        If tablaTarifas.Rows.Count > 0 Then
            cantidadincluida = tablaTarifas.Rows(0).Item("cantidadincluida")
        End If
        Return cantidadincluida
    End Function

    ''' <summary>
    ''' enlazar los documentos de alquiler por sucursal que aparecen en el formulario
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub bus_sucursal_seleccionar(sender As Object, e As EventArgs) Handles bus_sucursal.seleccionar

        ' A selected branch narrows the picker to rentals of the current rental's client, and only
        ' when that client owns one of the selected active branches.
        If bus_sucursal.ValorSeleccionado > 0 Then

            bus_alquiler.a_str_filtros = " id_tercero_cliente in( " & CType(New doc_documento_alquiler(a_int_registro, -1), doc_documento).a_int_id_tercero_cliente & ") and id_tercero_cliente in (  select id_tercero from ter_sucursal where active=1 and id  in(" & bus_sucursal.ValorSeleccionado & "))"
        Else
            ' With no branch selected, the picker lists all rentals of the current rental's
            ' client.
            bus_alquiler.a_str_filtros = " id_tercero_cliente in( " & CType(New doc_documento_alquiler(a_int_registro, -1), doc_documento).a_int_id_tercero_cliente & ")"
        End If
        ' The rental picker is rebound so that its new filter applies, and its selection then
        ' feeds the price lookup list in the preview.
        bus_alquiler.s_enlazar()
    End Sub
#Region "Propiedades"
#End Region

End Class
End Namespace
