' A user control that lists the equipment attached to one contract, filters it with four search
' pickers, edits each item's visit and service prices, and removes items. s_enlazar takes the
' contract id, binds the grid, and limits the pickers: equipment to items on the contract,
' branches to those of the contract's customer. s_enlazarGrilla builds a filter through
' f_str_filtro, loads the rows, and adds customer, branch, visit count and strategy text to each
' row before binding. s_asignarEstrategias then attaches each row's strategy text to its visits
' link. Saving and deleting write through the data layer and then call s_enlazar again, so the
' grid shows what was stored.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_cnt_inc_equipos
    Inherits Componente

#Region "metodos"

#Region "subs"
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' The grid is bound before the pickers below are limited and rebound, so f_str_filtro
        ' reads whatever values the pickers hold at this point.
        If a_int_idRegistro > 0 Then
            s_enlazarGrilla()
        End If

        ' Limits the equipment picker to distinct equipment ids with an active link to this
        ' contract; the group by removes repeated ids.
        bus_equipo.a_str_filtros = "id in (select id_equipo from cnt_contratoEquipo where id_contrato=" & a_int_idRegistro & " and active=1 group by id_equipo) **/**contrato**/**"

        Dim dt As DataTable = samm_datos.cnt_contrato.f_dttcnt_contratos("id=" & a_int_idRegistro & "", "id", "id_tercero", web.f_str_empresaActual)
        ' Uses the last row returned. If the contract is not found, the customer id is left at
        ' 0.
        Dim id_tercero As Integer = If(dt.Rows.Count > 0, CInt(dt.Rows(dt.Rows.Count - 1)("id_tercero")), 0)

        ' Limits the branch picker to the customer's active branches; when the contract was not
        ' found, this becomes id_tercero=0.
        bus_sucursal.a_str_filtros = "id in (select id from ter_sucursal where id_tercero=" & id_tercero & " and active=1)"
        bus_sucursal.s_enlazar()


        bus_equipo.s_enlazar()
        bus_modelo.s_enlazar()
        bus_zona.s_enlazar()
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Calls the client function ocultar_bocadillo on every load, including postbacks, so a
        ' tooltip opened earlier does not stay on screen.
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "borrado", "javascript:ocultar_bocadillo();", True)
    End Sub

    Private Sub s_enlazarGrilla()
        Dim filtroTmp As String = f_str_filtro()
        ' Only active links of this contract are loaded, and the picker filter is added with
        ' "and". The price columns are renamed visita and servicio, which the code below reads.
        Dim dt As DataTable = cnt_contratoEquipo.f_dttcnt_contratoEquipos("active =1 and id_contrato=" & a_int_idRegistro & If(filtroTmp = "", "", " and " & filtroTmp), "", "id,promedio,precioVisita as visita,precioServicio as servicio,id_equipo,equ_equipo_equipo as equipo,equ_equipo_equipo_serial as serie,equ_equipo_id_tercero,equ_equipo_id_sucursal,id_contratoDetallevisita, fecha_ff as fechaAfiliacion", web.f_str_empresaActual("cnt_contratoEquipo"))

        For Each col As DataControlField In grd_equipo.Columns
            If col.HeaderText <> "" AndAlso col.HeaderText.Contains(",") Then
                ' A header written as "file,key" is replaced by the resource text found under that
                ' file and key.
                col.HeaderText = web.f_str_textoDesdeArchivoRecurso(col.HeaderText.Split(","c)(0), col.HeaderText.Split(","c)(1))
            End If
        Next

        ' These columns are filled only in the loop below and are used just for display.
        dt.Columns.Add("equipo_todo")
        dt.Columns.Add("tercero")
        dt.Columns.Add("sucursal")
        dt.Columns.Add("visitasGeneradas")
        dt.Columns.Add("estrategia")
        dt.Columns.Add("est_muestra")

        Dim tercero As samm_datos.ter_tercero
        Dim sucursal As samm_datos.ter_sucursal
        Dim usuarioActual As Integer = web.f_int_usuarioActual
        For Each row As DataRow In dt.Rows
            ' Each row loads its own customer and branch object, so the number of lookups grows
            ' with the number of rows.
            tercero = New samm_datos.ter_tercero(CInt(row("equ_equipo_id_tercero")), usuarioActual)
            row("tercero") = tercero.a_str_tercero

            sucursal = New samm_datos.ter_sucursal(CInt(row("equ_equipo_id_sucursal")), usuarioActual)
            row("sucursal") = sucursal.a_str_sucursal

            ' Null prices are set to 0 so the row holds a number instead of DBNull.
            If IsDBNull(row("servicio")) Then
                row("servicio") = 0
            End If
            If IsDBNull(row("visita")) Then
                row("visita") = 0
            End If

            ' The same strategy text is built again in s_asignarEstrategias for the link tooltips.
            Dim detalleVis As New samm_datos.cnt_contratoDetalleVisita(CInt(row("id_contratoDetallevisita")), usuarioActual)
            row("estrategia") = f_str_estrategia(detalleVis)

            ' Counts the fixed visits recorded for this contract-equipment row. The count is shown
            ' with three leading spaces.
            Dim dt_visitas As DataTable = cnt_visitaFija.f_dttcnt_visitaFijas("id_contratoEquipo=" & row("id"), "", "id", "")
            row("visitasGeneradas") = "   " & dt_visitas.Rows.Count

            Dim atributo As String = CStr(row("equipo"))
            ' A 62-character name is cut to its first 50 characters in "equipo", and the full 62
            ' are kept in "equipo_todo". Names of 50 characters or fewer leave equipo_todo empty.
            If atributo.Length > 50 Then
                row("equipo_todo") = atributo
                atributo = atributo.Substring(0, 50)
                row("equipo") = atributo
            End If

        Next

        grd_equipo.DataSource = dt
        grd_equipo.DataBind()

        ' Must run after DataBind, because it walks grd_equipo.Rows.
        s_asignarEstrategias(dt, usuarioActual)
    End Sub
    ''' <summary>
    ''' Asigna la estrategia a cada link de visita en la grilla(se usa para mostrarle la estrategia al usuario con un bocadillo)
    ''' </summary>
    ''' <param name="p_dtt_equipos"></param>
    ''' <param name="p_int_idUsuario"></param>
    ''' <remarks></remarks>
    Public Sub s_asignarEstrategias(p_dtt_equipos As DataTable, p_int_idUsuario As Integer)
        ' VB sizes this array by upper bound, so it has Rows.Count + 1 slots. It is filled in
        ' DataTable order starting at 0 and read back in grid-row order starting at the first
        ' row of the current page.
        Dim estrategias(p_dtt_equipos.Rows.Count) As String
        Dim contador As Integer = 0
        For Each equipo As DataRow In p_dtt_equipos.Rows
            Dim detallevis As New samm_datos.cnt_contratoDetalleVisita(CInt(equipo("id_contratoDetallevisita")), p_int_idUsuario)
            estrategias(contador) = f_str_estrategia(detallevis)
            contador += 1
        Next
        ' With PageSize 10 on page index 2, the first visible row reads estrategias(20), the 21st
        ' DataTable row. This relies on the grid showing rows in DataTable order.
        contador = grd_equipo.PageIndex * grd_equipo.PageSize
        For Each fila As GridViewRow In grd_equipo.Rows
            ' The strategy text goes inside a single-quoted JavaScript string and is shown both on
            ' click and on focus.
            CType(fila.FindControl("lnk_visitas"), HyperLink).Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & estrategias(contador) & "')")
            CType(fila.FindControl("lnk_visitas"), HyperLink).Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & estrategias(contador) & "')")
            contador += 1
        Next
    End Sub
    ''' <summary>
    ''' Retorna la estrategia que se le dara a este equipo(se usa para mostrar que se le dara de manera amigable)
    ''' </summary>
    ''' <param name="p_detalleVis"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function f_str_estrategia(p_detalleVis As samm_datos.cnt_contratoDetalleVisita) As String
        Dim mensaje As String = ""
        ' The work-based section lists the resource headings, and adds the second line only when
        ' a_bol_incluirMenores is set.
        If p_detalleVis.a_bol_porTrabajo Then
            mensaje &= "* " & web.f_str_textoDesdeArchivoRecurso("res_controles", "tempario").ToUpper() & "   <BR>"

            If p_detalleVis.a_bol_incluirMenores Then
                mensaje &= " - " & web.f_str_textoDesdeArchivoRecurso("res_controles", "sombrear") & "   <BR>"
            End If
        End If
        ' For an Integer, comparing with Nothing means comparing with 0, so a frequency of 0
        ' leaves out the whole period section.
        If p_detalleVis.a_int_frecuencia <> Nothing Then
            mensaje &= "* " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "periodo").ToUpper() & "    <BR>"
            ' Frequency 1 is shown as monthly with a weekday name. Any other non-zero value is
            ' shown as weeks.
            If p_detalleVis.a_int_frecuencia = 1 Then

                mensaje &= " - " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contratodetallevisita_frecuencia") & ": " & enu_frecuenciaGeneracion.Mensual.ToString() & "   <BR>"
                mensaje &= " - " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contratodetallevisita_cadan") & ": " & p_detalleVis.a_dbl_cadaN & "   <BR>"
                ' WeekdayName accepts only 1 to 7, so any other a_int_dia raises an exception
                ' here.
                mensaje &= " - " & Resources.res_metadata.cnt_contratodetallevisita_dia & ": " & WeekdayName(p_detalleVis.a_int_dia) & "   <BR>"
                If p_detalleVis.a_bol_porTrabajo Then
                    mensaje &= " - " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contratodetallevisita_aproximara") & ": " & p_detalleVis.a_int_aproximarA
                End If
            Else

                mensaje &= " - " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contratodetallevisita_frecuencia") & ": " & enu_frecuenciaGeneracion.Semanas.ToString() & "   <BR>"
                mensaje &= " - " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contratodetallevisita_cadan") & ": " & p_detalleVis.a_dbl_cadaN & "   <BR>"
                ' For DiaFijoMes the day is printed as a plain number, meaning a day of the month.
                ' Other strategies print it as a weekday name.
                If p_detalleVis.a_int_estrategia = enu_estrategiaVisita.DiaFijoMes Then

                    mensaje &= " - " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contratodetallevisita_estrategia") & ": " & System.Enum.GetName(GetType(enu_estrategiaVisita), p_detalleVis.a_int_estrategia) & "   <BR>"
                    mensaje &= " - " & Resources.res_metadata.cnt_contratodetallevisita_dia & ": " & p_detalleVis.a_int_dia & "   <BR>"
                Else

                    mensaje &= " - " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contratodetallevisita_estrategia") & ": " & System.Enum.GetName(GetType(enu_estrategiaVisita), p_detalleVis.a_int_estrategia) & "   <BR>"
                    mensaje &= " - " & Resources.res_metadata.cnt_contratodetallevisita_dia & ": " & WeekdayName(p_detalleVis.a_int_dia) & "   <BR>"
                End If
                If p_detalleVis.a_bol_porTrabajo Then
                    mensaje &= " - " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contratodetallevisita_aproximara") & ": " & p_detalleVis.a_int_aproximarA
                End If
            End If
        End If
        ' Returns an empty string when the detail is neither work-based nor has a frequency.
        ' Otherwise it is an HTML fragment with lines split by <BR>.
        Return mensaje
    End Function


    Private Sub s_guardar()
        Dim txt As TextBox
        Dim lbl_id As Label
        Dim usuarioActual As Integer = web.f_int_usuarioActual

        ' Only the rows on the current grid page are saved.
        For Each fila As GridViewRow In grd_equipo.Rows

            lbl_id = CType(fila.FindControl("lbl_id"), Label)
            Dim equipo As New capadatos.samm_datos.cnt_contratoEquipo(CInt(lbl_id.Text), usuarioActual)
            txt = CType(fila.FindControl("txt_visita"), TextBox)
            ' CDbl parses with the current culture, and empty or non-numeric text raises an
            ' exception. Rows already updated earlier in this loop stay saved.
            equipo.a_dbl_precioVisita = CDbl(txt.Text)
            txt = CType(fila.FindControl("txt_servicio"), TextBox)
            equipo.a_dbl_precioServicio = CDbl(txt.Text)
            equipo.f_strActualizar(Nothing)
        Next
        ' Rebinds once after all rows are written, which also resets the pickers' filters.
        s_enlazar(a_int_idRegistro)
    End Sub

    Private Sub s_eliminar()
        ' SelectedIndex refers to rows on the current page; bti_eliminar_Click calls this only
        ' when it is above -1.
        Dim id_contratoEquipo As Integer = CInt(CType(grd_equipo.Rows(grd_equipo.SelectedIndex).FindControl("lbl_id"), Label).Text)
        samm_logica.Contrato.f_str_eliminarEquipoContrato(id_contratoEquipo, web.f_str_empresaActual("cnt_contratoEquipo"), web.f_int_usuarioActual)
        s_enlazar(a_int_idRegistro)

    End Sub


