' Lists fixed visits whose [id_documento.ot] is 0 as a grid of links, split into an overdue tab
' and an upcoming tab, and grouped by week, client or zone according to drp_vistas. On every
' request the two tab LinkButtons are rebuilt. s_seleccionTab then stores the active tab in
' ViewState and binds grd_link to f_dtt_buscar. f_dtt_buscar turns the contract-type, third-party
' and date pickers into a SQL filter, refreshes the counts through s_tituloTabs and passes the
' rows to one of the f_dtt_acomodar helpers for grouping. The week grouping writes a fixed-layout
' label that f_dtt_buscar parses again later, so the two must stay in step.
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports controles
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_visitas
    Inherits samm_componentes.Componente


    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarcontroles()
        End If
        ' Dynamic tabs are rebuilt on every request, postbacks included, so their Tab events can
        ' fire. This also rebinds the last selected tab, overdue at first; a tab or filter click
        ' rebinds afterwards.
        s_enlazarTabs()
    End Sub


    ''' <summary>
    ''' CommandArgument has the form name|index, such as "prox|2", and s_seleccionTab compares
    ''' against that exact string.
    ''' </summary>
    Protected Sub tbp_Tab(ByVal sender As Object, ByVal e As EventArgs) Handles tbp.Tab
        s_seleccionTab(DirectCast(e, CommandEventArgs).CommandArgument)
    End Sub
    ''' <summary>
    ''' Runs only on the first request. It sets captions from resource files and a default search
    ''' range from one month back to three months ahead.
    ''' </summary>
    Sub s_inicializarcontroles()

        lbl_clientes.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero")
        lbl_contratos.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_tipocontrato_tipocontrato")
        lbl_vista.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "vistaPor")
        lbl_hasta.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "a")
        lbl_desde.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        ' f_dtt_buscar switches on the values 1, 2 and 3 to group by week, client or zone.
        drp_vistas.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_visitafija_fecha_ff"), 1))
        drp_vistas.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero_cliente"), 2))
        drp_vistas.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona"), 3))

        s_enlazarBus()
        fec_buscarDesde.FechaSeleccionada = Today.AddMonths(-1)
        fec_buscarDesde.a_str_prefijo = "ff"
        fec_buscarHasta.a_str_prefijo = "ff"
        fec_buscarHasta.FechaSeleccionada = Today.AddMonths(3)

    End Sub

    ''' <summary>
    ''' Each lookup needs a_str_tabla set before its s_enlazar call. Their ValorSeleccionado values
    ''' later feed the filters in f_dtt_buscar.
    ''' </summary>
    Sub s_enlazarBus()
        bus_tipocontrato.a_str_tabla = "cnt_tipoContrato"
        bus_tercero.a_str_tabla = "ter_tercero"
        bus_tipocontrato.s_enlazar()
        bus_tercero.s_enlazar()
    End Sub

    ''' <summary>
    ''' These buttons must exist before s_seleccionTab runs, because s_tituloTabs finds them by the
    ''' IDs "lnk_vencida|1" and "lnk_prox|2".
    ''' </summary>
    Sub s_enlazarTabs()
        Dim lko_vencida = New LinkButton
        lko_vencida.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "vistaVencida")
        lko_vencida.ID = "lnk_vencida|" & 1
        lko_vencida.CssClass = "lnk_tab"
        lko_vencida.CommandName = "Tab"
        lko_vencida.CommandArgument = "vencida" & "|" & 1
        lko_vencida.CausesValidation = False
        tbp.s_crearControlTab(lko_vencida)

        Dim lko_prox = New LinkButton
        lko_prox.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "visitaProx")
        lko_prox.ID = "lnk_prox|" & 2
        lko_prox.CssClass = "lnk_tab"
        lko_prox.CommandArgument = "prox" & "|" & 2
        lko_prox.CommandName = "Tab"
        lko_prox.CausesValidation = False
        tbp.s_crearControlTab(lko_prox)

        ' Removing the 4-character "lnk_" prefix gives "vencida|1", which matches the overdue
        ' CommandArgument.
        tbp.a_str_tabActivo = CStr(lko_vencida.ID).Substring(4, CStr(lko_vencida.ID).Length - 4)
        s_seleccionTab(If(CStr(ViewState("tabActivo")), lko_vencida.CommandArgument))

    End Sub

    Protected Sub bti_filtro_Click(sender As Object, e As ImageClickEventArgs) Handles bti_filtro.Click
        s_seleccionTab(tbp.a_str_tabActivo)
    End Sub


    ''' <summary>
    ''' Only "prox|2" selects future visits. Any other value selects past ones. getdate() is
    ''' evaluated by the database, so the split follows the database clock.
    ''' </summary>
    Sub s_seleccionTab(ByVal p_str As String)
        tbp.a_str_tabActivo = p_str
        ViewState("tabActivo") = p_str
        Dim str_filtro = ""
        If tbp.a_str_tabActivo = "prox|2" Then
            str_filtro = " and fecha_ff >= getdate() "
        Else
            str_filtro = " and fecha_ff < getdate() "
        End If

        grd_link.DataSource = f_dtt_buscar(str_filtro)
        grd_link.DataBind()
    End Sub

    ''' <summary>
    ''' Shifts the date by p_int_add hours, then by p_int_tamaño whole weeks, and keeps only the
    ''' date. For example, Monday 03/18/2024 with p_int_tamaño -1 gives "03/11/2024".
    ''' </summary>
    Public Function f_dat_fecha(p_dat_fecha As Date, p_int_tamaño As Integer, Optional p_int_add As Integer = 0) As String
        p_dat_fecha = p_dat_fecha.AddHours(p_int_add)
        Return Format(p_dat_fecha.AddDays(p_int_tamaño * 7), "MM/dd/yyyy")
    End Function
    ''' <summary>
    ''' Returns one row per non-empty weekly window. Each row holds the label, the visit count, a
    ''' sortable "yyyyMMdd 00:00:00" start key in filtro, and a dd/MMMM/yyyy label in
    ''' fechaenFormato.
    ''' </summary>
    Public Function f_dtt_acomodarFechas(p_dat_principal As Date, p_dtv As DataView, p_int_items As Double, p_str_columna As String) As DataTable
        Dim dtt_quincenas As DataTable
        Dim dtt_quincenas2 As New DataTable
        dtt_quincenas2.Columns.Add(p_str_columna)
        dtt_quincenas2.Columns.Add("cantidad")
        dtt_quincenas2.Columns.Add("filtro")
        dtt_quincenas2.Columns.Add("fechaenFormato")
        Dim dtr_asdf As DataRow
        Dim str_final As String
        Dim str_inicio As String
        Dim dat_fecha2 As Date


        ' Window i runs from the Monday 7*(i+1) days back at 00:00 to the Monday 7*i days back at
        ' 00:00, exclusive. The inclusive bound yields p_int_items + 1 windows, newest first.
        For i As Integer = 0 To p_int_items
            dtr_asdf = dtt_quincenas2.NewRow
            ' A Wednesday (DayOfWeek 3) gains 5 days and lands on the next Monday. A Sunday (0)
            ' gains 8 days and lands on the Monday after next. The time of day is kept here but
            ' dropped by f_dat_fecha.
            dat_fecha2 = p_dat_principal.AddDays(7 - p_dat_principal.DayOfWeek + 1)
            If i = 0 Then
                ' The extra hour changes the date only when the latest visit is at 23:00 or later,
                ' which moves the newest window's end to Tuesday.
                str_final = f_dat_fecha(dat_fecha2, 0 - i, 1).ToString & " 00:00"
            Else
                str_final = f_dat_fecha(dat_fecha2, 0 - i).ToString & " 00:00"
            End If
            ' With dat_fecha2 on Monday 03/18/2024, i=0 gives the label "03/18/2024 00:00 -
            ' 03/11/2024 00:00" and i=1 gives "03/11/2024 00:00 - 03/04/2024 00:00".
            str_inicio = f_dat_fecha(dat_fecha2, 0 - i - 1) & " 00:00"
            dtr_asdf(p_str_columna) = str_final & " - " & str_inicio

            Dim str_filtro As String = p_str_columna & ">='" & str_inicio & "' and " & p_str_columna & "<'" & str_final & "'"

            dtr_asdf("cantidad") = p_dtv.ToTable.Select(str_filtro).Length
            ' Reads the start date back out of the label "MM/dd/yyyy 00:00 - MM/dd/yyyy 00:00".
            ' Positions 25, 19 and 22 hold year, month and day of the second date, giving
            ' "yyyyMMdd 00:00:00". Any change to the label layout breaks this.
            dtr_asdf("filtro") = dtr_asdf(p_str_columna).ToString.Substring(25, 4) & dtr_asdf(p_str_columna).ToString.Substring(19, 2) & dtr_asdf(p_str_columna).ToString.Substring(22, 2) & " 00:00:00"
            dtr_asdf("fechaenFormato") = f_str_fechaEnFormato(str_inicio, "dd/MMMM/yyyy") & " - " & f_str_fechaEnFormato(str_final, "dd/MMMM/yyyy")
            ' InsertAt appends once i passes the row count, so the kept windows stay newest first
            ' even when empty ones are skipped.
            If dtr_asdf("cantidad") > 0 Then
                dtt_quincenas2.Rows.InsertAt(dtr_asdf, i)
            End If

        Next
        ' On the upcoming tab the windows are sorted by the yyyyMMdd start key in filtro, so they
        ' run oldest first.
        If tbp.a_str_tabActivo = "prox|" & 2 Then
            Dim dtv_as As New DataView(dtt_quincenas2, "", "filtro", DataViewRowState.CurrentRows)
            dtt_quincenas = dtv_as.ToTable
        Else
            dtt_quincenas = dtt_quincenas2
        End If

        Return dtt_quincenas
    End Function

    Function f_dtt_acomodarClientes(ByVal p_dtv As DataView, ByVal p_dtt As DataTable, ByVal p_str_columna As String) As DataTable
        Dim dtt_clientes As New DataTable
        dtt_clientes.Columns.Add(p_str_columna)
        dtt_clientes.Columns.Add("cantidad")
        dtt_clientes.Columns.Add("filtro")
        Dim dtr_cliente As DataRow

        Dim cont As Integer = 0
        For Each dtr_tabla As DataRow In p_dtt.Rows
            dtr_cliente = dtt_clientes.NewRow
            Dim tel As New ter_tercero(CInt(dtr_tabla(p_str_columna)), 1)
            dtr_cliente(p_str_columna) = tel.a_str_tercero
            ' Every row gets the same date: the fecha_ff of the first row of p_dtv in the view's
            ' current order, giving a value such as "15&f=20240311 09:30". An empty p_dtv would
            ' fail here.
            dtr_cliente("filtro") = tel.a_int_id & "&f=" & Format(p_dtv.ToTable.Rows(0).Item("fecha_ff"), "yyyyMMdd HH:mm")
            dtr_cliente("cantidad") = p_dtv.ToTable.Select(p_str_columna & "=" & dtr_tabla(p_str_columna)).Length()
            If dtr_cliente("cantidad") > 0 Then
                dtt_clientes.Rows.InsertAt(dtr_cliente, cont)
            End If
            cont += 1
        Next

        Return dtt_clientes
    End Function

    ''' <summary>
    ''' Mirrors f_dtt_acomodarClientes but is keyed by zone, labelling each row with the gen_zona
    ''' name. Ids with no matching visit are skipped.
    ''' </summary>
    Function f_dtt_acomodarZonas(ByVal p_dtv As DataView, ByVal p_dtt As DataTable, ByVal p_str_columna As String) As DataTable
        Dim dtt_zonas As New DataTable
        dtt_zonas.Columns.Add(p_str_columna)
        dtt_zonas.Columns.Add("cantidad")
        dtt_zonas.Columns.Add("filtro")
        Dim dtr_zona As DataRow

        Dim cont As Integer = 0
        For Each dtr_tabla As DataRow In p_dtt.Rows
            dtr_zona = dtt_zonas.NewRow
            Dim zna As New gen_zona(CInt(dtr_tabla(p_str_columna)), 1)
            dtr_zona(p_str_columna) = zna.a_str_zona
            dtr_zona("filtro") = zna.a_int_id & "&f=" & Format(p_dtv.ToTable.Rows(0).Item("fecha_ff"), "yyyyMMdd HH:mm")
            dtr_zona("cantidad") = p_dtv.ToTable.Select(p_str_columna & "=" & dtr_tabla(p_str_columna)).Length()
            If dtr_zona("cantidad") > 0 Then
                dtt_zonas.Rows.InsertAt(dtr_zona, cont)
            End If
            cont += 1
        Next

        Return dtt_zonas
    End Function

    ''' <summary>
    ''' Swaps the first two slash-separated parts before parsing, so "03/11/2024 00:00" becomes
    ''' "11/03/2024 00:00". Convert.ToDateTime then parses it with the current culture. Input with
    ''' fewer than two slashes throws IndexOutOfRangeException.
    ''' </summary>
    Function f_str_fechaEnFormato(ByVal p_fecha As String, ByVal p_str_formato As String) As String
        Return Format(Convert.ToDateTime(p_fecha.Split("/")(1) & "/" & p_fecha.Split("/")(0) & "/" & p_fecha.Split("/")(2)), p_str_formato)
    End Function

    ''' <summary>
    ''' Runs three counts under the grid's search filter, one each for past, future and all visits.
    ''' Because the active tab's condition is not applied, both tab captions stay filled whichever
    ''' tab is shown.
    ''' </summary>
    Sub s_tituloTabs(ByVal p_str_filtroTabBus As String)
        Dim str_filtrotab As String = ""
        Dim dtt_asd As DataTable
        str_filtrotab = " and fecha_ff < getdate() "
        dtt_asd = cnt_visitafija.f_dttcnt_visitaFijas("[id_documento.ot]=0 " & p_str_filtroTabBus & str_filtrotab, "", "fecha_ff,doc_documento_ot_id_tercero_cliente as id_cliente,[doc_documento.ot_id_zona] as id_zona", "")
        DirectCast(tbp.FindControl("lnk_vencida|" & "1"), LinkButton).Text() = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "vistaVencida") & "(" & dtt_asd.Rows.Count & " )"
        str_filtrotab = " and fecha_ff >= getdate() "
        dtt_asd = cnt_visitafija.f_dttcnt_visitaFijas("[id_documento.ot]=0 " & p_str_filtroTabBus & str_filtrotab, "", "fecha_ff,doc_documento_ot_id_tercero_cliente as id_cliente,[doc_documento.ot_id_zona] as id_zona", "")
        DirectCast(tbp.FindControl("lnk_prox|" & "2"), LinkButton).Text() = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "visitaProx") & "( " & dtt_asd.Rows.Count & " )"
        str_filtrotab = " "
        dtt_asd = cnt_visitafija.f_dttcnt_visitaFijas("[id_documento.ot]=0 " & p_str_filtroTabBus & str_filtrotab, "", "fecha_ff,doc_documento_ot_id_tercero_cliente as id_cliente,[doc_documento.ot_id_zona] as id_zona", "")
        ' Requires the parent's naming container to contain a Label with the ID lbl_titulo.
        DirectCast(Parent.NamingContainer.FindControl("lbl_titulo"), Label).Text = "Visitas (Sin OT Asignada: " & dtt_asd.Rows.Count & ")"

    End Sub

    ''' <summary>
    ''' With no matching visits the returned table is empty, but s_tituloTabs has still refreshed
    ''' the counts.
    ''' </summary>
    Function f_dtt_buscar(ByVal p_str_filtroTab As String) As DataTable
        Dim dtt_base As New DataTable
        dtt_base.Columns.Add("link")
        dtt_base.Columns.Add("texto")
        dtt_base.Columns.Add("cantidad")
        dtt_base.Columns.Add("tabla")
        dtt_base.Columns.Add("filtro")
        Dim str_columna As String = ""
        Dim str_link As String = ""
        Dim str_filtofechas As String = ""
        ' Ids above 0 and dates after 1/1/1900 count as chosen. The ids are also copied into
        ' str_link as tc and te, so the target page gets the same search.
        If bus_tipocontrato.ValorSeleccionado > 0 Then
            str_filtofechas = " and cnt_tipocontrato_id=" & bus_tipocontrato.ValorSeleccionado
            str_link = "&tc=" & bus_tipocontrato.ValorSeleccionado
        End If
        If bus_tercero.ValorSeleccionado > 0 Then
            str_filtofechas &= " and cnt_contrato_id_tercero=" & bus_tercero.ValorSeleccionado
            str_link &= "&te=" & bus_tercero.ValorSeleccionado
        End If
        If fec_buscarDesde.FechaSeleccionada > #1/1/1900# Then
            str_filtofechas &= " and " & "fecha_ff" & ">=" & Idae.f_str_fechaBD_hora(fec_buscarDesde.FechaSeleccionada)
        End If
        If fec_buscarHasta.FechaSeleccionada > #1/1/1900# Then
            str_filtofechas &= " and " & "fecha_ff" & "<=" & Idae.f_str_fechaBD_hora(fec_buscarHasta.FechaSeleccionada)
        End If

        Dim dtt_base2 As DataTable = cnt_visitafija.f_dttcnt_visitaFijas("[id_documento.ot]=0 " & p_str_filtroTab & str_filtofechas, "", "fecha_ff,cnt_contrato_id_tercero as id_cliente,gen_zona_id as id_zona", "")
        Dim dtv As New DataView(dtt_base2)
        s_tituloTabs(str_filtofechas)

        If dtt_base2.Rows.Count > 0 Then
            Dim str_tipo As String
            str_tipo = drp_vistas.SelectedValue
            If str_tipo = CStr(1) Then
                str_columna = "fecha_ff"
                Dim dat_mayor As Date
                Dim dat_menor As Date
                dtv.Sort = "fecha_ff desc"
                dat_mayor = CDate(dtv.ToTable.Rows(0).Item("fecha_ff"))
                dat_menor = CDate(dtv.ToTable.Rows(dtv.ToTable.Rows.Count - 1).Item("fecha_ff"))
                ' DateDiff with DateInterval.Weekday counts whole weeks. For example, visits 19
                ' days apart give 2, plus 1 makes 3, so f_dtt_acomodarFechas builds 4 windows.
                Dim int_contadorFechas = DateDiff(DateInterval.Weekday, dat_menor, dat_mayor, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                dtt_base2 = f_dtt_acomodarFechas(dat_mayor, dtv, int_contadorFechas, str_columna)
            ElseIf str_tipo = CStr(2) Then
                ' Client and zone modes query the distinct ids under the same filter, while the
                ' counts still come from dtv.
                dtt_base2 = cnt_visitafija.f_dttcnt_visitaFijas("[id_documento.ot]=0 " & p_str_filtroTab & str_filtofechas, "cnt_contrato_id_tercero", "distinct cnt_contrato_id_tercero as id_cliente", "")
                str_columna = "id_cliente"
                dtt_base2 = f_dtt_acomodarClientes(dtv, dtt_base2, str_columna)
            ElseIf str_tipo = CStr(3) Then
                dtt_base2 = cnt_visitafija.f_dttcnt_visitaFijas("[id_documento.ot]=0 " & p_str_filtroTab & str_filtofechas, "gen_zona_id", "distinct gen_zona_id as id_zona", "")
                str_columna = "id_zona"
                dtt_base2 = f_dtt_acomodarZonas(dtv, dtt_base2, str_columna)
            End If
            Dim dtr_new As DataRow
            Dim str_filtro2 As String = ""
            Dim str_fechamenor As String
            Dim str_fechamayor As String
            For Each dtr_fila As DataRow In dtt_base2.Rows
                dtr_new = dtt_base.NewRow
                dtr_new("texto") = dtr_fila(str_columna)
                dtr_new("cantidad") = dtr_fila("cantidad")
                str_filtro2 = ""

                Select Case drp_vistas.SelectedValue
                    Case CStr(1)
                        ' Parses the week label again into "yyyyMMdd HH:mm:00" strings, taking the
                        ' first date as fechamayor and the second as fechamenor. For example,
                        ' "03/18/2024 00:00 - 03/11/2024 00:00" gives 20240318 00:00:00 and
                        ' 20240311 00:00:00.
                        str_fechamayor = dtr_fila(str_columna).ToString.Substring(6, 4) & dtr_fila(str_columna).ToString.Substring(0, 2) & dtr_fila(str_columna).ToString.Substring(3, 2) & " " & dtr_fila(str_columna).ToString.Substring(11, 2) & ":" & dtr_fila(str_columna).ToString.Substring(14, 2) & ":00"
                        str_fechamenor = dtr_fila(str_columna).ToString.Substring(25, 4) & dtr_fila(str_columna).ToString.Substring(19, 2) & dtr_fila(str_columna).ToString.Substring(22, 2) & " " & dtr_fila(str_columna).ToString.Substring(30, 2) & ":" & dtr_fila(str_columna).ToString.Substring(33, 2) & ":00"
                        ' A window that starts before 1901 becomes an exact match on 19000101
                        ' 00:00:00 instead of a range.
                        If CInt(str_fechamenor.Substring(0, 4)) < 1901 Then
                            str_filtro2 &= str_columna & "='19000101 00:00:00'"
                        Else
                            str_filtro2 &= str_columna & ">='" & str_fechamenor & "' and " & str_columna & "<'" & str_fechamayor & "'"
                        End If

                        dtr_new("texto") = dtr_fila("fechaenFormato")
                        ' Week links pass the start key as f. Client and zone links pass the id,
                        ' and filtro already carries their own &f= date.
                        dtr_new("link") = "~/forms/cnt/cronogramaMantenimientoLight.aspx?f=" & dtr_fila("filtro") & str_link
                    Case CStr(2)
                        dtr_new("link") = "~/forms/cnt/cronogramaMantenimientoLight.aspx?te=" & dtr_fila("filtro") & str_link
                    Case CStr(3)
                        dtr_new("link") = "~/forms/cnt/cronogramaMantenimientoLight.aspx?z=" & dtr_fila("filtro") & str_link
                End Select
                If dtr_new("link").ToString.Split("&").Length > 0 Then
                    dtr_new("link") = web.f_str_limpiarUrl(dtr_new("link"), False)
                Else
                    dtr_new("link") = web.f_str_limpiarUrl(dtr_new("link"))
                End If

                dtr_new("tabla") = "cnt_visitaFija"
                ' Only week mode adds a date range after the base condition.
                dtr_new("filtro") = "[id_documento.ot]=0 and " & str_filtro2
                dtt_base.Rows.Add(dtr_new)
            Next

        End If

        Return dtt_base
    End Function


End Class
End Namespace
