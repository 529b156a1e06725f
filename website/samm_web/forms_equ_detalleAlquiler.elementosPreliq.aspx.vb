' Finds rented equipment that is due for billing, works out each item's billing window, and turns
' the rows the user checks into billing documents. On first load, Page_Load1 takes the rental (and
' optionally a payment) from the query string, then calls s_cargarFactura. f_dtt_equiposXfacturar
' and f_dtt_equiposXfacturarcliente build SQL filters from the zone, branch and rental search
' controls, and f_str_listaIds normalises their id lists. f_dtt_calcularPeriodo then fills in
' dates, standby days and report links on that table. s_cargarElementosPreliq and
' f_str_agregarElementosPRE read the checked rows of grd_detalleAlquiler, grd_otros and
' grd_otrosPreliq, so they depend on what those grids currently show.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.Common
Imports System.Math
Imports website.samm_web.web
Imports capadatos.samm_datos
Imports capadatos.con_datos
Imports capadatos.inv_datos
Imports capadatos.com_datos

Imports capadatos.pdf_pie

Imports samm_logica
Imports System.Web.UI.WebControls
Imports System.Web.UI

Namespace samm_web
Partial Public Class forms_equ_detalleAlquiler
    Inherits FormularioASPX

    ''' <summary>
    ''' The selected value of this zone search narrows both equipment queries, either appended to or
    ''' combined with the payment filter.
    ''' </summary>
    Protected WithEvents bus_zona As Global.website.samm_controles.controles_busquedaAvanzada
    ''' <summary>
    ''' Titled from a resource when pre-liquidation items bind, and hidden when the bound grid ends
    ''' up with no rows.
    ''' </summary>
    Protected WithEvents pnl_elementosPreliq As Global.System.Web.UI.WebControls.Panel
    ''' <summary>
    ''' Bound by s_cargarElementosPreliq; its checked, visible rows are copied into a document by
    ''' f_str_agregarElementosPRE.
    ''' </summary>
    Protected WithEvents grd_otrosPreliq As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents grd_eventos As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Filled only after a successful billing, to open the generated document in a new window.
    ''' </summary>
    Protected WithEvents hyp_preliquidacion As Global.System.Web.UI.WebControls.HyperLink
    ''' <summary>
    ''' Assigned to popup on every request, postbacks included.
    ''' </summary>
    Protected WithEvents pop_detalle As Global.website.samm_controles.controles_general_popup

    ''' <summary>
    ''' Builds one table listing each checked equipment row as a header row, followed by the items
    ''' of its earlier pre-liquidations, and binds it to grd_otrosPreliq.
    ''' </summary>
    Private Sub s_cargarElementosPreliq()
        ' The column names match the aliases in the item query below, so item rows can be copied
        ' field by field.
        Dim l_dtt_preliZador As New DataTable
        l_dtt_preliZador.Columns.Add("id_item", GetType(Integer))
        l_dtt_preliZador.Columns.Add("item", GetType(String))
        l_dtt_preliZador.Columns.Add("total", GetType(Double))
        l_dtt_preliZador.Columns.Add("id_catalogo", GetType(Integer))
        l_dtt_preliZador.Columns.Add("cantidad", GetType(Double))
        l_dtt_preliZador.Columns.Add("id_documento", GetType(Integer))
        l_dtt_preliZador.Columns.Add("cantidadfacturado", GetType(Double))

        Dim l_ite_equipo As GridViewRow
        Dim l_ref_equipo As Label
        Dim l_dat_despacho, l_dat_ultimoCierre As Date
        Dim l_fec_fechaUltimoCierre, l_fec_fechaaFacturar As website.samm_controles.fechaAvanzada
        Dim l_dtw_preliq, l_dtw_items As DataRow
        For Each l_ite_equipo In grd_detalleAlquiler.Rows
            If CType(l_ite_equipo.FindControl("chb_seleccionar"), CheckBox).Checked = True Then
                l_dtw_preliq = l_dtt_preliZador.NewRow
                l_dtw_preliq.Item("item") = l_ite_equipo.Cells(2).Text
                ' Zero ids mark a header row; the second loop relies on id_documento = 0 to tell
                ' headers from items.
                l_dtw_preliq.Item("id_item") = 0
                l_dtw_preliq.Item("id_catalogo") = 0
                l_dtw_preliq.Item("id_documento") = 0
                l_dtt_preliZador.Rows.Add(l_dtw_preliq)
                l_ref_equipo = CType(l_ite_equipo.FindControl("lbl_idEquipo"), Label)
                l_dat_despacho = CDate(CType(l_ite_equipo.FindControl("lbl_despacho"), Label).Text)
                l_dat_ultimoCierre = CType(l_ite_equipo.FindControl("fec_fechaUltimaFactura"), website.samm_controles.fechaAvanzada).FechaSeleccionada
                l_fec_fechaaFacturar = CType(l_ite_equipo.FindControl("fec_fechaFacturar"), website.samm_controles.fechaAvanzada)
                ' Year 1900 means the equipment was never billed, so the search window starts at
                ' its dispatch date instead.
                If l_dat_ultimoCierre.Year = 1900 Then l_dat_ultimoCierre = l_dat_despacho

                ' Selects active items with a positive catalogue id, leaving out catalogue entries
                ' with a positive periodoAlquiler. The items must belong to quotation documents of
                ' the pre-liquidation subtypes for this equipment, dated strictly after the last
                ' close and strictly before the chosen billing date.
                Dim l_dtt_items As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("active= 1 and id_catalogo not in (select otro.id from [cat_catalogo.otro] otro where otro.periodoAlquiler>0 ) and id_catalogo>0 and id_documento>0 and id_documento in (select cotizacion.id from [doc_documento.cotizacion] cotizacion INNER JOIN doc_documento doc ON doc.id =cotizacion.id where id_subtipoDocumento in (" + f_str_subtipoPreliquidaciones() + ") and cotizacion.id_equipo = " + l_ref_equipo.Text + " and doc.fecha_fh > " + Idae.f_str_fechaBD(l_dat_ultimoCierre) + " and doc.fecha_fh < " + Idae.f_str_fechaBD(l_fec_fechaaFacturar.FechaSeleccionada) + ")", "", "id as 'id_item',itemDocumento as 'item',valorUnitarioPlaneado as 'total', id_catalogo, cantidadPlaneado as 'cantidad', id_documento, 0 as 'cantidadfacturado'", web.f_str_empresaActual)
                For Each l_dtw_items In l_dtt_items.Rows
                    l_dtw_preliq = l_dtt_preliZador.NewRow
                    l_dtw_preliq.Item("id_item") = l_dtw_items.Item("id_item")
                    l_dtw_preliq.Item("item") = l_dtw_items.Item("item")
                    ' Rounds the unit value to a_int_decimalesPrecio places; with 2, 12.3456
                    ' becomes 12.35.
                    l_dtw_preliq.Item("total") = Math.Round(l_dtw_items.Item("total"), a_int_decimalesPrecio)
                    l_dtw_preliq.Item("id_catalogo") = l_dtw_items.Item("id_catalogo")
                    l_dtw_preliq.Item("cantidad") = l_dtw_items.Item("cantidad")
                    l_dtw_preliq.Item("id_documento") = l_dtw_items.Item("id_documento")
                    l_dtw_preliq.Item("cantidadfacturado") = l_dtw_items.Item("cantidadfacturado")
                    l_dtt_preliZador.Rows.Add(l_dtw_preliq)
                Next

            End If
        Next

        ' These untyped columns are added after filling, so header rows keep DBNull in them and
        ' only item rows get values below.
        l_dtt_preliZador.Columns.Add("numero_ot")
        l_dtt_preliZador.Columns.Add("link_ot")
        l_dtt_preliZador.Columns.Add("numero_preliquidacion")
        l_dtt_preliZador.Columns.Add("link_preliquidacion")
        For Each l_dtw_preliq In l_dtt_preliZador.Rows
            If l_dtw_preliq.Item("id_documento") > 0 Then
                ' Loads the pre-liquidation document, then a second document from its
                ' a_int_id_documento, which is linked as the work order.
                Dim l_obj_preliq As New doc_documento(CInt(l_dtw_preliq.Item("id_documento")), -1)
                Dim l_obj_ot As New doc_documento(l_obj_preliq.a_int_id_documento, -1)
                l_dtw_preliq.Item("item") = l_dtw_preliq.Item("item")
                ' Shown as "[prefix - number]", for example "[OT - 42]".
                l_dtw_preliq.Item("numero_ot") = "[" + l_obj_ot.a_str_prefijo + " - " & l_obj_ot.a_int_documento_numero & "]"
                l_dtw_preliq.Item("numero_preliquidacion") = "[" + l_obj_preliq.a_str_prefijo + " - " & l_obj_preliq.a_int_documento_numero & "]"
                l_dtw_preliq.Item("link_ot") = web.f_str_sitioWeb + "/forms/doc/doc_documento_ot.aspx?id=" & l_obj_ot.a_int_id
                l_dtw_preliq.Item("link_preliquidacion") = web.f_str_sitioWeb + "/forms/doc/doc_documento_cotizacion.aspx?st=5&id=" & l_obj_preliq.a_int_id
            Else
                ' Header rows get the localized equipment label as a prefix, for example
                ' "Equipment: Drill 3".
                l_dtw_preliq.Item("item") = Resources.res_metadata.equ_equipo_equipo + ": " & l_dtw_preliq.Item("item")
            End If
        Next
        ' A header written as "file,key" is replaced by that resource text; headers without a
        ' comma are left as they are.
        For Each l_dtc_columna As DataControlField In grd_otrosPreliq.Columns
            If l_dtc_columna.HeaderText.Contains(",") = True Then
                l_dtc_columna.HeaderText = f_str_textoDesdeArchivoRecurso(l_dtc_columna.HeaderText.Split(",")(0), l_dtc_columna.HeaderText.Split(",")(1))
            End If
        Next

        ' An empty table skips both binding and hiding, so the panel keeps whatever visibility it
        ' already had.
        If l_dtt_preliZador IsNot Nothing AndAlso l_dtt_preliZador.Rows.Count > 0 Then
            grd_otrosPreliq.DataSource = l_dtt_preliZador
            grd_otrosPreliq.DataBind()
            If grd_otrosPreliq.Rows.Count > 0 Then
                ' The header checkbox passes the grid's client id and row count to the client
                ' script that toggles every row.
                CType(grd_otrosPreliq.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," & grd_otrosPreliq.ClientID() & "," & grd_otrosPreliq.Rows.Count() & ");"
                CType(grd_otrosPreliq.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False
                pnl_elementosPreliq.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas", "elementosPreq")
            Else
                pnl_elementosPreliq.Visible = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Works in place on a table shaped like the output of f_dtt_equiposXfacturar and returns that
    ''' same table. It relies on the columns id_modelo, fechaAFacturar, fechaUltimaFactura_fh,
    ''' despacho, valorMulta, id_equipo and checked.
    ''' </summary>
    Private Function f_dtt_calcularPeriodo(
            ByVal p_obj_alquiler As doc_documento_alquiler,
            ByVal p_obj_documento As doc_documento,
            ByVal p_dtt As DataTable,
            Optional p_obj_pago As equ_pagoAlquiler = Nothing
    ) As DataTable
        ' Rows(0) requires a report with this code to exist for the current company.
        Dim l_int_idReporte As Integer = CType(rep_reporte.f_dttrep_reportes("reporte_codigo='equ/HojaVidaEquipo'", "", "", web.f_str_empresaActual).Rows(0).Item("id"), Integer)
        Dim l_obj_pre As New doc_documento(p_obj_alquiler.a_int_id_documento)

        If l_obj_pre.a_int_id_tipodocumento = 4 Then
            Dim l_dtt_cotizacion As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("active=1 and  id_documento=" & p_obj_documento.a_int_id, "", "")
        End If

        ' Adding a column name that already exists throws, so a table can pass through this
        ' function only once.
        p_dtt.Columns.Add("mHorometro", GetType(Boolean))
        p_dtt.Columns.Add("periodoAlquiler", GetType(Integer))
        p_dtt.Columns.Add("reporte")
        p_dtt.Columns.Add("ultimaLectura", GetType(Date))
        p_dtt.Columns.Add("standby", GetType(Integer))
        p_dtt.Columns.Add("porcdto", GetType(Double))

        Dim l_obj_equipoCatalogo As cat_catalogo_equipo
        ' Strips the hour, minute and second from now: 14:25:10.500 becomes 00:00:00.500 on the
        ' same day, since milliseconds are not removed.
        Dim l_dat_fechaDespacho As Date = Now
        l_dat_fechaDespacho = l_dat_fechaDespacho.AddHours(0 - Now.Hour)
        l_dat_fechaDespacho = l_dat_fechaDespacho.AddMinutes(0 - Now.Minute)
        l_dat_fechaDespacho = l_dat_fechaDespacho.AddSeconds(0 - Now.Second)

        For Each l_dtw_fila As DataRow In p_dtt.Rows
            l_obj_equipoCatalogo = New cat_catalogo_equipo(CType(l_dtw_fila.Item("id_modelo"), Integer))
            ' Without a payment the billing date is derived here; with one, it is always the
            ' payment's expected date.
            If p_obj_pago Is Nothing Then
                ' fechaAFacturar arrives as the return date, and 1 Jan 1900 means not yet
                ' returned. Billing in arrears bills today; otherwise billing is one month ahead,
                ' so 10 Mar gives 10 Apr.
                If CDate(l_dtw_fila.Item("fechaAFacturar")) = New DateTime(1900, 1, 1) Then
                    If p_obj_alquiler.a_bol_mesVencido Then
                        l_dtw_fila.Item("fechaAFacturar") = l_dat_fechaDespacho
                    Else
                        l_dtw_fila.Item("fechaAFacturar") = l_dat_fechaDespacho.AddMonths(1)
                    End If
                ElseIf CDate(l_dtw_fila.Item("fechaUltimaFactura_fh")) < CDate(l_dtw_fila.Item("fechaAFacturar")) Then
                    l_dtw_fila.Item("checked") = True
                End If
                ' A never-invoiced item counts from its dispatch date, which the report link below
                ' depends on.
                If CDate(l_dtw_fila.Item("fechaUltimaFactura_fh")) = New DateTime(1900, 1, 1) Then
                    l_dtw_fila.Item("fechaUltimaFactura_fh") = l_dtw_fila.Item("despacho")
                End If
            Else
                l_dtw_fila.Item("fechaAFacturar") = p_obj_pago.a_dat_fechaEsperadaPago_ff
            End If

            l_dtw_fila.Item("valorMulta") = Math.Round(l_dtw_fila.Item("valorMulta"), m_int_decimales)
            ' Standby days are counted before the day shift below, so they use the unshifted
            ' last-invoice date.
            l_dtw_fila.Item("standby") = Alquiler.f_int_diasStandByXEquipo(l_dtw_fila.Item("id_equipo"), l_dtw_fila.Item("fechaUltimaFactura_fh"), l_dtw_fila.Item("fechaAFacturar"), web.f_str_empresaActual("equ_equipo"))

            ' The last invoiced day is already covered, so a period that started after dispatch
            ' begins the next day: a last invoice on 31 Jan gives 1 Feb.
            If CDate(l_dtw_fila.Item("fechaUltimaFactura_fh")) > CDate(l_dtw_fila.Item("despacho")) Then
                l_dtw_fila.Item("fechaUltimaFactura_fh") = CDate(l_dtw_fila.Item("fechaUltimaFactura_fh")).AddDays(1)
            End If

            ' The end date of the report range is the last-invoice date when it is later than
            ' 1900, otherwise the billing date.
            l_dtw_fila.Item("reporte") = "javascritp:window.open('" + web.f_str_sitioWeb() + "/forms/rep/rep_indicador.aspx?r=" + l_int_idReporte.ToString + "&t=equ_equipo&key=rfi&id=" + l_dtw_fila.Item("id_equipo").ToString + "&fecha_fh=" + CDate(l_dtw_fila.Item("despacho")).ToString("dd/MM/yyyy") + "&fecha_fh_b=" + IIf(CDate(l_dtw_fila.Item("fechaUltimaFactura_fh")) > New DateTime(1900, 1, 1), CDate(l_dtw_fila.Item("fechaUltimaFactura_fh")).ToString("dd/MM/yyyy"), CDate(l_dtw_fila.Item("fechaAFacturar")).ToString("dd/MM/yyyy")) + "&acep=1','_blank','location=1,status=1,scrollbars=1,toolbar=1');"

            ' Taken from the equipment's model catalogue entry loaded at the top of the loop.
            l_dtw_fila.Item("mHorometro") = l_obj_equipoCatalogo.a_bol_manejaHorometro
            l_dtw_fila.Item("ultimaLectura") = Now

        Next
        Return p_dtt
    End Function
    ''' <summary>
    ''' Inserts the checked rows of both item grids into document p_int_idPRE and returns the
    ''' concatenated messages from each insert; the result is empty when nothing is checked.
    ''' </summary>
    Private Function f_str_agregarElementosPRE(ByVal p_int_idPRE As Integer) As String
        '@agregar otros.
        Dim l_str_resultado As String = ""
        Dim l_chb_elembusq As CheckBox = Nothing
        Dim l_ref_iditem As Label = Nothing
        Dim l_obj_eleagregar As doc_itemDocumento = Nothing
        Dim l_dbl_cantidad As Double = 0
        ' For each checked row of grd_otros, the typed quantity is added to the item's executed
        ' quantity and saved first. The planned quantity is then set to that typed amount for the
        ' copy sent to the document.
        For Each l_dtg_fila As GridViewRow In grd_otros.Rows
            l_chb_elembusq = l_dtg_fila.FindControl("chb_seleccionar")
            l_ref_iditem = l_dtg_fila.FindControl("lbl_iditem")
            'si el checkbox no esta checkeado no entra. 
            If l_chb_elembusq.Checked = True Then
                l_obj_eleagregar = New doc_itemDocumento(CInt(l_ref_iditem.Text), web.f_int_usuarioActual)
                ' CDbl throws on text that is not a number, which stops the loop part-way through.
                l_dbl_cantidad = CDbl(CType(l_dtg_fila.FindControl("txt_cantidad"), TextBox).Text)
                l_obj_eleagregar.a_dbl_cantidadEjecutado += l_dbl_cantidad
                l_obj_eleagregar.f_strActualizar(Nothing)
                l_obj_eleagregar.a_dbl_cantidadPlaneado = l_dbl_cantidad
                l_str_resultado += Alquiler.f_str_insertarElementoADocumento(l_obj_eleagregar, p_int_idPRE, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
            End If
        Next
        ' Rows hidden by the "invisible" CSS class are skipped even if checked. The description is
        ' replaced by the text of the row's second cell.
        For Each l_dtg_fila As GridViewRow In grd_otrosPreliq.Rows
            l_chb_elembusq = l_dtg_fila.FindControl("chb_seleccionar")
            l_ref_iditem = l_dtg_fila.FindControl("lbl_idElemento")
            'si el checkbox no esta checkeado no entra.
            If l_chb_elembusq.Checked = True And l_chb_elembusq.CssClass <> "invisible" Then
                l_obj_eleagregar = New doc_itemDocumento(CInt(l_ref_iditem.Text), -1)
                l_obj_eleagregar.a_str_itemDocumento = l_dtg_fila.Cells(1).Text
                l_str_resultado += Alquiler.f_str_insertarElementoADocumento(l_obj_eleagregar, p_int_idPRE, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
            End If
        Next
        Return l_str_resultado
    End Function
    ''' <summary>
    ''' Runs only on first load. "id" sets the rental and loads its data; "pa" has the form
    ''' "rental-payment", so "15-3" gives rental 15 and payment 3 and overrides the rental from
    ''' "id".
    ''' </summary>
    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsPostBack Then
            If Request.QueryString("id") <> "" Then
                a_int_registro = CInt(Request.QueryString("id"))
                s_llenarInformacion()
            End If

            If Request.QueryString("pa") <> "" Then
                a_int_registro = CInt(Request.QueryString("pa").Split("-")(0))
                a_int_pagoAlquiler = CInt(Request.QueryString("pa").Split("-")(1))
            End If
            s_cargarFactura()
        End If
        popup = pop_detalle
    End Sub
    ''' <summary>
    ''' Selects active, dispatched rental lines of this rental that have a tariff tied to one of its
    ''' items. Lines need a serialised equipment (id_equipo &gt; 0, id_catalogo = 0) and must be
    ''' either not yet returned or invoiced last before their return.
    ''' </summary>
    Private Function f_dtt_equiposXfacturar(ByVal p_int_idAlquiler As Integer, ByVal p_int_idPago As Integer, ByVal p_str_eid As String) As DataTable
        Dim l_dtt_equipos As DataTable = doc_Alquiler.f_dtt_facturasAlquilerEquipo(p_int_idAlquiler, web.f_str_empresaActual)
        ' Dispatch date is aliased as despacho, the column f_dtt_calcularPeriodo reads.
        Dim l_str_seleccion As String = "fechaDespacho_ff as despacho,"
        Dim l_str_filtro As String = "active=1 and  id in(select id_detallealquiler from alq_tarifa where active=1 and id_itemdocumento in (select id from doc_itemdocumento where active=1 and id_documento=" & p_int_idAlquiler & ")  ) and id_equipo>0 and id_catalogo=0 and fechadespacho_ff> " & Idae.f_str_fechaBD(New DateTime(1900, 1, 1, 0, 0, 0)) & " and [id_documento.alquiler]=" & p_int_idAlquiler & " and ((fechaDevolucion_ff=" & Idae.f_str_fechaBD(New DateTime(1900, 1, 1)) & ") or (fechaUltimaFactura_fh<fechaDevolucion_ff))"
        ' With a payment, only equipment of that payment not yet invoiced is kept. With a zone
        ' selected the condition is appended together with the zone filter, otherwise it is
        ' prepended.
        If p_int_idPago > 0 Then
            If bus_zona.ValorSeleccionado.ToString() > 0 Then
                l_str_filtro += " and id_equipo in (select id_equipo from view_equ_detallePagoAlquiler where id_pagoAlquiler=" & p_int_idPago & " and facturado=0 ) and [equ_equipo_id_zona] in(" & f_str_listaIds(bus_zona.ValorSeleccionado.ToString()) & ")"
            Else
                l_str_filtro = "id_equipo in (select id_equipo from view_equ_detallePagoAlquiler where id_pagoAlquiler=" & p_int_idPago & " and facturado=0 ) and " + l_str_filtro
            End If
        ElseIf bus_zona.ValorSeleccionado.ToString() > 0 Then
            l_str_filtro += "and  [equ_equipo_id_zona] in(" & f_str_listaIds(bus_zona.ValorSeleccionado.ToString()) & ") "
        End If
        If bus_sucursal.ValorSeleccionado.ToString() > 0 Then
            l_str_filtro += " and  id_sucursal in(" & f_str_listaIds(bus_sucursal.ValorSeleccionado.ToString()) & ")"
        End If
        ' A rental search keeps the selected rentals and also the current a_int_registro.
        If bus_alquiler.ValorSeleccionado <> "" Then
            l_str_filtro += " and ( [id_documento.alquiler] in(" & f_str_listaIds(bus_alquiler.ValorSeleccionado.ToString()) & ") or [id_documento.alquiler] in(" & a_int_registro & "))"
        End If
        ' The return date doubles as fechaAFacturar and checked starts at 0, so
        ' f_dtt_calcularPeriodo can overwrite both.
        Return equ_detalleAlquiler.f_dttequ_detalleAlquileres(l_str_filtro, "", "id,[id_documento.alquiler] as id_alquiler,id_equipo,equ_equipo_equipo as equipo,equ_equipo_equipo_serial as serial,[equ_equipo_id_catalogo.equipo] as id_modelo,valorPeriodo,valorHora,valorMes," + l_str_seleccion + "fechaDevolucion_ff,fechaUltimaFactura_fh,fechaDevolucion_ff as fechaAFacturar,valorMulta,valorHoraStandBy as valorStandBy,0 as checked, equ_equipo_horometroActual as horometro", p_str_eid)
    End Function

    ''' <summary>
    ''' rbl_alquiler value 0 searches by this rental; any other value searches by client, and in
    ''' both cases no payment is applied.
    ''' </summary>
    Private Function f_dtt_equiposXfacturar(ByVal p_int_idAlquiler As Integer, ByVal p_str_eid As String) As DataTable
        Dim l_dtt_equiposXfacturar As New DataTable
        If CDbl(rbl_alquiler.SelectedValue) = 0 Then
            l_dtt_equiposXfacturar = f_dtt_equiposXfacturar(p_int_idAlquiler, 0, p_str_eid)
        Else
            l_dtt_equiposXfacturar = f_dtt_equiposXfacturarcliente(0, p_str_eid)
        End If
        Return l_dtt_equiposXfacturar
    End Function


    ''' <summary>
    ''' Same shape as the rental query, but filtered by a_int_tercero instead of rental id, with the
    ''' billing start date used as despacho.
    ''' </summary>
    Private Function f_dtt_equiposXfacturarcliente(ByVal p_int_idPago As Integer, ByVal p_str_eid As String) As DataTable
        Dim l_str_filtro As String = "active = 1 and fechadespacho_ff>" & Idae.f_str_fechaBD(New DateTime(1900, 1, 1, 0, 0, 0)) & " and  id_tercero=" & a_int_tercero & " and ((fechaDevolucion_ff=" & Idae.f_str_fechaBD(New DateTime(1900, 1, 1)) & ") or (fechaUltimaFactura_fh<fechaDevolucion_ff))"


        If p_int_idPago > 0 Then
            If bus_zona.ValorSeleccionado.ToString() > 0 Then
                l_str_filtro += " and id_equipo in (select id_equipo from view_equ_detallePagoAlquiler where id_pagoAlquiler=" & p_int_idPago & " and facturado=0 )and [equ_equipo_id_zona] in(" & f_str_listaIds(bus_zona.ValorSeleccionado.ToString()) & ") "
            Else
                l_str_filtro = " and id_equipo in (select id_equipo from view_equ_detallePagoAlquiler where id_pagoAlquiler=" & p_int_idPago & " and facturado=0 )" + l_str_filtro
            End If
        ElseIf bus_zona.ValorSeleccionado.ToString() > 0 Then
            l_str_filtro += "and  [equ_equipo_id_zona] in(" & f_str_listaIds(bus_zona.ValorSeleccionado.ToString()) & ")"
        End If

        If bus_sucursal.ValorSeleccionado.ToString() > 0 Then
            l_str_filtro += " and  id_sucursal in(" & f_str_listaIds(bus_sucursal.ValorSeleccionado.ToString()) & ")"
        End If
        If bus_alquiler.ValorSeleccionado <> "" Then
            l_str_filtro += " and ( [id_documento.alquiler] in(" & f_str_listaIds(bus_alquiler.ValorSeleccionado.ToString()) & ") or [id_documento.alquiler] in(" & a_int_registro & "))"
        End If
        Return equ_detalleAlquiler.f_dttequ_detalleAlquileres(l_str_filtro, "", "id,[id_documento.alquiler] as id_alquiler,id_equipo,equ_equipo_equipo as equipo,equ_equipo_equipo_serial as serial,[equ_equipo_id_catalogo.equipo] as id_modelo,valorPeriodo,valorHora,valorMes,fechaInicioFactura_fh as despacho,fechaDevolucion_ff,fechaUltimaFactura_fh,fechaDevolucion_ff as fechaAFacturar,valorMulta,valorHoraStandBy as valorStandBy,0 as checked, equ_equipo_horometroActual as horometro", p_str_eid)
    End Function

    ''' <summary>
    ''' Splits on commas, trims each entry, drops blank ones and reparses the rest as Long. For
    ''' example " 4, ,07" becomes "4,7", and Nothing gives "". A non-numeric entry throws
    ''' FormatException.
    ''' </summary>
    Private Function f_str_listaIds(ByVal p_str_valores As String) As String
        Dim l_lst_ids As New System.Collections.Generic.List(Of String)
        If p_str_valores Is Nothing Then Return ""
        For Each l_str_valor As String In p_str_valores.Split(","c)
            If l_str_valor.Trim() <> "" Then l_lst_ids.Add(Long.Parse(l_str_valor.Trim()).ToString())
        Next
        Return String.Join(",", l_lst_ids)
    End Function

    ''' <summary>
    ''' Date checks run first; billing runs only if they pass and no payment was loaded from "pa".
    ''' </summary>
    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click

        Dim l_str_mensaje As String = ""
        Dim l_int_docPaso As Integer = 0
        l_str_mensaje = f_str_evaluarFechasGrilla()
        If l_str_mensaje = "" AndAlso a_int_pagoAlquiler = 0 Then
            Dim l_int_idPagoAlquiler As Integer = 0
            ' The three billing calls share l_int_docPaso and l_int_idPagoAlquiler, and their
            ' messages are concatenated in order.
            l_str_mensaje = f_str_pagarAlquiler(grd_detalleAlquiler, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True), web.f_int_usuarioActual, l_int_docPaso, l_int_idPagoAlquiler)
            l_str_mensaje += f_str_pagarAlquilerNoserializados(grd_noSerializados, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True), web.f_int_usuarioActual, l_int_docPaso, l_int_idPagoAlquiler)
            l_str_mensaje += f_str_pagarAlquilerEventos(grd_eventos, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True), web.f_int_usuarioActual, l_int_docPaso, l_int_idPagoAlquiler)
        End If

        ' Success is reported only when no message came back and l_int_docPaso has become
        ' positive; otherwise the message, possibly empty, is shown.
        If l_str_mensaje = "" And l_int_docPaso > 0 Then
            Dim l_obj_preFacturada As New doc_documento_cotizacion(l_int_docPaso, -1)
            lbl_mensaje.Text = ""
            hyp_preliquidacion.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "facturaExitosa") + " " + l_obj_preFacturada.a_str_prefijo + "-" & l_obj_preFacturada.a_int_documento_numero
            hyp_preliquidacion.NavigateUrl = web.f_str_sitioWeb + "/forms/doc/doc_documento_cotizacion.aspx?id=" & l_int_docPaso
            hyp_preliquidacion.Target = "_blank"
            l_obj_preFacturada = Nothing
        Else
            lbl_mensaje.CssClass = "lbl_mensaje"
            lbl_mensaje.Text = l_str_mensaje
        End If
        ' Hides the client-side tooltip after the postback; the same "borrado" key is registered
        ' by the search button.
        ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "borrado", "javascript:ocultar_bocadillo();", True)
    End Sub

    Protected Sub bti_buscar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_buscar.Click
        ' Reloads the billing data using the current search controls.
        s_cargarFactura()
        ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "borrado", "javascript:ocultar_bocadillo();", True)
    End Sub

    Protected Sub lnk_calcularFactura_Click(sender As Object, e As EventArgs) Handles lnk_calcularFactura.Click
        ' Recomputes the invoice total into the text box, then reloads the tooltip content.
        txt_valorFactura.Text = f_dbl_calcularValorFactura()
        s_cargarBocadillo()
    End Sub

    ''' <summary>
    ''' Handles lnk_calcularParciales; only a numeric total is split across the rows of
    ''' grd_detalleAlquiler, and anything else shows an invalid-value message.
    ''' </summary>
    Protected Sub bti_calcularParciales_Click(sender As Object, e As EventArgs) Handles lnk_calcularParciales.Click
        If IsNumeric(txt_valorFactura.Text) Then
            s_calcularParciales(CDbl(txt_valorFactura.Text), grd_detalleAlquiler)
        Else
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "valorinvalido")
        End If
    End Sub

End Class
End Namespace