#End Region

#Region "funciones"
    Private Function f_str_filtro() As String
        ' Starting with "1=1" lets every condition be appended as "and ...", and leaves a valid
        ' filter when no picker has a value.
        Dim str_filtro As String = "1=1"

        If bus_equipo.ValorSeleccionado > 0 Then
            str_filtro &= " and id_equipo=" & bus_equipo.ValorSeleccionado
        End If

        If bus_modelo.ValorSeleccionado > 0 Then
            ' The column name has a dot in it, so it is bracketed.
            str_filtro &= " and [equ_equipo_id_catalogo.equipo]=" & bus_modelo.ValorSeleccionado
        End If

        If bus_sucursal.ValorSeleccionado > 0 Then
            str_filtro &= "and equ_equipo_id_sucursal=" & bus_sucursal.ValorSeleccionado
        End If

        If bus_zona.ValorSeleccionado > 0 Then
            ' Matches the chosen zone and every zone whose code contains its code. With code "01",
            ' the zones "01", "0102" and "1012" all match.
            str_filtro &= " and ( [equ_equipo_id_zona] =" & bus_zona.ValorSeleccionado & " or [equ_equipo_id_zona] in ( select id from gen_zona where  zona_codigo like '%'+(select top 1 zona_codigo from gen_zona where id=" & bus_zona.ValorSeleccionado & "  ) +'%' ))"
        End If

        Return str_filtro
    End Function
