' Web form code for recording expense detail lines against an expense. On the first request it
' sets captions and the filters of three selectors (expense type, work orders, expense), narrowing
' them for users whose position is flagged as technician. Picking an expense type fills the grid
' with that type's catalog items and merges in the quantities, values and descriptions already
' saved for the selected expense and date. It also reselects the linked work orders. The accept
' button reads the grid back, then updates saved lines, creates new ones or creates a whole new
' expense, and finally rebinds the grid and recomputes totals. The expense id is kept in ViewState
' between postbacks and handed to the legalization popup.
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Data.Common

Namespace samm_web
Partial Public Class forms_gas_gas_registroGastos
    Inherits FormularioASPX

#Region "ViewState"
    ''' <summary>
    ''' Expense id kept across postbacks. s_gastos writes it after saving and s_accionBarra writes
    ''' it from the selector. Before any write, ViewState returns Nothing and CType turns that into
    ''' 0.
    ''' </summary>
    Private Property m_int_idGasto() As Integer
        Get
            Return CType(ViewState("m_int_idGasto"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idGasto") = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Grid source rebuilt by every s_enlazarGrilla call. It is not stored in ViewState, so it only
    ''' holds data during the request that built it.
    ''' </summary>
    Private m_dtv_gastos As DataTable

#Region "Control de Eventos"

    ''' <summary>
    ''' Init runs before Load and before the event handlers, so the popup assignment below is
    ''' already in place when s_accionBarra uses it on any request.
    ''' </summary>
    Protected Sub Page_Init1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If Not IsPostBack Then
            ' The application version is appended as a query string, so browsers fetch the scripts
            ' again when that value changes.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "arbol", "../../js/interfaz/arbol.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "habilitarCheck", "../../js/Documento/Documentos.js?" & Aplicacion.f_str_version)
        End If
        'Aplicar el espacio de nombre del control usado, ya que si lo toma del masterpage no funciona
        '-----------------------------------------------------------------
        popup = popup1
        '-----------------------------------------------------------------
    End Sub

    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub
    ''' <summary>
    ''' The command string has the form "action|resourceKey". The button is hidden as soon as the
    ''' popup is opened.
    ''' </summary>
    Protected Sub bti_legalizar_registroGastos_Click(sender As Object, e As ImageClickEventArgs) Handles bti_legalizar_registroGastos.Click
        s_accionBarra("legalizar|pop_legalizar")
        bti_legalizar_registroGastos.Visible = False
    End Sub
    ''' <summary>
    ''' Evento que responde a las acciones generadas por la barra de botones
    ''' </summary>
    ''' <param name="p_str_comando"></param>
    ''' <remarks></remarks>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' Takes the first three characters of the parent folder segment of the URL. For
        ' /forms/gas/gas_registroGastos.aspx the segments are "/", "forms/", "gas/" and the page,
        ' so Length-2 gives "gas/" and the result is "gas". That value selects the label resource
        ' file and the popup control folder.
        Dim str_objeto As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim rm As New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_objeto, System.Reflection.Assembly.Load("App_GlobalResources"))

        'Saber si se hace clic en el botón Importar
        If p_str_comando.Split("|"c)(0) = "importarGastos" Then
            ' The import command opens a separate window through client script instead of the
            ' popup control.
            ScriptManager.RegisterStartupScript(Page, GetType(Page), "importar", "javascript: popup_ventanaNuevo('gas_detalleGasto','gas')", True)
        Else
            ' The second part of the command is both the title resource key and the user control
            ' name. For example, "legalizar|pop_legalizar" gives the control path
            ' "gas/pop_legalizar.ascx". A command without "|" fails at index 1.
            popup.a_str_titulo = rm.GetString(p_str_comando.Split("|"c)(1))
            popup.a_str_control = str_objeto & "/" & p_str_comando.Split("|"c)(1) & ".ascx"
            ' The selected report is used when there is one. Otherwise this is the id s_gastos stored.
            If bus_gasto.ValorSeleccionado > 0 Then m_int_idGasto = bus_gasto.ValorSeleccionado
            ' Stays 0 when nothing is selected and nothing has been saved in this page's
            ' ViewState.
            popup.a_str_parametro = m_int_idGasto
            popup.a_bol_visible = True
        End If
    End Sub
    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        s_gastos()
    End Sub
    Protected Sub bus_tipoGasto_seleccionar(sender As Object, e As EventArgs) Handles bus_tipoGasto.seleccionar
        ' Both callers of s_enlazarGrilla pass the current selector values, so the grid always
        ' reflects what the user has picked.
        s_enlazarGrilla(bus_tipoGasto.ValorSeleccionado, bus_gasto.ValorSeleccionado)
    End Sub
    Protected Sub grd_gastos_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_gastos.RowDataBound
        ' The number of currency decimals comes from the request thread's culture, so totals are
        ' formatted to match the user's locale.
        Dim int_decimales As Integer = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim txt_cantidad As TextBox = CType(e.Row.FindControl("txt_cantidad"), TextBox)
            ' The culture's decimal separator is passed to pulsaNumero so that key filtering
            ' accepts the same separator that CDbl later parses.
            txt_cantidad.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            Dim txt_valor As TextBox = CType(e.Row.FindControl("txt_valor"), TextBox)
            txt_valor.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            Dim lbl_total As Label = CType(e.Row.FindControl("lbl_total"), Label)
            lbl_total.Text = FormatCurrency(0, int_decimales)
            lbl_total.Text = FormatCurrency(0, int_decimales)
            ' The row total starts as a formatted zero. When both boxes have text, it is replaced
            ' by the product computed through implicit string-to-number conversion, which is left
            ' unformatted. For example, "2" and "1500" give "3000".
            If txt_cantidad.Text <> "" And txt_valor.Text <> "" Then
                lbl_total.Text = txt_cantidad.Text * txt_valor.Text
            End If
        ElseIf e.Row.RowType = DataControlRowType.Footer Then
            Dim lbl_total As Label = CType(e.Row.FindControl("lbl_valorTotal"), Label)
            ' The footer is reset to zero here. s_enlazarGrilla writes the real total after
            ' DataBind, because this handler runs during binding.
            lbl_total.Text = FormatCurrency(0, int_decimales)
        End If
    End Sub
    Protected Sub calendario_seleccionarFecha(ByVal sender As Object, ByVal e As System.EventArgs) Handles calendario.seleccionarFecha
        ' La fecha del calendario se iguala a la fecha del control de fecha avanzada
        CType(fecFecha.FindControl("txt_fecha"), TextBox).Text = calendario.a_dat_fechaSeleccionada
    End Sub
