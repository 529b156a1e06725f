' This user control shows the status history of one event in an editable grid, lets the user
' soft-delete entries and saves all edited rows in one pass. s_establecerParametro stores the
' event id in ViewState, then localizes a header, binds the grid and attaches client-side date
' checks. Every rebind raises DataBound, which binds each row's system lookup.
' s_validarcamposfecha must run again after each rebind because the rows are recreated. The Accept
' button writes the rows back in grid order and stops at the first error message.
#Region "Imports"
Imports website.samm_controles
Imports System.Web.UI.WebControls
Imports capadatos

#End Region

Namespace samm_componentes
Partial Class controles_dis_pop_historicoEstatus
    Inherits Componente

    ''' <summary>
    ''' Kept in ViewState so the event id survives postbacks; if it was never set, the Nothing read
    ''' back converts to 0.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        ' The string is implicitly converted to Integer, so a non-numeric parameter throws before
        ' the grid is built.
        a_int_idRegistroSeleccionado = p_str
        s_inicializarControles(p_str)
    End Sub

    Private Sub s_inicializarControles(p_str As String)

        ' Only a header whose text equals "afectacliente" is swapped for the resource text found
        ' under "dis_evento_estadoEvento_afectacliente".
        For Each col As DataControlField In grd_historico.Columns
            If col.HeaderText = "afectacliente" Then
                col.HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "dis_evento_estadoEvento_" + col.HeaderText)
            End If
        Next

        ' The grid is bound first so its rows exist before s_validarcamposfecha attaches handlers
        ' to them.
        grd_historico.DataSource = f_dtt_tablaBusqueda()
        grd_historico.DataBind()
        s_validarcamposfecha()
        bti_Aceptar.Visible = True

    End Sub

    Private Sub s_validarcamposfecha()
        Dim l_str_hora As String = ""
        Dim l_str_fecha As String = ""
        Dim l_fsm As fechaAvanzada
        Dim l_int As New samm_datos.dis_evento(a_int_idRegistroSeleccionado, -1)

        For Each l_row As GridViewRow In grd_historico.Rows
            l_fsm = CType(l_row.FindControl("fec_fechaStatusEvento"), fechaAvanzada)
            ' A duration of 1 January 1900 counts as no value, and empty strings are then passed
            ' to the client function.
            If l_int.a_dat_duracion_hh <> New Date(1900, 1, 1) Then
                With l_int.a_dat_duracion_hh
                    ' Day and month are zero-padded and the year is not; day 5, month 3 gives
                    ' "0503" followed by the year, and hour 9, minute 7 gives "0907".
                    l_str_fecha = IIf(.Day < 10, "0" & .Day.ToString, .Day.ToString) & IIf(.Month < 10, "0" & .Month.ToString, .Month.ToString) & .Year.ToString
                    l_str_hora = IIf(.Hour < 10, "0" & .Hour.ToString, .Hour.ToString) & IIf(.Minute < 10, "0" & .Minute.ToString, .Minute.ToString)
                End With
            Else
                l_str_fecha = ""
                l_str_hora = ""
            End If
            With l_int.a_dat_fechaHoraInicio_ff
                ' onChange and onBlur on the hour box call the same client function. It receives
                ' the event start date and time, the duration date and time or empties, and the
                ' client ids of this row's date and hour fields.
                CType(l_fsm.FindControl("txt_hora"), TextBox).Attributes("onChange") = "javascript:s_validarfechaHoraHistorico('" & IIf(.Day < 10, "0" & .Day.ToString, .Day.ToString) & IIf(.Month < 10, "0" & .Month.ToString, .Month.ToString) & .Year & "'," & "'" & IIf(.Hour < 10, "0" & .Hour.ToString, .Hour.ToString) & IIf(.Minute < 10, "0" & .Minute.ToString, .Minute.ToString) & "','" & l_str_fecha & "','" & l_str_hora & "','" & l_fsm.ClientIDFecha & "','" & l_fsm.ClientIDHora & "');return false;"
                CType(l_fsm.FindControl("txt_hora"), TextBox).Attributes("onBlur") = "javascript:s_validarfechaHoraHistorico('" & IIf(.Day < 10, "0" & .Day.ToString, .Day.ToString) & IIf(.Month < 10, "0" & .Month.ToString, .Month.ToString) & .Year & "'," & "'" & IIf(.Hour < 10, "0" & .Hour.ToString, .Hour.ToString) & IIf(.Minute < 10, "0" & .Minute.ToString, .Minute.ToString) & "','" & l_str_fecha & "','" & l_str_hora & "','" & l_fsm.ClientIDFecha & "','" & l_fsm.ClientIDHora & "');return false;"
            End With
        Next
    End Sub

    ''' <summary>
    ''' Runs after every DataBind, so each rebind binds each row's bus_sistema lookup again.
    ''' </summary>
    Protected Sub grd_historico_DataBound(sender As Object, e As EventArgs) Handles grd_historico.DataBound
        For Each row As GridViewRow In grd_historico.Rows
            CType(row.FindControl("bus_sistema"), busquedaAvanzada).s_enlazar()
        Next
    End Sub

    Protected Sub grd_historico_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grd_historico.RowCommand
        Select Case e.CommandName
            Case "Eliminar"
                ' The entry is deactivated, not removed, and any text returned by f_strActivar is
                ' shown as the message.
                Dim l_id_HistorialEstadoEvento As Integer = CType(e.CommandArgument, Integer)
                'Eliminación lógica del historial
                Dim la_eva As New samm_datos.dis_evento_estadoEvento(l_id_HistorialEstadoEvento, samm_web.web.f_int_usuarioActual)
                la_eva.a_bol_active = False
                Dim l_str As String = la_eva.f_strActivar(Nothing)
                lbl_mensaje.Visible = (l_str <> "")
                lbl_mensaje.Text = l_str
        End Select

        ' Any non-empty command rebinds the grid and attaches the date handlers again to the new
        ' rows.
        If Not e.CommandName = "" Then
            grd_historico.DataSource = f_dtt_tablaBusqueda()
            grd_historico.DataBind()
            s_validarcamposfecha()
        End If
    End Sub

    Private Function f_dtt_tablaBusqueda() As DataTable
        ' The active=1 filter drops deactivated entries, and evento_estadoEvento is aliased as
        ' observaciones.
        Return samm_datos.dis_evento_estadoEvento.f_dttdis_evento_estadoEventos(
            "active=1 and " & "id_evento=" & a_int_idRegistroSeleccionado,
            "",
            "id,dis_estadoEvento_estadoEvento,fechaHoraRegistro_fh, evento_estadoEvento as observaciones,afectaCliente,id_sistema",
            samm_web.web.f_str_empresaActual)
    End Function

    Private Function f_str_Actualizar() As String

        Dim la_HistorialEstadoEvento As samm_datos.dis_evento_estadoEvento = Nothing
        Dim l_str As String = ""
        Dim la_dis_evento As New samm_datos.dis_evento(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim l_fsm As fechaAvanzada
        Dim l_txt As TextBox
        Dim l_bus As busquedaAvanzada
        Dim l_lbl As Label
        Dim l_chk As CheckBox

        ' Rows are saved in grid order. The synchronization call runs for a row even when its
        ' update returned a message, and then the loop stops, so later rows are not saved.
        For Each l_row As GridViewRow In grd_historico.Rows
            l_lbl = CType(l_row.FindControl("lbl_id"), Label)
            l_fsm = CType(l_row.FindControl("fec_fechaStatusEvento"), fechaAvanzada)
            l_chk = CType(l_row.FindControl("chk_afectaCliente"), CheckBox)
            l_bus = CType(l_row.FindControl("bus_sistema"), busquedaAvanzada)
            l_txt = CType(l_row.FindControl("txt_obsevaciones"), TextBox)

            ' The id comes from the row's lbl_id label, and CInt throws if its text is not an
            ' integer.
            la_HistorialEstadoEvento = New samm_datos.dis_evento_estadoEvento(CInt(l_lbl.Text), samm_web.web.f_int_usuarioActual)
            la_HistorialEstadoEvento.a_dat_fechaHoraRegistro_fh = l_fsm.FechaSeleccionada
            la_HistorialEstadoEvento.a_bol_afectaCliente = l_chk.Checked
            la_HistorialEstadoEvento.a_int_id_sistema = l_bus.ValorSeleccionado
            la_HistorialEstadoEvento.a_str_evento_estadoEvento = l_txt.Text
            l_str &= la_HistorialEstadoEvento.f_strActualizar(Nothing)
            samm_logica.Produccion.f_str_sincronizarFechasIniciales(la_HistorialEstadoEvento, la_dis_evento, True)
            If l_str <> "" Then Exit For
        Next

        Return l_str
    End Function

    ''' <summary>
    ''' The message label is shown only when the save returned text, and the grid is not rebound
    ''' afterwards.
    ''' </summary>
    Protected Sub bti_Aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_Aceptar.Click
        Dim l_str As String = f_str_Actualizar()
        If l_str <> "" Then
            lbl_mensaje.Visible = True
            lbl_mensaje.Text = l_str
        Else
            lbl_mensaje.Visible = False
        End If
    End Sub
End Class
End Namespace
