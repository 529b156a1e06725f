' Imports opening stock balances per warehouse from an uploaded spreadsheet. Clicking imbAceptar
' saves the file and loads the named sheet into the inherited m_dtt_archivo. Its column names then
' fill seven dropdowns, where the user maps spreadsheet columns to fields. Clicking bti_actualizar
' reloads the sheet and matches each row by inventory code and warehouse name against
' catalog-warehouse records, updating matches or inserting new ones, and saves its location when
' the warehouse uses locations. Counts and unmatched codes go to a per-user text log linked from
' hprLog, so upload and mapping must happen before the import.
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports website.Resources.res_controles
Imports website.Resources
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_cat_pop_importarSaldosIni
    Inherits website.samm_controles.cargueArchivos

    ''' <summary>
    ''' Set when the control instance is created on each request; s_modificarDatos compares a
    ''' record's stored modification date with it to decide whether quantities are replaced or
    ''' added.
    ''' </summary>
    Private t_datt_fechaactual As DateTime = Now

#Region " Propiedades "

    ''' <summary>
    ''' Kept in ViewState so the value survives postbacks; returns Nothing until it is set.
    ''' </summary>
    Private Property a_str_archivoSeleccionado As String
        Get
            Return CType(ViewState("a_str_archivoSeleccionado"), String)
        End Get
        Set(value As String)
            ViewState("a_str_archivoSeleccionado") = value
        End Set
    End Property

#End Region

