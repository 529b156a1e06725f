' Recalculates the start time, end time and duration of each activity row of a report, kept in the
' table a_dtt_actividades, and rebinds grd_tiempos after every change. The report span comes from
' the start and end date and time textboxes through f_dbl_duracionDigitada. The estado argument
' and the t_bol_primercambio flag, which lives outside this method, choose among three paths: an
' even split of that span, re-chaining the rows after one is removed, or taking a single edit of
' duration, end or start typed into the grid. Row times are stored as HH:mm strings and parsed
' again on each pass, and durations come from f_dbl_duracionactividadesDigitada, so that
' neighbouring rows stay joined end to start. Messages go to lbl_tiemposMsg, either from the
' res_mensajes resource or as literal text.
Imports viaticos.samm_logica
Imports System.Security.Cryptography.X509Certificates
Imports capaDatos.clases
Imports samm.negocio
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Services
Imports System.Web.Script.Services
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.Expressions
Imports System.Globalization
Imports Newtonsoft.Json
Imports System.Data
Imports oCultura = System.Globalization.CultureInfo

Namespace samm_web
Partial Class interfaces_servicio_reporte
    Inherits FormularioASPX

    '*******************************************************************************************************************
    '** Controles asociados con el formulario

    Private Sub s_ajustarTiempos(Optional ByVal estado As String = "actualizar")

        ' Index of the grid row being processed. It also finds the neighbouring table rows at this
        ' index minus one and plus one, so grid and table rows must be in the same order.
        Dim t_int_contador As Integer
        ' Report span as returned by f_dbl_duracionDigitada. Every later AddHours call treats it
        ' as hours, and further down it is divided into an equal share per activity.
        Dim t_dbl_tiempoTotal As Double = 0
        Dim t_bol_primerCambioRegistro As Boolean = False
        Dim t_hor_auxhorIni As DateTime 'Estos horarios se usan para hacer la particion de los horarios
        Dim t_hor_auxhorFin As DateTime

        ' Clears any earlier message. The label is made visible near the end even when no new text
        ' is set, so without this clear, stale text would show again.
        Me.lbl_tiemposMsg.InnerHtml = ""
        'Calculamos el tiempo que se asUStara a las actividades
        If (String.IsNullOrEmpty(txt_fin.Text & txt_horaFin.Text) = False) And (String.IsNullOrEmpty(txt_inicio.Text & txt_horaInicio.Text) = False) And (String.IsNullOrEmpty(txt_horaInicio.Text) = False) Then
            t_dbl_tiempoTotal = f_dbl_duracionDigitada()
        Else
            ' Both the start and the end need date or time text, and the start needs its time;
            ' otherwise nothing is recalculated and the grid is left as it was.
            Me.lbl_tiemposMsg.Visible = True
            Me.lbl_tiemposMsg.InnerHtml = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "duracionNoCalculada")
            Exit Sub
        End If

        ' Both cursors begin at the report start time, and only the time of day matters. Each time
        ' is written back as HH:mm from Hour and Minute, so seconds are dropped and a sum past
        ' midnight wraps; for example, 23:00 plus 2 hours is stored as 01:00.
        t_hor_auxhorIni = CDate(txt_horaInicio.Text)
        t_hor_auxhorFin = CDate(txt_horaInicio.Text)

        Dim t_dbl_tiempoxNumeroActividades As Double
        If estado.Equals("actualizar") Then
            If a_dtt_actividades.Rows.Count > 1 Then
                t_dbl_tiempoxNumeroActividades = t_dbl_tiempoTotal / (a_dtt_actividades.Rows.Count - 1)
            Else
                t_dbl_tiempoxNumeroActividades = t_dbl_tiempoTotal / a_dtt_actividades.Rows.Count
            End If
            ' When the table has more rows than the grid, the grid is rebound so the textboxes
            ' read further down match the table. Rows(0) exists here because the table outnumbers
            ' the grid. The first time, the time columns are created, and columns added by name
            ' alone are String typed. The first row is then blanked, which leaves an empty end
            ' time that the empty-end branches below handle.
            If grd_tiempos.Rows.Count < a_dtt_actividades.Rows.Count Then
                If a_dtt_actividades.Columns.Contains("Hora_inicio") = False Then
                    ' DataTable column lookups ignore case, so the lower-case hora_inicio and
                    ' hora_fin used later reach these columns.
                    a_dtt_actividades.Columns.Add("Hora_inicio")
                    a_dtt_actividades.Columns.Add("Hora_fin")
                    a_dtt_actividades.Rows(0).Item("Hora_inicio") = ""
                    a_dtt_actividades.Rows(0).Item("Hora_fin") = ""
                    a_dtt_actividades.Rows(0).Item("Duracion") = 0
                End If
                grd_tiempos.DataSource = a_dtt_actividades
                grd_tiempos.DataBind()
            End If
        Else
            t_dbl_tiempoxNumeroActividades = t_dbl_tiempoTotal / (a_dtt_actividades.Rows.Count + 1)
        End If

        'Repartim el tiempo proporcionado al reporte entre todas las actividades
        t_dbl_tiempoTotal = t_dbl_tiempoTotal / a_dtt_actividades.Rows.Count
        Dim t_lbl_actividad As Label
        Dim t_txb_controlAux As TextBox

        ' t_dbl_tiempoTotal has just been divided by the row count, so it holds an equal share per
        ' activity. With no edit recorded yet, a removal re-splits the span evenly and lays the
        ' rows end to end from the report start: 08:00 with 6 hours over 3 rows gives 08:00-10:00,
        ' 10:00-12:00 and 12:00-14:00.
        If (estado = "eliminar") And (t_bol_primercambio = False) Then
            t_hor_auxhorIni = CDate(txt_horaInicio.Text)

            For Each t_dtr_aditar As DataRow In a_dtt_actividades.Rows
                t_dtr_aditar.Item("duracion") = t_dbl_tiempoTotal
                t_hor_auxhorFin = t_hor_auxhorIni.AddHours(t_dbl_tiempoTotal)
                t_dtr_aditar.Item("hora_fin") = String.Format("{0:00}", t_hor_auxhorFin.Hour) & ":" & String.Format("{0:00}", t_hor_auxhorFin.Minute)
                t_dtr_aditar.Item("hora_inicio") = String.Format("{0:00}", t_hor_auxhorIni.Hour) & ":" & String.Format("{0:00}", t_hor_auxhorIni.Minute)
                t_hor_auxhorIni = t_hor_auxhorFin
            Next
            grd_tiempos.DataSource = a_dtt_actividades
            grd_tiempos.DataBind()
            Exit Sub
        Else 'elimina despues de una edicion de horario o actividades
            ' After an edit, a removal keeps the remaining boundaries instead of re-splitting.
            ' Each row starts at the previous row's newly written end and stretches to the next
            ' row's stored start, which closes the gap the removed row left. For example,
            ' 08:00-10:00 and 12:00-14:00, after the middle row is removed, become 08:00-12:00 and
            ' then 12:00 to the report end.
            If (estado = "eliminar") And (t_bol_primercambio = True) Then
                t_hor_auxhorIni = CDate(txt_horaInicio.Text)
                For Each t_dtr_actividades As DataRow In a_dtt_actividades.Rows
                    If t_int_contador > 0 Then
                        ' The previous row's end was already rewritten by the earlier pass of this
                        ' loop, so this reads the recomputed value, not the original one.
                        t_hor_auxhorIni = CDate(a_dtt_actividades.Rows(t_int_contador - 1).Item("hora_fin"))
                    End If
                    If t_int_contador < a_dtt_actividades.Rows.Count - 1 Then
                        t_hor_auxhorFin = CDate(a_dtt_actividades.Rows(t_int_contador + 1).Item("hora_inicio"))
                    Else
                        ' On the last row, t_hor_auxhorFin still holds the previous row's
                        ' recomputed end, or the report start when there is only one row. Unless
                        ' that equals this row's stored end, the row is stretched to the report
                        ' end time in txt_horaFin.
                        If (t_int_contador = a_dtt_actividades.Rows.Count - 1) And Not (t_hor_auxhorFin = a_dtt_actividades.Rows(t_int_contador).Item("hora_fin")) Then
                            t_hor_auxhorFin = CDate(txt_horaFin.Text)
                        Else
                            t_hor_auxhorFin = t_dtr_actividades.Item("hora_fin")
                        End If
                    End If
                    t_dtr_actividades.Item("hora_inicio") = String.Format("{0:00}", t_hor_auxhorIni.Hour) & ":" & String.Format("{0:00}", t_hor_auxhorIni.Minute)
                    ' The duration is derived from the chosen start and end, and the end is then
                    ' rebuilt as start plus that duration, so the stored end and duration agree.
                    t_dtr_actividades.Item("duracion") = f_dbl_duracionactividadesDigitada(CStr(t_hor_auxhorIni), CStr(t_hor_auxhorFin))
                    t_hor_auxhorFin = t_hor_auxhorIni.AddHours(t_dtr_actividades.Item("duracion"))
                    t_dtr_actividades.Item("hora_fin") = String.Format("{0:00}", t_hor_auxhorFin.Hour) & ":" & String.Format("{0:00}", t_hor_auxhorFin.Minute)
                    t_hor_auxhorIni = t_hor_auxhorFin
                    t_int_contador += 1
                Next
                grd_tiempos.DataSource = a_dtt_actividades
                grd_tiempos.DataBind()
                Exit Sub
            End If
        End If

        ' Count minus one is below zero only for an empty table, so the loops here run zero times
        ' and the result is an empty rebind and return. Calls with eliminar have already returned
        ' above, so only the actualizar parts of these conditions can hold.
        If ((a_dtt_actividades.Rows.Count - 1) < 0) Then
            If ((estado = "actualizar") And ((a_dtt_actividades.Rows.Count - 1) < 0)) Or ((estado = "eliminar") And (t_bol_primercambio = False)) Then
                t_hor_auxhorIni = CDate(txt_horaInicio.Text)
                For Each t_dtr_aditar As DataRow In a_dtt_actividades.Rows 'Porserismatriz se usan renglones en lugar de columnas
                    t_dtr_aditar.Item("duracion") = t_dbl_tiempoTotal
                    t_hor_auxhorFin = t_hor_auxhorIni.AddHours(t_dbl_tiempoTotal)
                    t_dtr_aditar.Item("hora_fin") = String.Format("{0:00}", t_hor_auxhorFin.Hour) & ":" & String.Format("{0:00}", t_hor_auxhorFin.Minute)
                    t_dtr_aditar.Item("hora_inicio") = String.Format("{0:00}", t_hor_auxhorIni.Hour) & ":" & String.Format("{0:00}", t_hor_auxhorIni.Minute)
                    t_hor_auxhorIni = t_hor_auxhorFin
                Next
                grd_tiempos.DataSource = a_dtt_actividades
                grd_tiempos.DataBind()
                Exit Sub
            Else
                If ((estado = "actualizar") And ((a_dtt_actividades.Rows.Count - 1) < 0)) Or ((estado = "eliminar") And (t_bol_primercambio = True)) Then
                    t_hor_auxhorIni = CDate(txt_horaInicio.Text)
                    For Each t_dtr_actividades As DataRow In a_dtt_actividades.Rows
                        If t_int_contador > 0 Then
                            t_hor_auxhorIni = CDate(a_dtt_actividades.Rows(t_int_contador - 1).Item("hora_fin"))
                        End If
                        If t_int_contador < a_dtt_actividades.Rows.Count - 1 Then
                            t_hor_auxhorFin = CDate(a_dtt_actividades.Rows(t_int_contador + 1).Item("hora_inicio"))
                        Else
                            If (t_int_contador = a_dtt_actividades.Rows.Count - 1) And Not (t_hor_auxhorFin = a_dtt_actividades.Rows(t_int_contador).Item("hora_fin")) Then
                                t_hor_auxhorFin = CDate(txt_horaFin.Text)
                            Else
                                t_hor_auxhorFin = t_dtr_actividades.Item("hora_fin")
                            End If
                        End If
                        t_dtr_actividades.Item("hora_inicio") = String.Format("{0:00}", t_hor_auxhorIni.Hour) & ":" & String.Format("{0:00}", t_hor_auxhorIni.Minute)
                        t_dtr_actividades.Item("duracion") = f_dbl_duracionactividadesDigitada(CStr(t_hor_auxhorIni), CStr(t_hor_auxhorFin))
                        t_hor_auxhorFin = t_hor_auxhorIni.AddHours(t_dtr_actividades.Item("duracion"))
                        t_dtr_actividades.Item("hora_fin") = String.Format("{0:00}", t_hor_auxhorFin.Hour) & ":" & String.Format("{0:00}", t_hor_auxhorFin.Minute)
                        t_hor_auxhorIni = t_hor_auxhorFin
                        t_int_contador += 1
                    Next
                    grd_tiempos.DataSource = a_dtt_actividades
                    grd_tiempos.DataBind()
                    Exit Sub
                End If
            End If
        End If

        'Primer bloque de ajuste de tiempos, ajusta las actividades de las que no se a establecido una hora de inicio y una hora de fin
        If String.IsNullOrEmpty(a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1).Item("hora_fin").ToString) And (t_bol_primercambio = False) Then 'Me lleva al estado donde ninguna actividad tiene hora de inicio y hora de fin
            ' An empty end on the last row means no times have been laid out yet; ToString turns
            ' both DBNull and blank into an empty string. With no earlier edit, every row gets the
            ' equal share end to end from the report start, as in the removal case.
            t_hor_auxhorIni = CDate(txt_horaInicio.Text)
            For Each t_dtr_actividades As DataRow In a_dtt_actividades.Rows 'Dicho bloque de codigo posiciona todos los reportes en su hora de inicio y establece la duracion de cada actividad conforme al tiempo del reporte
                t_dtr_actividades.Item("duracion") = t_dbl_tiempoTotal
                t_hor_auxhorFin = t_hor_auxhorIni.AddHours(t_dbl_tiempoTotal)
                t_dtr_actividades.Item("hora_fin") = String.Format("{0:00}", t_hor_auxhorFin.Hour) & ":" & String.Format("{0:00}", t_hor_auxhorFin.Minute)
                t_dtr_actividades.Item("hora_inicio") = String.Format("{0:00}", t_hor_auxhorIni.Hour) & ":" & String.Format("{0:00}", t_hor_auxhorIni.Minute)
                t_hor_auxhorIni = t_hor_auxhorFin
            Next
            grd_tiempos.DataSource = a_dtt_actividades
            grd_tiempos.DataBind()

            'Este bloque bloquea los cambios de horario mientras exista solo una actividad, en cuanto se agrege una esta podra ser editable por el usuario
            'Se debe de tomar en consideracio que aun cuando el primer cambio se realice este podra bloquearse durante otro primer cambio, siempre y cuando la duracion del reporte sea modificada o la o de actividades que posea sea incrementada
            If Not (txt_inicio.Text = txt_fin.Text) Then
                ' The time textboxes of every grid row are disabled when the start and end date
                ' texts differ, and they stay editable when the texts match. This must follow
                ' DataBind, because binding recreates the row controls.
                For Each t_grr_actividades As GridViewRow In grd_tiempos.Rows
                    t_txb_controlAux = t_grr_actividades.FindControl("txt_horaFinActividad")
                    t_txb_controlAux.Enabled = False
                    t_txb_controlAux = t_grr_actividades.FindControl("txt_horaInicioActividad")
                    t_txb_controlAux.Enabled = False
                    t_txb_controlAux = t_grr_actividades.FindControl("txt_duracion")
                    t_txb_controlAux.Enabled = False
                Next
            End If

        Else 'Este bloque cubre a el rango en que la primer actividad ya posee horas de inicio y fin
            ' An empty last end after an earlier edit means a row was added to rows that already
            ' have times. The new row gets zero length instead of the others being re-split.
            If String.IsNullOrEmpty(a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1).Item("hora_fin").ToString) And (t_bol_primercambio = True) Then 'cambios posteriores al primer cambio
                a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1).Item("duracion") = 0
                t_hor_auxhorFin = t_hor_auxhorIni.AddHours(0)
                ' With a single row, that row is reset to cover the whole report, from the start
                ' cursor set at the top to the report end time.
                If (a_dtt_actividades.Rows.Count - 2) < 0 Then 'Si la lista posee solo un nivel
                    a_dtt_actividades.Rows(0).Item("hora_fin") = String.Format("{0:00}", DateTime.Parse(txt_horaFin.Text).Hour) & ":" & String.Format("{0:00}", DateTime.Parse(txt_horaFin.Text).Minute)
                    a_dtt_actividades.Rows(0).Item("hora_inicio") = String.Format("{0:00}", t_hor_auxhorIni.Hour) & ":" & String.Format("{0:00}", t_hor_auxhorIni.Minute)
                    a_dtt_actividades.Rows(0).Item("duracion") = f_dbl_duracionactividadesDigitada(a_dtt_actividades.Rows(0).Item("hora_inicio"), a_dtt_actividades.Rows(0).Item("hora_fin"))
                    grd_tiempos.DataSource = a_dtt_actividades
                    grd_tiempos.DataBind()
                    Exit Sub
                Else
                    ' With more rows, the new row sits at the previous row's end with start and
                    ' end equal, for example 14:00-14:00, and the existing rows keep their times.
                    a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1).Item("hora_fin") = a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 2).Item("hora_fin")
                    a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1).Item("hora_inicio") = a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 2).Item("hora_fin")

                End If
                grd_tiempos.DataSource = a_dtt_actividades
                grd_tiempos.DataBind()
            Else
                ' Every row has times here, so the grid textboxes are compared with the table to
                ' find a user edit. Each row is checked for a duration change first, then an end
                ' change, then a start change. t_hor_auxhorIni works as a cursor holding the end
                ' of the last row processed, and it begins at the report start.
                Dim t_hor_horaInicioAuxiliar As DateTime
                Dim t_hor_horaFinAuxiliar As DateTime
                Dim t_hor_auxhora As DateTime
                ' Set after the first change is applied or refused. Any later change in the same
                ' pass is discarded by the self-assignments, so at most one edit is taken per
                ' call.
                Dim t_bol_cambioRealizado As Boolean = False
                For Each t_row_actividades As GridViewRow In grd_tiempos.Rows
                    t_lbl_actividad = t_row_actividades.FindControl("lbl_actividad")
                    For Each t_dtr_actividades As DataRow In a_dtt_actividades.Rows
                        ' Grid and table rows are paired by activity text. If two rows share a
                        ' text, one grid row's textboxes are applied to each of them.
                        If t_lbl_actividad.Text.Equals(t_dtr_actividades.Item("actividad")) Then
                            t_txb_controlAux = t_row_actividades.FindControl("txt_duracion")
                            Dim t_dbl_duracionCelda As Double
                            ' A non-numeric duration, parsed with the current culture, aborts the
                            ' whole pass. Rebinding from the table overwrites every textbox, so
                            ' pending edits in other rows are dropped too.
                            If Not Double.TryParse(t_txb_controlAux.Text, t_dbl_duracionCelda) Then
                                Me.lbl_tiemposMsg.InnerHtml = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "tiempoMensaje")
                                Me.lbl_tiemposMsg.Visible = True
                                grd_tiempos.DataSource = a_dtt_actividades
                                grd_tiempos.DataBind()
                                Exit Sub
                            End If
                            ' Both sides are rounded to three decimals, so differences under
                            ' 0.0005 hours are not taken as edits; for example, a stored 0.83333
                            ' and a typed 0.8333 both become 0.833.
                            If Not (Math.Round(t_dtr_actividades.Item("duracion"), 3) = Math.Round(Double.Parse(t_txb_controlAux.Text), 3)) Then 'Controla los cambios producidos en las columnas de duracion
                                If Double.Parse(t_txb_controlAux.Text) < 0 Then
                                    Me.lbl_tiemposMsg.InnerHtml = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "tiempoMensaje")
                                    Me.lbl_tiemposMsg.Visible = True
                                    grd_tiempos.DataSource = a_dtt_actividades
                                    grd_tiempos.DataBind()
                                    Exit Sub
                                End If
                                If Not (t_bol_cambioRealizado = True) Then
                                    t_dtr_actividades.Item("duracion") = t_txb_controlAux.Text
                                Else
                                    t_dtr_actividades.Item("duracion") = t_dtr_actividades.Item("duracion")
                                End If
                                ' A duration edit keeps the row's start at the cursor, the
                                ' previous row's end, and moves its end. The next row then starts
                                ' at the new end and keeps its stored end, so it absorbs the
                                ' difference. For example, 08:00-10:00 and 10:00-12:00 with the
                                ' first set to 3 hours become 08:00-11:00 and 11:00-12:00.
                                t_dtr_actividades.Item("hora_inicio") = String.Format("{0:00}", t_hor_auxhorIni.Hour) & ":" & String.Format("{0:00}", t_hor_auxhorIni.Minute)
                                t_hor_auxhorFin = t_hor_auxhorIni.AddHours(t_dtr_actividades.Item("duracion"))
                                t_dtr_actividades.Item("hora_fin") = String.Format("{0:00}", t_hor_auxhorFin.Hour) & ":" & String.Format("{0:00}", t_hor_auxhorFin.Minute)
                                t_hor_auxhorIni = t_hor_auxhorFin
                                ' Only the row right after is shifted, and rows after it keep
                                ' their times. Any mismatch this leaves is reported by the checks
                                ' at the end but not undone.
                                If t_int_contador < a_dtt_actividades.Rows.Count - 1 Then
                                    a_dtt_actividades.Rows(t_int_contador + 1).Item("hora_inicio") = String.Format("{0:00}", t_hor_auxhorIni.Hour) & ":" & String.Format("{0:00}", t_hor_auxhorIni.Minute)
                                    a_dtt_actividades.Rows(t_int_contador + 1).Item("duracion") = f_dbl_duracionactividadesDigitada(a_dtt_actividades.Rows(t_int_contador + 1).Item("hora_inicio"), a_dtt_actividades.Rows(t_int_contador + 1).Item("hora_fin"))
                                    a_dtt_actividades.Rows(t_int_contador + 1).Item("hora_fin") = String.Format("{0:00}", t_hor_auxhorIni.AddHours(a_dtt_actividades.Rows(t_int_contador + 1).Item("duracion")).Hour) & ":" & String.Format("{0:00}", t_hor_auxhorIni.AddHours(a_dtt_actividades.Rows(t_int_contador + 1).Item("duracion")).Minute)
                                End If
                                t_bol_primerCambioRegistro = True
                                t_bol_cambioRealizado = True
                                ' This flag is kept outside the method, so later removals and
                                ' added rows keep the edited times instead of re-splitting them.
                                t_bol_primercambio = True
                                grd_tiempos.DataSource = a_dtt_actividades
                                grd_tiempos.DataBind()
                            Else
                                t_txb_controlAux = t_row_actividades.FindControl("txt_horaFinActividad")
                                ' With the duration unchanged, an end edit is found by comparing
                                ' the stored HH:mm text with the typed text as strings, so 9:00
                                ' against 09:00 counts as a change.
                                If Not (t_dtr_actividades.Item("hora_fin") = t_txb_controlAux.Text) Then
                                    ' This comparison is on the parsed times, so values without
                                    ' zero-padding are ordered correctly too. A
                                    ' new end earlier than the previous row's end, or for the
                                    ' first row earlier than the report start, keeps the stored
                                    ' end and shows a message.
                                    If (t_int_contador > 0) AndAlso (Not IsDate(t_txb_controlAux.Text) OrElse CDate(a_dtt_actividades.Rows(t_int_contador - 1).Item("hora_fin")) > CDate(t_txb_controlAux.Text)) Then 'Si la actividad que se esta editando es diferente a lo esperado se debe de proceder a revertir el cambio
                                        t_dtr_actividades.Item("hora_fin") = t_dtr_actividades.Item("hora_fin")
                                        Me.lbl_tiemposMsg.Visible = True
                                        Me.lbl_tiemposMsg.InnerHtml = "Este cambio es ilogico"
                                    Else 'Cuando la editada es la primera fila se debe de controlar una posible violacion a los limites de tiempo
                                        ' For the first row the cursor still holds the report
                                        ' start, so an end before it is refused.
                                        If (t_int_contador = 0) AndAlso CDate(t_txb_controlAux.Text) < t_hor_auxhorIni Then
                                            t_dtr_actividades.Item("hora_fin") = t_dtr_actividades.Item("hora_fin")
                                            Me.lbl_tiemposMsg.Visible = True
                                            Me.lbl_tiemposMsg.InnerHtml = "Este cambio es ilogico"
                                        Else
                                            If Not (t_bol_cambioRealizado = True) Then
                                                t_dtr_actividades.Item("hora_fin") = t_txb_controlAux.Text
                                            Else
                                                t_dtr_actividades.Item("hora_fin") = t_dtr_actividades.Item("hora_fin")
                                            End If
                                        End If

                                    End If
                                    ' This runs whether the end was accepted or refused, so a
                                    ' refused edit also sets the flags below and ends edit-taking
                                    ' for this pass. For example, 10:00-12:00 and 12:00-14:00 with
                                    ' the first end set to 11:30 give the first row the
                                    ' 10:00-11:30 span, and the next row starts at 11:30 and keeps
                                    ' its 14:00 end.
                                    t_dtr_actividades.Item("duracion") = f_dbl_duracionactividadesDigitada(t_dtr_actividades.Item("hora_inicio"), t_dtr_actividades.Item("hora_fin"))
                                    t_hor_auxhorFin = t_hor_auxhorIni.AddHours(t_dtr_actividades.Item("duracion"))
                                    t_hor_auxhorIni = t_hor_auxhorFin
                                    If t_int_contador < a_dtt_actividades.Rows.Count - 1 Then 'Aqui siempre se debe de modificar el siguiente elemento de la lista debido a que es proporcional al anterior
                                        a_dtt_actividades.Rows(t_int_contador + 1).Item("hora_inicio") = String.Format("{0:00}", t_hor_auxhorIni.Hour) & ":" & String.Format("{0:00}", t_hor_auxhorIni.Minute)
                                        a_dtt_actividades.Rows(t_int_contador + 1).Item("duracion") = f_dbl_duracionactividadesDigitada(a_dtt_actividades.Rows(t_int_contador + 1).Item("hora_inicio"), a_dtt_actividades.Rows(t_int_contador + 1).Item("hora_fin"))
                                        a_dtt_actividades.Rows(t_int_contador + 1).Item("hora_fin") = String.Format("{0:00}", t_hor_auxhorIni.AddHours(a_dtt_actividades.Rows(t_int_contador + 1).Item("duracion")).Hour) & ":" & String.Format("{0:00}", t_hor_auxhorIni.AddHours(a_dtt_actividades.Rows(t_int_contador + 1).Item("duracion")).Minute)
                                    End If
                                    t_bol_primerCambioRegistro = True
                                    t_bol_cambioRealizado = True
                                    t_bol_primercambio = True
                                    grd_tiempos.DataSource = a_dtt_actividades
                                    grd_tiempos.DataBind()
                                Else
                                    t_txb_controlAux = t_row_actividades.FindControl("txt_horaInicioActividad")
                                    ' Start edits are honoured only from the second row on; a
                                    ' changed start on the first row falls to the unchanged path.
                                    ' A start earlier than the previous row's start is refused by
                                    ' the same comparison on parsed times.
                                    If Not (t_dtr_actividades.Item("hora_inicio") = t_txb_controlAux.Text) And (t_int_contador > 0) Then
                                        If Not IsDate(t_txb_controlAux.Text) OrElse CDate(a_dtt_actividades.Rows(t_int_contador - 1).Item("hora_inicio")) > CDate(t_txb_controlAux.Text) Then
                                            t_dtr_actividades.Item("hora_inicio") = t_dtr_actividades.Item("hora_inicio")
                                            Me.lbl_tiemposMsg.Visible = True
                                            Me.lbl_tiemposMsg.InnerHtml = "Este cambio es ilogico"
                                        Else
                                            If Not (t_bol_cambioRealizado = True) Then
                                                t_dtr_actividades.Item("hora_inicio") = t_txb_controlAux.Text
                                            Else
                                                t_dtr_actividades.Item("hora_inicio") = t_dtr_actividades.Item("hora_inicio")
                                            End If
                                        End If
                                        ' The duration runs from the start, new or kept, to the
                                        ' stored end.
                                        t_dtr_actividades.Item("duracion") = f_dbl_duracionactividadesDigitada(t_dtr_actividades.Item("hora_inicio"), t_dtr_actividades.Item("hora_fin"))
                                        ' A zero duration moves this row's end to the typed start,
                                        ' and the following row's start moves to match while that
                                        ' row keeps its end. Otherwise this row's end stays as it
                                        ' was.
                                        If t_dtr_actividades.Item("duracion") = 0 Then
                                            t_dtr_actividades.Item("hora_fin") = String.Format("{0:00}", DateTime.Parse(t_txb_controlAux.Text).AddHours(0).Hour) & ":" & String.Format("{0:00}", DateTime.Parse(t_txb_controlAux.Text).AddHours(0).Minute)
                                            t_hor_auxhorFin = t_dtr_actividades.Item("hora_fin")
                                            t_hor_auxhorIni = t_hor_auxhorFin
                                            If t_int_contador < a_dtt_actividades.Rows.Count - 1 Then 'Aqui siempre se debe de modificar el siguiente elemento de la lista debido a que es proporcional al anterior
                                                a_dtt_actividades.Rows(t_int_contador + 1).Item("hora_inicio") = String.Format("{0:00}", t_hor_auxhorIni.Hour) & ":" & String.Format("{0:00}", t_hor_auxhorIni.Minute)
                                                a_dtt_actividades.Rows(t_int_contador + 1).Item("duracion") = f_dbl_duracionactividadesDigitada(a_dtt_actividades.Rows(t_int_contador + 1).Item("hora_inicio"), a_dtt_actividades.Rows(t_int_contador + 1).Item("hora_fin"))
                                                a_dtt_actividades.Rows(t_int_contador + 1).Item("hora_fin") = String.Format("{0:00}", t_hor_auxhorIni.AddHours(a_dtt_actividades.Rows(t_int_contador + 1).Item("duracion")).Hour) & ":" & String.Format("{0:00}", t_hor_auxhorIni.AddHours(a_dtt_actividades.Rows(t_int_contador + 1).Item("duracion")).Minute)
                                            End If
                                        Else
                                            t_dtr_actividades.Item("hora_fin") = t_dtr_actividades.Item("hora_fin")
                                        End If
                                        ' The cursor moves to this row's end for the rows that
                                        ' follow.
                                        t_hor_auxhorFin = t_dtr_actividades.Item("hora_fin")
                                        t_hor_auxhorIni = t_hor_auxhorFin
                                        ' The previous row now ends where this row starts, and its
                                        ' duration is recomputed, so a later start lengthens the
                                        ' previous row. For example, 08:00-10:00 and 10:00-12:00
                                        ' with the second start set to 10:30 become 08:00-10:30
                                        ' and 10:30-12:00.
                                        a_dtt_actividades.Rows(t_int_contador - 1).Item("hora_fin") = t_dtr_actividades.Item("hora_inicio")
                                        a_dtt_actividades.Rows(t_int_contador - 1).Item("duracion") = f_dbl_duracionactividadesDigitada(a_dtt_actividades.Rows(t_int_contador - 1).Item("hora_inicio"), a_dtt_actividades.Rows(t_int_contador - 1).Item("hora_fin"))
                                        t_bol_primerCambioRegistro = True
                                        t_bol_cambioRealizado = True
                                        t_bol_primercambio = True
                                        grd_tiempos.DataSource = a_dtt_actividades
                                        grd_tiempos.DataBind()
                                    Else
                                        ' For an unchanged row, the cursor moves to its stored end
                                        ' so that an edit further down builds on it.
                                        t_hor_auxhorFin = t_dtr_actividades.Item("hora_fin")
                                        t_hor_auxhorIni = t_hor_auxhorFin
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' Advanced once per grid row, after every table row with the same activity
                    ' text has been checked.
                    t_int_contador += 1
                Next

                'controla una posible violacion a los limites de tiempo
                For Each t_dtr_actividades As DataRow In a_dtt_actividades.Rows
                    ' Each row's start and end must lie within the report start and end times, and
                    ' its duration must not be negative. The first failure sets a message and
                    ' stops the check. Both sides go through DateTime.Parse, so only times of day
                    ' are compared; with a report of 08:00-14:00, a row ending at 14:30 is
                    ' reported. The table keeps its values either way.
                    If DateTime.Parse(CStr(t_dtr_actividades.Item("hora_inicio"))) < DateTime.Parse(txt_horaInicio.Text) Then
                        Me.lbl_tiemposMsg.Visible = True
                        Me.lbl_tiemposMsg.InnerHtml = "No pueden existir horarios fuera del rango del reporte"
                        Exit For
                    End If
                    If DateTime.Parse(CStr(t_dtr_actividades.Item("hora_inicio"))) > DateTime.Parse(txt_horaFin.Text) Then
                        Me.lbl_tiemposMsg.Visible = True
                        Me.lbl_tiemposMsg.InnerHtml = "No pueden existir horarios fuera del rango del reporte"
                        Exit For
                    End If
                    If DateTime.Parse(CStr(t_dtr_actividades.Item("hora_fin"))) < DateTime.Parse(txt_horaInicio.Text) Then
                        Me.lbl_tiemposMsg.Visible = True
                        Me.lbl_tiemposMsg.InnerHtml = "No pueden existir horarios fuera del rango del reporte"
                        Exit For
                    End If
                    If DateTime.Parse(CStr(t_dtr_actividades.Item("hora_fin"))) > DateTime.Parse(txt_horaFin.Text) Then
                        Me.lbl_tiemposMsg.Visible = True
                        Me.lbl_tiemposMsg.InnerHtml = "No pueden existir horarios fuera del rango del reporte"
                        Exit For
                    End If
                    If (t_dtr_actividades.Item("duracion") < 0) Then
                        Me.lbl_tiemposMsg.Visible = True
                        Me.lbl_tiemposMsg.InnerHtml = "No se puede realizar este cambio porque lleva a un estado incoherente de horarios"
                        Exit For
                    End If
                Next
                ' Shown whether or not a check failed. Its text is whatever this call set, which
                ' may be empty after the clear at the start.
                Me.lbl_tiemposMsg.Visible = True


                ' The grid is rebound from the table, so the recomputed times, including any
                ' reported as out of range, replace the typed text.
                grd_tiempos.DataSource = a_dtt_actividades
                grd_tiempos.DataBind()
            End If
        End If
    End Sub

End Class
End Namespace
