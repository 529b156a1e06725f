' Lists the temparios linked to one equipment in a grid, marks the ones already chosen along with
' a starting date for each, and hands the user's new selection back to the host through OnAceptar.
' s_establecerParametro receives an "equipo|selection|visita" string and keeps the equipment and
' visit ids in ViewState. It then loads the rows, works out fechaman for each marked row and binds
' the grid. On accept, f_str_tempariosChecked reads the checked rows back into the same comma list
' of "id" or "id#date" items. For rows whose fec_ultimoHora picker is shown and filled, it calls
' f_str_crearOT, which records the horometer reading as a new OT with a technical report and a
' traceability entry. Any message text gathered on the way stops the accept event from firing.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samcore
Imports samm_logica
Imports website.samm_controles
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_cnt_pop_temparios
    Inherits Componente

    ''' <summary>
    ''' Equipment id kept in ViewState so the accept postback still has it. It is set from the first
    ''' field of the parameter and reused in every query, in the accept payload and in OT creation.
    ''' While unset, the ViewState entry is Nothing and converts to 0.
    ''' </summary>
    Private Property a_int_idEquipo() As Integer
        Get
            Return Me.ViewState("a_int_idEquipo")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idEquipo") = value
        End Set
    End Property
    ''' <summary>
    ''' Visit id from the third field of the parameter. It is used only to read the visit's closing
    ''' date when a marked tempario arrives without a date of its own.
    ''' </summary>
    Private Property a_int_idVisita() As Integer
        Get
            Return Me.ViewState("a_int_idVisita")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idVisita") = value
        End Set
    End Property
    ''' <summary>
    ''' The selection is a comma list of "id" or "id#date" items, the format f_str_tempariosChecked
    ''' produces. For example, "7|12#&lt;date&gt;,15|40" means equipment 7, visit 40, and temparios
    ''' 12 (with a date) and 15 (without). A string without "|" reaches only the base class and
    ''' leaves the grid untouched.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        Dim l_dat_fechaCalculadaTemp As Date
        MyBase.s_establecerParametro(p_str)

        If p_str.Contains("|") Then
            Me.a_int_idVisita = CInt(p_str.Split("|")(2))
            Me.a_int_idEquipo = CInt(p_str.Split("|")(0))
            ' From here on p_str holds only the selection list.
            p_str = p_str.Split("|")(1)

            Dim l_str_temparios As String = samm_logica.Equipo.f_str_tempariosXEquipo(Me.a_int_idEquipo, web.f_str_empresaActual("cat_catalogo.tempario"), web.f_int_usuarioActual(), True)
            Dim l_dtt_temparios As DataTable
            ' When no temparios are linked, the table is empty, the loop is skipped and the total
            ' reads "n/0".
            If l_str_temparios = "" Then
                l_dtt_temparios = New DataTable
            Else
                ' The computed columns work as follows. ultimo and esHora are 'true'/'false'
                ' strings that separate cyclic day-based rows from hour-based ones. fechaman
                ' starts at the zero smalldatetime and is filled below. ot packs the latest OT
                ' with a technical report for this tempario and equipment as "id|prefix -
                ' number|horometer|date", or '|||' when none exists, so it always splits into four
                ' parts.
                l_dtt_temparios = cat_catalogo_tempario.f_dttcat_catalogo_temparios("id in (" & l_str_temparios & ")", "",
                                                                                    "id,[catalogo.tempario] as tempario,periodoDias," &
                                                                                    " periodoHoras,proyectar,case when proyectar=1 and periododias>0 and periodohoras=0 and esciclico=1 then'true' else 'false' end" &
                                                                                    "    as  ultimo,cast (0 as smalldatetime)  as fechaman, case when proyectar=1 and periodohoras>0 and esciclico=1 then 'true' else 'false' end esHora," &
                                                                                    " ISNULL((select top 1 concat(ot.id, '|', ot.doc_documento_ot_prefijo, ' - ', ot.doc_documento_ot_documento_numero, '|', trz.horometro, '|', cast (trz.fecha_ff as smalldatetime)) ot" &
                                                                                    " from [doc_documento_catalogo.tempario] DT inner join [view_doc_documento_ot] ot on ot.id = DT.id_documento and ot.active = DT.active" &
                                                                                    " inner join equ_trazabilidad trz on ot.id = trz.id_documento and ot.id_equipo = trz.id_equipo and trz.active = ot.active where [id_catalogo.tempario] = view_cat_catalogo_tempario.id and ot.id_equipo = " & Me.a_int_idEquipo & " " &
                                                                                    "and trz.id_reporteTecnico > 0 order by trz.fecha_ff desc),'|||') ot",
                                                                                    web.f_str_empresaActual("cat_catalogo.tempario"))
            End If

            Dim l_int_tempariosMarcados As Integer = 0
            If p_str <> "" Then
                ' This counts list items rather than matches against rows, so the "marked/total"
                ' label also counts ids that are not in the table.
                l_int_tempariosMarcados = p_str.Split(",").Length
            End If

            Dim l_bol_esta As Boolean = False
            ' Read once for the whole loop. Rows(0) below assumes the equipment row exists
            ' whenever some tempario has both periods.
            Dim l_dtt_equipo As DataTable = equ_equipo.f_dttequ_equipos("id = " & Me.a_int_idEquipo, "", "id,[cat_catalogo.equipo_manejaHorometro] manejaHorometro, promedioHoras", web.f_str_empresaActual())
            For Each l_dtr_tempario As DataRow In l_dtt_temparios.Rows
                ' Rows with both a day and an hour period are resolved per equipment.
                ' f_dbl_calcularPeriodo receives the equipment's horometer flag and average hours,
                ' and l_str_tipoPeriodo is then checked to pick the governing period. Any other
                ' value keeps the flags computed in SQL.
                If l_dtr_tempario("periodoDias") > 0 And l_dtr_tempario("periodoHoras") > 0 Then
                    Dim l_str_tipoPeriodo As String = ""
                    Contrato.f_dbl_calcularPeriodo(l_dtt_equipo.Rows(0)("manejaHorometro"), l_dtr_tempario("periodoDias"), l_dtr_tempario("periodoHoras"), l_dtt_equipo.Rows(0)("promedioHoras"), l_str_tipoPeriodo)
                    If l_str_tipoPeriodo = "periodohoras" Then
                        l_dtr_tempario("ultimo") = "false"
                        l_dtr_tempario("esHora") = "true"
                    ElseIf l_str_tipoPeriodo = "periodoDias" Then
                        l_dtr_tempario("ultimo") = "true"
                        l_dtr_tempario("esHora") = "false"
                    End If
                End If
                ' Reset for each row; it becomes true only when the row's id appears in the
                ' selection.
                l_bol_esta = False
                If p_str <> "" Then
                    For Each l_str_temp As String In p_str.Split(",")
                        ' An item "15#<date>" splits to "15" for the id check, while a plain "15"
                        ' splits to itself.
                        If l_dtr_tempario("id") = l_str_temp.Split("#")(0) Then
                            l_bol_esta = True
                            If l_str_temp.Contains("#") Then
                                ' A date carried in the item takes precedence over all the lookups
                                ' below.
                                l_dtr_tempario("fechaman") = CDate(l_str_temp.Split("#")(1))
                            Else
                                ' Without an item date, the starting date is derived from the
                                ' visit's closing date.
                                Dim l_dat_fechaUltimaVisita As Date = New cnt_contratoDetalleVisita(Me.a_int_idVisita, -1).a_dat_fecha_ff
                                ' The visit has no date, so the code falls back first to the
                                ' latest closing date of an active OT of this equipment that has
                                ' tempario detail, and then to the equipment's commissioning date.
                                If l_dat_fechaUltimaVisita = #1/1/1900# Then
                                    Dim l_dtt_idsTemparios As DataTable = doc_documento_ot.f_dttdoc_documento_otes("active = 1 and id_equipo = " & Me.a_int_idEquipo & " and id in( select id_documento from [view_doc_documento_catalogo_tempario] )", "doc_Documento_ot_fechaCierre_ff desc", "Top 1 doc_Documento_ot_fechaCierre_ff ", web.f_str_empresaActual())
                                    Dim l_dtt_fechaPuestaMarcha As DataTable = equ_equipo.f_dttequ_equipos("active = 1 and id = " & Me.a_int_idEquipo & " and fechaPuestaMarcha_fh is not null ", "", "id,fechaPuestaMarcha_fh", web.f_str_empresaActual())
                                    If l_dtt_idsTemparios.Rows.Count > 0 Then
                                        ' Both queries return at most one row; these loops simply
                                        ' keep the last value read.
                                        For Each l_dtr_fecha As DataRow In l_dtt_idsTemparios.Rows
                                            l_dat_fechaCalculadaTemp = l_dtr_fecha("doc_Documento_ot_fechaCierre_ff")
                                        Next
                                        ' If the OT closing date is itself the sentinel and no
                                        ' commissioning row exists, the loop below runs zero times
                                        ' and the sentinel is written to fechaman.
                                        If l_dat_fechaCalculadaTemp <> #1/1/1900# Then
                                            l_dtr_tempario("fechaman") = l_dat_fechaCalculadaTemp
                                        Else
                                            For Each l_dtr_fechaPuestaMarcha As DataRow In l_dtt_fechaPuestaMarcha.Rows
                                                l_dat_fechaCalculadaTemp = l_dtr_fechaPuestaMarcha("fechaPuestaMarcha_fh")
                                            Next
                                            l_dtr_tempario("fechaman") = l_dat_fechaCalculadaTemp
                                        End If
                                    Else
                                        ' With neither an OT nor a commissioning date, fechaman
                                        ' keeps its initial SQL value.
                                        If l_dtt_fechaPuestaMarcha.Rows.Count > 0 Then
                                            For Each l_dtr_fechaPuestaMarcha As DataRow In l_dtt_fechaPuestaMarcha.Rows
                                                l_dat_fechaCalculadaTemp = l_dtr_fechaPuestaMarcha("fechaPuestaMarcha_fh")
                                            Next
                                            l_dtr_tempario("fechaman") = l_dat_fechaCalculadaTemp
                                        End If
                                    End If
                                Else
                                    ' The visit has a date, so it is compared with the latest OT
                                    ' closing date. With periodoDias 30, an OT closed 10 days
                                    ' before the visit gives close+30 after the visit, so the OT
                                    ' date is kept. One closed 40 days before falls short, so
                                    ' fechaman becomes the visit date minus 30 days.
                                    Dim l_dtt_ultimaOT As DataTable = doc_documento_ot.f_dttdoc_documento_otes("active = 1 and id_equipo = " & Me.a_int_idEquipo & " and id in( select id_documento from [view_doc_documento_catalogo_tempario] )", "doc_Documento_ot_fechaCierre_ff desc", "Top 1 doc_Documento_ot_fechaCierre_ff ", web.f_str_empresaActual())
                                    If l_dtt_ultimaOT.Rows.Count > 0 Then
                                        Dim fechaUltimaOt As Date = l_dtt_ultimaOT.Rows(0)("doc_Documento_ot_fechaCierre_ff")
                                        If fechaUltimaOt.AddDays(l_dtr_tempario("periodoDias")) > l_dat_fechaUltimaVisita Then
                                            l_dtr_tempario("fechaman") = l_dtt_ultimaOT.Rows(0)("doc_Documento_ot_fechaCierre_ff")
                                        Else
                                            l_dtr_tempario("fechaman") = l_dat_fechaUltimaVisita.AddDays(-l_dtr_tempario("periodoDias"))
                                        End If
                                    Else
                                        ' With no such OT, the visit date is moved back by one
                                        ' period.
                                        l_dtr_tempario("fechaman") = l_dat_fechaUltimaVisita.AddDays(-l_dtr_tempario("periodoDias"))
                                    End If
                                    Dim l_dat_fechaPuestaMarcha As Date = New equ_equipo(Me.a_int_idEquipo, -1).a_dat_fechaPuestaMarcha_fh
                                End If
                            End If
                        End If
                    Next
                End If
                ' Replaces the proyectar value loaded from SQL with the selection state; this
                ' value drives each row's checkbox.
                l_dtr_tempario("proyectar") = l_bol_esta
            Next

            ' Shows the localized tempario label followed by "marked/total".
            Me.lbl_total.Text = Resources.res_metadata.cat_catalogo_tempario_catalogo_tempario & ": " & l_int_tempariosMarcados & "/" & l_dtt_temparios.Rows.Count
            For Each l_dtc_columna As DataControlField In Me.grd_tempario.Columns 'Localizar los titulos de la grilla
                ' Header text of the form "a,b" is passed as two arguments to
                ' Aplicacion.f_str_textoRecurso and replaced by its result.
                If l_dtc_columna.HeaderText.Contains(",") Then
                    l_dtc_columna.HeaderText = Aplicacion.f_str_textoRecurso(l_dtc_columna.HeaderText.Split(",")(0), l_dtc_columna.HeaderText.Split(",")(1))
                End If
            Next

            Me.grd_tempario.DataSource = l_dtt_temparios
            Me.grd_tempario.DataBind()
            ' The header checkbox exists only once rows are bound. Its client handler receives the
            ' grid's client id and row count so it can toggle every row, and it always starts
            ' unchecked.
            If Me.grd_tempario.Rows.Count > 0 Then
                DirectCast(Me.grd_tempario.HeaderRow.FindControl("chb_proyectar"), CheckBox).Attributes.Item("onclick") = "s_checkTodoProyectar(this,'" & Me.grd_tempario.ClientID & "'," & Me.grd_tempario.Rows.Count & ");"
                DirectCast(Me.grd_tempario.HeaderRow.FindControl("chb_proyectar"), CheckBox).Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' f_str_crearOT may append messages to lbl_mensaje while the list is built. OnAceptar fires
    ''' only when none were added, carrying "equipo|list", the same shape as the first two fields
    ''' s_establecerParametro takes.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        'valida si hay maquinas checkeadas o no y las temparios checkeados  
        Me.lbl_mensaje.Text = ""
        Dim l_str_temparios As String = Me.f_str_tempariosChecked()
        'Aceptar
        If Me.lbl_mensaje.Text = "" Then
            Me.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("temparios", Me.a_int_idEquipo & "|" & l_str_temparios))
        End If
    End Sub

    ''' <summary>
    ''' The visible picker decides how each checked row is read. If neither hour picker is shown,
    ''' fec_ultimo supplies the date. If fec_ultimoHora is shown, it supplies the date and, when
    ''' filled, also triggers OT creation from txt_horometro. Otherwise fec_ultimoHora_blo supplies
    ''' the date and no OT is created.
    ''' </summary>
    Private Function f_str_tempariosChecked() As String

        Dim l_str_temparios As String = ""
        Dim l_lbl_idTemp As Label
        Dim l_lbl_esHora As Label
        Dim l_fec_ultimaHora As fechaAvanzada
        Dim l_fec_ultimaHoraBlo As fechaAvanzada
        Dim l_fec_ultimaFecha As fechaAvanzada
        Dim l_txt_horometro As TextBox

        For Each l_grv_fila As GridViewRow In Me.grd_tempario.Rows
            If DirectCast(l_grv_fila.FindControl("chb_proyectar"), CheckBox).Checked Then
                l_lbl_idTemp = DirectCast(l_grv_fila.FindControl("lbl_id"), Label)
                l_lbl_esHora = DirectCast(l_grv_fila.FindControl("lbl_esHora"), Label)
                l_fec_ultimaHora = DirectCast(l_grv_fila.FindControl("fec_ultimoHora"), fechaAvanzada)
                l_fec_ultimaHoraBlo = DirectCast(l_grv_fila.FindControl("fec_ultimoHora_blo"), fechaAvanzada)
                l_fec_ultimaFecha = DirectCast(l_grv_fila.FindControl("fec_ultimo"), fechaAvanzada)
                'preguntar SI ES DE TIEMPO Y la fecha está diligenciada se crea la OT (se actualiza el horometro en el equipo )
                If l_fec_ultimaHora.Visible = False And l_fec_ultimaHoraBlo.Visible = False Then

                    ' Dates at or before 1/1/1900 count as empty and produce a bare id.
                    l_str_temparios &= "," & l_lbl_idTemp.Text & IIf(l_fec_ultimaFecha.FechaSeleccionada > #1/1/1900#, "#" & l_fec_ultimaFecha.FechaSeleccionada.ToString("dd/MM/yyyy HH:mm"), "")
                ElseIf l_fec_ultimaHora.Visible = True Then
                    l_txt_horometro = DirectCast(l_grv_fila.FindControl("txt_horometro"), TextBox)
                    l_str_temparios &= "," & l_lbl_idTemp.Text & IIf(l_fec_ultimaHora.FechaSeleccionada > #1/1/1900#, "#" & l_fec_ultimaHora.FechaSeleccionada.ToString("dd/MM/yyyy HH:mm"), "")
                    ' Only this branch has side effects: it writes equipment, OT, report and
                    ' traceability before the accept event is decided.
                    If l_fec_ultimaHora.FechaSeleccionada > #1/1/1900# Then
                        lbl_mensaje.Text &= f_str_crearOT(l_txt_horometro.Text, l_fec_ultimaHora.FechaSeleccionada, l_lbl_idTemp.Text)
                    End If
                ElseIf l_fec_ultimaHoraBlo.Visible = True Then
                    l_str_temparios &= "," & l_lbl_idTemp.Text & IIf(l_fec_ultimaHoraBlo.FechaSeleccionada > #1/1/1900#, "#" & l_fec_ultimaHoraBlo.FechaSeleccionada.ToString("dd/MM/yyyy HH:mm"), "")
                End If

            End If
        Next

        ' Every item starts with a comma, so the first character is dropped; no checked rows gives
        ' "".
        f_str_tempariosChecked = If(l_str_temparios = "", "", l_str_temparios.Substring(1))

    End Function

    ''' <summary>
    ''' Returns the first non-empty result from validation or an insert, otherwise the result of the
    ''' last step. Earlier writes are not undone here when a later step fails. The order matters
    ''' because the new OT id feeds the tempario detail, the report and the traceability row.
    ''' </summary>
    Private Function f_str_crearOT(ByVal p_dbl_horometro As Double, ByVal p_dat_fecha As Date, ByVal p_int_idTempario As Integer) As String
        Dim l_str_resultado As String = ""
        Dim l_equ_equipo As equ_equipo
        Dim l_doc_ot As doc_documento_ot
        Dim l_doc_catTempario As doc_documento_catalogo_tempario
        Dim l_dat_trazabilidad As equ_trazabilidad
        Dim l_dtt_temparios As DataTable
        Dim l_dtt_subtipos As DataTable

        'Validar  fecha -horometro
        l_str_resultado = samm_logica.Equipo.f_str_horometroValido(p_dbl_horometro, Me.a_int_idEquipo, p_dat_fecha)

        ' An invalid reading stops the method before anything is written.
        If l_str_resultado <> "" Then
            f_str_crearOT = l_str_resultado
            Exit Function
        End If

        'Actualizar el equipo 
        l_equ_equipo = New equ_equipo(Me.a_int_idEquipo, web.f_int_usuarioActual())
        l_equ_equipo.a_dbl_horometroActual = p_dbl_horometro
        l_equ_equipo.f_strActualizar(Nothing)

        'Crear la OT 
        l_dtt_subtipos = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipodocumento = " & tipo.OT, "", "top 1 id, prefijo", web.f_str_empresaActual())
        l_doc_ot = New doc_documento_ot(web.f_int_usuarioActual())
        l_doc_ot.a_int_id_subtipoDocumento = l_dtt_subtipos.Rows(0)("id")
        l_doc_ot.a_str_prefijo = l_dtt_subtipos.Rows(0)("prefijo")
        l_doc_ot.a_dat_fecha_fh = p_dat_fecha
        l_doc_ot.a_int_id_equipo = Me.a_int_idEquipo
        l_doc_ot.a_int_id_sucursal = (l_equ_equipo.a_int_id_sucursal)
        l_doc_ot.a_int_id_sistema = (l_equ_equipo.a_int_id_sistema)
        l_doc_ot.a_int_id_tercero_cliente = CType(l_equ_equipo.a_int_id_tercero, Integer)
        l_str_resultado = l_doc_ot.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)

        If l_str_resultado <> "" Then
            Return l_str_resultado
        End If

        'Se crear el detalle de tempario a la OT
        l_doc_catTempario = New doc_documento_catalogo_tempario(web.f_int_usuarioActual)
        l_doc_catTempario.a_int_id_catalogo_tempario = p_int_idTempario
        ' a_int_id is read after f_strInsertar on the OT, so it carries the new OT's id.
        l_doc_catTempario.a_int_id_documento = l_doc_ot.a_int_id
        l_str_resultado = l_doc_catTempario.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)

        If l_str_resultado <> "" Then
            Return l_str_resultado
        End If
        'llamar al reporte tecnico para la OT 
        l_dtt_temparios = cat_detalleTempario.f_dttcat_detalleTemparios("[id_catalogo.tempario] = " & p_int_idTempario & " and active = 1", "", "id_catalogo", web.f_str_empresaActual())
        Dim l_lisOt As New ArrayList(Miscelanea.f_strV_crearLista(Miscelanea.f_str_campoToComas(l_dtt_temparios, "id_catalogo", ",")))
        Dim l_arrList As New ArrayList
        Dim l_arrListSubtipo As New ArrayList
        Dim l_str_tempario As String = "Generado desde la planeacion de proyeccion del tempario"

        ' The report covers this single OT; the third list holds the current user id.
        l_arrList.Add(l_doc_ot.a_int_id)
        l_arrListSubtipo.Add(web.f_int_usuarioActual())

        l_str_resultado = FabricaDiarioTecnico.f_obj_obtenerDiario(web.f_int_usuarioActual(), web.f_str_empresaActual(), web.f_str_licencia(True)).f_str_crearReporteTecnico(l_arrList, l_lisOt, l_arrListSubtipo, p_dat_fecha, p_dbl_horometro, l_str_tempario, "", "", False, False, "", "", "", "", "")

        'LLamar a crear la trazabilidad 
        If l_str_resultado.StartsWith("ok|") Then
            l_dat_trazabilidad = New equ_trazabilidad(web.f_int_usuarioActual())
            l_dat_trazabilidad.a_dat_fecha_ff = p_dat_fecha
            l_dat_trazabilidad.a_dbl_horometro = p_dbl_horometro
            l_dat_trazabilidad.a_int_id_documento = l_doc_ot.a_int_id
            l_dat_trazabilidad.a_int_id_equipo = Me.a_int_idEquipo
            l_dat_trazabilidad.a_int_id_estadoEquipo = l_equ_equipo.a_int_id_estadoEquipo
            l_dat_trazabilidad.a_int_id_reporteTecnico = l_str_resultado.Split("|")(1)
            l_dat_trazabilidad.a_int_id_tercero = CType(l_equ_equipo.a_int_id_tercero, Integer)
            l_dat_trazabilidad.a_int_id_sucursal = l_equ_equipo.a_int_id_sucursal
            l_dat_trazabilidad.a_int_id_tipoTrazabilidad = CInt(equ_trazabilidad.tipo.asignacionTempario)
            l_str_resultado = l_dat_trazabilidad.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)

        End If

        ' On the success path this holds the result of the traceability insert.
        f_str_crearOT = l_str_resultado
    End Function

End Class
End Namespace
