' Code-behind for the page that prices a rental document's invoice: it localizes the page, binds
' the grid of equipment still to invoice and adds up the invoice value from several grids.
' s_inicializarControles sets texts, search filters and numeric input rules, and enables the
' calculate and accept actions only when the document has active tariffs. s_enlazarGrilla (new
' invoice) or s_enlazarGrillaDesdePago (existing payment) reads the rental document, stores its
' client in a_int_tercero and fills the grids. On calculation, f_dbl_calcularValorFactura reads
' the checked rows back from those grids and sums the serialized, non-serialized, other,
' pre-liquidation and event totals. a_int_registro (the document id) and a_int_tercero are shared
' by all of these steps.
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_controles
Namespace samm_web
Partial Public Class forms_equ_detalleAlquiler
    Inherits FormularioASPX


#Region "Metodo Iniciar controles"

    ''' <summary>
    ''' Uses a_int_tercero for the client label and the branch filter, so it relies on that field
    ''' already holding the client id, which s_enlazarGrilla and s_enlazarGrillaDesdePago assign
    ''' from the rental document.
    ''' </summary>
    Private Sub s_inicializarControles()
        Me.a_dtt_bocadillo = New DataTable
        Me.lbl_tituloPagina.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_equ_detallePagoAlquiler")
        Me.lnk_calcularParciales.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "calcularParciales")
        Me.lnk_calcularFactura.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "calcularTotales")
        'Etiqutas Facturacion
        Me.lbl_numFactura.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "numFactura")
        Me.lbl_fechaFactura.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "fechaFactura")
        Me.lbl_valorFactura.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "valorFactura")

        'Etiquetas Radio Button Alquiler Cliente
        Me.rbl_alquiler.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposAlquiler")
        ' The second option text is the localized label followed by the name of the client loaded
        ' from a_int_tercero.
        Me.rbl_alquiler.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposCliente") & " " & New ter_tercero(Me.a_int_tercero).a_str_tercero
        Me.pnl_buscarEquipos.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "buscarEquipos")
        Me.Pnl_buscarNoserializados.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "noSerializados")
        Me.pnl_eventos.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "unidadesEspeciales")
        Me.pnl_detalleFactura.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "datosFactura")

        'Etiquetas Busqueda avanzada
        Me.lbl_sucursal.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_sucursal")
        Me.lbl_zona.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_zona")
        Me.lbl_alquiler.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_alquiler_alquiler")

        ' Limits the branch search to the client's own branches; s_enlazarGrilla later replaces
        ' this filter and adds id_tercero>0.
        Me.bus_sucursal.a_str_filtros = "[id_tercero]in(" & Me.a_int_tercero & ")"
        Me.bus_sucursal.CssClass = "_bus"
        Me.bus_zona.CssClass = "_bus"
        Me.bus_sucursal.s_enlazar()
        Me.bus_sucursal.a_bol_omitirRecursividad = True
        Me.bus_zona.a_bol_omitirRecursividad = True
        Me.bus_zona.s_enlazar()
        ' When the UI culture tag has no ".", only the currency decimal separator is accepted as
        ' an extra character in the invoice value box; otherwise the currency symbol is accepted
        ' instead.
        If (Not System.Globalization.CultureInfo.CurrentUICulture.IetfLanguageTag.Contains(".")) Then
            Me.ftb_valorF.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        Else
            Me.ftb_valorF.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
        End If

        ' The client-side keypress filter is attached only when the accepted character is ",", for
        ' example in a culture whose decimal separator is a comma; the separator is passed to
        ' pulsaNumero.
        If Me.ftb_valorF.ValidChars = "," Then
            Me.txt_valorFactura.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
        End If

        Me.bti_calcularItemsXEquipo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "elementosPreliquidacion")

        ' Number of decimals for prices, read from the general configuration of the current
        ' company.
        Me.a_int_decimalesPrecio = f_str_parametroGeneral(enu_config.general.ToString, "general", f_str_empresaActual("gen_config"))

        ' The query returns a single row whose "cuenta" column counts the active tariffs on the
        ' document's items.
        Dim l_dtt_tarifas As DataTable = alq_tarifa.f_dttalq_tarifas("active=1 and  doc_itemDocumento_id_documento=" & Me.a_int_registro, "1", "count(1) as cuenta", f_str_empresaActual("doc_documento"))
        ' With no active tariffs nothing can be priced, so calculating and accepting are disabled.
        ' s_enlazarGrilla may later change bti_aceptar again.
        If CType(l_dtt_tarifas.Rows(0).Item("cuenta"), Integer) = 0 Then
            Me.lnk_calcularFactura.Enabled = False
            Me.lnk_calcularParciales.Enabled = False
            Me.bti_aceptar.Enabled = False
        Else
            Me.lnk_calcularFactura.Enabled = True
            Me.lnk_calcularParciales.Enabled = True
            Me.bti_aceptar.Enabled = True
        End If
    End Sub
#End Region
#Region "Metodo Enlazar datos"
    ''' <summary>
    ''' Binds the grid for a new invoice. It passes Nothing as the payment to f_dtt_calcularPeriodo,
    ''' so periods are worked out from the document alone.
    ''' </summary>
    Private Sub s_enlazarGrilla()
        Dim ldtt_equipos As DataTable = f_dtt_equiposXfacturar(Me.a_int_registro, f_str_empresaActual("doc_documento"))
        Dim l_doc As New doc_documento_alquiler(Me.a_int_registro, f_int_usuarioActual)
        Me.a_int_tercero = l_doc.a_int_id_tercero_cliente
        ' Branch and rental searches are filtered to the client of this rental document, and zero
        ' client ids are excluded.
        Me.bus_sucursal.a_str_filtros = " id_tercero>0 and [id_tercero]in(" & Me.a_int_tercero & ")"
        Me.bus_sucursal.s_enlazar()
        Me.bus_alquiler.a_str_filtros = " id_tercero_cliente >0 and [id_tercero_cliente]in(" & Me.a_int_tercero & ")"
        Me.bus_alquiler.s_enlazar()

        ' A header written as "resourceFile,key" is replaced by its localized text. For example,
        ' "res_metadata,equ_alquiler_alquiler" is looked up with file res_metadata and key
        ' equ_alquiler_alquiler. Headers without a comma are left as they are.
        For Each col As DataControlField In Me.grd_detalleAlquiler.Columns
            If col.HeaderText.Contains(",") Then
                col.HeaderText = f_str_textoDesdeArchivoRecurso(col.HeaderText.Split(","c)(0), col.HeaderText.Split(","c)(1))
            End If
        Next

        Me.grd_detalleAlquiler.DataSource = f_dtt_calcularPeriodo(l_doc, New doc_documento(l_doc.a_int_id_documento), ldtt_equipos, Nothing)
        Me.grd_detalleAlquiler.DataBind()
        ' The header row exists only when there are data rows. Its select-all checkbox gets a
        ' script that receives the grid client id and the row count, and the checkbox starts
        ' unchecked.
        If (Me.grd_detalleAlquiler.Rows.Count > 0) Then
            DirectCast(Me.grd_detalleAlquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," & Me.grd_detalleAlquiler.ClientID & "," & Me.grd_detalleAlquiler.Rows.Count & ");"
            DirectCast(Me.grd_detalleAlquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False
        End If
        ' Accept is allowed only when there is equipment to invoice, whatever the tariff check
        ' set.
        Me.bti_aceptar.Enabled = (ldtt_equipos.Rows.Count > 0)
        Me.s_cargarElementosCOT()
        ' Pre-liquidation elements are loaded only when the rental is linked to a document whose
        ' type is not vlq.
        If l_doc.a_int_id_documento > 0 AndAlso New doc_documento(l_doc.a_int_id_documento).a_int_id_tipodocumento <> enu_tipo_documento.vlq Then
            Me.s_cargarElementosPreliq()
        End If
        ' For month-in-arrears rentals the common billing date defaults to today; otherwise it
        ' defaults to one month ahead.
        If l_doc.a_bol_mesVencido = True Then
            Me.fec_fechaParaTodos.FechaSeleccionada = Now
        Else
            Me.fec_fechaParaTodos.FechaSeleccionada = Now.AddMonths(1)
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the grid for an existing payment. The invoice value and date are prefilled from the
    ''' payment record, and the payment is passed to the period calculation. Unlike s_enlazarGrilla,
    ''' it does not load pre-liquidation elements or set the common billing date.
    ''' </summary>
    Private Sub s_enlazarGrillaDesdePago(ByVal p_int_idPago As Integer)
        Dim l_cnfg As New equ_pagoAlquiler(p_int_idPago, f_int_usuarioActual)
        Dim l_doc As New doc_documento_alquiler(Me.a_int_registro, f_int_usuarioActual)
        Dim ldtt_equipos As DataTable = f_dtt_equiposXfacturar(Me.a_int_registro, p_int_idPago, f_str_empresaActual("doc_documento"))
        Me.a_int_tercero = l_doc.a_int_id_tercero_cliente
        Me.txt_valorFactura.Text = l_cnfg.a_dbl_valorPorCobrar
        Me.fec_fechaFactura.FechaSeleccionada = l_cnfg.a_dat_fechaEsperadaPago_ff
        Me.grd_detalleAlquiler.DataSource = f_dtt_calcularPeriodo(l_doc, New doc_documento(l_doc.a_int_id_documento), ldtt_equipos, l_cnfg)
        Me.grd_detalleAlquiler.DataBind()
        If (Me.grd_detalleAlquiler.Rows.Count > 0) Then
            DirectCast(Me.grd_detalleAlquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," & Me.grd_detalleAlquiler.ClientID & "," & Me.grd_detalleAlquiler.Rows.Count & ");"
            DirectCast(Me.grd_detalleAlquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False
        End If
        Me.bti_aceptar.Enabled = (ldtt_equipos.Rows.Count > 0)
        Me.s_cargarElementosCOT()
    End Sub
#End Region
#Region "Metodos Funciones"
    ''' <summary>
    ''' Returns the sum as a String although it computes a Double. The sum is rounded to
    ''' m_int_decimales before the conversion, so with 2 decimals, 1234.5678 becomes 1234.57 and is
    ''' then formatted by the current culture.
    ''' </summary>
    Private Function f_dbl_calcularValorFactura() As String
        Dim l_dbl_total As Double = 0

        l_dbl_total += f_dbl_calcularSerializados()
        l_dbl_total += f_dbl_calcularNoserializados()
        l_dbl_total += f_dbl_calcularOtros()
        l_dbl_total += f_dbl_calcularOtrosPreliquidacion()
        l_dbl_total += f_dbl_calcularValorEventos()
        Return Math.Round(l_dbl_total, Me.m_int_decimales)
    End Function

    Private Function f_dbl_calcularOtros() As Double
        Dim ldbl_totalOtros As Double = 0
        Dim l_dtt_otros As DataTable
        Dim l_dbl_descuento As Double
        Dim l_dbl_valor As Double
        Dim l_dbl_cantidad As Double


        ' Only checked rows count. Cell 2 holds the unit value and cell 3 the discount percentage,
        ' both parsed from the cell text with the current culture. For example, a value of 100
        ' with quantity 3 and discount 10 gives 100*3*0.9 = 270.
        For Each l_grd_filaOtros As GridViewRow In Me.grd_otros.Rows
            If (DirectCast(l_grd_filaOtros.FindControl("chb_seleccionar"), CheckBox).Checked) Then
                l_dbl_descuento = CType(l_grd_filaOtros.Cells(3).Text, Double)
                l_dbl_valor = CType(l_grd_filaOtros.Cells(2).Text, Double)
                l_dbl_cantidad = CType(DirectCast(l_grd_filaOtros.FindControl("txt_cantidad"), TextBox).Text, Double)
                ldbl_totalOtros += l_dbl_valor * l_dbl_cantidad * (1 - l_dbl_descuento / 100)
            End If
        Next
        Return ldbl_totalOtros
    End Function

    Private Function f_dbl_calcularOtrosPreliquidacion() As Double
        Dim ldbl_totalOtrosPreliq As Double = 0
        Dim l_dtt_preliq As DataTable
        Dim l_dbl_descuento As Double
        Dim l_dbl_valor As Double
        Dim l_dbl_cantidad As Double

        For Each l_grd_filaOtrosPreliq As GridViewRow In Me.grd_otrosPreliq.Rows
            Dim l_chb_seleccionar As CheckBox = DirectCast(l_grd_filaOtrosPreliq.FindControl("chb_seleccionar"), CheckBox)
            ' A row adds only when it is checked and its checkbox is not styled "invisible". The
            ' amount in cell 2 is taken as is, with no quantity or discount applied.
            If (l_chb_seleccionar.Checked And l_chb_seleccionar.CssClass <> "invisible") Then
                ldbl_totalOtrosPreliq += CDbl(l_grd_filaOtrosPreliq.Cells(2).Text)
            End If

        Next
        Return ldbl_totalOtrosPreliq
    End Function

    ''' <summary>
    ''' Accumulates directly into the function's implicit return variable. Each checked row adds its
    ''' period total after discount, subtracts stand-by and adds the fine.
    ''' </summary>
    Private Function f_dbl_calcularSerializados() As Double
        Dim l_dbl_precio As Double
        Dim l_txt_precio As TextBox
        Dim l_dbl_standBy As Double
        Dim l_txt_standBy As TextBox
        Dim l_fec_hasta As fechaAvanzada

        Dim ldbl_totalItemSerializado As Double = 0
        Dim ldbl_valorStandBy As Double
        Dim ldat_desde As DateTime

        For Each l_grd_fila As GridViewRow In Me.grd_detalleAlquiler.Rows

            l_dbl_precio = 0
            If DirectCast(l_grd_fila.FindControl("chb_seleccionar"), CheckBox).Checked Then

                l_txt_precio = DirectCast(l_grd_fila.FindControl("txt_valor"), TextBox)
                l_dbl_precio = CType(l_txt_precio.Text, Double)

                l_txt_standBy = DirectCast(l_grd_fila.FindControl("txt_standBy"), TextBox)

                l_fec_hasta = DirectCast(l_grd_fila.FindControl("fec_fechaFacturar"), fechaAvanzada)
                ' Charging starts at the last invoice date when one is set (later than
                ' 1900-01-01). Otherwise it starts at the date shown in cell 3.
                If (DirectCast(l_grd_fila.FindControl("fec_fechaUltimaFactura"), fechaAvanzada).FechaSeleccionada > #01/01/1900#) Then
                    ldat_desde = DirectCast(l_grd_fila.FindControl("fec_fechaUltimaFactura"), fechaAvanzada).FechaSeleccionada
                Else
                    ldat_desde = CType(l_grd_fila.Cells(3).Text, Date)
                End If

                ldbl_valorStandBy = CType(DirectCast(l_grd_fila.FindControl("lbl_valorStandBy"), Label).Text, Double)
                Dim l_lbl_periodoAlquiler As Label = DirectCast(l_grd_fila.FindControl("lbl_periodoAlquiler"), Label)
                Dim l_drp_periodoAlquiler As DropDownList = DirectCast(l_grd_fila.FindControl("drp_periodoAlquiler"), DropDownList)
                ' The period total is computed only when the selected period item id is numeric;
                ' otherwise the row's base is 0, but its stand-by and fine below still apply.
                If (EsNumero(l_drp_periodoAlquiler.SelectedValue)) Then
                    ldbl_totalItemSerializado = f_dbl_totalXPeriodo(l_dbl_precio, New doc_itemDocumento(l_drp_periodoAlquiler.SelectedValue, Nothing), ldat_desde, l_fec_hasta.FechaSeleccionada, CType(l_txt_standBy.Text, Double), CType(DirectCast(l_grd_fila.FindControl("lbl_idEquipo"), Label).Text, Integer), CType(DirectCast(l_grd_fila.FindControl("txt_horometro"), TextBox).Text, Double), CType(DirectCast(l_grd_fila.FindControl("hdd_id"), HiddenField).Value, Integer))
                Else
                    ldbl_totalItemSerializado = 0
                End If

                ' The discount percentage reduces the period total only when it parses as a
                ' number.
                If IsNumeric((DirectCast(l_grd_fila.FindControl("txt_descuento"), TextBox).Text)) Then
                    ldbl_totalItemSerializado -= ldbl_totalItemSerializado * (CType(DirectCast(l_grd_fila.FindControl("txt_descuento"), TextBox).Text, Double) / 100)
                End If

                f_dbl_calcularSerializados += ldbl_totalItemSerializado
                ' Stand-by is deducted as stand-by quantity × stand-by unit value. For example, a
                ' total of 1000 with a 10% discount becomes 900; 2 stand-by units at 50 make it
                ' 800, and a fine of 20 gives 820.
                f_dbl_calcularSerializados -= (CType(l_txt_standBy.Text, Double) * ldbl_valorStandBy)

                ' The stand-by variable is reused here to hold the fine textbox.
                l_txt_standBy = DirectCast(l_grd_fila.FindControl("txt_multa"), TextBox)
                f_dbl_calcularSerializados += CType(l_txt_standBy.Text, Double)
            End If
        Next
    End Function

    ''' <summary>
    ''' Totals the checked non-serialized rows. Each row also gets a script that shows the breakdown
    ''' produced while pricing it.
    ''' </summary>
    Private Function f_dbl_calcularNoserializados() As Double
        Dim l_dbl_total As Double = 0
        Dim l_dbl_descuento As Double
        Dim l_lbl_idItem As Label
        Dim l_dbl_cantidad As Double
        Dim l_dbl_precio As Double = 0
        Dim l_dbl_cantidadincluida As Double = 0
        Dim l_dtt_detallesTooltip As New DataTable
        Dim l_dtt_detalleDeLoDetalle As DataTable

        Dim l_drp_periodoAlquiler As DropDownList
        Dim l_itemDoc As doc_itemDocumento
        For Each l_grdFila As GridViewRow In Me.grd_noSerializados.Rows
            ' Every row gets a fresh detail table, so each breakdown shows only that row's lines.
            l_dtt_detalleDeLoDetalle = f_dtt_crearTablaDetalle

            l_dbl_precio = 0
            l_dbl_descuento = 0
            l_dbl_cantidadincluida = 0

            If DirectCast(l_grdFila.FindControl("chb_seleccionar"), CheckBox).Checked Then
                l_drp_periodoAlquiler = DirectCast(l_grdFila.FindControl("drp_periodoAlquiler"), DropDownList)
                l_itemDoc = New doc_itemDocumento(l_drp_periodoAlquiler.SelectedValue, Nothing)
                l_lbl_idItem = DirectCast(l_grdFila.FindControl("lbl_idcatalogo"), Label)
                l_dbl_cantidad = CType(DirectCast(l_grdFila.FindControl("txt_cantidad"), TextBox).Text, Double)
                l_dbl_precio = CType(DirectCast(l_grdFila.FindControl("txt_valor"), TextBox).Text, Double)

                ' The included quantity is looked up by the row's hidden id and is passed on to
                ' the per-item pricing.
                l_dbl_cantidadincluida = f_dbl_cantidadincluidad(DirectCast(l_grdFila.FindControl("hdd_id"), HiddenField).Value)
                ' A price of 0 in the row falls back to the planned unit value of the selected
                ' period's item.
                If l_dbl_precio = 0 Then
                    l_dbl_precio = l_itemDoc.a_dbl_valorUnitarioPlaneado
                End If
                l_dbl_descuento = CType(DirectCast(l_grdFila.FindControl("txt_descuento"), TextBox).Text, Double)
                ' The discount is applied to the unit price before item pricing. For example, a
                ' price of 200 with 25% off is priced at 150.
                l_dbl_precio -= (l_dbl_precio * (l_dbl_descuento / 100))
                l_dbl_total += Me.f_dbl_calcularValorPorItemNoSerializado(l_dbl_precio, l_itemDoc, CType(l_lbl_idItem.Text, Integer), CType(DirectCast(l_grdFila.FindControl("hdd_id"), HiddenField).Value, Integer), DirectCast(l_grdFila.FindControl("fec_fechaUltimaFactura"), fechaAvanzada).FechaSeleccionada, DirectCast(l_grdFila.FindControl("fec_fechaFacturar"), fechaAvanzada).FechaSeleccionada, l_dtt_detalleDeLoDetalle, l_dbl_cantidadincluida)
                ' Clicking the detail image toggles a balloon filled with the row's breakdown
                ' rendered as a table, and leaving the image hides it again.
                DirectCast(l_grdFila.FindControl("imb_detalle"), ImageButton).Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & f_str_crearTablaDetalle(l_dtt_detalleDeLoDetalle) & "',80)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                DirectCast(l_grdFila.FindControl("imb_detalle"), ImageButton).Attributes("onblur") = "javascript:ocultar_bocadillo();"

            End If
        Next
        Return l_dbl_total
    End Function

#End Region

End Class
End Namespace
