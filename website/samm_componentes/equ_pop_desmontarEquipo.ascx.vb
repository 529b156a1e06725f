' Handles dismounting a component from the equipment it is mounted on, optionally tied to an OT
' document. s_establecerParametro takes the equipment id, optionally with an OT id, and finds the
' parent. With an OT it reads the parent from that OT's traceability rows, otherwise from the
' component's own parent field. s_seleccionarOT then prefills sucursal, tercero, notes, hour meter
' and date. The accept button runs s_desmontarEquipo, which may update the parent's hour meter,
' records the movement to the chosen sucursal and, on success, opens the nested mount popup for
' the same parent.
Imports System.Globalization
Imports samm_logica
Imports capadatos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_equ_pop_desmontarEquipo
    Inherits Componente


    ''' <summary>
    ''' Kept in ViewState so the OT chosen during setup or in bus_ot is still known when accept
    ''' posts back; CInt of an unset entry gives 0, read as no OT.
    ''' </summary>
    Private Property m_int_idOT() As Integer
        Get
            Return CInt(Me.ViewState("m_int_idOT"))
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("m_int_idOT") = value
        End Set
    End Property

    ''' <summary>
    ''' Controls are reset first, so labels, searches and lbl_montarOtro start clean before the new
    ''' record is loaded.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        Me.s_inicializarControles()

        ' "15|42" gives equipment 15 and OT 42, and "15" gives equipment 15 with OT 0; segments
        ' after the second are ignored and non-numeric parts make CInt throw.
        If p_str.Contains("|") Then
            a_int_idRegistro = CInt(p_str.Split("|"c)(0))
            Me.m_int_idOT = CInt(p_str.Split("|"c)(1))
        Else
            a_int_idRegistro = CInt(p_str)
            Me.m_int_idOT = 0
        End If

        ' An id of 0 or less means nothing was selected, so accept stays disabled.
        If (a_int_idRegistro > 0) Then
            Dim dbproceso As New samm_datos.equ_equipo(a_int_idRegistro, web.f_int_usuarioActual)
            Dim dbEquipoPadre As samm_datos.equ_equipo = Nothing


            lbl_equipoDesmontar.Text = dbproceso.a_str_equipo
            lbl_montadoEn.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "enComponente")

            lbl_movera.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "moverA")
            ' Only components can be dismounted; anything else only gets a message and a disabled
            ' button.
            If (Equipo.f_bol_esComponente(dbproceso, -1)) Then
                bti_aceptar.Enabled = True

                If m_int_idOT > 0 Then

                    ' With an OT the parent comes from the type 3 traceability row of this OT and
                    ' component, not from the component's current parent field; no row gives id 0.
                    dbEquipoPadre = New samm_datos.equ_equipo(Me.f_int_idPadreAnterior(Me.m_int_idOT, dbproceso.a_int_id), web.f_int_usuarioActual)

                    ' A parent id of 0 means the component has no such row in this OT, so it is
                    ' reported as not mounted.
                    If dbEquipoPadre.a_int_id > 0 Then

                        bus_ot.ValorSeleccionado = Me.m_int_idOT
                        Me.s_seleccionarOT(Me.m_int_idOT, dbEquipoPadre.a_int_id)
                        ' When the OT already holds more than one type 4 or 5 row for this
                        ' component, accept is disabled and the mount popup opens for the parent
                        ' instead.
                        If f_bol_tieneDesMontaje() Then
                            lbl_montarOtro.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "montarOtro") & ":"
                            pop_montarEquipo1.Visible = True
                            pop_montarEquipo1.s_establecerParametro(dbEquipoPadre.a_int_id & "|" & Me.m_int_idOT)
                            bti_aceptar.Enabled = False
                        End If

                    Else


                        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "noDesmontarNoestaMontado")
                        bti_aceptar.Enabled = False

                    End If
                ElseIf dbproceso.a_int_id_equipo > 0 Then
                    ' Without an OT the parent is the one currently stored on the component.
                    dbEquipoPadre = New samm_datos.equ_equipo(dbproceso.a_int_id_equipo, web.f_int_usuarioActual)

                    ' s_desmontarEquipo reads the visibility of txt_horometroActual to decide
                    ' whether the typed reading is used.
                    If Equipo.f_bol_manejaHorometro(dbEquipoPadre.a_int_id, True) Then
                        txt_horometroActual.Visible = True
                        lbl_horometroActual.Visible = True

                    Else
                        txt_horometroActual.Visible = False
                        lbl_horometroActual.Visible = False
                    End If
                    If Me.m_int_idOT > 0 Then
                        bus_ot.ValorSeleccionado = Me.m_int_idOT
                        Me.s_seleccionarOT(Me.m_int_idOT, dbproceso.a_int_id_equipo)
                    End If
                Else

                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "noDesmontarNoestaMontado")
                    bti_aceptar.Enabled = False
                End If

                ' Shows "-" when neither branch found a parent.
                If dbEquipoPadre IsNot Nothing Then
                    lblEquipoPadre.Text = dbEquipoPadre.a_str_equipo
                Else
                    lblEquipoPadre.Text = "-"

                End If


            Else
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "noDesmontarNoesComponente")
                bti_aceptar.Enabled = False
            End If
        Else

            bti_aceptar.Enabled = False
            lbl_mensaje.Text = Resources.res_mensajes.noHaySeleccion & " - " & Resources.res_metadata.equ_equipo_equipo
        End If
    End Sub

    ''' <summary>
    ''' Returns id_equipo_padre of the first type 3 row for this OT and component, or 0 when there
    ''' is none; the filter is built from the two integers.
    ''' </summary>
    Private Function f_int_idPadreAnterior(ByVal p_int_idOT As Integer, ByVal p_int_idComponente As Integer) As Integer
        Dim dttTrazabilidad As DataTable
        Dim int_idEquipoPadre As Integer = 0
        dttTrazabilidad = samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_tipotrazabilidad=" & 3 & " and id_documento=" & p_int_idOT & " and id_equipo=" & p_int_idComponente, "", "id_equipo_padre", web.f_str_empresaActual("equ_trazabilidad"))
        If dttTrazabilidad.Rows.Count > 0 Then
            int_idEquipoPadre = CInt(dttTrazabilidad.Rows(0).Item(0))
        End If
        Return int_idEquipoPadre
    End Function


    Public Sub s_inicializarControles()
        lbl_ultimaLectura_fh.Text = Resources.res_etiquetas.fecha
        lbl_horometroActual.Text = Resources.res_metadata.equ_equipo_horometroactual

        ' Only the culture's currency decimal separator is allowed besides digits; with a comma
        ' separator the pulsaNumero script also handles keypresses.
        ftb_horometroActual.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_horometroActual.ValidChars = "," Then
            txt_horometroActual.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_id_tercero.Text = Resources.res_metadata.ter_tercero_tercero
        lbl_id_sucursal.Text = Resources.res_metadata.ter_sucursal_sucursal

        lbl_montarOtro.Text = ""

        ' The searches are rebound on every setup, so earlier selections from another record are
        ' not kept.
        bus_ot.s_enlazar()
        bus_sucursal.s_enlazar()
        bus_tercero.s_enlazar()
    End Sub

    Public Sub s_desmontarEquipo()


        Dim p_dbl_horometroActual As Double
        Dim dbproceso As samm_datos.equ_equipo
        If Me.a_int_idRegistro > 0 Then
            ' A hidden hour meter box yields 0; when visible, its text is converted to Double.
            p_dbl_horometroActual = IIf(txt_horometroActual.Visible, txt_horometroActual.Text, 0)
            dbproceso = New samm_datos.equ_equipo(Me.a_int_idRegistro, web.f_int_usuarioActual)
            ' The parent id is read from the record before the movement is saved and is later
            ' passed to the mount popup.
            Dim int_idEquipoSiguiente As Integer = dbproceso.a_int_id_equipo
            If Equipo.f_bol_manejaHorometro(int_idEquipoSiguiente, True) Then
                ' An empty string from f_str_horometroValido means the reading is accepted for the
                ' parent on that date.
                If Equipo.f_str_horometroValido(p_dbl_horometroActual, dbproceso.a_int_id_equipo, fec_ultimaLectura_fh.FechaSeleccionada) = "" Then
                    ' Both calls return messages that are concatenated; an empty result means both
                    ' succeeded.
                    lbl_mensaje.Text = Equipo.f_str_actualizarHorometro(dbproceso.a_int_id_equipo, p_dbl_horometroActual, fec_ultimaLectura_fh.FechaSeleccionada, web.f_int_usuarioActual, Me.m_int_idOT)
                    lbl_mensaje.Text += Equipo.f_str_registrarMovimientoHaciaSucursal(dbproceso, bus_tercero.ValorSeleccionado, bus_sucursal.ValorSeleccionado, m_int_idOT, fec_ultimaLectura_fh.FechaSeleccionada, txt_notas.Text, web.f_int_usuarioActual, CDbl(txt_horometroActual.Text), 0, 0)

                    ' On success accept is disabled so the dismount is not recorded twice, and the
                    ' popup offers mounting another equipment on the same parent.
                    If lbl_mensaje.Text = "" Then
                        lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
                        bti_aceptar.Enabled = False
                        lbl_montarOtro.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "montarOtro") & ":"
                        pop_montarEquipo1.Visible = True
                        pop_montarEquipo1.s_establecerParametro(int_idEquipoSiguiente & "|" & bus_ot.ValorSeleccionado)
                    Else
                        lbl_mensaje.Visible = True
                    End If
                Else
                    lbl_mensaje.Visible = True
                    lbl_mensaje.Text = Resources.res_mensajes.horometroInvalido
                End If
            Else
                ' Without an hour meter the movement is saved with a reading of 0.
                lbl_mensaje.Text = Equipo.f_str_registrarMovimientoHaciaSucursal(dbproceso, bus_tercero.ValorSeleccionado, bus_sucursal.ValorSeleccionado, m_int_idOT, fec_ultimaLectura_fh.FechaSeleccionada, txt_notas.Text, web.f_int_usuarioActual, 0.0, 0, 0)
                If lbl_mensaje.Text = "" Then
                    lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
                    bti_aceptar.Enabled = False
                    lbl_montarOtro.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "montarOtro") & ":"
                    pop_montarEquipo1.Visible = True
                    pop_montarEquipo1.s_establecerParametro(int_idEquipoSiguiente & "|" & bus_ot.ValorSeleccionado)
                Else
                    lbl_mensaje.Visible = True
                End If
            End If


        End If
    End Sub


    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click


        ' The accept button has no logic of its own and only starts the dismount.
        s_desmontarEquipo()
    End Sub

    Protected Sub bus_ot_seleccionar(sender As Object, e As System.EventArgs) Handles bus_ot.seleccionar
        ' The chosen OT replaces the stored one, and its traceability decides which parent's
        ' reading is loaded.
        Me.m_int_idOT = bus_ot.ValorSeleccionado
        Me.s_seleccionarOT(Me.m_int_idOT, Me.f_int_idPadreAnterior(Me.m_int_idOT, a_int_idRegistro))
    End Sub

    ''' <summary>
    ''' Loads all traceability rows of the OT once and filters them in memory twice: first for this
    ''' component's type 4 row, then for rows of the given parent.
    ''' </summary>
    Private Sub s_seleccionarOT(ByVal p_int_idOt As Integer, ByVal p_int_idEquipoPadre As Integer)
        Dim dbOt As New samm_datos.doc_documento_ot(p_int_idOt, web.f_int_usuarioActual)
        Dim dttTrazabilidad As DataTable
        Dim dttSoloOt As DataView
        dttTrazabilidad = samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_documento=" & p_int_idOt, "", "trazabilidad,id_tipoTrazabilidad,id_equipo,horometro,fecha_ff,id_sucursal,id_tercero", web.f_str_empresaActual("equ_trazabilidad"))
        dttSoloOt = New DataView(dttTrazabilidad)
        ' If the OT's current status does not allow editing, accept is disabled and a message is
        ' appended to any existing one.
        If New capadatos.samm_datos.doc_estadoTipoDocumento(dbOt.a_int_id_estadoTipoDocumento, -1).a_bol_editaDocumento = False Then
            bti_aceptar.Enabled = False
            lbl_mensaje.Text = lbl_mensaje.Text & "  " & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "estadoNoPermitidoGuardar")
        End If
        ' A type 4 row for this component supplies sucursal, tercero and notes; otherwise the
        ' notes default to the OT's service reason.
        dttSoloOt.RowFilter = "id_equipo=" & Me.a_int_idRegistro & " and id_tipotrazabilidad=" & 4
        If dttSoloOt.Count > 0 Then
            bus_sucursal.ValorSeleccionado = CInt(dttSoloOt(0).Item("id_sucursal"))
            bus_tercero.ValorSeleccionado = CInt(dttSoloOt(0).Item("id_tercero"))
            txt_notas.Text = CStr(dttSoloOt(0).Item("trazabilidad"))
        Else
            txt_notas.Text = dbOt.a_str_motivoServicio
        End If
        ' This filter replaces the previous one rather than narrowing it, so any row of the parent
        ' in the OT supplies the reading and date, taking the first in view order.
        dttSoloOt.RowFilter = "id_equipo=" & p_int_idEquipoPadre
        If dttSoloOt.Count > 0 Then
            txt_horometroActual.Text = CStr(dttSoloOt(0).Item("horometro"))
            fec_ultimaLectura_fh.FechaSeleccionada = CDate(dttSoloOt(0).Item("fecha_ff"))

        End If
    End Sub

    ''' <summary>
    ''' Rows are sorted by id and filtered to types 5 and 4. One of each gives a count of 2 and
    ''' returns True, while a single row returns False.
    ''' </summary>
    Private Function f_bol_tieneDesMontaje() As Boolean
        Dim dttTrazabilidad As DataTable
        Dim dttSoloOt As DataView
        Dim bol_tieneDesmontaje As Boolean = False
        dttTrazabilidad = samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_documento=" & m_int_idOT & " and id_equipo=" & a_int_idRegistro, "id", "id,id_equipo,id_tipotrazabilidad", web.f_str_empresaActual("equ_trazabilidad"))
        dttSoloOt = New DataView(dttTrazabilidad)
        dttSoloOt.RowFilter = "id_tipotrazabilidad in(" & 5 & "," & 4 & " )"
        If dttSoloOt.Count > 1 Then
            bol_tieneDesmontaje = True
        End If
        Return bol_tieneDesmontaje
    End Function


    Protected Sub bus_tercero_seleccionar(sender As Object, e As System.EventArgs) Handles bus_tercero.seleccionar
        ' Limits the sucursal search to the chosen tercero and rebinds it so only that tercero's
        ' sucursales are offered.
        bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero.ValorSeleccionado
        bus_sucursal.s_enlazar()
    End Sub
End Class
End Namespace