#End Region
#End Region


#Region "eventos"
    Protected Sub bti_busqueda_Click(sender As Object, e As ImageClickEventArgs) Handles bti_busqueda.Click
        s_enlazarGrilla()
    End Sub


    Protected Sub grd_equipo_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles grd_equipo.PageIndexChanging
        ' PageIndex must be set before rebinding, because s_asignarEstrategias uses it to find the
        ' first strategy for the page.
        grd_equipo.PageIndex = e.NewPageIndex
        s_enlazarGrilla()
    End Sub
    Protected Sub grd_equipo_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_equipo.RowDataBound
        ' Header, footer and pager rows are skipped.
        If e.Row.RowType = DataControlRowType.DataRow Then

            'Para hacer la fila seleccionable por cualquier parte
            e.Row.Cells(2).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grd_equipo, "Select$" & e.Row.RowIndex)
            ' Clicking cells 2 to 4 posts back "Select$" with the row index, which sets the
            ' SelectedIndex that deletion uses.
            e.Row.Cells(3).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grd_equipo, "Select$" & e.Row.RowIndex)
            e.Row.Cells(4).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grd_equipo, "Select$" & e.Row.RowIndex)

            'con el fin de aceptar solo numeros decimales
            CType(e.Row.FindControl("txt_visita"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            CType(e.Row.FindControl("txt_servicio"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

        End If
    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardar()
    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click
        ' Nothing is deleted unless a row is selected.
        If grd_equipo.SelectedIndex > -1 Then
            s_eliminar()
        End If
    End Sub
#End Region

End Class
End Namespace