#End Region

#Region "Métodos"


    Private Sub s_inicializarControles()
        ' Loads the current user to get their position id, then loads that position to read the
        ' technician flag.
        Dim rlc_cargoActual As seg_cargo = New seg_cargo(New seg_usuario(f_int_usuarioActual(), -1).a_int_id_cargo, -1)
        Dim filtroOts As String = ""
        Dim filtroLibre As String = ""
        ' For technicians, work orders are limited to those with an active programming of type 6
        ' assigned to this user, and expenses are limited to those this user requested.
        If rlc_cargoActual.a_bol_esTecnico Then
            filtroOts = " and id in (select pro.[id_documento.ot] from  ort_programacion pro where pro.active=1 and pro.id_tipoprogramacion in(6) and pro.id_usuario in(" & f_int_usuarioActual() & ")and pro.[id_documento.ot]>0 )"
            filtroLibre = "  and id_usuario_solicitante in (" & f_int_usuarioActual() & ")"
        End If
        '12-05-2013 parametrizar cambios que se salen del software base
        lblTitulo.Text = f_str_textoDesdeArchivoRecurso("res_titulopagina", "forms_gas_registroGastos")
        lbl_gasto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_detallegasto_id_gasto")
        lbl_tipoGasto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_subtipocatalogo_subtipocatalogo")
        lbl_detalleGasto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_detallegasto_detallegasto")
        lbl_OTs.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot")
        lbl_fecha.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_detallegasto_fecha_ff")
        lbl_concepto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_concepto") & ": "
        lnk_importar.Text = f_str_textoDesdeArchivoRecurso("res_controles", "importar")
        bus_tipoGasto.a_str_filtros = "id_tipoCatalogo=" & CStr(6)
        ' Excludes work orders whose state code is 'CER' or 'CAN', then appends the technician
        ' restriction when there is one.
        bus_OTs.a_str_filtros = "doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <>'CER' and " & _
                                "doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CAN'" & filtroOts
        ' Binding runs after the filters are set, so the lists are loaded already filtered.
        bus_tipoGasto.s_enlazar()
        bus_OTs.s_enlazar()
        ' These buttons stay hidden until s_enlazarGrilla finds saved details for the chosen
        ' expense and date.
        lnk_gasto.Visible = False
        bti_legalizar_registroGastos.Visible = False
        bti_legalizar_registroGastos.ToolTip = "Legalizar Gastos"
        bti_imprimirReporteGasto.Visible = False
        bti_aceptar.Visible = False
        ' Opens the generic print window, and returning false stops the click from posting back.
        ' s_gastos and bus_gasto_seleccionar later replace this with a print of a specific
        ' expense.
        If IsPostBack = False Then bti_imprimirReporteGasto.OnClientClick = "javascript: popup_ventanaNuevo('gas_detalleGasto','imp');return false;"
        'Buscar id del estado'CER' para filtrar que no aparezcan
        Dim int_idEstadoTipoDocumento As Integer = 0
        ' Looks up the state with code 'CER' for document type 0. If there is no match, the id
        ' stays 0 and the filter below becomes "<> 0".
        Dim dtv_estadoTipoDocumento = doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("estadoTipoDocumento_codigo='CER' and id_tipoDocumento=0", "", "id", f_str_empresaActual())
        If dtv_estadoTipoDocumento.Rows.Count > 0 Then
            int_idEstadoTipoDocumento = CType(dtv_estadoTipoDocumento.Rows(0).Item("id"), Integer)
        End If

        bus_gasto.a_bln_obligatorio = False
        ' Expenses in that state are left out of the selector, combined with the requester
        ' restriction for technicians.
        bus_gasto.a_str_filtros = "id_estadoTipoDocumento <> " & int_idEstadoTipoDocumento & filtroLibre

        '3 octubre 2011... eliminar el requerido del tipo de gasto
        bus_tipoGasto.a_bln_obligatorio = False
        bus_OTs.a_bln_obligatorio = False
        Dim col_grdGastos As DataControlField
        '4 noviembre 2014
        'Trasladar traducción de los encabezados de la grilla
        For Each col_grdGastos In grd_gastos.Columns
            If col_grdGastos.Visible Then
                col_grdGastos.HeaderText = f_str_textoDesdeArchivoRecurso("res_metadata", col_grdGastos.HeaderText)
            End If
        Next
        ' Returning false keeps the link from posting back, so only the client window opens.
        lnk_importar.Attributes.Item("onclick") = "javascript: popup_ventanaNuevo('gas_detalleGasto','gas');return false;"
        lnk_importar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "importar")

    End Sub
    Private Sub s_enlazarGrilla(ByVal p_int_idtipoGasto As Integer, ByVal p_int_idGasto As Integer)
        Dim str_idDetallesGastos As String = ""
        Dim gas_Valor As Double = 0
        ' Loads the expense even when the id is 0. Its text and state are used only inside the
        ' saved-details branch.
        Dim new_gasto As gas_gasto = New gas_gasto(p_int_idGasto, -1)


        ' Catalog items of the chosen subtype, with columns aliased to the names the grid binds
        ' to: id_catalogo, detalle and valor. The columns added next start as DBNull until a saved
        ' detail fills them.
        m_dtv_gastos = cat_catalogo.f_dttcat_catalogos("id_subTipoCatalogo=" & CStr(p_int_idtipoGasto), "", "id as id_catalogo, catalogo as detalle, precioVenta as valor", f_str_empresaActual())
        m_dtv_gastos.Columns.Add("cantidad", GetType(Double))
        m_dtv_gastos.Columns.Add("id_detalleGasto", GetType(Integer))
        m_dtv_gastos.Columns.Add("detalleGasto", GetType(String))
        '11-11-2011 enlazar los detalles de la base de datos
        If p_int_idGasto <> 0 And fecFecha.FechaSeleccionada <> "00:00" And bus_tipoGasto.ValorSeleccionado <> 0 Then
            ' Only details saved for this expense on exactly the selected date are read.
            Dim dtt_rlc_detallesCatalogo As DataTable = gas_detalleGasto.f_dttgas_detalleGastos("fecha_ff=" & Idae.f_str_fechaBD(fecFecha.FechaSeleccionada) & " and id_gasto=" & CStr(p_int_idGasto), "", "id_catalogo, id as id_detalleGasto, detalleGasto as detalle, cantidad, valor", f_str_empresaActual())
            If dtt_rlc_detallesCatalogo.Rows.Count > 0 Then
                ' Rows are matched on catalog id. Each match is reloaded by its detail id to copy
                ' quantity, value and description. If two details share a catalog item, the row
                ' keeps the last one, but both still add to the total and to the id list.
                For Each dtr_filasTabla As DataRow In m_dtv_gastos.Rows
                    For Each dtr_filasDetallesGastos As DataRow In dtt_rlc_detallesCatalogo.Rows
                        If dtr_filasTabla("id_catalogo") = dtr_filasDetallesGastos("id_catalogo") Then
                            'Se pasan los valores a la tabla m_dtv_gastos para realizar el calculo
                            Dim detGasto As gas_detalleGasto = New gas_detalleGasto(CType(dtr_filasDetallesGastos("id_detalleGasto"), Integer), f_int_usuarioActual())
                            dtr_filasTabla("id_detalleGasto") = detGasto.a_int_id
                            dtr_filasTabla("cantidad") = detGasto.a_dbl_cantidad
                            dtr_filasTabla("valor") = detGasto.a_dbl_valor
                            dtr_filasTabla("detalleGasto") = detGasto.a_str_detalleGasto
                            ' Running total of quantity times value. For example, 2 × 1500 plus 1
                            ' × 800 gives 3800.
                            gas_Valor = gas_Valor + detGasto.a_dbl_cantidad * detGasto.a_dbl_valor
                            If str_idDetallesGastos <> "" Then
                                str_idDetallesGastos += ","
                            End If
                            ' Builds a comma list such as "12,15" for the IN clause below.
                            str_idDetallesGastos += CStr(dtr_filasTabla("id_detalleGasto"))

                        End If
                    Next
                Next
                '07/01/2014 metodo para buscar las OTs y enlazar en el control Bus_OTs buscar el gasto_OT y hacer un rstring 
                If (str_idDetallesGastos <> "") Then
                    ' Work order links of these details, sorted by "ot". The sort is what lets the
                    ' loop below drop duplicates by comparing each row only with the previous one.
                    Dim dts_rlc_OTsDetalles = gas_documento_ot_detalleGasto.f_dttgas_documento_ot_detalleGastos("active=1 " &
                                                                                                                "and id_detallegasto in (" & str_idDetallesGastos & ")",
                                                                                                                "ot",
                                                                                                                "[id_documento.ot] as ot",
                                                                                                                f_str_empresaActual("gas_detallegasto"))
                    Dim int_contador As String = ""
                    Dim int_contador_ As String = ""
                    ' Sorted rows 7, 7, 9 give "7,9", which becomes the multi-selection of the
                    ' work order selector.
                    For Each dtr_row As DataRow In dts_rlc_OTsDetalles.Rows
                        If int_contador_ <> CType(dtr_row("ot"), String) Then
                            If int_contador <> "" Then
                                int_contador += ","
                            End If
                            int_contador += CType(dtr_row("ot"), String)
                            int_contador_ = CType(dtr_row("ot"), String)

                        End If
                    Next
                    bus_OTs.ValorSeleccionado = int_contador
                End If
                txt_detalleGasto.Text = new_gasto.a_str_gasto
                lnk_gasto.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "ver") & "+"
                ' The link uses the selector's value. Both callers pass that same value as
                ' p_int_idGasto.
                lnk_gasto.NavigateUrl = "../../forms/gas/gas_gasto.aspx?id=" & CStr(bus_gasto.ValorSeleccionado)
                lnk_gasto.Visible = True
                ' The legalize button is hidden when the expense's state code is 'CER' and shown
                ' otherwise.
                If (New doc_estadoTipoDocumento(new_gasto.a_int_id_estadoTipoDocumento, CInt(f_str_empresaActual("gas_detallegasto")))).a_str_estadoTipoDocumento_codigo = "CER" Then
                    bti_legalizar_registroGastos.Visible = False
                Else
                    bti_legalizar_registroGastos.Visible = True
                End If
                bti_imprimirReporteGasto.Visible = True
            End If
        End If

        ' With no catalog items for the type, the accept button is hidden and the grid is not
        ' rebound.
        If m_dtv_gastos.Rows.Count > 0 Then
            bti_aceptar.Visible = True
            grd_gastos.DataSource = m_dtv_gastos
            grd_gastos.DataBind()
            Dim int_decimales As Integer = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits
            ' The footer total is written after DataBind, because RowDataBound resets it to zero.
            Dim lbl_gas As Label = CType(grd_gastos.FooterRow.FindControl("lbl_valorTotal"), Label)
            lbl_gas.Text = FormatCurrency(gas_Valor, int_decimales)
        Else
            bti_aceptar.Visible = False
        End If
    End Sub

    Private Sub s_gastos()
        ' Read before saving. A value of 0 or less means a new expense has to be created.
        Dim int_idGasto = bus_gasto.ValorSeleccionado
        ''CREO LA TABLA TEMPORAL PARA ENVIAR LOS DATOS AL MÉTODO DE CREACION DE GASTOS
        Dim dtb_tablaTemporal As DataTable = New DataTable()
        dtb_tablaTemporal.Columns.Add("cantidad", GetType(Double))
        dtb_tablaTemporal.Columns.Add("valor", GetType(Double))
        dtb_tablaTemporal.Columns.Add("idCatalogo", GetType(Integer))
        dtb_tablaTemporal.Columns.Add("id_detalleGasto", GetType(Integer))
        dtb_tablaTemporal.Columns.Add("detalleGasto", GetType(String))
        Dim dtr_row As DataRow
        ' Only rows with both quantity and value filled are sent. Emptying a box does not remove a
        ' saved line.
        For Each fila As GridViewRow In grd_gastos.Rows
            If CType(fila.FindControl("txt_cantidad"), TextBox).Text <> "" And CType(fila.FindControl("txt_valor"), TextBox).Text <> "" Then
                dtr_row = dtb_tablaTemporal.NewRow
                ' CDbl parses with the current culture, so text that is not numeric raises an
                ' exception here.
                dtr_row.Item("cantidad") = CDbl(CType(fila.FindControl("txt_cantidad"), TextBox).Text)
                dtr_row.Item("valor") = CDbl(CType(fila.FindControl("txt_valor"), TextBox).Text)
                dtr_row.Item("idCatalogo") = CInt(CType(fila.FindControl("lbl_idCatalogo"), Label).Text)
                ' When no description is typed, the catalog item label is used instead.
                If CType(fila.FindControl("txt_detalle"), TextBox).Text <> "" Then
                    dtr_row.Item("detalleGasto") = CType(fila.FindControl("txt_detalle"), TextBox).Text
                Else
                    dtr_row.Item("detalleGasto") = CType(fila.FindControl("lbl_gasto"), Label).Text
                End If
                ' An empty id label marks a line not yet saved, and it is stored as 0.
                If CType(fila.FindControl("lbl_id"), Label).Text <> "" Then
                    dtr_row.Item("id_detalleGasto") = CInt(CType(fila.FindControl("lbl_id"), Label).Text)
                Else dtr_row.Item("id_detalleGasto") = 0
                End If
                dtb_tablaTemporal.Rows.Add(dtr_row)
            End If
        Next
        '' LLAMO EL MÉTODO DE CREAR GASTOS
        If int_idGasto > 0 Then m_int_idGasto = int_idGasto

        ' For an existing expense, rows with id 0 are created with the selected date and work
        ' orders. Saved rows are updated, and the current work order selection is passed as a list
        ' for that detail.
        If int_idGasto > 0 Then
            For Each dtr_row In dtb_tablaTemporal.Rows
                If dtr_row.Item("id_detalleGasto") = 0 Then
                    Gasto.s_crearDetalleGasto(int_idGasto, CType(dtr_row.Item("cantidad"), Double), CType(dtr_row.Item("valor"), Double), CType(dtr_row.Item("idcatalogo"), Integer), fecFecha.FechaSeleccionada, bus_OTs.ValorSeleccionado, CType(dtr_row.Item("detalleGasto"), String), f_int_usuarioActual(), f_str_empresaUsuario(), f_str_empresaActual())
                Else
                    Dim det_detalleGasto As New gas_detalleGasto(CType(dtr_row.Item("id_detalleGasto"), Integer), f_str_empresaActual)
                    det_detalleGasto.a_dbl_cantidad = CType(dtr_row.Item("cantidad"), Double)
                    det_detalleGasto.a_dbl_valor = CType(dtr_row.Item("valor"), Double)
                    det_detalleGasto.a_str_detalleGasto = CType(dtr_row.Item("detalleGasto"), String)
                    det_detalleGasto.f_strActualizar(Nothing)
                    Dim det_docOTsDetallesGastos As New gas_documento_ot_detalleGasto(f_int_usuarioActual)
                    det_docOTsDetallesGastos.f_str_actualizarXdetalleGasto(Miscelanea.f_intV_crearLista(bus_OTs.ValorSeleccionado), det_detalleGasto.a_int_id, f_str_empresaActual("gas_detalleGasto"), f_str_licencia(True))
                End If
            Next
        Else
            ' With no expense selected, the whole table goes to s_crearGasto together with the
            ' concept text, and the returned id drives the refresh below.
            int_idGasto = Gasto.s_crearGasto(dtb_tablaTemporal, txt_detalleGasto.Text, fecFecha.FechaSeleccionada, bus_OTs.ValorSeleccionado, f_int_usuarioActual(), f_str_licencia(True), f_str_empresaActual())
        End If
        If int_idGasto > 0 Then
            m_int_idGasto = int_idGasto
            Dim dcl_valorTotal As Double = 0
            ' From now on, printing targets the saved expense.
            bti_imprimirReporteGasto.OnClientClick = "javascript: popup_ventanaNuevo('gas_gasto','imp',null,null,'&id=" & CStr(m_int_idGasto) & "');return false;"
            ' Selecting the saved id makes the rebind load the lines that were just stored.
            bus_gasto.ValorSeleccionado = int_idGasto
            s_enlazarGrilla(bus_tipoGasto.ValorSeleccionado, bus_gasto.ValorSeleccionado)
            'actualizamos el total en la grilla
            For Each Fila As GridViewRow In grd_gastos.Rows
                If CType(Fila.FindControl("txt_cantidad"), TextBox).Text <> "" And CType(Fila.FindControl("txt_valor"), TextBox).Text <> "" Then
                    CType(Fila.FindControl("lbl_total"), Label).Text = CDbl(CType(Fila.FindControl("txt_cantidad"), TextBox).Text) * CType(Fila.FindControl("txt_valor"), TextBox).Text
                    'Acumulamos el valor total
                    dcl_valorTotal += CDbl(CType(Fila.FindControl("txt_cantidad"), TextBox).Text) * CDbl(CType(Fila.FindControl("txt_valor"), TextBox).Text)
                End If
            Next
            Dim int_decimales As Integer = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits
            '' SE ACTUALIZA EL VALOR TOTAL EN EL PIE DE LA LA GRILLA
            Dim lbl_gas As Label = CType(grd_gastos.FooterRow.FindControl("lbl_valorTotal"), Label)
            ' The footer shows the sum formatted as currency. For example, 3000 plus 800 is shown
            ' as 3800 with the culture's decimals.
            lbl_gas.Text = FormatCurrency(dcl_valorTotal, int_decimales)

        End If
    End Sub

    'Evento del campo autocompletar 
    Protected Sub bus_gasto_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_gasto.seleccionar
        ' Cleared first, so clearing the selection also clears the text.
        lbl_detalle.Text = ""
        If bus_gasto.ValorSeleccionado > 0 Then
            'Enviar valor del concepto y el valor del gasto
            Dim gas_objeto As New gas_gasto(bus_gasto.ValorSeleccionado, -1)
            'Texto del gasto y el valor del gasto.
            lbl_detalle.Text = gas_objeto.a_str_concepto & " " & Aplicacion.f_str_textoRecurso("res_metadata", "gas_gasto_valor") & CStr(": ") & CStr(gas_objeto.a_dbl_valor)
            ' Printing now targets the selected expense.
            bti_imprimirReporteGasto.OnClientClick = "javascript: popup_ventanaNuevo('gas_gasto','imp',null,null,'&id=" & CStr(bus_gasto.ValorSeleccionado) & "');return false;"
        End If
    End Sub
    ''' <summary>
    ''' Only the "legalizar" command is handled. An empty command argument hides the legalize
    ''' button, and a Nothing argument is ignored.
    ''' </summary>
    Protected Sub popup1_aceptar(sender As Object, e As EventArgs) Handles popup1.aceptar
        If e IsNot Nothing Then
            Select Case CType(e, CommandEventArgs).CommandName
                Case "legalizar" ' Legalizar el gasto.
                    If CStr(CType(e, CommandEventArgs).CommandArgument) = "" Then
                        bti_legalizar_registroGastos.Visible = False
                    End If
            End Select
        End If
    End Sub
#End Region
End Class
End Namespace
