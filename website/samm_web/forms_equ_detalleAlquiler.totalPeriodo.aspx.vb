' Computes rental charges over a date range, and builds the popup text that lists the documents
' linked to each row of a grid. For one catalog item, the first function rebuilds the quantity on
' hand from closed Acta_de_reemplazos and Actas_de_cartera documents of the current record. It
' then charges that quantity day by day and can write one row per quantity segment into a table
' the caller supplies. The two period functions price a date range by Quincena, Mes, Hora, Dia or
' MesFijo rules, and MesFijo depends on the 30-day helpers at the end. s_bocadillos fills
' a_dtt_bocadillo, and s_cargarBocadillo then reads it to wire the grid links, so the two must be
' called in that order.
Imports System.Data
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web.Script.Serialization
Imports System.Math
Imports samm_logica
Imports capadatos.samm_datos

Namespace samm_web
Partial Public Class forms_equ_detalleAlquiler
    Inherits FormularioASPX

#Region "Funciones"

    ''' <summary>
    ''' valida si se cobra extra es decir si vencio el acuerdo de standBy, donde lo trae los alquileres ejecutados en el tiempo que esta alquilado
    ''' </summary>
    ''' <param name="p_dbl_valor">valor del alquiler</param>
    ''' <param name="p_itemDocumento">doc_documento</param>
    ''' <param name="p_idCatalogo">Id del equipo</param>
    ''' <param name="p_iddetalleAlquiler">detalle</param>
    ''' <param name="p_dat_fechaInicial">fecha inicial del alquiler</param>
    ''' <param name="p_dat_fechaFinal">fecha final de alquiler</param>
    ''' <returns>valor del equipo calculado entre fechas</returns>
    Private Function f_dbl_calcularValorPorItemNoSerializado(ByVal p_dbl_valor As Double, ByRef p_itemDocumento As doc_itemDocumento,
                                                      ByVal p_idCatalogo As Integer, ByVal p_iddetalleAlquiler As Integer,
                                                      ByVal p_dat_fechaInicial As Date, ByVal p_dat_fechaFinal As Date,
                                                      ByRef p_dtt_detalleCobro As DataTable,
                                                      ByVal p_int_cantidadincluida As Double) As Double


        ' When the caller passes a table, each quantity segment is also written to it as a row;
        ' passing Nothing only computes the total. The table must already have the columns filled
        ' below, such as cantidad, valor, dias and saldo.
        Dim l_log_soloCalcular As Boolean = p_dtt_detalleCobro IsNot Nothing

        Dim l_dtt_Documento As DataTable = doc_documento.f_dttdoc_documentos("active=1 and  id in" +
        "(select id_documento from doc_itemdocumento where active=1 and id_catalogo=" & p_idCatalogo & ")" +
        " and id_documento=" & a_int_registro & " and doc_subtipodocumento_id_tipodocumento in(" & enu_tipoDocumento.Actas_de_cartera & "," & enu_tipoDocumento.Acta_de_reemplazos & ")" +
        " and fechaCierre_ff<>" & Quavavan.f_str_fechaBD("01/01/1900"), "fechaCierre_ff", "id,documento,doc_subtipoDocumento_id_tipodocumento as id_tipodocumento ,fechaCierre_ff,prefijo,documento_numero",
         f_str_empresaActual)

        Dim l_dtt_itemDocumento As New DataTable
        Dim l_str_idDocumento As String = String.Empty
        ' Both dates are cut to midnight so that the day loop and the day-wide row filters work on
        ' whole days; any time of day in the inputs is dropped.
        p_dat_fechaInicial = New Date(p_dat_fechaInicial.Year, p_dat_fechaInicial.Month, p_dat_fechaInicial.Day)
        p_dat_fechaFinal = New Date(p_dat_fechaFinal.Year, p_dat_fechaFinal.Month, p_dat_fechaFinal.Day)
        Dim l_dat_fechaInicialTemp As Date = p_dat_fechaInicial
        Dim l_equ_detalleAlquiler As New equ_detalleAlquiler(p_iddetalleAlquiler, 0)

        Dim l_dbl_valorTotal As Double = 0
        Dim l_str_iddoc As String = ""
        Dim l_dbl_cantidaEjecutada As Double = 0
        'se realiza el calculo apartir de este punto
        Dim l_int_cantidad As Integer = 0

        ' Opening balance query: items of this record's Acta_de_reemplazos and Actas_de_cartera
        ' documents for this catalog item, closed before midnight after the start day and after
        ' 1900. Documents in state CAN are excluded, and results are ordered by closing date.
        Dim l_dtt_itemDocumentoTemp As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("active=1 and doc_documento_id_documento=" & a_int_registro & _
                         " AND doc_documento_id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipodocumento in " & _
                          "(" & enu_tipoDocumento.Actas_de_cartera & "," & enu_tipoDocumento.Acta_de_reemplazos & ")) " & _
                    " AND doc_documento_fechaCierre_ff<" & Quavavan.f_str_fechaBD_hora(p_dat_fechaInicial.AddDays(1)) & " AND doc_documento_fechaCierre_ff>" & Quavavan.f_str_fechaBD_hora(New Date(1900, 1, 1)) & _
                    "  AND id_catalogo=" & p_idCatalogo & " AND doc_documento_id_estadoTipoDocumento not in (SELECT id FROM doc_estadoTipoDocumento where estadoTipoDocumento_codigo='CAN')",
                    " doc_documento_fechaCierre_ff ", "id,id_catalogo,cantidadEjecutado,doc_documento_id_SubtipoDocumento as id_subtipo,id_documento", f_str_empresaActual)
        ' Replacements add and Actas_de_cartera subtract the executed quantity, giving the
        ' quantity held on the start day; for example +5 then -2 gives 3. The balance is held as
        ' an Integer.
        For Each l_rowItemDoc As DataRow In l_dtt_itemDocumentoTemp.Rows
            Dim l_cls_subtipoDoc As New doc_subtipoDocumento(l_rowItemDoc("id_subtipo"), 0)
            If l_cls_subtipoDoc.a_int_id_tipoDocumento = enu_tipoDocumento.Acta_de_reemplazos Then
                l_int_cantidad += l_rowItemDoc("cantidadEjecutado")
            End If
            If l_cls_subtipoDoc.a_int_id_tipoDocumento = enu_tipoDocumento.Actas_de_cartera Then
                l_int_cantidad -= l_rowItemDoc("cantidadEjecutado")
            End If
            ' After the loop, the last document id and the resulting balance serve as the previous
            ' movement reported by the first settlement row.
            l_str_iddoc = l_rowItemDoc("id_documento")
            l_dbl_cantidaEjecutada = l_int_cantidad
        Next
        'se trae todos los actas de reempolso y  retiro(por que se retiro antes de la fecha) que se tengan en cuenta, para restarle los dias 
        Dim l_dtt_itemrefre As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("active=1 and doc_documento_id_documento=" & a_int_registro &
              " AND doc_documento_id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipodocumento =" & enu_tipoDocumento.Acta_de_reemplazos & ")" &
                      " AND doc_documento_fechaCierre_ff<=" & Quavavan.f_str_fechaBD_hora(p_dat_fechaFinal.AddDays(1)) &
                      "  AND doc_documento_fechaCierre_ff>" & Quavavan.f_str_fechaBD(p_dat_fechaInicial) &
                      "  AND id_catalogo=" & p_idCatalogo & " AND doc_documento_id_estadoTipoDocumento not in (SELECT id FROM doc_estadoTipoDocumento where estadoTipoDocumento_codigo='CAN')",
                      " doc_documento_fechaCierre_ff ", "id,id_catalogo,cantidadEjecutado,doc_documento_id_SubtipoDocumento as id_subtipo, doc_documento_fechaCierre_ff,id_documento,doc_documento_prefijo+'-'+ cast (doc_documento_documento_numero as varchar(50)) as documento", f_str_empresaActual)


        ' The same window for Actas_de_cartera items, which lower the balance on their closing
        ' day.
        Dim l_dtt_ItemdocumentoRef As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("active=1 and doc_documento_id_documento=" & a_int_registro &
                     " AND doc_documento_id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipodocumento =" & enu_tipoDocumento.Actas_de_cartera & ")" &
                      " AND doc_documento_fechaCierre_ff<=" & Quavavan.f_str_fechaBD_hora(p_dat_fechaFinal.AddDays(1)) &
                      "  AND doc_documento_fechaCierre_ff>" & Quavavan.f_str_fechaBD(p_dat_fechaInicial) &
                      "  AND id_catalogo=" & p_idCatalogo & " AND doc_documento_id_estadoTipoDocumento not in (SELECT id FROM doc_estadoTipoDocumento where estadoTipoDocumento_codigo='CAN')",
                      " doc_documento_fechaCierre_ff ", "id,id_catalogo,cantidadEjecutado,doc_documento_id_SubtipoDocumento as id_subtipo, doc_documento_fechaCierre_ff,id_documento,doc_documento_prefijo+'-'+ cast (doc_documento_documento_numero as varchar(50)) as documento", f_str_empresaActual)

        ' The views let each pass of the day loop narrow the two movement lists to that day's
        ' closings without another query.
        Dim l_dtv_itemDocEntrada As DataView = New DataView(l_dtt_itemrefre)
        Dim l_dtv_itemDocRetiro As DataView = New DataView(l_dtt_ItemdocumentoRef)

        Dim l_dtt_subtipoReem As DataTable = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("active=1 and id_tipoDocumento=" & enu_tipoDocumento.Acta_de_reemplazos, "", "id", f_str_empresaActual("doc_documento"))
        Dim l_dtt_subtipoEnt As DataTable = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("active=1 and id_tipoDocumento=" & enu_tipoDocumento.Actas_de_cartera, "", "id", f_str_empresaActual("doc_documento"))

        'se trae la cantidad por dias o por horas
        Dim l_cat_equipo As New cat_catalogo_otro(p_itemDocumento.a_int_id_catalogo, 0)
        ' Turns the catalog price into a per-day rate: Dia divides by 7 and Mes by 30, so 300000
        ' per month becomes 10000 per day. Other periods keep the value as given, and this rate is
        ' what every written row reports as valor.
        If l_cat_equipo.a_int_periodoAlquiler = enu_periodoAlquiler.Dia Then
            p_dbl_valor = p_dbl_valor / 7
        ElseIf l_cat_equipo.a_int_periodoAlquiler = enu_periodoAlquiler.Mes Then
            p_dbl_valor = p_dbl_valor / 30 'para calcular la fraccion
        End If

        ' Start of the current segment, moved to the movement day each time the balance changes.
        Dim l_dat_fechaInicial As Date = l_dat_fechaInicialTemp.Date
        Dim l_int_diasTotal As Integer = 0

        ' The included quantity is taken off only once, from the opening balance. A balance of 5
        ' with 2 included charges 3, and a balance at or below the included amount charges 0.
        ' Later movements then change this already reduced balance.
        If l_int_cantidad > p_int_cantidadincluida Then
            l_int_cantidad = l_int_cantidad - p_int_cantidadincluida

        Else
            l_int_cantidad = 0
        End If
        ' Charges the start day itself, because the loop below only covers the days after it.
        l_dbl_valorTotal += l_int_cantidad * p_dbl_valor
        ' Runs once for each day after the start, up to and including the end day. Jan 1 to Jan 3
        ' runs for Jan 2 and Jan 3, so together with the start day three days are charged.
        While l_dat_fechaInicialTemp.Date < p_dat_fechaFinal 'se recorre mientras la fecha inicial
            l_dat_fechaInicialTemp = l_dat_fechaInicialTemp.AddDays(1)
            ' A day counts toward the current segment only while something is held, judged on the
            ' balance before that day's movements.
            If l_int_cantidad > 0 Then
                l_int_diasTotal += 1

            End If

            ' Keeps entries whose closing time falls within the current day. Dates are written in
            ' invariant MM/dd/yyyy form between # marks, as DataView filter syntax expects.
            l_dtv_itemDocEntrada.RowFilter = "doc_documento_fechaCierre_ff>=#" & l_dat_fechaInicialTemp.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "# AND doc_documento_fechaCierre_ff<#" & l_dat_fechaInicialTemp.AddDays(1).ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#"
            ' se trae el valor por los actas de reemplazo
            For Each l_itemDocEntra As DataRow In l_dtv_itemDocEntrada.ToTable.Rows


                ' Writes the segment that ended the day before this entry, with the balance it
                ' had, the previous movement's quantity and that movement's document; this entry
                ' then becomes the previous movement.
                If l_log_soloCalcular Then 'se aplica cuando es para llenar la liquidacion
                    Dim l_resgistroLiq As DataRow = p_dtt_detalleCobro.NewRow()
                    l_resgistroLiq("cantidad") = l_dbl_cantidaEjecutada
                    l_resgistroLiq("cantidadEjecutado") = l_itemDocEntra("cantidadEjecutado")
                    l_resgistroLiq("id_documento") = l_itemDocEntra("id_documento")
                    l_resgistroLiq("valor") = p_dbl_valor
                    l_resgistroLiq("dias") = l_int_diasTotal
                    l_resgistroLiq("id_detalleAlquiler") = p_iddetalleAlquiler
                    l_resgistroLiq("fechaInicio") = l_dat_fechaInicial
                    l_resgistroLiq("fechaFin") = l_dat_fechaInicialTemp.AddDays(-1)
                    l_resgistroLiq("id_itemDocumento") = 0
                    l_resgistroLiq("saldo") = l_int_cantidad
                    l_resgistroLiq("documentoMovimiento") = l_str_iddoc
                    l_resgistroLiq("documento") = l_itemDocEntra("documento")
                    l_resgistroLiq("fechacierre") = CDate(l_itemDocEntra("doc_documento_fechaCierre_ff"))
                    l_str_iddoc = l_itemDocEntra("id_documento")
                    l_dbl_cantidaEjecutada = l_itemDocEntra("cantidadEjecutado")

                    p_dtt_detalleCobro.Rows.Add(l_resgistroLiq)

                End If
                ' An entry starts a new segment on its closing day, and that segment already
                ' counts that day as one.
                l_int_cantidad = l_int_cantidad + l_itemDocEntra("cantidadEjecutado")
                l_dat_fechaInicial = l_dat_fechaInicialTemp
                l_int_diasTotal = 1
            Next

            ' The day is charged after entries and before withdrawals, so a quantity that leaves
            ' on a given day is still charged for it. With rate 10, balance 2 and an entry of 2 on
            ' Jan 2, Jan 2 is charged 40.
            l_dbl_valorTotal += l_int_cantidad * p_dbl_valor


            ' The same one-day window, applied to the withdrawal list.
            l_dtv_itemDocRetiro.RowFilter = "doc_documento_fechaCierre_ff>=#" & l_dat_fechaInicialTemp.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "# AND doc_documento_fechaCierre_ff<#" & l_dat_fechaInicialTemp.AddDays(1).ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#"

            'se aplica si se incluye el itemDocumento de la liquidacion
            For Each l_itemDocRetiro As DataRow In l_dtv_itemDocRetiro.ToTable.Rows
                ' A withdrawal closes its segment including the current day, since that day was
                ' already charged at the balance before the withdrawal.
                If l_log_soloCalcular Then 'se aplica cuando es para llenar la liquidacion
                    Dim l_resgistroLiq As DataRow = p_dtt_detalleCobro.NewRow()
                    l_resgistroLiq("cantidad") = l_dbl_cantidaEjecutada
                    l_resgistroLiq("cantidadEjecutado") = l_itemDocRetiro("cantidadEjecutado")
                    l_resgistroLiq("id_documento") = l_itemDocRetiro("id_documento")
                    l_resgistroLiq("valor") = p_dbl_valor
                    l_resgistroLiq("dias") = l_int_diasTotal
                    l_resgistroLiq("id_detalleAlquiler") = p_iddetalleAlquiler
                    l_resgistroLiq("fechaInicio") = l_dat_fechaInicial
                    l_resgistroLiq("fechaFin") = l_dat_fechaInicialTemp
                    l_resgistroLiq("id_itemDocumento") = 0
                    l_resgistroLiq("saldo") = l_int_cantidad
                    l_resgistroLiq("documentoMovimiento") = l_str_iddoc
                    l_resgistroLiq("documento") = l_itemDocRetiro("documento")
                    l_resgistroLiq("fechacierre") = CDate(l_itemDocRetiro("doc_documento_fechaCierre_ff"))
                    l_str_iddoc = l_itemDocRetiro("id_documento")
                    l_dbl_cantidaEjecutada = l_itemDocRetiro("cantidadEjecutado")

                    p_dtt_detalleCobro.Rows.Add(l_resgistroLiq)

                End If
                ' The new segment starts at zero days so the withdrawal day is not counted twice;
                ' counting resumes the next day if the balance stays above zero.
                l_int_cantidad = l_int_cantidad - l_itemDocRetiro("cantidadEjecutado")

                l_dat_fechaInicial = l_dat_fechaInicialTemp
                l_int_diasTotal = 0
            Next

        End While

        'cierre
        If l_int_diasTotal > 0 Then
            ' The last open segment is written only if it counted days. Its document text is
            ' loaded from the last movement, so l_str_iddoc must hold a document id here because
            ' CInt converts it.
            If l_log_soloCalcular Then 'se aplica cuando es para llenar la liquidacion
                Dim l_logDoc As doc_documento = New doc_documento(CInt(l_str_iddoc), 0)
                Dim l_resgistroLiq As DataRow = p_dtt_detalleCobro.NewRow()
                l_resgistroLiq("cantidad") = l_dbl_cantidaEjecutada
                l_resgistroLiq("valor") = p_dbl_valor
                l_resgistroLiq("dias") = l_int_diasTotal
                l_resgistroLiq("id_detalleAlquiler") = p_iddetalleAlquiler
                l_resgistroLiq("fechaInicio") = l_dat_fechaInicial
                l_resgistroLiq("fechaFin") = l_dat_fechaInicialTemp
                l_resgistroLiq("id_itemDocumento") = 0
                l_resgistroLiq("saldo") = l_int_cantidad
                l_resgistroLiq("documentoMovimiento") = l_str_iddoc
                l_resgistroLiq("id_documento") = l_str_iddoc
                l_resgistroLiq("documento") = l_logDoc.a_str_prefijo & "-" & l_logDoc.a_int_documento_numero

                p_dtt_detalleCobro.Rows.Add(l_resgistroLiq)

            End If

        End If

        ' The total is the sum of balance times daily rate for every day from start to end
        ' inclusive, whether or not rows were written.
        Return l_dbl_valorTotal

    End Function

    ''' <summary>
    ''' Adds the document text, as a red paragraph, to the popup entry of the given rental detail in
    ''' a_dtt_bocadillo; nothing happens when that table is Nothing.
    ''' </summary>
    Private Sub s_bocadillos(ByVal p_str_documento As String, ByVal p_int_id_documento As Integer, ByVal p_int_detalleAlquiler As Integer)
        Dim l_str_html As String = "<p> <span style=color:Red>" & p_str_documento & " </span></p>"
        If a_dtt_bocadillo IsNot Nothing Then
            ' The columns are created while the table has no rows, so the first call builds the
            ' schema together with the first entry.
            If a_dtt_bocadillo.Rows.Count = 0 Then
                a_dtt_bocadillo.Columns.Add("bocadillo", GetType(String))
                a_dtt_bocadillo.Columns.Add("id", GetType(Integer))
                a_dtt_bocadillo.Columns.Add("id_alquiler", GetType(Integer))
                Dim l_row As DataRow = a_dtt_bocadillo.NewRow()
                l_row("bocadillo") = l_str_html
                l_row("id") = p_int_id_documento
                l_row("id_alquiler") = p_int_detalleAlquiler
                a_dtt_bocadillo.Rows.Add(l_row)
            Else
                ' Entries are keyed by id_alquiler. A later document for the same detail is
                ' appended to the existing HTML, and the stored id stays that of the first
                ' document.
                For Each l_row As DataRow In a_dtt_bocadillo.Rows
                    If l_row("id_alquiler") = p_int_detalleAlquiler Then

                        Dim l_str_html_actual As String = l_row("bocadillo").ToString
                        l_row("bocadillo") = l_str_html_actual & l_str_html

                        Exit Sub
                    End If
                Next
                ' No entry matched this detail, so a new one is added.
                Dim l_row_nuevo As DataRow = a_dtt_bocadillo.NewRow()
                l_row_nuevo("bocadillo") = l_str_html
                l_row_nuevo("id") = p_int_id_documento
                l_row_nuevo("id_alquiler") = p_int_detalleAlquiler
                a_dtt_bocadillo.Rows.Add(l_row_nuevo)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads a_dtt_bocadillo with no Nothing check, so s_bocadillos must have filled it first. Each
    ''' grid row whose hidden hdd_id equals an entry's id_alquiler gets a click script on
    ''' lnk_detalle. The script shows that HTML in the tbl_bocadillo popup when the popup is hidden
    ''' and hides it otherwise, then returns false so the link is not followed.
    ''' </summary>
    Private Sub s_cargarBocadillo()
        For Each l_row As GridViewRow In grd_noSerializados.Rows
            For Each l_row_boca As DataRow In a_dtt_bocadillo.Rows
                If CType(l_row.FindControl("hdd_id"), HiddenField).Value = l_row_boca("id_alquiler") Then
                    CType(l_row.FindControl("lnk_detalle"), HyperLink).Attributes("onclick") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & l_row_boca("bocadillo") & "',10)}else {ocultar_bocadillo();};window.scrollTo(screen.height, screen.width); return false;"
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' calcula el valor por el periodo y la cantidad de dias entre dos fechas
    ''' </summary>
    ''' <param name="p_dbl_valor">valor del equipo</param>
    ''' <param name="p_periodo">Periodo de alquiler </param>
    ''' <param name="p_dat_fechaIni">fecha inicial</param>
    ''' <param name="p_dat_fechaFin">fecha final</param>
    ''' <returns></returns>
    Private Function f_dbl_totalXPeriodoNoserializado(ByVal p_dbl_valor As Double, ByVal p_periodo As enu_periodoAlquiler, ByVal p_dat_fechaIni As Date,
                                            ByVal p_dat_fechaFin As Date, ByVal p_dbl_standBy As Double, ByVal p_idDetalleAlquiler As Integer) As Double

        ' Stays 0 and is returned for any period not handled below.
        Dim l_dbl_valor As Double
        ' Quincena multiplies the value directly by the day count with no division. Jan 1 to Jan
        ' 10 with 2 stand-by days gives 8 times the value.
        If p_periodo = enu_periodoAlquiler.Quincena Then
            ' DateDiff counts day boundaries, so adding one counts both ends. Subtracting the
            ' Double stand-by into an Integer rounds any fractional stand-by.
            Dim l_int_dias As Integer = DateDiff(DateInterval.Day, p_dat_fechaIni, p_dat_fechaFin)
            l_int_dias = l_int_dias + 1
            l_int_dias = l_int_dias - p_dbl_standBy
            l_dbl_valor = p_dbl_valor * l_int_dias
        ElseIf p_periodo = enu_periodoAlquiler.Mes Then
            Dim l_int_dias As Integer = DateDiff(DateInterval.Day, p_dat_fechaIni, p_dat_fechaFin)
            l_int_dias = l_int_dias + 1
            l_int_dias = l_int_dias - p_dbl_standBy
            ' Mes turns the value into a per-day rate: 300 over Jan 1 to Jan 10 with 2 stand-by
            ' days gives 10 times 8, which is 80.
            p_dbl_valor = p_dbl_valor / 30
            l_dbl_valor = p_dbl_valor * l_int_dias

        ElseIf p_periodo = enu_periodoAlquiler.Hora Then
            ' Hora counts hour boundaries between the two instants, with no extra one added, then
            ' subtracts stand-by hours.
            Dim l_int_horas As Integer = DateDiff(DateInterval.Hour, p_dat_fechaIni, p_dat_fechaFin)
            l_int_horas = l_int_horas - p_dbl_standBy
            l_dbl_valor = p_dbl_valor * l_int_horas

        ElseIf p_periodo = enu_periodoAlquiler.Dia Then
            Dim l_int_dias As Integer = DateDiff(DateInterval.Day, p_dat_fechaIni, p_dat_fechaFin)
            l_int_dias = l_int_dias + 1
            l_int_dias = l_int_dias - p_dbl_standBy
            ' Dia uses a seventh of the value per day, so 70 over 5 days gives 50.
            l_dbl_valor = (p_dbl_valor / 7) * l_int_dias
        ElseIf p_periodo = enu_periodoAlquiler.MesFijo Then
            ' se calcula por mes fijo se trae la cantidad de meses y se multiplica por el valor 

            Dim l_int_NMes As Integer = 0
            Dim l_dat_fechaInicialTemp = p_dat_fechaIni
            ' MesFijo first counts whole 30-day months, then adds the leftover days from
            ' f_int_calcularDias.
            Dim l_int_meses As Integer = DateDiff(DateInterval.Month, l_dat_fechaInicialTemp, p_dat_fechaFin)


            If l_int_meses > 0 Then

                Dim l_int_dia_ini As Integer = l_dat_fechaInicialTemp.Day
                Dim l_int_dia_fin As Integer = p_dat_fechaFin.Day

                ' Day 31 is treated as 30, so a month that runs from the 31st to the 30th still
                ' counts as complete.
                l_int_dia_ini = IIf(l_int_dia_ini = 31, 30, l_int_dia_ini)
                l_int_dia_fin = IIf(l_int_dia_fin = 31, 30, l_int_dia_fin)

                ' An end date of Feb 28 or 29 counts as day 30. For Jan 31 to Feb 28, both days
                ' become 30 and the month stays complete.
                If p_dat_fechaFin.Month = 2 And p_dat_fechaFin.Day >= 28 Then
                    l_int_dia_fin = 30
                End If

                ' When the start day falls later in its month than the end day, the last calendar
                ' month is not complete and is not counted.
                If l_int_dia_ini > l_int_dia_fin Then
                    l_int_meses = l_int_meses - 1
                End If

            End If
            ' For Jan 15 to Mar 20: 2 months give 60, plus the days from Mar 15 to Mar 20, which
            ' are 5, so 65 in all.
            If l_int_meses > 0 Then
                l_int_NMes = 30 * l_int_meses


                'se trae los dias del siguiente mes
                l_dat_fechaInicialTemp = p_dat_fechaIni.AddMonths(l_int_meses)
                l_int_NMes += f_int_calcularDias(l_dat_fechaInicialTemp, p_dat_fechaFin)

            Else
                l_int_NMes = f_int_calcularDias(p_dat_fechaIni, p_dat_fechaFin)


            End If
            ' Adding one counts the start day: Jan 15 to Mar 20 gives 66 times the value, and Jan
            ' 31 to Feb 28 gives 30 + 0 + 1 = 31. The value is not divided here, so it is applied
            ' as a per-day amount.
            l_dbl_valor = p_dbl_valor * (l_int_NMes + 1)


        End If
        Return l_dbl_valor
    End Function


    ''' <summary>
    ''' calcula el valor por el periodo y la cantidad de dias entre dos fechas
    ''' </summary>
    ''' <param name="p_dbl_valor">valor del equipo</param>
    ''' <param name="p_int_idEquipo">id del equipo</param>
    ''' <param name="p_itemDoc">documento</param>
    ''' <param name="p_dbl_horometroDigitado">cantidad digitada por usuario</param>
    ''' <param name="p_dat_fechaIni">fecha inicial</param>
    ''' <param name="p_dat_fechaFin">fecha final</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_dbl_totalXPeriodo(ByVal p_dbl_valor As Double, ByRef p_itemDoc As doc_itemDocumento, ByVal p_dat_fechaIni As Date,
                                         ByVal p_dat_fechaFin As Date, ByVal p_dbl_standBy As Double, ByVal p_int_idEquipo As Integer,
                                         ByVal p_dbl_horometroDigitado As Double, ByVal p_idDetalleAlquiler As Integer) As Double

        Dim l_dbl_valor As Double
        ' Same rules as f_dbl_totalXPeriodoNoserializado, except that the period is read from the
        ' catalog entry of p_itemDoc. Hora is priced by
        ' doc_Alquiler.f_dbl_calcularValorHorasIncluida from the entered hour-meter reading,
        ' stand-by and start date. p_idDetalleAlquiler and p_int_idEquipo reach only that call.
        Dim l_cat_equipo As New cat_catalogo_otro(p_itemDoc.a_int_id_catalogo, 0)
        ' Quincena multiplies the value directly by the inclusive days minus stand-by.
        If l_cat_equipo.a_int_periodoAlquiler = enu_periodoAlquiler.Quincena Then
            Dim l_int_dias As Integer = DateDiff(DateInterval.Day, p_dat_fechaIni, p_dat_fechaFin)
            l_int_dias = l_int_dias + 1
            l_int_dias = l_int_dias - p_dbl_standBy
            l_dbl_valor = p_dbl_valor * l_int_dias
        ElseIf l_cat_equipo.a_int_periodoAlquiler = enu_periodoAlquiler.Mes Then
            Dim l_int_dias As Integer = DateDiff(DateInterval.Day, p_dat_fechaIni, p_dat_fechaFin)
            l_int_dias = l_int_dias + 1
            l_int_dias = l_int_dias - p_dbl_standBy
            ' Mes prices a thirtieth of the value per inclusive day, after stand-by is removed.
            l_dbl_valor = (p_dbl_valor / 30) * l_int_dias


        ElseIf l_cat_equipo.a_int_periodoAlquiler = enu_periodoAlquiler.Hora Then


            '' se hace por metodo de hora se trae la cantidad de horas
            Dim l_equ_alquiler As New doc_Alquiler

            'se valida si vencio el tiempo standBy que esta incluido en el alquiler, cuado vence se cobra como extra 
            l_dbl_valor = l_equ_alquiler.f_dbl_calcularValorHorasIncluida(p_int_idEquipo, p_dbl_valor, p_itemDoc.a_int_id, p_dbl_horometroDigitado, p_dbl_standBy, p_dat_fechaIni, p_idDetalleAlquiler, 0, 0, 0, 0)

        ElseIf l_cat_equipo.a_int_periodoAlquiler = enu_periodoAlquiler.Dia Then
            Dim l_int_dias As Integer = DateDiff(DateInterval.Day, p_dat_fechaIni, p_dat_fechaFin)
            l_int_dias = l_int_dias + 1
            l_int_dias = l_int_dias - p_dbl_standBy
            ' Dia prices a seventh of the value per inclusive day, after stand-by is removed.
            l_dbl_valor = (p_dbl_valor / 7) * l_int_dias
        ElseIf l_cat_equipo.a_int_periodoAlquiler = enu_periodoAlquiler.MesFijo Then
            ' se calcula por mes fijo se trae la cantidad de meses y se multiplica por el valor 

            Dim l_int_NMes As Integer = 0
            Dim l_dat_fechaInicialTemp = p_dat_fechaIni
            ' MesFijo counts months in the same 30-day way as the non-serialized version, with day
            ' 31 and the end of February both treated as day 30.
            Dim l_int_meses As Integer = DateDiff(DateInterval.Month, l_dat_fechaInicialTemp, p_dat_fechaFin)


            If l_int_meses > 0 Then

                Dim l_int_dia_ini As Integer = l_dat_fechaInicialTemp.Day
                Dim l_int_dia_fin As Integer = p_dat_fechaFin.Day

                l_int_dia_ini = IIf(l_int_dia_ini = 31, 30, l_int_dia_ini)
                l_int_dia_fin = IIf(l_int_dia_fin = 31, 30, l_int_dia_fin)

                If p_dat_fechaFin.Month = 2 And p_dat_fechaFin.Day >= 28 Then
                    l_int_dia_fin = 30
                End If

                If l_int_dia_ini > l_int_dia_fin Then
                    l_int_meses = l_int_meses - 1
                End If

            End If
            If l_int_meses > 0 Then
                l_int_NMes = 30 * l_int_meses


                'se trae los dias del siguiente mes
                l_dat_fechaInicialTemp = p_dat_fechaIni.AddMonths(l_int_meses)
                ' Adds the leftover days from the date that lies the counted number of months
                ' after the start.
                l_int_NMes += f_int_calcularDias(l_dat_fechaInicialTemp, p_dat_fechaFin)

            Else
                l_int_NMes = f_int_calcularDias(p_dat_fechaIni, p_dat_fechaFin)


            End If
            ' One is added so the start day is counted; Jan 15 to Mar 20 gives 66 times the value.
            l_dbl_valor = p_dbl_valor * (l_int_NMes + 1)

        End If
        Return l_dbl_valor
    End Function


    ''' <summary>
    ''' Funcion que trae la cantidad de dias entre dos fechas
    ''' si la primera fecha es maor a 30 se le resta al 30 el dia menos el 30 (varConfig.dia-30)
    ''' </summary>
    ''' <param name="p_dat_fechaIni">fecha inicial</param>
    ''' <param name="p_dat_fechaFin">fecha final</param>
    ''' <returns>cantidad de dias</returns>
    ''' <remarks></remarks>
    Private Function f_int_calcularDias(ByVal p_dat_fechaIni As Date, ByVal p_dat_fechaFin As Date) As Integer
        Dim l_dia_result As Integer = 0
        ' Equal dates give 0 days.
        If p_dat_fechaFin = p_dat_fechaIni Then

            Return l_dia_result
        End If

        Dim l_dia_ini = p_dat_fechaIni.Day
        Dim l_dia_fin = p_dat_fechaFin.Day

        ' Feb 28 and 29 count as day 30, so February behaves like a 30-day month at either end.
        If p_dat_fechaIni.Month = 2 And p_dat_fechaIni.Day >= 28 Then
            l_dia_ini = 30
        End If

        If p_dat_fechaFin.Month = 2 And p_dat_fechaFin.Day >= 28 Then
            l_dia_fin = 30
        End If


        ' When the end date is the last day of its month, the end day is ignored and the result is
        ' 30 minus the start day. Mar 15 to Mar 31 gives 15, and a start on the 31st gives 29.
        If f_bol_fechaEsFinDeMes(p_dat_fechaFin) Then
            If l_dia_ini > 30 Then
                l_dia_result = 30 - (l_dia_ini - 30)
            Else
                l_dia_result = 30 - l_dia_ini
            End If


        ElseIf l_dia_ini > l_dia_fin Then
            ' A start day later than the end day wraps through a 30-day month: the 25th to the 5th
            ' gives 10.
            l_dia_result = 30 - (l_dia_ini - l_dia_fin)
        Else
            ' Otherwise the result is the plain difference, so the 15th to the 20th gives 5.
            l_dia_result = l_dia_fin - l_dia_ini
        End If
        Return l_dia_result

    End Function

    'recibe la fecha por comparar sin tiempo
    Private Function f_bol_fechaEsFinDeMes(ByVal p_dat_fecha As Date) As Boolean

        ' A date is a month end when the next day is the 1st. The time of day does not change the
        ' result, and Feb 28 is a month end only in non-leap years.
        If p_dat_fecha.AddDays(1).Day = 1 Then
            Return True
        Else
            Return False
        End If


    End Function

#End Region

End Class
End Namespace
