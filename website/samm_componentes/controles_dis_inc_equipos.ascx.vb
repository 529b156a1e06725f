' Manages which equipment is linked to the current record through dis_obra_equipo rows, shown in a
' grid with an editable expected-hours column. Every button and the search control's selection end
' by calling s_enlazar with a_int_idRegistro. That call reloads the grid and narrows the equipment
' search to items not already active on this record. Adding reactivates an existing link or
' inserts a new one with 0 hours, and removing deactivates the selected row's link instead of
' deleting it. The selected row index is kept in ViewState across postbacks.
Imports capadatos.samm_datos
Imports System.Web.UI.WebControls
Imports controles
Imports System.Web.UI
Imports website.samm_web
Namespace samm_componentes
''' <summary>
''' Clase controles_dis_inc_equipos.
''' </summary>
Partial Public Class controles_dis_inc_equipos
    Inherits Componente
#Region "propiedades"
    ''' <summary>
    ''' Index of the grid row chosen for removal, kept in ViewState so it survives postbacks; -1
    ''' means no row is selected, which is also the value before any selection.
    ''' </summary>
    Public Property a_int_indiceSeleccionado As Integer
        Get
            If ViewState("a_int_indiceSeleccionado") Is Nothing Then Return -1
            Return ViewState("a_int_indiceSeleccionado")
        End Get
        Set(value As Integer)
            ViewState("a_int_indiceSeleccionado") = value
        End Set
    End Property
#End Region
#Region "enventos"
    Protected Sub grd_equipos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_equipos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' The hours box gets a client-side key filter, passing the current culture's currency
            ' decimal separator as its last argument.
            DirectCast(e.Row.FindControl("txt_horas"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,true,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            ' Clicking cell 2 or 3 posts back a Select command for this row, which raises
            ' SelectedIndexChanging and records the index that removal uses.
            e.Row.Cells(2).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grd_equipos, "Select$" & e.Row.RowIndex)
            e.Row.Cells(3).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grd_equipos, "Select$" & e.Row.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Hours are saved before rebinding, because rebinding reloads the grid from stored data and
    ''' would drop the typed values.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_actualizar()
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub bus_equipo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.Load
        ' With the box ticked, the temporary filter hides equipment that is active on any record,
        ' not just this one; unticked, the filter is cleared. The search is rebound on each load
        ' so the choice applies at once.
        If chb_noObra.Checked Then
            bus_equipo.a_str_filtroTemporal = "id not in (select distinct id_equipo from dis_obra_equipo where active=1)"
        Else
            bus_equipo.a_str_filtroTemporal = ""
        End If
        bus_equipo.s_enlazar()
    End Sub

    Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.seleccionar
        s_agregarEquipo()
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        ' Deactivation runs before the search is cleared and the control is rebound, so the new
        ' grid and search filter already reflect the removal.
        s_eleminar()
        bus_equipo.s_limpiar()
        s_enlazar(a_int_idRegistro)

    End Sub

    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' An id of zero or less means no record is loaded, so the editing controls are hidden and
        ' the grid is not queried.
        If a_int_idRegistro > 0 Then
            s_mostrarControles()
            s_cargarGrilla()
            ' Excludes equipment already active on this record. For example, if equipment 7 is
            ' active on record 12, the filter ends "where id_obra=12 and active=1 )" and 7 is no
            ' longer offered.
            bus_equipo.a_str_filtros = "id not in (select id_equipo from dis_obra_equipo where id_obra=" & a_int_idRegistro & " and active=1 )"
        Else
            s_ocultarControles()
        End If

    End Sub

    Private Sub s_mostrarControles()
        chb_noObra.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "noObra")
        bus_equipo.Visible = True
        bti_aceptar.Visible = True
        bti_eliminar.Visible = True
        grd_equipos.Visible = True
        chb_noObra.Visible = True
    End Sub

    Private Sub s_ocultarControles()
        bus_equipo.Visible = False
        bti_aceptar.Visible = False
        bti_eliminar.Visible = False
        grd_equipos.Visible = False
        chb_noObra.Visible = False
    End Sub

    Private Sub s_cargarGrilla()
        Dim ldt_datos As DataTable
        ' Only active links are listed, and the columns are aliased to equipo, serial and horas,
        ' with promedioesperado shown as the hours.
        ldt_datos = dis_obra_equipo.f_dttdis_obra_equipos("active=1 and id_obra=" & a_int_idRegistro, "", "id,equ_equipo_equipo as equipo,equ_equipo_equipo_serial as serial,promedioesperado as horas", f_str_empresaActual("dis_obra"))
        grd_equipos.DataSource = ldt_datos
        grd_equipos.DataBind()
    End Sub

    Private Sub s_actualizar()
        Dim llb_id As Label
        Dim ltb_horas As TextBox

        For Each ldgv_row As GridViewRow In grd_equipos.Rows
            llb_id = DirectCast(ldgv_row.FindControl("lbl_id"), Label)
            ltb_horas = DirectCast(ldgv_row.FindControl("txt_horas"), TextBox)
            Dim ldbl_horas As Double
            If Not Double.TryParse(ltb_horas.Text, ldbl_horas) Then Continue For
            Dim ldis_obra_equipo As New dis_obra_equipo(llb_id.Text, f_int_usuarioActual)
            ' The conversion uses the current culture. A row whose text does not parse is skipped,
            ' so the rows after it are still saved.
            ldis_obra_equipo.a_dbl_promedioEsperado = ldbl_horas
            ldis_obra_equipo.f_strActualizar(Nothing)
        Next
    End Sub

    Private Sub s_agregarEquipo()
        Dim ldt_contrato As DataTable
        ' CInt throws if the selected value is empty or not numeric.
        Dim lint_idEquipo As Integer = CInt(bus_equipo.ValorSeleccionado)
        ' This lookup ignores the active flag, so a previously removed link for the same equipment
        ' is found and reused.
        ldt_contrato = dis_obra_equipo.f_dttdis_obra_equipos("id_equipo=" & lint_idEquipo & " and id_obra=" & a_int_idRegistro, "", "id", f_str_empresaActual("dis_obra"))
        ' When a row already exists it is reactivated by id, so no second row for the same
        ' equipment and record is inserted.
        If ldt_contrato.Rows.Count > 0 Then
            Dim ldis_obra_equipo As New dis_obra_equipo(f_int_usuarioActual)
            ldis_obra_equipo.a_int_id = ldt_contrato.Rows(0)("id")
            ldis_obra_equipo.a_bol_active = True
            ldis_obra_equipo.f_strActivar(Nothing)
        Else
            Dim ldis_obra_equipo As New dis_obra_equipo(f_int_usuarioActual)
            ldis_obra_equipo.a_dbl_promedioEsperado = 0
            ldis_obra_equipo.a_int_id_equipo = lint_idEquipo
            ldis_obra_equipo.a_int_id_obra = a_int_idRegistro
            ldis_obra_equipo.f_strInsertar(f_str_licencia(True), f_str_empresaActual("dis_obra"), Nothing)
        End If
    End Sub

    Private Sub s_eleminar()

        ' The bounds check guards against an index left over from an earlier binding whose row
        ' count has since shrunk.
        If a_int_indiceSeleccionado > -1 AndAlso a_int_indiceSeleccionado < grd_equipos.Rows.Count Then
            Dim llb_id As Label
            llb_id = DirectCast(grd_equipos.Rows(a_int_indiceSeleccionado).FindControl("lbl_id"), Label)
            Dim ldis_obra_equipo As New dis_obra_equipo(llb_id.Text, f_int_usuarioActual)
            ldis_obra_equipo.a_bol_active = False
            ldis_obra_equipo.f_strActivar(Nothing)
            ' Reset so a repeated delete click does nothing until a new row is selected.
            a_int_indiceSeleccionado = -1
        End If
    End Sub

    Protected Sub grd_equipos_SelectedIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles grd_equipos.SelectedIndexChanging
        ' Only the position is stored; s_eleminar later reads the link id from whatever row sits
        ' at that position.
        a_int_indiceSeleccionado = e.NewSelectedIndex
    End Sub

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' Refresh only reloads from storage, so unsaved hour edits are discarded.
        s_enlazar(a_int_idRegistro)
    End Sub


#End Region
End Class
End Namespace
