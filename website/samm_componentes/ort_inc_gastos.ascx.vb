' Manages the expense record linked to a technical report, and that expense's detail lines, inside
' a user control. s_enlazar is the entry point: it stores the report id in ViewState, limits the
' expense picker to the report's linked expense or to open expenses of the report's technicians,
' and binds the grid. Picking a catalog item in bus_otro either creates the expense, linking it to
' the report and its OTs, or adds detail lines to it. The grid lets the user edit, save and
' deactivate lines, and the approve button opens a legalization popup whose acceptance locks the
' controls. m_obj_reporte is not kept between postbacks, so each handler rebuilds it from the
' stored report id.
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web.web
Imports samm_logica
Imports capadatos.samm_datos

Namespace samm_componentes
    Partial Public Class controles_ort_inc_gastos
        Inherits samm_web.formularioASCX
#Region "Variables"

        ''' <summary>
        ''' Report built from the stored report id; it lives only for one request, so handlers check
        ''' it for Nothing and build it again before use.
        ''' </summary>
        Private m_obj_reporte As ort_reporteTecnico

#End Region


#Region "Propiedades"

        ''' <summary>
        ''' Report id kept in ViewState so it survives postbacks; before s_enlazar sets it, the
        ''' missing entry converts to 0.
        ''' </summary>
        Public Property a_int_idReporte As Integer
            Get
                Return (ViewState("a_int_idReporte"))
            End Get
            Set(value As Integer)
                ViewState("a_int_idReporte") = value
            End Set
        End Property

        ''' <summary>
        ''' State code of the report's linked expense, set by s_enlazar only when the report already
        ''' has an expense; RowDataBound hides the row buttons when it is "CER".
        ''' </summary>
        Public Property m_str_estadoGasto As String
            Get
                Return ViewState("m_str_estadoGasto")
            End Get
            Set(value As String)
                ViewState("m_str_estadoGasto") = value
            End Set
        End Property

#End Region

