' Turns the checked rows of a rental payment grid into a new rental document, and loads the grids
' and inputs that feed that process. f_str_pagarAlquilerDesdePago first checks the hour-meter
' reading of every checked row. When the checks pass, it saves the payment and creates the
' document on the first checked row. For each checked row it then writes a payment detail, the
' equipment reading, the rental detail and a serial line, and at the end it totals the document
' and updates the payment's invoiced and pending amounts. s_cargarFactura picks which grids to
' bind from a_int_pagoAlquiler and prepares the invoice date and amount inputs, while
' s_cargarElementosCOT lists extra items of the edited document and the chosen rentals. These
' methods share a_int_registro, the edited document, and the page controls.
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Data
Imports System.Web.UI.WebControls
Imports System.Math
Imports website.samm_controles

Namespace samm_web
    Partial Public Class forms_equ_detalleAlquiler
        Inherits FormularioASPX

#Region "DECLARACION DE CONTROLES"

        ''' <summary>
        ''' A selected value of 0 bills everything against the current document a_int_registro; any
        ''' other value takes the rental id from each row's lbl_idAlquiler. s_cargarFactura sets it
        ''' to 0 when nothing is selected.
        ''' </summary>
        Protected WithEvents rbl_alquiler As System.Web.UI.WebControls.RadioButtonList

        ''' <summary>
        ''' Its selected value is passed as the branch when doc_Alquiler.f_int_crearPRE creates the
        ''' new document.
        ''' </summary>
        Protected WithEvents bus_sucursal As Global.website.samm_controles.controles_busquedaAvanzada
        ''' <summary>
        ''' Holds a comma-separated list of rental ids whose items are added to the extra-items
        ''' grid.
        ''' </summary>
        Protected WithEvents bus_alquiler As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
        Protected WithEvents pnl_elementos As System.Web.UI.WebControls.Panel
        ''' <summary>
        ''' Grid of extra document items; its header checkbox gets a select-all script once rows are
        ''' bound.
        ''' </summary>
        Protected WithEvents grd_otros As System.Web.UI.WebControls.GridView
        ''' <summary>
        ''' The text is written to the payment as both its invoice number and its name.
        ''' </summary>
        Protected WithEvents txt_numFactura As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' Its date becomes both the invoice date and the expected payment date of the payment.
        ''' </summary>
        Protected WithEvents fec_fechaFactura As Global.website.samm_controles.controles_general_fechaAvanzada
        Protected WithEvents txt_valorFactura As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' Restricts the invoice value box to the characters it is given; s_cargarFactura sets
        ''' these to the culture's currency decimal separator.
        ''' </summary>
        Protected WithEvents ftb_valorF As AjaxControlToolkit.FilteredTextBoxExtender
#End Region

#Region "Funciones y Procedimientos Privados"

#Region "Alquiler"

        ''' <summary>
        ''' Returns the new document id as text on success, or else the concatenated error codes
        ''' from every step, or an empty string when no checked row passed validation. The payment
        ''' is loaded by p_int_idPago, and only checked rows of p_grid are billed.
        ''' </summary>
        Private Function f_str_pagarAlquilerDesdePago(ByVal p_int_idPago As Integer, ByVal p_grid As GridView, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_idUsuario As Integer) As String
            ' Counts checked rows while billing, so the document is created exactly once, on the
            ' first checked row, and every detail shares its id.
            Dim m_int_itemsSeleccionados As Integer = 0
            Dim m_int_idDocumento As Integer
            Dim m_str_error As String = ""

            '/// carga el documento que se esta editando
            Dim m_doc_documento As New doc_documento_alquiler(a_int_registro, p_int_idUsuario)
            Dim m_txt_controlHorometro As TextBox
            Dim m_lbl_controlIdEquipo As Label
            Dim m_lbl_controlPeriodo As Label
            Dim m_fec_ultimaLectura As fechaAvanzada
            Dim m_equ_detallePago As equ_detallePagoAlquiler
            Dim m_equ_detalleAlquiler As equ_detalleAlquiler
            Dim m_equ_equipo As equ_equipo
            ' Running sum of the standby charges (quantity times tariff) and fines over all billed
            ' rows.
            Dim m_dbl_valorFacturadoPagoAlquiler As Double = 0
            ' Running sum of the period totals returned by f_dbl_totalXPeriodo. It is added to the
            ' invoiced value and is the amount subtracted from the pending balance.
            Dim m_dbl_valorStandByFacturado As Double = 0
            ' Becomes true only when a checked row validates while no error has been collected
            ' yet, so at least one checked row is required before anything is saved.
            Dim m_bol_paso As Boolean = False
            ' Both dates are set before any branch, so they are stored with every f_strActualizar
            ' call on the payment.
            Dim m_equ_pagoAlquiler As equ_pagoAlquiler = New equ_pagoAlquiler(p_int_idPago, p_int_idUsuario)
            m_equ_pagoAlquiler.a_dat_fecha_factura_ff = fec_fechaFactura.FechaSeleccionada
            m_equ_pagoAlquiler.a_dat_fechaEsperadaPago_ff = fec_fechaFactura.FechaSeleccionada

            'se valida que el horometro sea mayor al valor anterior
            For Each m_fila As GridViewRow In p_grid.Rows
                ' Validation pass: reads only checked rows and writes nothing to the database.
                If CType(m_fila.FindControl("chb_seleccionar"), CheckBox).Checked Then
                    m_txt_controlHorometro = CType(m_fila.FindControl("txt_horometro"), TextBox)
                    m_lbl_controlIdEquipo = CType(m_fila.FindControl("lbl_idEquipo"), Label)
                    m_fec_ultimaLectura = CType(m_fila.FindControl("fec_ultimaLectura"), fechaAvanzada)

                    ' A blank reading is replaced by 0 in the textbox itself, so the CDbl calls
                    ' here and later do not fail on an empty string.
                    If CStr(m_txt_controlHorometro.Text) = "" Then m_txt_controlHorometro.Text = CStr(0)
                    ' Error codes from all checked rows are concatenated, so any non-empty result
                    ' blocks the whole billing.
                    m_str_error = m_str_error + Equipo.f_str_horometroValido(CDbl(m_txt_controlHorometro.Text), CInt(m_lbl_controlIdEquipo.Text), CDate(m_fec_ultimaLectura.FechaSeleccionada))
                    ' Once an earlier row has added an error, later valid rows cannot set the
                    ' flag; the check below also requires the string to be empty.
                    If m_str_error = "" Then
                        m_bol_paso = True
                    End If

                End If
            Next
            ' Past this point all checked rows have readings accepted by
            ' Equipo.f_str_horometroValido.
            If m_bol_paso AndAlso m_str_error = "" Then      '/// se crea el pagoAlquiler
                ' Single-rental mode: the payment is tied to the edited document and saved once,
                ' before the rows are processed.
                If CDbl(Me.rbl_alquiler.SelectedValue) = 0 Then

                    m_equ_pagoAlquiler.a_int_id_documento_alquiler = a_int_registro
                    m_equ_pagoAlquiler.a_str_numeroFactura = Me.txt_numFactura.Text
                    m_equ_pagoAlquiler.a_str_pagoAlquiler = txt_numFactura.Text
                    ' The payment is saved before the loop because each detail below takes its
                    ' a_int_id.
                    m_str_error = m_str_error + m_equ_pagoAlquiler.f_strActualizar(Nothing)
                    '/// carga en memoria los equipos equipos por facturar que estan en la rejilla
                    Dim m_dvw_equiposXfacturar As New DataView(f_dtt_equiposXfacturar(a_int_registro, p_int_idPago, p_str_eid))

                    ' Existing details of this payment, with only id and equipment. It is filtered
                    ' per row so a row updates its existing detail instead of adding a second one
                    ' for the same equipment.
                    Dim m_dvw_detallesPagoAlquiler As New DataView(equ_detallePagoAlquiler.f_dttequ_detallePagoAlquileres("id_pagoalquiler=" & p_int_idPago, "", "id,id_equipo", p_str_eid))
                    For Each m_fila As GridViewRow In p_grid.Rows
                        If CType(m_fila.FindControl("chb_seleccionar"), CheckBox).Checked Then
                            m_int_itemsSeleccionados = m_int_itemsSeleccionados + 1
                            ' The document is created lazily, so nothing is created when no row is
                            ' checked.
                            If m_int_itemsSeleccionados = 1 Then
                                '/// crea el documento de alquiler
                                m_int_idDocumento = doc_Alquiler.f_int_crearPRE(m_doc_documento, p_int_idUsuario, bus_sucursal.ValorSeleccionado, p_str_eid, p_str_uid)
                            End If

                            m_lbl_controlIdEquipo = CType(m_fila.FindControl("lbl_idEquipo"), Label)
                            ' The equipment id is spliced into the filter expression, so it must
                            ' be numeric text.
                            m_dvw_detallesPagoAlquiler.RowFilter = "id_equipo=" & m_lbl_controlIdEquipo.Text
                            If m_dvw_detallesPagoAlquiler.Count > 0 Then
                                m_equ_detallePago = New equ_detallePagoAlquiler(CInt(m_dvw_detallesPagoAlquiler(0).Item("id")), p_int_idUsuario)
                            Else
                                m_equ_detallePago = New equ_detallePagoAlquiler(p_int_idUsuario)
                            End If

                            ' m_txt_controlHorometro is reused for several different textboxes
                            ' below (value, standby, fine, reading), so what it holds depends on
                            ' the last assignment.
                            m_txt_controlHorometro = CType(m_fila.FindControl("txt_valor"), TextBox)
                            Dim m_dbl_valor As Double = CDbl(m_txt_controlHorometro.Text)

                            ' Now the standby quantity. It feeds both f_dbl_totalXPeriodo and the
                            ' standby charge.
                            m_txt_controlHorometro = CType(m_fila.FindControl("txt_standBy"), TextBox)
                            m_fec_ultimaLectura = CType(m_fila.FindControl("fec_fechaFacturar"), fechaAvanzada)
                            Dim m_dat_fechaUltimaFactura As Date = (CType(m_fila.FindControl("fec_fechaUltimaFactura"), fechaAvanzada)).FechaSeleccionada
                            ' m_lbl_controlIdEquipo briefly holds the standby tariff label and is
                            ' set back to the equipment id label two lines later.
                            m_lbl_controlIdEquipo = CType(m_fila.FindControl("lbl_valorStandBy"), Label)
                            Dim m_dbl_tarifaStandBy As Double = CDbl(m_lbl_controlIdEquipo.Text)
                            m_lbl_controlIdEquipo = CType(m_fila.FindControl("lbl_idEquipo"), Label)
                            m_lbl_controlPeriodo = CType(m_fila.FindControl("lbl_periodoAlquiler"), Label)


                            Dim m_dbl_total As Double = 0
                            Dim m_itemDocumento As doc_itemDocumento
                            Dim m_dbl_valorPeriodo As Double
                            m_dbl_valorPeriodo = m_dbl_valor
                            ' The item carries the rental period from lbl_periodoAlquiler and is
                            ' passed only to f_dbl_totalXPeriodo.
                            m_itemDocumento = New doc_itemDocumento(CInt(m_lbl_controlPeriodo.Text), 0)
                            ' The period total is computed from the unit value, the period, the
                            ' last invoice date up to the billing date, the standby quantity, the
                            ' equipment, the current reading and the row's hidden id.
                            m_dbl_total = f_dbl_totalXPeriodo(m_dbl_valorPeriodo, m_itemDocumento, m_dat_fechaUltimaFactura, m_fec_ultimaLectura.FechaSeleccionada, _
                                                       CDbl(m_txt_controlHorometro.Text), CInt(CType(m_fila.FindControl("lbl_idEquipo"), Label).Text), CDbl(CType(m_fila.FindControl("txt_horometro"), TextBox).Text), CInt(CType(m_fila.FindControl("hdd_id"), HiddenField).Value))

                            m_dbl_valorStandByFacturado += m_dbl_total
                            ' For example, a standby quantity of 3 at a tariff of 50 gives a
                            ' charge of 150.
                            Dim m_dbl_valorStandBy As Double = CDbl(m_txt_controlHorometro.Text) * m_dbl_tarifaStandBy
                            m_dbl_valorFacturadoPagoAlquiler += m_dbl_valorStandBy


                            ' Now the fine box. Its amount goes into the invoiced value and is
                            ' stored separately on the detail.
                            m_txt_controlHorometro = CType(m_fila.FindControl("txt_multa"), TextBox)
                            m_dbl_valorFacturadoPagoAlquiler += CDbl(m_txt_controlHorometro.Text)
                            m_equ_detallePago.a_bol_facturado = True
                            m_equ_detallePago.a_dat_fechaFin_ff = m_fec_ultimaLectura.FechaSeleccionada
                            m_equ_detallePago.a_dat_fechaInicial_ff = m_dat_fechaUltimaFactura

                            ' The detail value is the period total plus standby; the fine is kept
                            ' in a_dbl_valorMulta and is added back only for the document line.
                            m_equ_detallePago.a_dbl_valor = m_dbl_total + m_dbl_valorStandBy
                            m_equ_detallePago.a_dbl_valorMulta = CDbl(m_txt_controlHorometro.Text)
                            m_equ_detallePago.a_int_id_documento = m_int_idDocumento
                            m_equ_detallePago.a_int_id_equipo = CInt(m_lbl_controlIdEquipo.Text)
                            ' The equipment is loaded fresh, so its reading and last-reading date
                            ' start as stored values before the row overrides them.
                            m_equ_equipo = New equ_equipo(m_equ_detallePago.a_int_id_equipo, p_int_idUsuario)
                            m_txt_controlHorometro = CType(m_fila.FindControl("txt_horometro"), TextBox)
                            ' For a non-numeric reading the detail gets 0, while the equipment
                            ' keeps its stored reading.
                            If IsNumeric(m_txt_controlHorometro.Text) Then
                                m_equ_detallePago.a_dbl_horometro = CDbl(m_txt_controlHorometro.Text)
                                m_equ_equipo.a_dbl_horometroActual = m_equ_detallePago.a_dbl_horometro
                            Else
                                m_equ_detallePago.a_dbl_horometro = 0
                            End If

                            m_fec_ultimaLectura = CType(m_fila.FindControl("fec_ultimaLectura"), fechaAvanzada)
                            ' The equipment's last-reading date changes only when the row holds a
                            ' valid date.
                            If IsDate(m_fec_ultimaLectura.FechaSeleccionada) Then
                                '/// actualiza la fecha en el equipo
                                m_equ_equipo.a_dat_ultimaLectura_fh = m_fec_ultimaLectura.FechaSeleccionada
                            End If
                            Dim m_cat_equipo As cat_catalogo_equipo

                            '/// actualiza el equipo
                            Equipo.f_str_actualizarHorometro(m_equ_equipo.a_int_id, 0, m_equ_equipo.a_dbl_horometroActual,
                                    m_equ_equipo.a_dat_ultimaLectura_fh, p_int_idUsuario, enu_tipoTraza.alquiler, "", m_int_idDocumento, a_int_registro)

                            '/// asigna el detalle al pago
                            m_equ_detallePago.a_int_id_pagoAlquiler = m_equ_pagoAlquiler.a_int_id
                            ' The detail is saved only after it is linked to the payment and the
                            ' document.
                            m_equ_detallePago.a_str_detallePagoAlquiler = ""
                            m_str_error = m_str_error + m_equ_detallePago.f_strActualizar(Nothing)


                            ' Looks up the rental line of this equipment among the equipment
                            ' pending billing; only the first match is used.
                            m_dvw_equiposXfacturar.RowFilter = "id_equipo=" & m_equ_detallePago.a_int_id_equipo
                            If m_dvw_equiposXfacturar.Count >= 1 Then
                                Dim m_dtt_Alquileres As DataTable
                                m_dtt_Alquileres = m_dvw_equiposXfacturar.ToTable
                                '/// carga el detalle del alquiler
                                m_equ_detalleAlquiler = New equ_detalleAlquiler(CInt(m_dtt_Alquileres.Rows(0)("id")), p_int_idUsuario)
                                ' The fine billed now is taken off the rental line's pending fine,
                                ' but only when that fine is positive.
                                If m_equ_detalleAlquiler.a_dbl_valorMulta > 0 Then
                                    '/// se quita lo ingresado anteriormente
                                    m_equ_detalleAlquiler.a_dbl_valorMulta = m_equ_detalleAlquiler.a_dbl_valorMulta - m_equ_detallePago.a_dbl_valorMulta
                                End If
                                ' The end date of this billing becomes the rental line's last
                                ' invoice date, so the next billing starts from it.
                                m_equ_detalleAlquiler.a_dat_fechaUltimaFactura_fh = m_equ_detallePago.a_dat_fechaFin_ff
                                m_str_error += m_equ_detalleAlquiler.f_strActualizar(Nothing)


                                m_cat_equipo = New cat_catalogo_equipo(m_equ_equipo.a_int_id_catalogo_equipo, f_int_usuarioActual())
                                ' Adds a line to the new document valued at the detail value plus
                                ' fine. Its label is the resource text, a dash and the catalog
                                ' name, and it carries the row id, the reading, the period value
                                ' and the period start date.
                                m_str_error = m_str_error + Alquiler.f_str_insertarSerialADocumento(New equ_equipo(m_equ_detalleAlquiler.a_int_id_equipo, p_int_idUsuario),
                                                                                        m_int_idDocumento, _
                                                                                        m_equ_detallePago.a_dbl_valor + m_equ_detallePago.a_dbl_valorMulta,
                                                                                        m_equ_detallePago, _
                                                                                        f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoAlquiler") & " - " & m_cat_equipo.a_str_catalogo & " ", 0, CInt(CType(m_fila.FindControl("hdd_id"), HiddenField).Value), CDbl(m_txt_controlHorometro.Text),
                                                                                        CDbl(CType(m_fila.FindControl("txt_horometro"), TextBox).Text), m_dbl_valorPeriodo, m_dat_fechaUltimaFactura, p_int_idUsuario,
                                                                                        p_str_eid, p_str_uid)
                            Else
                                ' When no rental line matches, only this code is added; the detail
                                ' and equipment reading above are already saved.
                                m_str_error = m_str_error + "noActualizaDetalleAlquiler"
                            End If
                        End If
                    Next
                    ' The document is totaled once, after all its lines exist.
                    m_str_error = m_str_error + Documento.f_str_totalizarDocumento(m_int_idDocumento, True, p_str_eid, p_int_idUsuario)

                    '/// también hay que actualizar el pagoAlquiler
                    m_equ_pagoAlquiler.a_dbl_valorFacturado = m_dbl_valorFacturadoPagoAlquiler + m_dbl_valorStandByFacturado
                    '/// si el valor de recaudo es positivo se resta lo facturado
                    If m_equ_pagoAlquiler.a_dbl_valorPorCobrar > 0 Then
                        m_equ_pagoAlquiler.a_dbl_valorPorCobrar -= m_dbl_valorStandByFacturado
                        If m_equ_pagoAlquiler.a_dbl_valorPorCobrar < 0 Then m_equ_pagoAlquiler.a_dbl_valorPorCobrar = 0
                    End If
                    m_str_error = m_str_error + m_equ_pagoAlquiler.f_strActualizar(Nothing)
                Else
                    ' Tracks how much of the period totals has already been taken off the pending
                    ' balance, because here the payment is saved after every row.
                    Dim m_dbl_valorStandByDescontado As Double = 0
                    ' Per-rental mode: every row, checked or not, points the payment at its own
                    ' rental, saves it and reloads both views for that rental.
                    For Each m_fila As GridViewRow In p_grid.Rows

                        Dim m_lbl_idAlquiler As Label = CType(m_fila.FindControl("lbl_idAlquiler"), Label)
                        ' The payment's rental document changes row by row, so after the loop it
                        ' refers to the last row's rental.
                        m_equ_pagoAlquiler.a_int_id_documento_alquiler = CInt(m_lbl_idAlquiler.Text)
                        m_equ_pagoAlquiler.a_str_numeroFactura = Me.txt_numFactura.Text
                        m_equ_pagoAlquiler.a_str_pagoAlquiler = txt_numFactura.Text
                        m_str_error = m_str_error + m_equ_pagoAlquiler.f_strActualizar(Nothing)

                        '/// carga en memoria los equipos equipos por facturar que estan en la rejilla
                        Dim m_dvw_equiposXfacturar As New DataView(f_dtt_equiposXfacturar(CInt(m_lbl_idAlquiler.Text), p_int_idPago, p_str_eid))
                        '/// carga en memoria los detalles del pago
                        Dim m_dvw_detallesPagoAlquiler As New DataView(equ_detallePagoAlquiler.f_dttequ_detallePagoAlquileres("id_pagoalquiler=" & p_int_idPago, "", "id,id_equipo", p_str_eid))

                        ' Only checked rows are billed; unchecked rows still update and save the
                        ' payment below.
                        If CType(m_fila.FindControl("chb_seleccionar"), CheckBox).Checked Then
                            m_int_itemsSeleccionados = m_int_itemsSeleccionados + 1
                            If m_int_itemsSeleccionados = 1 Then
                                '/// crea el documento de alquiler
                                m_int_idDocumento = doc_Alquiler.f_int_crearPRE(m_doc_documento, p_int_idUsuario, bus_sucursal.ValorSeleccionado, p_str_eid, p_str_uid)
                            End If

                            m_lbl_controlIdEquipo = CType(m_fila.FindControl("lbl_idEquipo"), Label)
                            m_dvw_detallesPagoAlquiler.RowFilter = "id_equipo=" & m_lbl_controlIdEquipo.Text
                            If m_dvw_detallesPagoAlquiler.Count > 0 Then
                                m_equ_detallePago = New equ_detallePagoAlquiler(CInt(m_dvw_detallesPagoAlquiler(0).Item("id")), p_int_idUsuario)
                            Else
                                m_equ_detallePago = New equ_detallePagoAlquiler(p_int_idUsuario)
                            End If

                            m_txt_controlHorometro = CType(m_fila.FindControl("txt_valor"), TextBox)
                            Dim m_dbl_valor As Double = CDbl(m_txt_controlHorometro.Text)

                            m_txt_controlHorometro = CType(m_fila.FindControl("txt_standBy"), TextBox)
                            m_fec_ultimaLectura = CType(m_fila.FindControl("fec_fechaFacturar"), fechaAvanzada)
                            Dim m_dat_fechaUltimaFactura As Date = (CType(m_fila.FindControl("fec_fechaUltimaFactura"), fechaAvanzada)).FechaSeleccionada
                            m_lbl_controlIdEquipo = CType(m_fila.FindControl("lbl_valorStandBy"), Label)
                            Dim m_dbl_tarifaStandBy As Double = CDbl(m_lbl_controlIdEquipo.Text)
                            m_lbl_controlIdEquipo = CType(m_fila.FindControl("lbl_idEquipo"), Label)
                            m_lbl_controlPeriodo = CType(m_fila.FindControl("lbl_periodoAlquiler"), Label)


                            Dim m_dbl_total As Double = 0
                            Dim m_itemDocumento As doc_itemDocumento
                            Dim m_dbl_valorPeriodo As Double
                            m_dbl_valorPeriodo = m_dbl_valor
                            m_itemDocumento = New doc_itemDocumento(CInt(m_lbl_controlPeriodo.Text), 0)
                            m_dbl_total = f_dbl_totalXPeriodo(m_dbl_valorPeriodo, m_itemDocumento, m_dat_fechaUltimaFactura, m_fec_ultimaLectura.FechaSeleccionada, _
                                                       CDbl(m_txt_controlHorometro.Text), CInt(CType(m_fila.FindControl("lbl_idEquipo"), Label).Text), CDbl(CType(m_fila.FindControl("txt_horometro"), TextBox).Text), CInt(CType(m_fila.FindControl("hdd_id"), HiddenField).Value))

                            m_dbl_valorStandByFacturado += m_dbl_total
                            Dim m_dbl_valorStandBy As Double = CDbl(m_txt_controlHorometro.Text) * m_dbl_tarifaStandBy
                            m_dbl_valorFacturadoPagoAlquiler += m_dbl_valorStandBy


                            m_txt_controlHorometro = CType(m_fila.FindControl("txt_multa"), TextBox)
                            m_dbl_valorFacturadoPagoAlquiler += CDbl(m_txt_controlHorometro.Text)
                            m_equ_detallePago.a_bol_facturado = True
                            m_equ_detallePago.a_dat_fechaFin_ff = m_fec_ultimaLectura.FechaSeleccionada
                            m_equ_detallePago.a_dat_fechaInicial_ff = m_dat_fechaUltimaFactura

                            m_equ_detallePago.a_dbl_valor = m_dbl_total + m_dbl_valorStandBy
                            m_equ_detallePago.a_dbl_valorMulta = CDbl(m_txt_controlHorometro.Text)
                            m_equ_detallePago.a_int_id_documento = m_int_idDocumento
                            m_equ_detallePago.a_int_id_equipo = CInt(m_lbl_controlIdEquipo.Text)
                            m_equ_equipo = New equ_equipo(m_equ_detallePago.a_int_id_equipo, p_int_idUsuario)
                            m_txt_controlHorometro = CType(m_fila.FindControl("txt_horometro"), TextBox)
                            If IsNumeric(m_txt_controlHorometro.Text) Then
                                m_equ_detallePago.a_dbl_horometro = CDbl(m_txt_controlHorometro.Text)
                                m_equ_equipo.a_dbl_horometroActual = m_equ_detallePago.a_dbl_horometro
                            Else
                                m_equ_detallePago.a_dbl_horometro = 0
                            End If

                            m_fec_ultimaLectura = CType(m_fila.FindControl("fec_ultimaLectura"), fechaAvanzada)
                            If IsDate(m_fec_ultimaLectura.FechaSeleccionada) Then
                                '/// actualiza la fecha en el equipo
                                m_equ_equipo.a_dat_ultimaLectura_fh = m_fec_ultimaLectura.FechaSeleccionada
                            End If
                            Dim m_cat_equipo As cat_catalogo_equipo

                            '/// actualiza el equipo
                            Equipo.f_str_actualizarHorometro(m_equ_equipo.a_int_id, 0, m_equ_equipo.a_dbl_horometroActual,
                                    m_equ_equipo.a_dat_ultimaLectura_fh, p_int_idUsuario, enu_tipoTraza.alquiler, "", m_int_idDocumento, a_int_registro)

                            '/// asigna el detalle al pago
                            m_equ_detallePago.a_int_id_pagoAlquiler = m_equ_pagoAlquiler.a_int_id
                            m_equ_detallePago.a_str_detallePagoAlquiler = ""
                            m_str_error = m_str_error + m_equ_detallePago.f_strActualizar(Nothing)


                            m_dvw_equiposXfacturar.RowFilter = "id_equipo=" & m_equ_detallePago.a_int_id_equipo
                            If m_dvw_equiposXfacturar.Count >= 1 Then
                                Dim m_dtt_Alquileres As DataTable
                                m_dtt_Alquileres = m_dvw_equiposXfacturar.ToTable
                                '/// carga el detalle del alquiler
                                m_equ_detalleAlquiler = New equ_detalleAlquiler(CInt(m_dtt_Alquileres.Rows(0)("id")), p_int_idUsuario)
                                If m_equ_detalleAlquiler.a_dbl_valorMulta > 0 Then
                                    '/// se quita lo ingresado anteriormente
                                    m_equ_detalleAlquiler.a_dbl_valorMulta = m_equ_detalleAlquiler.a_dbl_valorMulta - m_equ_detallePago.a_dbl_valorMulta
                                End If
                                m_equ_detalleAlquiler.a_dat_fechaUltimaFactura_fh = m_equ_detallePago.a_dat_fechaFin_ff
                                m_str_error += m_equ_detalleAlquiler.f_strActualizar(Nothing)


                                m_cat_equipo = New cat_catalogo_equipo(m_equ_equipo.a_int_id_catalogo_equipo, f_int_usuarioActual())
                                m_str_error = m_str_error + Alquiler.f_str_insertarSerialADocumento(New equ_equipo(m_equ_detalleAlquiler.a_int_id_equipo, p_int_idUsuario),
                                                                                        m_int_idDocumento, _
                                                                                        m_equ_detallePago.a_dbl_valor + m_equ_detallePago.a_dbl_valorMulta,
                                                                                        m_equ_detallePago, _
                                                                                        f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoAlquiler") & " - " & m_cat_equipo.a_str_catalogo & " ", 0, CInt(CType(m_fila.FindControl("hdd_id"), HiddenField).Value), CDbl(m_txt_controlHorometro.Text),
                                                                                        CDbl(CType(m_fila.FindControl("txt_horometro"), TextBox).Text), m_dbl_valorPeriodo, m_dat_fechaUltimaFactura, p_int_idUsuario,
                                                                                        p_str_eid, p_str_uid)
                            Else
                                m_str_error = m_str_error + "noActualizaDetalleAlquiler"
                            End If
                        End If

                        '/// también hay que actualizar el pagoAlquiler
                        m_equ_pagoAlquiler.a_dbl_valorFacturado = m_dbl_valorFacturadoPagoAlquiler + m_dbl_valorStandByFacturado
                        '/// si el valor de recaudo es positivo se resta lo facturado
                        If m_equ_pagoAlquiler.a_dbl_valorPorCobrar > 0 Then
                            ' Only the increase since the last save is subtracted. Example: after
                            ' row one the totals are 600, so 600 is subtracted; if row two adds
                            ' 300, the totals are 900 and 900 minus 600 gives 300 more.
                            m_equ_pagoAlquiler.a_dbl_valorPorCobrar -= m_dbl_valorStandByFacturado - m_dbl_valorStandByDescontado
                            If m_equ_pagoAlquiler.a_dbl_valorPorCobrar < 0 Then m_equ_pagoAlquiler.a_dbl_valorPorCobrar = 0
                        End If
                        ' Remembers the cumulative totals so the next row subtracts only its own
                        ' share.
                        m_dbl_valorStandByDescontado = m_dbl_valorStandByFacturado
                        m_str_error = m_str_error + m_equ_pagoAlquiler.f_strActualizar(Nothing)

                    Next
                    ' All checked rows share the one document created on the first checked row,
                    ' which is totaled here.
                    m_str_error = m_str_error + Documento.f_str_totalizarDocumento(m_int_idDocumento, True, p_str_eid, p_int_idUsuario)
                End If
                '/// agrega los elementos del documento alquiler
                If m_str_error = "" Then m_str_error = f_str_agregarElementosPRE(m_int_idDocumento)

                ' With no errors, the document id replaces the empty string as the return value.
                If m_str_error = "" Then m_str_error = CStr(m_int_idDocumento)
            End If

            Return m_str_error
        End Function


        '/// carga la factura de los elementos y los detalles si esta creada
        Private Sub s_cargarFactura()
            ' Reads the general decimals setting for the current company into m_int_decimales
            ' before any grid is bound.
            m_int_decimales = CInt(Aplicacion.f_str_parametroGeneral(CType(enu_config.decimales, enu_config).ToString, "general", f_str_empresaActual("gen_config")))
            ' Keeps the later CDbl conversion of the selected value from failing on an empty
            ' string.
            If Me.rbl_alquiler.SelectedValue = "" Then
                Me.rbl_alquiler.SelectedValue = 0
            End If
            ' Without a payment, the serialized, non-serialized and event grids are bound; with
            ' one, a single grid is bound from that payment.
            If a_int_pagoAlquiler = 0 Then
                s_enlazarGrilla()
                s_enlazarGrillaNoserializados()
                s_enlazarGrillaEventos()
            Else
                s_enlazarGrillaDesdePago(a_int_pagoAlquiler)
            End If
            ' The invoice inputs are prepared only when a document is being edited.
            If a_int_registro > 0 Then
                ' Today's date is the default only when the field is empty, so a date entered on
                ' postback is kept.
                If Me.fec_fechaFactura.Texto = "" Then
                    Me.fec_fechaFactura.FechaSeleccionada = Now
                End If
                ' The value box accepts the culture's currency decimal separator.
                ftb_valorF.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

                ' When the separator is a comma, a keypress script is attached to the value box
                ' and given the separator.
                If ftb_valorF.ValidChars = "," Then
                    txt_valorFactura.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
                End If
            End If
            s_inicializarControles()
        End Sub

        ''' <summary>
        ''' Shows the extra-items panel with the items of the edited document and of the rentals
        ''' chosen in bus_alquiler.
        ''' </summary>
        Private Sub s_cargarElementosCOT()
            pnl_elementos.Visible = True
            pnl_elementos.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas", "elementosAdicional")
            Dim m_str_documentos As String = CStr(a_int_registro)
            If (bus_alquiler.ValorSeleccionado <> "") Then
                ' Entries that are not integers are skipped. For example, "12, x, 15" with
                ' document 7 gives "7,12,15", which is spliced into the query.
                For Each m_str_idAlquiler As String In bus_alquiler.ValorSeleccionado.Split(","c)
                    Dim m_int_idAlquiler As Integer
                    If Integer.TryParse(m_str_idAlquiler.Trim(), m_int_idAlquiler) Then
                        m_str_documentos = m_str_documentos + "," + CStr(m_int_idAlquiler)
                    End If
                Next
            End If
            ' Selects active items with a catalog in the listed documents, leaving out items
            ' linked by an active tariff to rental lines of those documents. The columns are
            ' aliased to the names the grid binds.
            Dim m_dttElementosMasInstalacion As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("active= 1 and id_documento>0 and id not in( " +
                                                                                                        "select tarifas.id_itemdocumento from [alq_tarifa] tarifas inner join equ_detallealquiler detalle " +
                                                                                                        "on detalle.id=tarifas.id_detallealquiler where tarifas.active=1 and detalle.[id_documento.alquiler] in(" + m_str_documentos + ") )" +
                                                                                                        " and id_catalogo>0" +
                                                                                                        " and id_documento in(" + m_str_documentos + ")",
                                                                        "", " id as 'id_item',itemDocumento as 'item',valorunitarioplaneado as 'total', id_catalogo, cantidadplaneado as 'cantidad', cantidadEjecutado as 'cantidadfacturado',porcdto,porciva,totalejecutado as totaleje", f_str_empresaActual)
            For Each m_fila As DataRow In m_dttElementosMasInstalacion.Rows

                ' Rounds each planned unit price in the table to a_int_decimalesPrecio before
                ' binding.
                m_fila("total") = Math.Round(m_fila("total"), a_int_decimalesPrecio)

            Next


            '/// revisa cada columna del grid y la traduce
            Dim m_str_valores() As String

            ' A header written as "file,key" is replaced by that resource text; headers without a
            ' comma stay as they are.
            For Each m_col As DataControlField In grd_otros.Columns
                If m_col.HeaderText.Contains(",") Then
                    m_str_valores = m_col.HeaderText.Split(",")
                    m_col.HeaderText = f_str_textoDesdeArchivoRecurso(m_str_valores(0), m_str_valores(1))
                End If
            Next

            ' The grid is bound only when rows exist, so an empty result leaves any earlier
            ' binding on the page.
            If Not m_dttElementosMasInstalacion Is Nothing Then
                If m_dttElementosMasInstalacion.Rows.Count > 0 Then
                    grd_otros.DataSource = m_dttElementosMasInstalacion
                    grd_otros.DataBind()
                    If grd_otros.Rows.Count > 0 Then
                        ' The header checkbox calls s_checkTodoEquipo with the grid's client id
                        ' and row count, and starts unchecked.
                        CType(grd_otros.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," & grd_otros.ClientID & "," & grd_otros.Rows.Count & ");"
                        CType(grd_otros.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False
                    End If
                End If
            End If

        End Sub
#End Region

#End Region


    End Class

End Namespace