#Region " Metodos "
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Rebuilt on every load, postbacks included, because both upload and import read it; the
        ' user number in the name keeps each user's upload in its own file.
        m_str_nombreArchivo = Server.MapPath("../../plantillas/temp/") & "importarsaldoInicial_" & f_int_usuarioActual() & ".xls"
        m_str_tabla = "gen_bodega"
        ' Labels and the sheet box are set only on the first request; on later postbacks they keep
        ' their state.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub
    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        ' The company value passed here is used by s_cargarInformacion only to query locations.
        s_cargarInformacion(f_str_empresaActual("cat_listaprecio"))
    End Sub
    Protected Sub imbAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles imbAceptar.Click
        ' Any message from the upload or from loading the sheet ends up in txtLog. The sheet name
        ' is locked only when both left it empty, so the import later reads the same sheet the
        ' columns were mapped from.
        txtLog.Text = f_str_subirArchivo(m_str_nombreArchivo, ful_archivo.PostedFile, "*")
        cargarDrops()
        If txtLog.Text = "" Then
            txt_hoja.ReadOnly = True
        End If
    End Sub
    Private Sub s_inicializarControles()

        ' Right(m_str_tabla, Length - 4) drops the first four characters: "gen_bodega" (10 chars)
        ' gives Right(…, 6) = "bodega", so the link is "logbodega_<user>.txt", the same file
        ' s_cargarInformacion writes.
        hprLog.NavigateUrl = "../../plantillas/temp/log" & Right(m_str_tabla, m_str_tabla.Length - 4) & "_" & f_int_usuarioActual() & ".txt"

        lbl_hoja.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "nombreHoja")
        txt_hoja.ReadOnly = False

        lbl_bodega.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gen_bodega_bodega")
    End Sub


    Private Sub cargarDrops()
        ' Loads the sheet into m_dtt_archivo and appends any message it returns to the log.
        txtLog.Text &= f_str_cargarHoja("*", txt_hoja.Text)

        ' Each item shows the column name and has its zero-based position as its value, e.g.
        ' columns Codigo, Costo become "Codigo"/0 and "Costo"/1. That position is later used as
        ' the index into each DataRow.
        Dim dtt As New DataTable
        dtt.Columns.Add("columna")
        dtt.Columns.Add("numero")
        Dim intNumero As Integer = 0
        If m_dtt_archivo IsNot Nothing Then
            For Each t_dtc As DataColumn In m_dtt_archivo.Columns
                Dim t_dtr As DataRow = dtt.NewRow
                t_dtr.Item("numero") = intNumero
                intNumero += 1
                t_dtr.Item("columna") = t_dtc.ColumnName
                dtt.Rows.Add(t_dtr)
            Next
            ' All seven dropdowns bind to the same table, so any column can be mapped to any
            ' field.
            s_dropsData(drp_catalogo_codigo, dtt)
            s_dropsData(drp_costo, dtt)
            s_dropsData(drp_existencia, dtt)
            s_dropsData(drp_existenciaMin, dtt)
            s_dropsData(drp_existenciaMax, dtt)
            s_dropsData(drp_localizacion, dtt)
            s_dropsData(drp_bodega, dtt)
        Else
            txtLog.Text &= res_mensajes.errorGuardar

        End If


    End Sub

    ''' <summary>
    ''' After binding, a prompt with an empty value is inserted at index 0 and selected. An empty
    ''' value is not numeric, so f_int_valorSeleccionadoDRP returns -1 for it, which means the field
    ''' is not mapped.
    ''' </summary>
    Private Sub s_dropsData(ByRef p_drp As DropDownList, ByVal p_dtt As DataTable)
        p_drp.DataTextField = "columna"
        p_drp.DataValueField = "numero"
        p_drp.DataSource = p_dtt
        p_drp.DataBind()
        p_drp.Items.Insert(0, New ListItem(seleccione, ""))
        p_drp.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Re-reads the sheet from the saved file and uses the current dropdown choices as column
    ''' indexes. For each valid row it finds the warehouse id by name, then either updates the
    ''' existing catalog-warehouse record for that code and warehouse, or inserts one when the code
    ''' exists in the catalog. Otherwise it records the code as not found.
    ''' </summary>
    Public Sub s_cargarInformacion(ByVal p_str_eid As String)
        Dim strLog As String = ""
        Dim intInsertados As Integer = 0
        Dim intNoEncontrados As Integer = 0
        Dim intActualizado As Integer = 0
        Dim strCodigosNoEncontrados As String = ""
        Dim t_dtv As DataView
        Dim obj_LOC As gen_localizacion = Nothing
        Dim intIDBodega As Integer = 0
        Dim t_obj_bodega As New gen_bodega(f_int_usuarioActual)
        txtLog.Text &= f_str_cargarHoja("*", txt_hoja.Text)
        'validar archivo

        If m_dtt_archivo IsNot Nothing Then
            ' Any text already in the log, including what the sheet load just appended, skips the
            ' whole import.
            If txtLog.Text = "" Then

                'verifica filas vacias en el datatable y las elimina
                s_removerFilasVacias()

                ' The catalog and the list of active warehouses are read once before the loop, so
                ' an inactive warehouse name never matches and leaves the id at 0.
                Dim dtvCatalogo As New DataView(cat_catalogo.f_dttcat_catalogos("", "", "id,catalogo,catalogo_codigo,codigoInventario", f_str_empresaActual("cat_catalogo")))
                Dim dttBodegas As DataTable = gen_bodega.f_dttgen_bodegas("active=1", "", "id, bodega", f_str_empresaActual("cat_catalogo_bodega"))
                'recorrer el archivo para tomar cada fila 
                For Each t_dtr As DataRow In m_dtt_archivo.Rows
                    'verifica si la fila es valida
                    If f_bol_validarFila(t_dtr) Then

                        'obtener el id de la bodega, que se encuentra en el archivo
                        intIDBodega = 0
                        ' Reset on every row so one row's warehouse does not carry over to the
                        ' next.
                        t_obj_bodega = New gen_bodega(f_int_usuarioActual)
                        For Each t_dtrBodega As DataRow In dttBodegas.Rows
                            ' Warehouse names are compared case-insensitively, and the last match
                            ' wins. If no name matches, or the column is not mapped, intIDBodega
                            ' is 0 and t_obj_bodega is a new object.
                            If f_int_valorSeleccionadoDRP(drp_bodega) > -1 AndAlso String.Compare(CStr(t_dtrBodega("bodega")), CStr(t_dtr(f_int_valorSeleccionadoDRP(drp_bodega))), True) = 0 Then
                                intIDBodega = CInt(t_dtrBodega("id"))
                                t_obj_bodega = New gen_bodega(intIDBodega, f_int_usuarioActual)
                            End If
                        Next
                        ' Locations are queried per row, limited to catalog-warehouse records
                        ' whose id_bodega equals the matched id (0 when there was no match).
                        t_dtv = New DataView(gen_localizacion.f_dttgen_localizaciones(" id_catalogo_bodega in(select id from view_cat_catalogo_bodega where id_bodega=" & intIDBodega & ")", "", "", p_str_eid))
                        ' Re-read for every row rather than once, so it reflects what earlier rows
                        ' of the file wrote.
                        Dim dtvBodega As New DataView(cat_catalogo_bodega.f_dttcat_catalogo_bodegas("", "", "id,id_catalogo,cat_catalogo_codigoInventario as codigoInventario,id_bodega", f_str_empresaActual("cat_catalogo_bodega")))
                        ' Doubling apostrophes keeps a code such as O'B valid in the filter as
                        ' 'O''B'; the match needs both the code and the warehouse id.
                        dtvBodega.RowFilter = "codigoInventario='" & CStr(t_dtr(f_int_valorSeleccionadoDRP(drp_catalogo_codigo))).Replace("'", "''") & "' and  id_bodega=" & intIDBodega
                        'si la fila tiene id de catalogo
                        If dtvBodega.ToTable.Rows.Count > 0 Then
                            ' Fields are changed first and saved at the end of this branch, after
                            ' the location, which is filtered by this record's id.
                            Dim obj_tmp As New cat_catalogo_bodega(CInt(dtvBodega.ToTable.Rows(0).Item("id")), f_int_usuarioActual)
                            s_modificarDatos(obj_tmp, t_dtr, intIDBodega)

                            'validar si la bodega maneja localizacion
                            If t_obj_bodega.a_bol_usaLocalizacion Then
                                ' A location is matched by its name within this catalog-warehouse
                                ' record; with no match a new one is created for the record.
                                t_dtv.RowFilter = "localizacion='" & CStr(t_dtr(f_int_valorSeleccionadoDRP(drp_localizacion))).Replace("'", "''") & "' and id_catalogo_bodega=" & obj_tmp.a_int_id
                                'si la localizacion existe la actualiza
                                If t_dtv.ToTable.Rows.Count > 0 Then
                                    obj_LOC = New gen_localizacion(CInt(t_dtv.ToTable.Rows(0).Item("id")), f_int_usuarioActual)
                                    txtLog.Text &= f_str_actualizarLocalizaciones(obj_LOC, t_dtr)
                                Else
                                    obj_LOC = New gen_localizacion(f_int_usuarioActual)
                                    obj_LOC.a_int_id_catalogo_bodega = obj_tmp.a_int_id
                                    txtLog.Text &= f_str_actualizarLocalizaciones(obj_LOC, t_dtr)
                                End If
                            End If
                            ' The row counts as updated whatever message the update returns.
                            txtLog.Text &= obj_tmp.f_strActualizar(Nothing)
                            intActualizado += 1
                        Else
                            'filtar tabla 
                            dtvCatalogo.RowFilter = "codigoInventario='" & CStr(t_dtr(f_int_valorSeleccionadoDRP(drp_catalogo_codigo))).Replace("'", "''") & "'"
                            Dim obj_bodega As New cat_catalogo_bodega(f_int_usuarioActual)
                            s_modificarDatos(obj_bodega, t_dtr, intIDBodega)
                            ' For a new object a_int_id is 0, so s_modificarDatos keeps the date
                            ' at Now, which is not earlier than t_datt_fechaactual, and quantities
                            ' take the += branch.
                            If dtvCatalogo.ToTable.Rows.Count > 0 Then
                                obj_bodega.a_int_id_catalogo = CInt(dtvCatalogo.ToTable.Rows(0).Item("id"))
                                txtLog.Text &= obj_bodega.f_strInsertar(f_str_licencia(True), f_str_empresaActual("cat_catalogo_listaPrecio"), Nothing)

                                If t_obj_bodega.a_bol_usaLocalizacion Then
                                    ' Filtered by obj_bodega.a_int_id as it stands after the
                                    ' insert.
                                    t_dtv.RowFilter = "localizacion='" & CStr(t_dtr(f_int_valorSeleccionadoDRP(drp_localizacion))).Replace("'", "''") & "' and id_catalogo_bodega=" & obj_bodega.a_int_id
                                    'si la localizacion existe la actualiza
                                    If t_dtv.ToTable.Rows.Count > 0 Then
                                        obj_LOC = New gen_localizacion(CInt(t_dtv.ToTable.Rows(0).Item("id")), f_int_usuarioActual)
                                        txtLog.Text &= f_str_actualizarLocalizaciones(obj_LOC, t_dtr)
                                    Else
                                        obj_LOC = New gen_localizacion(f_int_usuarioActual)
                                        obj_LOC.a_int_id_catalogo_bodega = obj_bodega.a_int_id
                                        txtLog.Text &= f_str_actualizarLocalizaciones(obj_LOC, t_dtr)
                                    End If
                                End If

                                intInsertados += 1
                            Else
                                intNoEncontrados += 1
                                ' Each unmatched code is listed on its own line under the heading
                                ' below.
                                strCodigosNoEncontrados &= t_dtr(f_int_valorSeleccionadoDRP(drp_catalogo_codigo)) & vbNewLine
                            End If

                        End If

                    End If

                Next
                ' strLog is still empty here, so the trailing append adds nothing. Example: 3
                ' inserted, 1 updated and 1 not found give three count lines, the heading and one
                ' code.
                strLog = intInsertados & " registro(s) insertados" & vbNewLine & _
                        intActualizado & " registro(s) actualizados" & vbNewLine & _
                        intNoEncontrados & " registro(s) no encontrados" & vbNewLine & _
                        "CODIGOS NO ENCONTRADOS" & vbNewLine & _
                        strCodigosNoEncontrados & strLog

                ' Written to the same path hprLog links to; any message from the write is appended
                ' to the on-screen log.
                txtLog.Text &= f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/temp") & "/log" & Right(m_str_tabla, m_str_tabla.Length - 4) & "_" & f_int_usuarioActual & ".txt", strLog)
                ' The success message appears only when nothing at all was logged during the
                ' import.
                If txtLog.Text = "" Then
                    txtLog.Text = res_mensajes.actualizacionSatisfactoria
                End If

            End If


        Else
            txtLog.Text &= res_mensajes.errorGuardar

        End If

    End Sub

    ''' <summary>
    ''' Copies only mapped columns (index &gt; -1). Minimum, cost, location and warehouse are always
    ''' overwritten. Stock and maximum are replaced when the stored modification date is before
    ''' t_datt_fechaactual, and added to otherwise. E.g. with 10 stored and 5 in the file, an older
    ''' record becomes 5 and a newer one 15. When the warehouse column is mapped, p_idBodega is set
    ''' even if it is 0.
    ''' </summary>
    Public Sub s_modificarDatos(ByRef p_catalogo_bodega As cat_catalogo_bodega, ByRef p_filaArchivo As DataRow, ByVal p_idBodega As Integer)

        Dim t_datt_fechaModificacion As DateTime = Now

        If p_catalogo_bodega.a_int_id <> 0 Then
            ' Reads the stored modification date of an existing record, taking the first row
            ' returned for its id.
            t_datt_fechaModificacion = CDate(cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id=" & p_catalogo_bodega.a_int_id, "", "fechaModificacion as fec_modificacion", f_str_empresaActual("cat_catalogo_bodega")).Rows(0).Item("fec_modificacion"))
        End If

        If f_int_valorSeleccionadoDRP(drp_existenciaMin) > -1 Then
            p_catalogo_bodega.a_dbl_existenciaMinima = CDbl(p_filaArchivo(f_int_valorSeleccionadoDRP(drp_existenciaMin)))
        End If

        If f_int_valorSeleccionadoDRP(drp_existencia) > -1 Then
            If t_datt_fechaModificacion < t_datt_fechaactual Then
                p_catalogo_bodega.a_dbl_existencia = CDbl(p_filaArchivo(f_int_valorSeleccionadoDRP(drp_existencia)))
            Else
                p_catalogo_bodega.a_dbl_existencia += p_filaArchivo(f_int_valorSeleccionadoDRP(drp_existencia))
            End If
        End If

        If f_int_valorSeleccionadoDRP(drp_costo) > -1 Then
            p_catalogo_bodega.a_dbl_costo = CDbl(p_filaArchivo(f_int_valorSeleccionadoDRP(drp_costo)))
        End If

        If f_int_valorSeleccionadoDRP(drp_existenciaMax) > -1 Then
            If t_datt_fechaModificacion < t_datt_fechaactual Then
                p_catalogo_bodega.a_dbl_existenciaMaxima = CDbl(p_filaArchivo(f_int_valorSeleccionadoDRP(drp_existenciaMax)))
            Else
                p_catalogo_bodega.a_dbl_existenciaMaxima += p_filaArchivo(f_int_valorSeleccionadoDRP(drp_existenciaMax))
            End If

        End If

        If f_int_valorSeleccionadoDRP(drp_localizacion) > -1 Then
            p_catalogo_bodega.a_str_localizacion = CStr(p_filaArchivo(f_int_valorSeleccionadoDRP(drp_localizacion)))
        End If

        If f_int_valorSeleccionadoDRP(drp_bodega) > -1 Then
            p_catalogo_bodega.a_int_id_bodega = p_idBodega
        End If

    End Sub

    ''' <summary>
    ''' Returns the mapped column index, or -1 when the selected value is not numeric, as with the
    ''' empty prompt.
    ''' </summary>
    Private Function f_int_valorSeleccionadoDRP(ByRef p_drp As DropDownList) As Integer
        If IsNumeric(p_drp.SelectedValue) Then
            Return CInt(p_drp.SelectedValue)
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Rejects a row when any mapped column holds DBNull. The code and stock columns are checked
    ''' without a mapping test, so they are treated as required.
    ''' </summary>
    Private Function f_bol_validarFila(ByVal filaArchivo As DataRow) As Boolean

        If filaArchivo(f_int_valorSeleccionadoDRP(drp_catalogo_codigo)) Is DBNull.Value Then
            Return False
        End If
        If f_int_valorSeleccionadoDRP(drp_costo) <> -1 Then
            If filaArchivo(f_int_valorSeleccionadoDRP(drp_costo)) Is DBNull.Value Then
                Return False
            End If
        End If
        If filaArchivo(f_int_valorSeleccionadoDRP(drp_existencia)) Is DBNull.Value Then
            Return False
        End If
        If f_int_valorSeleccionadoDRP(drp_existenciaMin) <> -1 Then
            If filaArchivo(f_int_valorSeleccionadoDRP(drp_existenciaMin)) Is DBNull.Value Then
                Return False
            End If
        End If
        If f_int_valorSeleccionadoDRP(drp_existenciaMax) <> -1 Then
            If filaArchivo(f_int_valorSeleccionadoDRP(drp_existenciaMax)) Is DBNull.Value Then
                Return False
            End If
        End If
        If f_int_valorSeleccionadoDRP(drp_localizacion) <> -1 Then
            If filaArchivo(f_int_valorSeleccionadoDRP(drp_localizacion)) Is DBNull.Value Then
                Return False
            End If
        End If
        If f_int_valorSeleccionadoDRP(drp_bodega) <> -1 Then
            If filaArchivo(f_int_valorSeleccionadoDRP(drp_bodega)) Is DBNull.Value Then
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Filters the view where p_str_campo equals the code and returns the first row's id, or 0 when
    ''' nothing matches.
    ''' </summary>
    Private Function f_int_validarImpuesto(ByVal p_str_codigo As String, ByVal p_str_campo As String, ByVal p_dtv As DataView) As Integer
        p_dtv.RowFilter = p_str_campo & " = '" & p_str_codigo & "'"
        If p_dtv.ToTable.Rows.Count > 0 Then
            Return CInt(p_dtv.ToTable.Rows(0).Item("id"))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Stock is always taken from the stock column and the maximum only when that column is mapped.
    ''' CInt rounds fractions, e.g. 2.5 becomes 2 and 3.5 becomes 4. Only a new location (id 0) gets
    ''' its name from the row and is inserted; an existing one is updated. The returned message is
    ''' appended to the log by the caller.
    ''' </summary>
    Private Function f_str_actualizarLocalizaciones(ByVal p_obj_LOC As gen_localizacion, ByVal p_dtr As DataRow) As String
        f_str_actualizarLocalizaciones = ""
        With p_obj_LOC
            .a_int_existencia = CInt(p_dtr(f_int_valorSeleccionadoDRP(drp_existencia)))

            If f_int_valorSeleccionadoDRP(drp_existenciaMax) <> -1 Then
                .a_int_existenciaMaxima = CInt(p_dtr(f_int_valorSeleccionadoDRP(drp_existenciaMax)))
            End If

            If .a_int_id = 0 Then
                .a_str_localizacion = CStr(p_dtr(f_int_valorSeleccionadoDRP(drp_localizacion)))
                f_str_actualizarLocalizaciones = .f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            Else
                f_str_actualizarLocalizaciones = .f_strActualizar(Nothing)
            End If

        End With
    End Function

#End Region

End Class
End Namespace
