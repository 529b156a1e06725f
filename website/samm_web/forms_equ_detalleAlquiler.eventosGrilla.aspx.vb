' Sets up the grids and side panel of a rental-detail page. Row binding for two grids limits which
' characters the money fields accept, fills each row's rate list and, for one grid, works out a
' discounted price and a breakdown popup. Other methods bind the non-serialized and events grids,
' copy one date to every row, and build an information panel as server controls flattened to HTML.
' Filling a row's rate list selects its first entry and calls the rate-selection handler directly.
' That handler writes the item's planned unit value and discount into the same row, so any later
' read of those text boxes during binding sees the handler's values. The non-serialized grid's
' dates are adjusted in its data table before binding.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_controles

Namespace samm_web
    Partial Class forms_equ_detalleAlquiler
        Inherits FormularioASPX

        ''' <summary>
        ''' Receives the table name, the record id and the HTML text from s_llenarInformacion.
        ''' </summary>
        Protected WithEvents infPrincipal As controles_general_informacion
        ''' <summary>
        ''' Its selected date is copied into every row of the rental-detail grid by
        ''' bti_aplicarFecha_Click.
        ''' </summary>
        Protected WithEvents fec_fechaParaTodos As controles_general_fechaAvanzada

        Protected WithEvents pnl_eventos As Panel
        ''' <summary>
        ''' Enabled whenever the non-serialized grid is bound with at least one row.
        ''' </summary>
        Protected WithEvents bti_aceptar As controles.BotonImagen