#Region "Eventos"

        ''' <summary>
        ''' Runs when a catalog item is picked, in one of three cases. An expense chosen in
        ''' bus_gasto gets the new lines. With none chosen and no expense on the report,
        ''' s_guardarTabGasto creates the expense first. Otherwise the lines go to the report's
        ''' expense. The report's OT list is passed along so each new line is tied to those OTs.
        ''' </summary>
        Protected Sub bus_otro_seleccionar(sender As Object, e As EventArgs) Handles bus_otro.seleccionar
            If m_obj_reporte Is Nothing Then
                m_obj_reporte = New ort_reporteTecnico(a_int_idReporte, f_int_usuarioActual)

            End If
            If (bus_gasto.ValorSeleccionado > 0) Then
                s_crearDetalleGasto(bus_gasto.ValorSeleccionado, bus_otro.ValorSeleccionado, Reporte.f_str_OTsPorReporte(a_int_idReporte, f_str_empresaActual))

            ElseIf m_obj_reporte.a_int_id_gasto = 0 Then
                s_guardarTabGasto()

            Else
                s_crearDetalleGasto(m_obj_reporte.a_int_id_gasto, bus_otro.ValorSeleccionado, Reporte.f_str_OTsPorReporte(a_int_idReporte, f_str_empresaActual))

            End If
            ' Rebinding reloads the grid and resets the catalog picker to -1.
            s_enlazarControlesGasto()
        End Sub
        ''' <summary>
        ''' Opens the legalization popup for the chosen expense or, with nothing chosen, for the
        ''' expense of a new ort_reporteTecnico built from the stored report id.
        ''' </summary>
        Protected Sub bti_aprobar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aprobar.Click
            popupInterno1.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas_gas", "pop_legalizar")

            popupInterno1.a_str_control = "gas/pop_legalizar.ascx"
            popupInterno1.a_bol_mostrarSAMM = True

            If bus_gasto.ValorSeleccionado > 0 Then
                popupInterno1.a_str_parametro = bus_gasto.ValorSeleccionado

            Else
                popupInterno1.a_str_parametro = New capadatos.samm_datos.ort_reporteTecnico(Me.a_int_idReporte, f_int_usuarioActual()).a_int_id_gasto

            End If
            popupInterno1.a_bol_visible = True

        End Sub
        ''' <summary>
        ''' Hands the inner popup to the base class during Init, before any event handler of the
        ''' request runs.
        ''' </summary>
        Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
            Me.popup = Me.popupInterno1

        End Sub
        ''' <summary>
        ''' Only the "legalizar" command locks the control. It hides the catalog picker and approve
        ''' button, disables saving, and disables the edit and delete buttons of each grid row.
        ''' Other commands leave everything as it was.
        ''' </summary>
        Protected Sub popupInterno1_aceptar(sender As Object, e As EventArgs) Handles popupInterno1.aceptar

            If CType(e, CommandEventArgs).CommandName = "legalizar" Then
                lbl_otro.Visible = False
                bus_otro.Visible = False
                bti_aprobar.Visible = False
                bti_guardarGasto.Enabled = False
                For Each row As GridViewRow In grd_detalleGasto.Rows
                    CType(row.FindControl("imbDetalle"), ImageButton).Enabled = False

                    CType(row.FindControl("imbEliminar"), ImageButton).Enabled = False
                Next

            End If
        End Sub
#End Region

#Region "Métodos públicos"

        ''' <summary>
        ''' Entry point, called with the report id. The id must be stored first, because every later
        ''' query and handler reads a_int_idReporte.
        ''' </summary>
        Public Sub s_enlazar(p_id As Integer)
            Dim m_obj_gasto As gas_gasto
            Perfil.f_int_terceroAutenticado(f_int_usuarioActual(), f_str_empresaActual())
            Dim m_dtt_tecnicosRep As DataTable

            a_int_idReporte = p_id

            ' Distinct technicians programmed on the report; their ids limit the expense picker
            ' and their count decides whether the picker is shown.
            m_dtt_tecnicosRep = ort_programacion.f_dttort_programaciones("id_reportetecnico=" & a_int_idReporte, "id_usuario", "distinct id_usuario", "")

            ' Picker filters are set only when the report object was not already built in this
            ' request.
            If m_obj_reporte Is Nothing Then
                m_obj_reporte = New ort_reporteTecnico(a_int_idReporte, f_int_usuarioActual)
                'VALIDACION PARA TECNICOS DEL REPORTE
                If m_obj_reporte.a_int_id_gasto = 0 Then
                    ' With no linked expense, only expenses in state NUE or APR requested by one
                    ' of the report's technicians are offered; for example, technicians 4 and 7
                    ' give "id_usuario_solicitante in ( 4,7)".
                    bus_gasto.a_str_filtros = "doc_estadotipodocumento_estadotipodocumento_codigo in('NUE','APR') and id_usuario_solicitante in ( " & Miscelanea.f_str_campoToComas(m_dtt_tecnicosRep, "id_usuario", ",") & ")"
                Else
                    ' With a linked expense the picker offers only that expense, and its state
                    ' code is saved for RowDataBound.
                    bus_gasto.a_str_filtros = "id=" & m_obj_reporte.a_int_id_gasto
                    m_str_estadoGasto = (New doc_estadoTipoDocumento(New capadatos.samm_datos.gas_gasto(m_obj_reporte.a_int_id_gasto, -1).a_int_id_estadoTipoDocumento, -1).a_str_estadoTipoDocumento_codigo)

                End If
                bus_gasto.a_str_camposDrop = "gasto,fecha_ff,valor"

                bus_gasto.s_enlazar()
            End If

            s_inicializarControles()

            lbl_mensajeGasto2.Visible = False

            ' When the report has no expense this object is built with id 0, and its id is what
            ' the picker is preselected with below.
            m_obj_gasto = New gas_gasto(m_obj_reporte.a_int_id_gasto, f_int_usuarioActual)


            ' Both branches preselect the report's expense; the picker and its label are shown
            ' only when exactly one technician is programmed.
            If m_dtt_tecnicosRep.Rows.Count = 1 Then
                bus_gasto.ValorSeleccionado = m_obj_gasto.a_int_id
                bus_gasto.Visible = True
                lbl_gasto.Visible = True
            Else
                bus_gasto.ValorSeleccionado = m_obj_gasto.a_int_id
                lbl_gasto.Visible = False
                bus_gasto.Visible = False

            End If

            s_enlazarControlesGasto()

            'READONLY CONTROLES
            If Not m_obj_reporte Is Nothing Then
                ' Sets enabled states from the report's reporting rule and the role's permission;
                ' the visibility set above stays as it is.
                s_cambiarestadoControlesGastos(m_obj_reporte.a_int_id)

            End If
        End Sub


#End Region

#Region "Métodos privados"

        ''' <summary>
        ''' Sets visibility from the expense in view: the one chosen in bus_gasto, else the report's
        ''' linked one. Editing controls are hidden for a closed ("CER") expense. The grid loads
        ''' only after visibility is set, because s_cargarDetalleGasto reads bti_aprobar.Visible.
        ''' </summary>
        Private Sub s_enlazarControlesGasto()
            Dim m_obj_gas_gasto As gas_gasto

            If bus_gasto.ValorSeleccionado > 0 Then
                grd_detalleGasto.Visible = True
                bti_aprobar.Visible = True
                bti_guardarGasto.Visible = True
                bus_otro.Visible = True

                If bus_gasto.ValorSeleccionado > 0 Then
                    m_obj_gas_gasto = New gas_gasto(bus_gasto.ValorSeleccionado, f_int_usuarioActual)
                    ' Compares state ids, using the id that Documento.f_int_estadoDocumento
                    ' returns for code "CER" in the current company's state table.
                    If m_obj_gas_gasto.a_int_id_estadoTipoDocumento = Documento.f_int_estadoDocumento("CER", 0, f_str_empresaActual("doc_estadoTipoDocumento")) Then
                        bti_aprobar.Visible = False
                        bti_guardarGasto.Visible = False
                        bus_otro.Visible = False
                    End If

                    lbl_gasto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_gasto") & ": " & m_obj_gas_gasto.a_int_numero

                End If
                s_cargarDetalleGasto(bus_gasto.ValorSeleccionado)

            Else

                'VALIDACION PARA TECNICOS DEL REPORTE
                If m_obj_reporte.a_int_id_gasto = 0 Then
                    bti_aprobar.Visible = False
                    lbl_gasto.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gas", "noGasto")
                    grd_detalleGasto.Visible = False
                Else
                    m_obj_gas_gasto = New gas_gasto(m_obj_reporte.a_int_id_gasto, f_int_usuarioActual)
                    lbl_gasto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_gasto") & ": " & m_obj_gas_gasto.a_int_numero
                    ' States are compared by id, so any state id above that of "NUE" hides
                    ' editing; the "CER" branch is reached only when the CER id is not above the
                    ' NUE id.
                    If m_obj_gas_gasto.a_int_id_estadoTipoDocumento > Documento.f_int_estadoDocumento("NUE", 0, f_str_empresaActual("doc_estadoTipoDocumento")) Then
                        bti_aprobar.Visible = False
                        bti_guardarGasto.Visible = False
                        bus_otro.Visible = False
                    ElseIf m_obj_gas_gasto.a_int_id_estadoTipoDocumento = Documento.f_int_estadoDocumento("CER", 0, f_str_empresaActual("doc_estadoTipoDocumento")) Then
                        bti_aprobar.Visible = False
                        bti_guardarGasto.Visible = False
                        bus_otro.Visible = False
                    Else
                        bti_aprobar.Visible = True
                        bti_guardarGasto.Visible = True
                        bus_otro.Visible = True
                    End If


                    s_cargarDetalleGasto(m_obj_gas_gasto.a_int_id)
                    grd_detalleGasto.Visible = True


                End If

            End If
            ' Reset on every path, after the caller has already created the lines for the picked
            ' item.
            bus_otro.ValorSeleccionado = -1
            bus_otro.s_enlazar()
            bus_subtipo.s_enlazar()
        End Sub

        ''' <summary>
        ''' p_str_gasto is placed inside an "in (...)" clause, so it can be a single id or a comma
        ''' list.
        ''' </summary>
        Private Sub s_cargarDetalleGasto(p_str_gasto As String)
            Dim m_dtt_detalleGasto As DataTable
            m_dtt_detalleGasto = gas_detalleGasto.f_dttgas_detalleGastos("id_gasto in( " & p_str_gasto & ")", "", "id,detalleGasto as detalle,cat_catalogo_catalogo as catalogo,valor,cantidad,cat_catalogo_codigoInventario as codigoInventario", f_str_empresaActual("gas_detalleGasto"))

            grd_detalleGasto.DataSource = m_dtt_detalleGasto
            grd_detalleGasto.DataBind()
            ' Counts active lines per catalog item; any item that appears more than once on the
            ' expense shows the dupligasto warning. For example, two active lines with id_catalogo
            ' 5 give one row here.
            Dim m_tbl_detalleGasto As DataTable = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando(" SELECT id_catalogo, count(*) FROM gas_detalleGasto where id_gasto in (" & p_str_gasto & ") and active=1 GROUP BY id_catalogo HAVING COUNT(*)>1")

            If m_tbl_detalleGasto.Rows.Count > 0 Then
                Me.lbl_mensajeGasto2.Visible = True
                Me.lbl_mensajeGasto2.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gas", "dupligasto")

            End If
            ' The last two grid columns appear only while approving is possible, so callers set
            ' bti_aprobar.Visible before loading the grid.
            If bti_aprobar.Visible Then
                grd_detalleGasto.Columns(grd_detalleGasto.Columns.Count - 1).Visible = True
                grd_detalleGasto.Columns(grd_detalleGasto.Columns.Count - 2).Visible = True
            Else
                grd_detalleGasto.Columns(grd_detalleGasto.Columns.Count - 1).Visible = False
                grd_detalleGasto.Columns(grd_detalleGasto.Columns.Count - 2).Visible = False
            End If

            ' Checked after the column step, so an expense with no lines hides the approve button
            ' but keeps the columns chosen above.
            If m_dtt_detalleGasto.Rows.Count = 0 Then
                bti_aprobar.Visible = False
            End If

        End Sub


        Private Sub s_inicializarControles()
            Me.lbl_otro.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo")
            Me.lbl_subtipo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_subtipocatalogo_subtipocatalogo")
            Me.bti_aprobar.ToolTip = f_str_textoDesdeArchivoRecurso("res_etiquetas_gas", "pop_legalizar")
            Me.lbl_gastos.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_gasto")

            ' Subtype picker limited to catalog type 6, the same type used by
            ' bus_subtipo_seleccionar and by the valuation rule in s_crearDetalleGasto.
            bus_subtipo.a_str_filtroTemporal = "id_tipoCatalogo=" & 6

        End Sub

        ''' <summary>
        ''' Creates the expense with the picked catalog item when the report has none; otherwise
        ''' saves the grid edits.
        ''' </summary>
        Private Sub s_guardarTabGasto()
            If m_obj_reporte.a_int_id_gasto = 0 Then
                s_crearGasto(bus_otro.ValorSeleccionado)
            Else
                s_guardarDetalleGasto()
            End If
        End Sub

        ''' <summary>
        ''' Builds the expense from the report's first programming row, so at least one row must
        ''' exist or Rows(0) fails. That row's OT gives the name: prefix A, number 15 and text B
        ''' give "A - 15  B". The row's date and technician become the expense date and requester.
        ''' </summary>
        Private Sub s_crearGasto(p_str_gastos As String)
            Dim m_obj_gasto As New gas_gasto(f_int_usuarioActual)

            Dim m_dtt_ot As DataTable
            m_dtt_ot = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & a_int_idReporte, "", "[id_documento.ot] as ot, desde_fh as fecha,id_usuario", f_str_empresaActual())

            Dim m_obj_docot As doc_documento_ot = New doc_documento_ot(CInt(m_dtt_ot.Rows(0).Item("ot")), f_int_usuarioActual)
            m_obj_gasto.a_str_gasto = m_obj_docot.a_str_prefijo & " - " & m_obj_docot.a_int_documento_numero & "  " & m_obj_docot.a_str_documento_ot
            m_obj_gasto.a_dat_fecha_ff = m_dtt_ot.Rows(0).Item("fecha")
            ' Expense type 2, state NUE, the company's next expense number, and the report's
            ' trabajos text as the concept.
            m_obj_gasto.a_int_id_tipogasto = 2
            m_obj_gasto.a_int_id_estadoTipoDocumento = Documento.f_int_estadoDocumento("NUE", 0, f_str_empresaActual("doc_estadoTipoDocumento"))
            m_obj_gasto.a_int_id_usuario_solicitante = m_dtt_ot.Rows(0).Item("id_usuario")
            m_obj_gasto.a_int_numero = Gasto.f_int_siguenteGasto(f_str_empresaActual("gas_gasto"))
            m_obj_gasto.a_str_concepto = m_obj_reporte.a_str_trabajos
            m_obj_gasto.a_bol_consignado = False
            ' After the insert, a_int_id is stored on the report and the report is saved, so later
            ' requests reach this expense through the report.
            m_obj_gasto.f_strInsertar(f_str_licencia(True), f_str_empresaActual("gas_gasto"), Nothing)

            m_obj_reporte.a_int_id_gasto = m_obj_gasto.a_int_id
            m_obj_reporte.f_strActualizar(Nothing)

            ' The first line is created right away from the picked item; selecting the new expense
            ' in bus_gasto makes the caller's rebind show it.
            s_crearDetalleGasto(m_obj_gasto.a_int_id, p_str_gastos, Reporte.f_str_OTsPorReporte(a_int_idReporte, f_str_empresaActual))
            bus_gasto.ValorSeleccionado = m_obj_gasto.a_int_id

        End Sub

        ''' <summary>
        ''' Creates one line per catalog id per numeric expense id, and both arguments are comma
        ''' lists. For example, catalogs "5,9" with expense "12" give two lines on expense 12.
        ''' Non-numeric expense pieces are skipped, and an empty catalog list creates nothing.
        ''' </summary>
        Private Sub s_crearDetalleGasto(p_str_idGasto As String, p_str_detalleGastos As String, p_str_ots As String)
            Dim m_str_idDocumentoOT As String = ""
            Dim m_obj_catalogo As cat_catalogo
            Dim m_obj_detalleGasto As gas_detalleGasto
            Dim m_bol_crea_detalle As Boolean = True
            Dim m_dtt_tecnicoProgramado As DataTable

            ' Programming rows ordered by desde_fh, so the earliest date becomes every line's
            ' date; at least one row is required.
            m_dtt_tecnicoProgramado = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & a_int_idReporte, "desde_fh", "desde_fh as fecha", f_str_empresaActual())

            If p_str_detalleGastos <> "" Then
                For Each m_str_catalogo As String In p_str_detalleGastos.Split(",")

                    For Each m_str_idGasto As String In p_str_idGasto.Split(",")

                        If Miscelanea.EsNumero(m_str_idGasto) Then
                            m_bol_crea_detalle = True

                            'VALIDAR SI EL GASTO YA TIENE EL MISMO CATALOGO
                            If (gas_detalleGasto.f_dttgas_detalleGastos("id_gasto in (" & m_str_idGasto & ") and id_catalogo=" & CInt(m_str_catalogo), "", "id", f_str_empresaActual)).Rows.Count > 0 Then
                                m_bol_crea_detalle = True
                            End If

                            If m_bol_crea_detalle Then
                                m_obj_detalleGasto = New gas_detalleGasto(f_int_usuarioActual)
                                m_obj_catalogo = New cat_catalogo(CInt(m_str_catalogo), f_int_usuarioActual)
                                m_obj_detalleGasto.a_dat_fecha_ff = m_dtt_tecnicoProgramado.Rows(0).Item("fecha")
                                m_obj_detalleGasto.a_int_id_catalogo = CInt(m_str_catalogo)
                                m_obj_detalleGasto.a_int_id_gasto = CInt(m_str_idGasto)
                                m_obj_detalleGasto.a_dbl_cantidad = 1

                                'VALOR DETALLE
                                If m_obj_catalogo.a_int_id_tipoCatalogo() = 6 Then
                                    m_obj_detalleGasto.a_dbl_valor = New cat_catalogo_otro(m_obj_catalogo.a_int_id, f_int_usuarioActual).a_dbl_costo

                                Else
                                    m_obj_detalleGasto.a_dbl_valor = m_obj_catalogo.a_dbl_precioVenta

                                End If
                                m_obj_detalleGasto.a_str_detalleGasto = m_obj_catalogo.a_str_catalogo

                                m_obj_detalleGasto.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
                                ' The OT links via gas_documento_ot_detalleGasto are written for
                                ' the first line inserted in this call. Later lines get them only
                                ' if that call returned an empty string. The approve button is
                                ' shown once a line exists.
                                If m_str_idDocumentoOT = "" Then
                                    m_str_idDocumentoOT = (New gas_documento_ot_detalleGasto(f_int_usuarioActual)).f_str_actualizarXdetalleGasto(Miscelanea.f_intV_crearLista(p_str_ots), m_obj_detalleGasto.a_int_id, f_str_empresaActual, f_str_licencia(True))
                                    bti_aprobar.Visible = True


                                End If
                            Else
                                lbl_mensajeGasto.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gas", "yaexistegasto")
                            End If
                        End If
                    Next
                Next

            End If

        End Sub

        ''' <summary>
        ''' Saves the grid edits to each line, first relinking the report to the expense chosen in
        ''' bus_gasto when it differs. Does nothing when no expense is chosen.
        ''' </summary>
        Private Sub s_guardarDetalleGasto()
            Dim m_lbl_id_detalleGasto As Label
            Dim m_txt_detalle As TextBox
            Dim m_obj_detalleGasto As gas_detalleGasto
            If m_obj_reporte Is Nothing And a_int_idReporte > 0 Then
                m_obj_reporte = New ort_reporteTecnico(a_int_idReporte, f_int_usuarioActual)
            End If

            If Not m_obj_reporte Is Nothing AndAlso bus_gasto.ValorSeleccionado > 0 Then
                If bus_gasto.ValorSeleccionado <> m_obj_reporte.a_int_id_gasto Then
                    m_obj_reporte.a_int_id_gasto = bus_gasto.ValorSeleccionado
                    m_obj_reporte.f_strActualizar(Nothing)
                End If
                'validar gasto
                Dim m_obj_gasto As New Gasto

                ' Each row carries its line id in lbl_id. The description is always overwritten,
                ' while a non-numeric value or quantity leaves the stored number unchanged.
                For Each m_gr_detalleGasto As GridViewRow In grd_detalleGasto.Rows

                    m_lbl_id_detalleGasto = CType(m_gr_detalleGasto.FindControl("lbl_id"), Label)
                    m_obj_detalleGasto = New gas_detalleGasto(CInt(m_lbl_id_detalleGasto.Text), f_int_usuarioActual)
                    m_txt_detalle = CType(m_gr_detalleGasto.FindControl("txt_detalle"), TextBox)
                    m_obj_detalleGasto.a_str_detalleGasto = m_txt_detalle.Text
                    m_txt_detalle = CType(m_gr_detalleGasto.FindControl("txt_valor"), TextBox)
                    If IsNumeric(m_txt_detalle.Text) Then

                        m_obj_detalleGasto.a_dbl_valor = CDbl(m_txt_detalle.Text)
                    End If
                    m_txt_detalle = CType(m_gr_detalleGasto.FindControl("txt_cantidad"), TextBox)
                    If IsNumeric(m_txt_detalle.Text) Then
                        m_obj_detalleGasto.a_dbl_cantidad = CDbl(m_txt_detalle.Text)

                    End If
                    m_obj_detalleGasto.f_strActualizar(Nothing)
                Next


            End If
        End Sub

        ''' <summary>
        ''' Legalizes the chosen expense, or the report's own, and appends the result to
        ''' lbl_mensaje; here the report id comes from the "rt" query string. The redirect back to
        ''' the report page with n=7 happens only while lbl_mensajeGasto is empty.
        ''' </summary>
        Private Sub s_legalizarGasto()
            Dim m_obj_gasto As gas_gasto

            If m_obj_reporte Is Nothing Then
                m_obj_reporte = New ort_reporteTecnico(CInt(Request.QueryString("rt")), f_int_usuarioActual)

            End If
            If bus_gasto.ValorSeleccionado > 0 Then
                m_obj_gasto = New gas_gasto(bus_gasto.ValorSeleccionado, f_int_usuarioActual)
                lbl_mensaje.Text &= Gasto.f_str_legalizarGasto(m_obj_gasto, f_str_licencia(True), f_str_empresaActual("doc_itemDocumento"), f_int_usuarioActual)
            Else
                m_obj_gasto = New gas_gasto(m_obj_reporte.a_int_id_gasto, f_int_usuarioActual)
                lbl_mensaje.Text &= Gasto.f_str_legalizarGasto(m_obj_gasto, f_str_licencia(True), f_str_empresaActual("doc_itemDocumento"), f_int_usuarioActual)
            End If

            If lbl_mensajeGasto.Text = "" Then
                Response.Redirect("ort_reporteTecnico.aspx?n=7&rt=" & Request.QueryString("rt"))
            End If
        End Sub

        Protected Sub grd_detalleGasto_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_detalleGasto.RowDataBound
            If e.Row.RowType = DataControlRowType.DataRow Then
                ' The detail button opens a client popup with the row's id and returns false, so
                ' clicking it does not post back.
                CType(e.Row.FindControl("imbDetalle"), ImageButton).OnClientClick = "popup_ventanaNuevo('gas_detalleGasto','' ,'' ,'' ,'&id=" & CType(e.Row.DataItem, DataRowView).Row("id") & "');return false;"
                ' m_str_estadoGasto is set only when the report already had an expense at binding,
                ' so an expense created or picked later does not hide these buttons.
                If m_str_estadoGasto = "CER" Then
                    CType(e.Row.FindControl("imbDetalle"), ImageButton).Visible = False
                    CType(e.Row.FindControl("imbEliminar"), ImageButton).Visible = False
                End If
            End If
        End Sub

        Protected Sub grd_detalleGasto_RowDeleting(sender As Object, e As GridViewDeleteEventArgs) Handles grd_detalleGasto.RowDeleting
            s_eliminarDetalle(e.RowIndex)
        End Sub

        ''' <summary>
        ''' Deactivates a line only if it is linked to the OT of the report's first programming row;
        ''' both the link and the line are set inactive, not removed. Without such a link, the
        ''' gastoNoOT message is shown and nothing changes. Either way, the grid is reloaded for the
        ''' line's expense.
        ''' </summary>
        Private Sub s_eliminarDetalle(p_int_index As Integer)
            Dim m_lbl_id_detalleGasto As Label
            Dim m_obj_detalleGasto As gas_detalleGasto
            m_lbl_id_detalleGasto = CType(grd_detalleGasto.Rows(p_int_index).FindControl("lbl_id"), Label)
            m_obj_detalleGasto = New gas_detalleGasto(CInt(m_lbl_id_detalleGasto.Text), f_int_usuarioActual)

            If m_obj_reporte Is Nothing Then
                m_obj_reporte = New ort_reporteTecnico(a_int_idRegistroSeleccionado, f_int_usuarioActual)
            End If

            Dim m_dtt_tecnicoProgramado As DataTable
            m_dtt_tecnicoProgramado = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & a_int_idReporte, "", "", f_str_empresaActual())
            Dim m_dtt_documentosGasto As DataTable

            m_dtt_documentosGasto = gas_documento_ot_detalleGasto.f_dttgas_documento_ot_detalleGastos("id_detalleGasto=" & m_obj_detalleGasto.a_int_id & " and [id_documento.ot]=" & CInt(m_dtt_tecnicoProgramado.Rows(0).Item("id_documento.ot")), "", "id", f_str_empresaActual("gas_detalleGasto"))
            If m_dtt_documentosGasto.Rows.Count > 0 Then
                Dim m_obj_documento_ot_detalle_gasto = New gas_documento_ot_detalleGasto(CInt(m_dtt_documentosGasto.Rows(0).Item("id")), f_int_usuarioActual)
                m_obj_documento_ot_detalle_gasto.a_bol_active = False

                m_obj_documento_ot_detalle_gasto.f_strActivar(Nothing)

                m_obj_detalleGasto.a_bol_active = False
                m_obj_detalleGasto.f_strActivar(Nothing)
            Else
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "gastoNoOT")
            End If

            s_cargarDetalleGasto(m_obj_detalleGasto.a_int_id_gasto)
        End Sub

        ''' <summary>
        ''' Editing is allowed only when Reporte.f_bol_puedereportar allows it for the current user.
        ''' Approving also needs the PuedeLegalizar permission of inc_gastos for the current role. A
        ''' report id of 0 or less leaves the controls untouched.
        ''' </summary>
        Private Sub s_cambiarestadoControlesGastos(p_int_reporte As Integer)
            If p_int_reporte > 0 Then
                Dim m_bol_estadoControl As Boolean
                m_bol_estadoControl = Reporte.f_bol_puedereportar(p_int_reporte, f_int_usuarioActual, f_str_empresaActual, False)
                Me.grd_detalleGasto.Enabled = m_bol_estadoControl
                Me.bti_guardarGasto.Enabled = m_bol_estadoControl
                bus_otro.a_bol_deshabilitar = Not m_bol_estadoControl
                Dim m_obj_seguridad As New Seguridad
                m_obj_seguridad.s_setPermisos(CInt(f_str_rolActual()))
                bti_aprobar.Enabled = m_bol_estadoControl And m_obj_seguridad.f_bln_tienePermiso("inc_gastos", "PuedeLegalizar")
            End If

        End Sub

        Protected Sub bti_guardarGasto_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_guardarGasto.Click
            s_guardarDetalleGasto()
        End Sub

        ''' <summary>
        ''' Limits catalog items to the chosen subtype, or to all subtypes of catalog type 6 when
        ''' none is chosen, then rebinds the picker.
        ''' </summary>
        Protected Sub bus_subtipo_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipo.seleccionar
            Dim m_str_filtro As String = ""
            If bus_subtipo.ValorSeleccionado > 0 Then
                m_str_filtro = " id_subtipoCatalogo= " & bus_subtipo.ValorSeleccionado
            Else
                m_str_filtro = " cat_subtipoCatalogo_id_tipocatalogo=" & 6
            End If
            bus_otro.a_str_filtros = m_str_filtro
            bus_otro.s_enlazar()

        End Sub
        ''' <summary>
        ''' Shows the editing controls and loads the chosen expense's lines. Unlike
        ''' s_enlazarControlesGasto, it does not hide them for a "CER" expense. Choosing nothing
        ''' changes nothing.
        ''' </summary>
        Protected Sub bus_gasto_seleccionar(sender As Object, e As EventArgs) Handles bus_gasto.seleccionar
            If bus_gasto.ValorSeleccionado > 0 Then
                grd_detalleGasto.Visible = True
                bti_aprobar.Visible = True
                bti_guardarGasto.Visible = True
                bus_otro.Visible = True
                s_cargarDetalleGasto(bus_gasto.ValorSeleccionado)
            End If
        End Sub

#End Region

    End Class

End Namespace
