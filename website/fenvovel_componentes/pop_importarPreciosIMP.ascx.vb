' Imports price data from an uploaded spreadsheet into the catalogue or into a chosen price list.
' An upload stores the file under a per-user temp name, reads the named sheet, and fills five
' drop-downs with the sheet's columns so the user can map code, price, tax, unit and costing
' columns. The update button then reads the sheet again and walks its rows using those mappings.
' Each row updates a catalogue item, updates an existing price-list entry, or inserts a new one.
' Counts and unmatched codes are written to a per-user text log that the hyperlink points to.
Imports capadatos.fenvovel_datos
Imports capadatos.samm_datos
Imports website.fenvovel_web
Imports System.Web.UI.WebControls
Imports website.Resources
Namespace fenvovel_componentes
Partial Class controles_cat_pop_importarPreciosIMP
    Inherits website.samm_controles.cargueArchivos
    ''' <summary>
    ''' Kept in ViewState so the value survives postbacks of this control.
    ''' </summary>
    Private Property a_str_archivoSeleccionado() As String
        Get
            Return CStr(ViewState("a_str_archivoSeleccionado"))
        End Get
        Set(ByVal p_str_id As String)
            ViewState("a_str_archivoSeleccionado") = p_str_id
        End Set
    End Property
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The user id in the name keeps each user's uploaded workbook at a separate path, so it is
        ' reset on every load, postbacks included.
        m_str_nombreArchivo = Server.MapPath("../../plantillas/temp/") & "importarListaPrecio_" & CStr(samm_web.web.f_int_usuarioActual) & ".xls"
        m_str_tabla = "cat_listaPrecio"
        If a_str_archivoSeleccionado = "" Then

        End If
        ' Labels and the sheet textbox are set only on the first request; later postbacks keep
        ' what the user typed.
        If Not (IsPostBack) Then
            s_inicializarControles()
        End If
    End Sub
    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' The company value for the price-list table is passed through, but the import itself
        ' looks up its own company value per table.
        s_cargarInformacion(samm_web.web.f_str_empresaActual("cat_listaprecio"))
    End Sub
    Protected Sub imbAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAceptar.Click
        ' The upload helper returns an empty string on success, so an empty log is the signal to
        ' go on.
        txtLog.Text = samm_web.web.f_str_subirArchivo(m_str_nombreArchivo, ful_archivo.PostedFile, "*")
        If txtLog.Text = "" Then cargarDrops()
        If txtLog.Text = "" Then
            ' After a good upload the sheet name is locked, so the mapped columns keep matching
            ' the sheet read later.
            txt_hoja.ReadOnly = True
        End If
    End Sub
#Region "Metodos"
    Private Sub s_inicializarControles()
        ' The link targets the same file that the import writes, e.g. Right("cat_listaPrecio", 15
        ' - 4) gives "listaPrecio", so the file is loglistaPrecio_<user>.txt.
        hprLog.NavigateUrl = "../../plantillas/temp/log" & Right(m_str_tabla, m_str_tabla.Length - 4) & "_" & CStr(samm_web.web.f_int_usuarioActual) & ".txt"
        lbl_hoja.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "nombreHoja")
        txt_hoja.ReadOnly = False
    End Sub
    ''' <summary>
    ''' Lists every sheet column with its zero-based position, so a drop-down value is the index
    ''' used later to read row cells.
    ''' </summary>
    Private Sub cargarDrops()
        txtLog.Text &= f_str_cargarHoja("*", txt_hoja.Text)
        Dim m_dtt_auxiliar As New DataTable
        Dim m_dtr_auxiliar As DataRow
        Dim a_int_contador As Integer
        ' "columna" is shown to the user and "numero" is the value kept by each drop-down.
        m_dtt_auxiliar.Columns.Add("columna")
        m_dtt_auxiliar.Columns.Add("numero")
        a_int_contador = 0
        If Not (m_dtt_archivo Is Nothing) Then
            For Each Column As DataColumn In m_dtt_archivo.Columns
                m_dtr_auxiliar = m_dtt_auxiliar.NewRow
                m_dtr_auxiliar("numero") = a_int_contador
                a_int_contador += 1
                m_dtr_auxiliar("columna") = Column.ColumnName
                m_dtt_auxiliar.Rows.Add(m_dtr_auxiliar)
            Next Column
            s_dropsData(drp_catalogo_codigo, m_dtt_auxiliar)
            s_dropsData(drp_precioVenta, m_dtt_auxiliar)
            s_dropsData(drp_impuesto, m_dtt_auxiliar)
            s_dropsData(drp_unidad, m_dtt_auxiliar)
            s_dropsData(drp_costear, m_dtt_auxiliar)
        Else
            ' A missing sheet table leaves the drop-downs unbound and only reports the error.
            txtLog.Text &= res_mensajes.errorGuardar
        End If
    End Sub
    Private Sub s_dropsData(ByRef p_drp As DropDownList, ByVal p_dtt As DataTable)
        p_drp.DataTextField = "columna"
        p_drp.DataValueField = "numero"
        p_drp.DataSource = p_dtt
        p_drp.DataBind()
        ' The placeholder has an empty value, which f_int_valorSeleccionadoDRP turns into -1,
        ' meaning "column not mapped".
        p_drp.Items.Insert(0, New ListItem(res_controles.seleccione, ""))
        p_drp.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Rereads the sheet and applies each valid row. A selected price list of 0 targets the
    ''' catalogue items themselves; any other list targets that list's entries.
    ''' </summary>
    Public Sub s_cargarInformacion(ByVal p_str_eid As String)
        Dim sqlLog As String = ""
        Dim a_int_rowsAdded As Integer = 0
        Dim m_int_notFounds As Integer = 0
        Dim a_int_rowsUpdated As Integer = 0
        Dim a_str_itemsNotFounds As String = ""
        Dim m_int_id_listaPrecio As Integer = bus_listaPrecio.ValorSeleccionado
        Dim dta_catalogo As DataView
        Dim dta_listaPrecio As DataView
        Dim dta_impuestos As DataView
        Dim dta_unidad As DataView
        ' The sheet is loaded again because the data table from the upload postback is not assumed
        ' to be kept.
        txtLog.Text &= f_str_cargarHoja("*", txt_hoja.Text)
        If Not (m_dtt_archivo Is Nothing) Then
            ' Any text already in the log, including a sheet-loading message, stops the whole
            ' import.
            If txtLog.Text = "" Then
                s_removerFilasVacias()
                ' Lookup tables are loaded once and then refiltered per row, rather than queried
                ' per row.
                dta_catalogo = New DataView(cat_catalogo.f_dttcat_catalogos("", "", "id,catalogo,catalogo_codigo,codigoInventario", samm_web.web.f_str_empresaActual("cat_catalogo")))
                dta_listaPrecio = New DataView(cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("id_listaPrecio=" & m_int_id_listaPrecio, "", "id,id_catalogo,cat_catalogo_catalogo as catalogo,cat_catalogo_catalogo_codigo as catalogo_codigo,cat_catalogo_codigoInventario as codigoInventario", samm_web.web.f_str_empresaActual("cat_catalogo_listaPrecio")))
                dta_impuestos = New DataView(gen_impuesto.f_dttgen_impuestos("", "", "id,impuesto_codigo", samm_web.web.f_str_empresaActual("gen_impuesto")))
                dta_unidad = New DataView(gen_unidad.f_dttgen_unidades("", "", "id,unidad_codigo", samm_web.web.f_str_empresaActual("gen_unidad")))
                For Each m_dtr_item As DataRow In m_dtt_archivo.Rows
                    If f_bol_validarFila(m_dtr_item) Then
                        If m_int_id_listaPrecio = 0 Then
                            ' Rows are matched on codigoInventario. For example, if the code
                            ' drop-down holds "2", the third cell of the row is the code that is
                            ' searched for.
                            dta_catalogo.RowFilter = "codigoInventario='" & f_str_literalFiltro(m_dtr_item(f_int_valorSeleccionadoDRP(drp_catalogo_codigo))) & "'"
                            If dta_catalogo.ToTable.Rows.Count > 0 Then
                                With New cat_catalogo(dta_catalogo.ToTable.Rows(0)("id"), samm_web.web.f_int_usuarioActual)
                                    .a_dbl_precioVenta = m_dtr_item(f_int_valorSeleccionadoDRP(drp_precioVenta))
                                    ' The tax and unit codes are turned into ids. An unknown code
                                    ' gives id 0 rather than skipping the row.
                                    If f_int_valorSeleccionadoDRP(drp_impuesto) > -1 Then .a_int_id_impuesto = f_int_validarImpuesto(m_dtr_item(f_int_valorSeleccionadoDRP(drp_impuesto)), "impuesto_codigo", dta_impuestos)
                                    If f_int_valorSeleccionadoDRP(drp_unidad) > -1 Then .a_int_id_unidad = f_int_validarImpuesto(m_dtr_item(f_int_valorSeleccionadoDRP(drp_unidad)), "unidad_codigo", dta_unidad)
                                    If f_int_valorSeleccionadoDRP(drp_costear) > -1 Then .a_bol_bloquearCostear = m_dtr_item(f_int_valorSeleccionadoDRP(drp_costear))
                                    txtLog.Text &= .f_strActualizar(Nothing)
                                    a_int_rowsUpdated += 1
                                End With
                            Else
                                ' Only this branch counts and lists unmatched codes for the log.
                                m_int_notFounds += 1
                                a_str_itemsNotFounds &= m_dtr_item(f_int_valorSeleccionadoDRP(drp_catalogo_codigo)) & vbCrLf
                            End If
                        Else
                            ' The list view holds only entries of the selected list, so a match
                            ' here means the item is already priced in that list.
                            dta_listaPrecio.RowFilter = "codigoInventario='" & f_str_literalFiltro(m_dtr_item(f_int_valorSeleccionadoDRP(drp_catalogo_codigo))) & "'"
                            If dta_listaPrecio.ToTable.Rows.Count > 0 Then
                                With New cat_catalogo_listaPrecio(dta_listaPrecio.ToTable.Rows(0)("id"), samm_web.web.f_int_usuarioActual)
                                    .a_dbl_PrecioVenta = m_dtr_item(f_int_valorSeleccionadoDRP(drp_precioVenta))
                                    txtLog.Text &= .f_strActualizar(Nothing)
                                    a_int_rowsUpdated += 1
                                End With
                            Else
                                ' Without an entry in the list, the catalogue item is looked up so
                                ' a new list entry can point to it.
                                dta_catalogo.RowFilter = "codigoInventario='" & f_str_literalFiltro(m_dtr_item(f_int_valorSeleccionadoDRP(drp_catalogo_codigo))) & "'"
                                With New cat_catalogo_listaPrecio(samm_web.web.f_int_usuarioActual)
                                    .a_dbl_PrecioVenta = m_dtr_item(f_int_valorSeleccionadoDRP(drp_precioVenta))
                                    .a_int_id_listaPrecio = m_int_id_listaPrecio
                                    ' A nonzero row count converts to True. When no catalogue item
                                    ' matches, the row is skipped and is not counted as not found.
                                    If dta_catalogo.ToTable.Rows.Count Then
                                        .a_int_id_catalogo = dta_catalogo.ToTable.Rows(0)("id")
                                        txtLog.Text &= .f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("cat_catalogo_listaPrecio"), Nothing)
                                        a_int_rowsAdded += 1
                                    End If
                                End With
                            End If
                        End If
                    End If
                Next
                ' The summary gives inserted, updated and not-found counts, followed by the
                ' unmatched codes, one per line.
                sqlLog = CStr(a_int_rowsAdded) & " registro(s) insertados" & vbCrLf & CStr(a_int_rowsUpdated) & " registro(s) actualizados" & vbCrLf & CStr(m_int_notFounds) & " registro(s) no encontrados" & vbCrLf & "CODIGOS NO ENCONTRADOS" & vbCrLf & a_str_itemsNotFounds & sqlLog
                txtLog.Text &= samm_web.web.f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/temp") & "/log" & Right(m_str_tabla, m_str_tabla.Length - 4) & "_" & CStr(samm_web.web.f_int_usuarioActual) & ".txt", sqlLog)
                ' The success message appears only when no update, insert or save call returned
                ' text.
                If txtLog.Text = "" Then
                    txtLog.Text = res_mensajes.actualizacionSatisfactoria
                End If
            End If
        Else
            txtLog.Text &= res_mensajes.errorGuardar
        End If
    End Sub
    ''' <summary>
    ''' A numeric drop-down value is a column index. Anything else, such as the empty placeholder
    ''' value, gives -1.
    ''' </summary>
    Private Function f_int_valorSeleccionadoDRP(ByRef p_drp As DropDownList) As Integer
        If IsNumeric(p_drp.SelectedValue) Then Return CInt(p_drp.SelectedValue) Else Return -1
    End Function
    ''' <summary>
    ''' A row is skipped when the code or price cell is empty, or when any mapped optional column's
    ''' cell is empty. Unmapped optional columns are not checked.
    ''' </summary>
    Private Function f_bol_validarFila(ByVal filaArchivo As DataRow) As Boolean
        If filaArchivo(f_int_valorSeleccionadoDRP(drp_catalogo_codigo)) Is DBNull.Value Then Return False
        If filaArchivo(f_int_valorSeleccionadoDRP(drp_precioVenta)) Is DBNull.Value Then Return False
        If f_int_valorSeleccionadoDRP(drp_impuesto) <> -1 Then
            If filaArchivo(f_int_valorSeleccionadoDRP(drp_impuesto)) Is DBNull.Value Then Return False
        End If
        If f_int_valorSeleccionadoDRP(drp_unidad) <> -1 Then
            If filaArchivo(f_int_valorSeleccionadoDRP(drp_unidad)) Is DBNull.Value Then Return False
        End If
        If f_int_valorSeleccionadoDRP(drp_costear) <> -1 Then
            If filaArchivo(f_int_valorSeleccionadoDRP(drp_costear)) Is DBNull.Value Then Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Serves both the tax and unit lookups. It rewrites the view's filter on each call and returns
    ''' the first matching id, or 0 when nothing matches.
    ''' </summary>
    Private Function f_int_validarImpuesto(ByVal p_str_codigo As String, ByVal p_str_campo As String, ByVal p_dtv As DataView) As Integer
        p_dtv.RowFilter = p_str_campo & " = '" & f_str_literalFiltro(p_str_codigo) & "'"
        If p_dtv.ToTable.Rows.Count > 0 Then
            Return CInt(p_dtv.ToTable.Rows(0)("id"))
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Doubles single quotes so the value stays inside the quoted RowFilter literal, e.g. O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function f_str_literalFiltro(ByVal p_obj_valor As Object) As String
        Return Convert.ToString(p_obj_valor).Replace("'", "''")
    End Function
#End Region
End Class
End Namespace