#Region "eventos grilla"
        Protected Sub grd_detalleAlquiler_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles grd_detalleAlquiler.RowDataBound
            Dim strSeparadorDecimal = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            Dim ftb_textBox As AjaxControlToolkit.FilteredTextBoxExtender
            Dim txt_box As TextBox
            ' Only data rows carry the input controls; header, footer and pager rows are left
            ' untouched.
            If e.Row.RowType = DataControlRowType.DataRow Then
                '--valor de la multa
                ftb_textBox = e.Row.FindControl("ftb_multa")
                txt_box = e.Row.FindControl("txt_multa")

                ' The fine, stand-by and value boxes all follow the same rule. When the UI culture
                ' tag has no period, the extender accepts the currency decimal separator;
                ' otherwise it accepts the currency symbol.
                If Not System.Globalization.CultureInfo.CurrentUICulture.IetfLanguageTag.Contains(".") Then
                    ftb_textBox.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
                Else
                    ftb_textBox.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
                End If

                ' The key-press filter is attached only when the accepted extra character is a
                ' comma, and it passes the current decimal separator to pulsaNumero.
                If ftb_textBox.ValidChars = "," Then
                    txt_box.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
                End If

                '---valor del stand by

                ftb_textBox = e.Row.FindControl("ftb_standBy")
                txt_box = e.Row.FindControl("txt_standBy")
                If Not System.Globalization.CultureInfo.CurrentUICulture.IetfLanguageTag.Contains(".") Then
                    ftb_textBox.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
                Else
                    ftb_textBox.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
                End If
                If ftb_textBox.ValidChars = "," Then
                    txt_box.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
                End If
                ' Fetched here but filled only at the end, after the discount box is configured.
                Dim drp_tarifas As DropDownList = e.Row.FindControl("drp_periodoAlquiler")

                'valor del item
                ftb_textBox = e.Row.FindControl("ftb_valor")
                txt_box = e.Row.FindControl("txt_valor")
                ' Formats the bound amount with the page's price decimals. Once the rate list
                ' below has an entry, its handler replaces this text with the item's unformatted
                ' planned value.
                txt_box.Text = FormatCurrency(txt_box.Text, a_int_decimalesPrecio, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                If Not System.Globalization.CultureInfo.CurrentUICulture.IetfLanguageTag.Contains(".") Then
                    ftb_textBox.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
                Else
                    ftb_textBox.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
                End If
                If ftb_textBox.ValidChars = "," Then
                    txt_box.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
                End If

                'descuento del item
                txt_box = e.Row.FindControl("txt_descuento")
                ' Unlike the money boxes, the discount box always gets the key-press filter, with
                ' the third argument set to true.
                txt_box.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" + strSeparadorDecimal + "');"

                ' Fills the rate list from the detail id in hdd_id. When at least one entry is
                ' added, the first is selected and its price and discount are written into
                ' txt_valor and txt_descuento.
                s_inicializarDRPTarifas(drp_tarifas, CType(e.Row.FindControl("hdd_id"), HiddenField).Value, txt_box)

            End If
        End Sub
#End Region
        ''' <summary>
        ''' Feeds the information control with the document table name, the current record id and
        ''' the plain-HTML rendering of f_tbl_Informacion.
        ''' </summary>
        Public Sub s_llenarInformacion()
            infPrincipal.a_str_tabla = "doc_documento"
            infPrincipal.a_int_id = a_int_registro
            infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        End Sub

        ''' <summary>
        ''' Builds a one-row, one-cell table. The cell stays empty unless the current record loads
        ''' as a rental document with a positive id.
        ''' </summary>
        Public Function f_tbl_Informacion() As Table
            Dim tbl_resultado As New Table
            Dim tbr_fila As New TableRow
            Dim tbd_columna As New TableCell
            Dim lbl_etiqueta As Label
            Dim lbl_informacion As Label
            Dim doc_documentoAlquiler As New doc_documento_alquiler(a_int_registro, f_int_usuarioActual)

            doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipoDocumento= 9", , "top 1 prefijo", f_str_empresaActual("doc_subtipoDocumento"))

            If doc_documentoAlquiler.a_int_id > 0 Then
                tbd_columna.Controls.Add(New LiteralControl("<br/>"))

                Dim hplVerOrden As New HyperLink
                hplVerOrden.CssClass = "lbl_textoInformacion"
                ' The link text is the prefix and number joined by a hyphen, e.g. prefix "AL" and
                ' number 42 give "AL-42". The link points to the rental document page for the same
                ' id.
                hplVerOrden.Text = doc_documentoAlquiler.a_str_prefijo + "-" & doc_documentoAlquiler.a_int_documento_numero
                hplVerOrden.NavigateUrl = f_str_sitioWeb() + "/forms/doc/doc_documento_alquiler.aspx?id=" & doc_documentoAlquiler.a_int_id
                tbd_columna.Controls.Add(hplVerOrden)
                tbd_columna.Controls.Add(New LiteralControl("<br/>"))

                'alquiler
                lbl_informacion = New Label
                lbl_etiqueta = New Label

                lbl_informacion.CssClass = "lbl_textoInformacion"
                lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

                lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_alquiler_alquiler") + ": "
                lbl_informacion.Text = doc_documentoAlquiler.a_str_documento

                tbd_columna.Controls.Add(lbl_etiqueta)
                tbd_columna.Controls.Add(New LiteralControl("<br/>"))
                tbd_columna.Controls.Add(lbl_informacion)
                tbd_columna.Controls.Add(New LiteralControl("<br/>"))
                'fechafacturacion
                lbl_informacion = New Label
                lbl_etiqueta = New Label

                lbl_informacion.CssClass = "lbl_textoInformacion"
                lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

                lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_fechadespacho_ff") + ": "
                ' Shows the latest dispatch date of the rental's lines, or a localized no-date
                ' message.
                lbl_informacion.Text = f_str_fechaInicioAlquiler()

                tbd_columna.Controls.Add(lbl_etiqueta)
                tbd_columna.Controls.Add(New LiteralControl("<br/>"))
                tbd_columna.Controls.Add(lbl_informacion)

            End If
            ' The cell is added even when empty, so callers always get a table with one row.
            tbr_fila.Controls.Add(tbd_columna)
            tbl_resultado.Controls.Add(tbr_fila)
            Return tbl_resultado
        End Function

        ''' <summary>
        ''' Returns the latest dispatch date among the active detail lines of the current rental:
        ''' rows are sorted by fechadespacho_ff descending and the first is taken. With no active
        ''' lines, it returns the localized noFechaAlquiler message instead.
        ''' </summary>
        Private Function f_str_fechaInicioAlquiler() As String
            Dim res_fechaDesp As String
            With equ_detalleAlquiler.f_dttequ_detalleAlquileres("active=1 and [id_documento.alquiler]=" & a_int_registro, "fechadespacho_ff DESC", "id,fechadespacho_ff", f_str_empresaActual("doc_documento"))
                If .Rows.Count > 0 Then
                    res_fechaDesp = .Rows(0).Item("fechadespacho_ff")
                Else
                    res_fechaDesp = f_str_textoDesdeArchivoRecurso("res_mensajes", "noFechaAlquiler")
                End If
            End With
            Return res_fechaDesp
        End Function

        ''' <summary>
        ''' Adds only rate items whose catalog entry is of the services type and whose extra catalog
        ''' data has a positive rental period. Items are appended to whatever the list already
        ''' holds. p_int_id must convert to an integer, since CInt runs before the query.
        ''' </summary>
        Private Sub s_inicializarDRPTarifas(ByRef p_drp As DropDownList, p_int_id As String, ByRef t_txt As TextBox)
            With alq_tarifa.f_dttalq_tarifas("active=1 and id_detalleAlquiler=" & CInt(p_int_id), , "id_itemDocumento,doc_itemDocumento_itemDocumento as itemDocumento,doc_itemDocumento_valorUnitarioPlaneado as valor,doc_itemDocumento_id_catalogo as id_catalogo", f_str_empresaActual("doc_documento"))
                Dim dtr_item As System.Data.DataRow
                Dim cat_catalogo As cat_catalogo
                If .Rows.Count > 0 Then
                    For Each dtr_item In .Rows
                        cat_catalogo = New cat_catalogo(CInt(dtr_item("id_catalogo")), 0)
                        If cat_catalogo.a_int_id_tipoCatalogo = CInt(enu_tipoCatalogo.a_Servicios) Then
                            ' A second catalog load reads the rental period; a value of zero or
                            ' less excludes the item.
                            If New cat_catalogo_otro(cat_catalogo.a_int_id, 0).a_int_periodoAlquiler > 0 Then
                                ' The shown text is the item description and the value is the
                                ' item-document id, which drp_tarifasAlquiler_selected later
                                ' converts with CInt.
                                p_drp.Items.Add(New ListItem(dtr_item("itemDocumento"), dtr_item("id_itemDocumento")))
                            End If
                        End If

                    Next
                    ' With no qualifying items, the list stays empty with no selection, which
                    ' grd_noSerializados_RowDataBound checks before converting the selection.
                    If p_drp.Items.Count > 0 Then
                        p_drp.SelectedIndex = 0
                        ' Called directly with Nothing as the event args, so the row gets the same
                        ' values as a user choice; the handler uses only the sender.
                        drp_tarifasAlquiler_selected(p_drp, Nothing)
                    End If

                End If
            End With
        End Sub

        ''' <summary>
        ''' Handles a rate choice in a grid row: it loads the selected item document and its extra
        ''' catalog data, then updates the sibling controls in that row. Parent.FindControl resolves
        ''' IDs through the row's naming container, so every lookup stays within the row that holds
        ''' the list.
        ''' </summary>
        Protected Sub drp_tarifasAlquiler_selected(sender As Object, e As EventArgs)
            Dim drp_tarifas As DropDownList = sender
            Dim int_idItemDocumento As Integer = CInt(drp_tarifas.SelectedValue)
            Dim dtt_tarifasitem As DataTable = Nothing
            Dim hdd_idDetalleAlquiler As HiddenField = drp_tarifas.Parent.FindControl("hdd_id")
            Dim txt_precioItem As TextBox = drp_tarifas.Parent.FindControl("txt_valor")
            Dim txt_descuentoItem As TextBox = drp_tarifas.Parent.FindControl("txt_descuento")
            ' Both labels must hold text that converts to Date in the current culture, or the
            ' conversion throws before any control is updated.
            Dim dtm_fechaDespacho As Date = CType(drp_tarifas.Parent.FindControl("lbl_despacho"), Label).Text
            Dim dtm_fechaDevolucion As Date = CType(drp_tarifas.Parent.FindControl("lbl_fechaDevolucion"), Label).Text

            Dim equ_detalle As New equ_detalleAlquiler(CInt(hdd_idDetalleAlquiler.Value), f_int_usuarioActual)
            Dim doc_documentoAlquiler As New doc_documento_alquiler(equ_detalle.a_int_id_documento_alquiler, f_int_usuarioActual)
            Dim doc_itemDocumento As New doc_itemDocumento(int_idItemDocumento, 0)


            Dim cat_catalogo_otro As New cat_catalogo_otro(doc_itemDocumento.a_int_id_catalogo, -1)

            ' The hour-meter controls exist only in some row templates. When present, they are
            ' shown for an hourly rental period and hidden for any other period.
            If drp_tarifas.Parent.FindControl("txt_horometro") IsNot Nothing Then
                If cat_catalogo_otro.a_int_periodoAlquiler = enu_periodoAlquiler.a_horas Then
                    CType(drp_tarifas.Parent.FindControl("fec_ultimaLectura"), fechaAvanzada).Visible = True
                    CType(drp_tarifas.Parent.FindControl("txt_horometro"), TextBox).Visible = True
                Else
                    CType(drp_tarifas.Parent.FindControl("fec_ultimaLectura"), fechaAvanzada).Visible = False
                    CType(drp_tarifas.Parent.FindControl("txt_horometro"), TextBox).Visible = False
                End If
            End If
            ' When the row has the rented-quantity label, its tooltip shows the included quantity
            ' of the active rate matching this detail line and item, or 0 when none matches.
            If drp_tarifas.Parent.FindControl("lbl_cantidadAlquilada") IsNot Nothing Then

                dtt_tarifasitem = alq_tarifa.f_dttalq_tarifas("active=1 and id_detallealquiler=" & CInt(CType(drp_tarifas.Parent.FindControl("hdd_id"), HiddenField).Value) & " and id_itemdocumento=" & doc_itemDocumento.a_int_id, String.Empty, String.Empty, String.Empty)

                If dtt_tarifasitem.Rows.Count > 0 Then
                    CType(drp_tarifas.Parent.FindControl("lbl_cantidadAlquilada"), Label).ToolTip = f_str_textoRecurso("res_metadata", "alq_tarifa_cantidadincluida") & " : " & dtt_tarifasitem.Rows(0).Item("cantidadincluida")
                Else
                    CType(drp_tarifas.Parent.FindControl("lbl_cantidadAlquilada"), Label).ToolTip = f_str_textoRecurso("res_metadata", "alq_tarifa_cantidadincluida") & " : 0"
                End If
            End If
            ' Overwrites whatever the row held with the item's planned unit value and discount
            ' percentage, both unformatted.
            txt_precioItem.Text = doc_itemDocumento.a_dbl_valorUnitarioPlaneado
            txt_descuentoItem.Text = doc_itemDocumento.a_dbl_porcdto
        End Sub

        ''' <summary>
        ''' Reads the configuration rows for the pre-settlement subtype setting and joins their
        ''' valor fields with commas, e.g. two rows with 3 and 7 give "3,7".
        ''' </summary>
        Private Function f_str_subtipoPreliquidaciones() As String
            Return f_str_campoToComas(gen_config.f_dttgen_configes("config in ('" & enu_config.a_equ_detalleAlquiler_dato_subtipoPreliquidaciones.ToString & "')", , "valor", f_str_empresaActual("gen_config")), "valor", ",")
        End Function

        ''' <summary>
        ''' Each row of the rental-detail grid must contain both date controls, since the casts are
        ''' used without a null check.
        ''' </summary>
        Protected Sub bti_aplicarFecha_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aplicarFecha.Click
            For Each grw_fila As GridViewRow In grd_detalleAlquiler.Rows
                CType(grw_fila.FindControl("fec_fechaFacturar"), fechaAvanzada).FechaSeleccionada = fec_fechaParaTodos.FechaSeleccionada
                CType(grw_fila.FindControl("fec_ultimaLectura"), fechaAvanzada).FechaSeleccionada = fec_fechaParaTodos.FechaSeleccionada

            Next

        End Sub

        ''' <summary>
        ''' Binds grd_noSerializados with detail lines that have no specific equipment (id_equipo 0)
        ''' but do have a catalog entry. The lines must belong to the current rental or to extra
        ''' rentals chosen in bus_alquiler. An active rate must also link each line to an item of
        ''' those documents.
        ''' </summary>
        Private Sub s_enlazarGrillaNoserializados()
            Dim str_campos As String
            Dim str_seleccionados As String

            ' Adds the last-invoice date to the selected columns; its trailing comma joins it to
            ' the next column in the list.
            str_campos = "fechaUltimaFactura_fh,"
            str_seleccionados = a_int_registro

            ' A header text of the form "file,key" is replaced by the localized resource text, so
            ' a header is translated only while it still contains a comma.
            For Each dcf_columna As DataControlField In grd_noSerializados.Columns
                If dcf_columna.HeaderText.Contains(",") Then
                    dcf_columna.HeaderText = f_str_textoDesdeArchivoRecurso(dcf_columna.HeaderText.Split(",")(0), dcf_columna.HeaderText.Split(",")(1))
                End If
            Next

            ' Only entries that parse as integers join the id list, e.g. record 15 with selection
            ' "20, x,31" gives "15,20,31". That list goes straight into both IN clauses.
            If bus_alquiler.ValorSeleccionado <> "" Then
                For Each str_idSeleccionado As String In bus_alquiler.ValorSeleccionado.Split(",")
                    Dim int_idSeleccionado As Integer
                    If Integer.TryParse(str_idSeleccionado.Trim, int_idSeleccionado) Then
                        str_seleccionados += "," & int_idSeleccionado
                    End If
                Next
            End If
            Dim dtt_alquiler As DataTable

            ' Unit value, discount and VAT percentage each come from the first item document
            ' linked to the detail line through an active rate.
            dtt_alquiler = equ_detalleAlquiler.f_dttequ_detalleAlquileres("active=1 and  id in( select id_detallealquiler from alq_tarifa where active=1 and id_itemdocumento in( select id from doc_itemdocumento where active=1 and id_documento in (" & str_seleccionados & "))) and [id_documento.alquiler]in (" & str_seleccionados & ") and id_equipo=0 and  id_catalogo<>0",
                                                                         ,
                                                                         "id,[id_documento.alquiler] as id_alquiler,id_equipo,equ_equipo_equipo as equipo,equ_equipo_equipo_serial as serial,[equ_equipo_id_catalogo.equipo] as id_modelo,(select top 1 valorunitarioplaneado from doc_itemdocumento inner join alq_tarifa on alq_tarifa.id_itemdocumento = doc_itemdocumento.id where alq_tarifa.id_detallealquiler=view_equ_detallealquiler.id  )valorPeriodo,(select top 1 porcdto from doc_itemdocumento inner join alq_tarifa on alq_tarifa.id_itemdocumento = doc_itemdocumento.id where alq_tarifa.id_detallealquiler=view_equ_detallealquiler.id  )porcdto,(select top 1 porciva from doc_itemdocumento inner join alq_tarifa on alq_tarifa.id_itemdocumento = doc_itemdocumento.id where alq_tarifa.id_detallealquiler=view_equ_detallealquiler.id  )porciva,cast (valorPeriodo as int) as periodoAlquiler,valorHora,valorMes,fechaDespacho_ff as despacho,fechaDevolucion_ff," & str_campos & "fechaDevolucion_ff as fechaAFacturar,valorMulta,valorHoraStandBy as valorStandBy,0 as checked, equ_equipo_horometroActual as horometro,detalleAlquiler,cantidadSolicitada,id_catalogo,cantidadAlquilada",
                                                                         f_str_empresaActual())
            Dim doc_documentoAlquiler As New doc_documento_alquiler(a_int_registro, f_str_empresaActual())
            ' With no rows the grid is bound to the empty table, so no earlier rows stay. The
            ' accept button is left as the other grids set it.
            If dtt_alquiler.Rows.Count > 0 Then
                For Each dtr_fila As DataRow In dtt_alquiler.Rows()
                    ' A year of 1900 marks an unset date; the date to bill then defaults to the
                    ' current moment.
                    If CDate(dtr_fila("fechaAFacturar")).Year = 1900 Then
                        dtr_fila("fechaAFacturar") = Now
                    End If

                    ' Billing resumes the day after the last invoice: a last invoice on 10 March
                    ' with dispatch on 1 March becomes 11 March. An unset last invoice (1 Jan
                    ' 1900) takes the dispatch date instead. Any other last invoice on or before
                    ' dispatch stays as it is.
                    If CDate(dtr_fila("fechaUltimaFactura_fh")) > CDate(dtr_fila("despacho")) Then

                        dtr_fila("fechaUltimaFactura_fh") = CDate(dtr_fila("fechaUltimaFactura_fh")).AddDays(1)

                    ElseIf CDate(dtr_fila("fechaUltimaFactura_fh")) = #1/1/1900# Then

                        dtr_fila("fechaUltimaFactura_fh") = CDate(dtr_fila("despacho"))


                    End If
                Next
                grd_noSerializados.DataSource = dtt_alquiler
                grd_noSerializados.DataBind()

                ' The header checkbox calls s_checkTodoEquipo with the grid's client id and its
                ' current row count.
                CType(grd_noSerializados.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") =
                                                                                            "s_checkTodoEquipo(this," &
                                                                                            grd_noSerializados.ClientID & "," & grd_noSerializados.Rows.Count & ");"
                ' Cleared on every bind, matching the freshly bound rows, which the query returns
                ' with checked set to 0.
                CType(grd_noSerializados.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False
                CType(bti_aceptar, ImageButton).Enabled = True
            Else
                grd_noSerializados.DataSource = dtt_alquiler
                grd_noSerializados.DataBind()
            End If

        End Sub
        ''' <summary>
        ''' Recalculates the pre-settlement items by delegating to s_cargarElementosPreliq.
        ''' </summary>
        Protected Sub bti_calcularItemsXEquipo_Click(sender As Object, e As EventArgs) Handles bti_calcularItemsXEquipo.Click
            s_cargarElementosPreliq()
        End Sub

        ''' <summary>
        ''' Prepares each non-serialized row: it applies the same character filters as the
        ''' rental-detail grid plus a quantity filter and fills the rate list. It then derives a
        ''' discounted unit price and builds the price breakdown shown in the row's popup.
        ''' </summary>
        Protected Sub grd_noSerializados_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles grd_noSerializados.RowDataBound
            Dim lbl_periodoAlquiler As Label
            Dim strSeparadorDecimal = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            Dim ftb_textBox As AjaxControlToolkit.FilteredTextBoxExtender
            Dim txt_box As TextBox
            Dim dtt_tarifasitem As DataTable = Nothing
            Dim dbl_cantidad As Double = 1
            Dim dbl_valor As Double = 0, dbl_descuento As Double = 0

            If e.Row.RowType = DataControlRowType.DataRow Then
                ' A fresh breakdown table for each row, so each popup shows only its own row's
                ' figures.
                Dim dtt_detalleTabla As DataTable = f_dtt_crearTablaDetalle()


                lbl_periodoAlquiler = e.Row.FindControl("lbl_periodoAlquiler")
                '--valor de la multa
                ftb_textBox = e.Row.FindControl("ftb_multa")
                txt_box = e.Row.FindControl("txt_multa")

                If Not System.Globalization.CultureInfo.CurrentUICulture.IetfLanguageTag.Contains(".") Then
                    ftb_textBox.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
                Else
                    ftb_textBox.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
                End If

                If ftb_textBox.ValidChars = "," Then
                    txt_box.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
                End If
                Dim lnk_detalle As HyperLink = e.Row.FindControl("lnk_detalle")


                Dim drp_tarifas As DropDownList = e.Row.FindControl("drp_periodoAlquiler")

                'valor del item
                ftb_textBox = e.Row.FindControl("ftb_valor")
                txt_box = e.Row.FindControl("txt_valor")
                ' A non-numeric bound value becomes "0", so the later CDbl conversion of this box
                ' does not fail.
                If IsNumeric(txt_box.Text) = True Then
                    txt_box.Text = FormatCurrency(txt_box.Text, a_int_decimalesPrecio, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                Else
                    txt_box.Text = CInt(0)
                End If

                If Not System.Globalization.CultureInfo.CurrentUICulture.IetfLanguageTag.Contains(".") Then
                    ftb_textBox.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
                Else
                    ftb_textBox.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
                End If
                If ftb_textBox.ValidChars = "," Then
                    txt_box.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
                End If
                ' The quantity box gets the character filter but no key-press handler.
                ftb_textBox = e.Row.FindControl("ftb_cantidad")
                txt_box = e.Row.FindControl("txt_cantidad")
                If Not System.Globalization.CultureInfo.CurrentUICulture.IetfLanguageTag.Contains(".") Then
                    ftb_textBox.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
                Else
                    ftb_textBox.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
                End If


                'descuento del item
                txt_box = e.Row.FindControl("txt_descuento")
                txt_box.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" + strSeparadorDecimal + "');"

                s_inicializarDRPTarifas(drp_tarifas, CType(e.Row.FindControl("hdd_id"), HiddenField).Value, txt_box)
                Dim lbl_idcatalogo As Label = e.Row.FindControl("lbl_idcatalogo")


                ' These reads happen after the rate list is filled, so txt_valor holds the
                ' selected item's planned value whenever the list has entries. The quantity box
                ' must hold a number, or CDbl throws.
                dbl_cantidad = CDbl((CType(e.Row.FindControl("txt_cantidad"), TextBox)).Text)

                dbl_valor = CDbl(CType(e.Row.FindControl("txt_valor"), TextBox).Text)

                ' A row whose rate list has no selected item gets no breakdown, since an empty
                ' selection cannot be converted to an integer.
                If drp_tarifas.SelectedIndex < 0 Then
                    Exit Sub
                End If
                Dim doc_itemDocumento2 As New doc_itemDocumento(CInt(drp_tarifas.SelectedValue), 0)
                dtt_tarifasitem = alq_tarifa.f_dttalq_tarifas("active=1 and id_detallealquiler=" & CInt(CType(e.Row.FindControl("hdd_id"), HiddenField).Value) & " and id_itemdocumento=" & doc_itemDocumento2.a_int_id, String.Empty, String.Empty, String.Empty)
                If dtt_tarifasitem.Rows.Count > 0 Then
                    CType(e.Row.FindControl("lbl_cantidadAlquilada"), Label).ToolTip = f_str_textoRecurso("res_metadata", "alq_tarifa_cantidadincluida") & " : " & dtt_tarifasitem.Rows(0).Item("cantidadincluida")
                Else
                    CType(e.Row.FindControl("lbl_cantidadAlquilada"), Label).ToolTip = f_str_textoRecurso("res_metadata", "alq_tarifa_cantidadincluida") & " : 0"
                End If
                ' A zero price falls back to the item's planned unit value.
                If (dbl_valor = 0) Then
                    dbl_valor = doc_itemDocumento2.a_dbl_valorUnitarioPlaneado
                End If

                dbl_descuento = CDbl(CType(e.Row.FindControl("txt_descuento"), TextBox).Text)

                ' Applies the discount percentage: a value of 200 with a discount of 10 gives 200
                ' - 200 × 0.10 = 180.
                dbl_valor = dbl_valor - (dbl_valor * (dbl_descuento / 100))

                Dim dbl_valorFiltrado As Double = dbl_valor
                Dim doc_itemDocumento3 As New doc_itemDocumento(CInt(drp_tarifas.SelectedValue), 0)
                ' Passes the discounted value, the selected item, the catalog id, the detail id,
                ' the last-invoice and billing dates, and the line's included quantity. The
                ' breakdown table passed in is rendered into the popup below.
                f_dbl_calcularValorPorItemNoSerializado(dbl_valorFiltrado, doc_itemDocumento3, CInt(CType(e.Row.FindControl("lbl_idcatalogo"), Label).Text), CInt(CType(e.Row.FindControl("hdd_id"), HiddenField).Value), CType(e.Row.FindControl("fec_fechaUltimaFactura"), fechaAvanzada).FechaSeleccionada, CType(e.Row.FindControl("fec_fechaFacturar"), fechaAvanzada).FechaSeleccionada, dtt_detalleTabla, f_dbl_cantidadincluidad(CInt(DirectCast(e.Row.FindControl("hdd_id"), HiddenField).Value)))

                ' The button toggles the tbl_bocadillo popup with the breakdown HTML, scrolls the
                ' window, and returns false so no postback happens.
                CType(e.Row.FindControl("imb_detalle"), ImageButton).Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & f_str_crearTablaDetalle(dtt_detalleTabla) & "',80)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                ' Leaving the button hides the popup.
                CType(e.Row.FindControl("imb_detalle"), ImageButton).Attributes("onblur") = "javascript:ocultar_bocadillo();"
            End If
        End Sub
        ''' <summary>
        ''' Shows the events panel and binds grd_eventos to the per-equipment events table built for
        ''' the document connection. It localizes "file,key" headers the same way as the
        ''' non-serialized grid.
        ''' </summary>
        Private Sub s_enlazarGrillaEventos()
            Dim dtt_eventos As DataTable
            Dim str_cnx As String = f_str_empresaActual("doc_documento")
            pnl_eventos.Visible = True
            dtt_eventos = f_dtt_crearTablaEventosPorEquipo(str_cnx)
            For Each dcf_columna As DataControlField In grd_eventos.Columns
                If dcf_columna.HeaderText.Contains(",") Then
                    dcf_columna.HeaderText = f_str_textoDesdeArchivoRecurso(dcf_columna.HeaderText.Split(",")(0), dcf_columna.HeaderText.Split(",")(1))
                End If
            Next
            grd_eventos.DataSource = dtt_eventos
            grd_eventos.DataBind()
            ' The header checkbox is wired only when the grid has rows, since that is the only
            ' case in which HeaderRow is used here.
            If grd_eventos.Rows.Count > 0 Then
                CType(grd_eventos.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") =
                                                                                       "s_checkTodoEquipo(this," &
                                                                                       grd_eventos.ClientID & "," & grd_eventos.Rows.Count & ");"
            End If
        End Sub

    End Class
End Namespace
