' Imports rows from an uploaded spreadsheet into the table named by the "nc" query string,
' optionally tying every row to the document id given in "d". On each request, Page_Init derives
' the temp file path and the table names kept in base-class fields. The upload button saves the
' file, loads one sheet and reads its columns, then binds gvColumnas with the destination columns
' and fills each grid row's mapping dropdowns. The update button turns those choices into a
' correspondence table and inserts each sheet row, resolving document ids, catalog defaults and
' totals, then writes a log file. The upload must run before binding or importing.
Imports website.samm_web.web
Imports System.Web.UI.WebControls
Imports System.Data
Imports website.samm_componentes.configuracion
Imports samm_logica
Imports samm_recursos
Imports system.Web
Imports System.Web.UI
Imports capadatos
Imports capadatos.samm_datos
Imports samcore
Imports ICSharpCode.SharpZipLib.Zip
Imports system.Web.UI.HtmlControls
Imports System.Math
Namespace samm_componentes
Partial Class controles_doc_inc_cargarItemDocumento
    Inherits website.samm_controles.cargueArchivos

    ''' <summary>
    ''' Persists across postbacks in ViewState; s_inicializarcontroles stores the "d" query value
    ''' here on first load, and it reads back as 0 if never set.
    ''' </summary>
    Private Property m_int_idDocumentos() As Integer
        Get
            Return ViewState("m_int_idDocumentos")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idDocumentos") = value
        End Set
    End Property
    Private Property m_int_nombreDocumento() As Integer
        Get
            Return ViewState("m_int_nombreDocumento")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_nombreDocumento") = value
        End Set
    End Property

    ''' <summary>
    ''' Passed as the third argument of f_str_subirArchivo and the first of f_str_cargarHoja in
    ''' every upload and reload call of this control.
    ''' </summary>
    Const mc_str_sinDatos = "*"

    ''' <summary>
    ''' s_cargarInformacion starts with insertar and never changes it, so only the insert branch of
    ''' the row loop runs.
    ''' </summary>
    Private Enum enu_accion As Integer
        nada = 0
        insertar = 1
        actualizar = 2
    End Enum

    ''' <summary>
    ''' Runs on every request so the file path and table names exist before any click handler uses
    ''' them; control defaults are set only on the first load, so user choices survive postbacks.
    ''' </summary>
    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        s_inicializarVariables()
        If Not IsPostBack Then s_inicializarcontroles()
    End Sub

#Region "Eventos"

    Protected Sub lnk_plantilla_Click(sender As Object, e As EventArgs) Handles lnk_plantilla.Click
        s_plantillaItemDocumento()
    End Sub

    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        s_cargarInformacion(f_str_empresaActual)
    End Sub

    ''' <summary>
    ''' Each step runs only while the previous one returned an empty string; any non-empty return is
    ''' error text left in txtLog. The refresh button appears as soon as the posted file has
    ''' content, even if a later step fails.
    ''' </summary>
    Protected Sub imbAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles imbAceptar.Click
        If ful_archivo.PostedFile.ContentLength > 0 Then
            bti_actualizar.Visible = True

            txtLog.Text = f_str_subirArchivo(m_str_nombreArchivo, ful_archivo.PostedFile, mc_str_sinDatos)
            If txtLog.Text = "" Then
                txtLog.Text = f_str_cargarHoja(mc_str_sinDatos, txt_hoja.Text)
            End If
            If txtLog.Text = "" Then
                txtLog.Text = f_str_columnasArchivo(m_dtt_columnasArchivo)
            End If
            If txtLog.Text = "" Then
                s_bindColumnas()
            Else
                txtLog.Focus()
            End If
        Else
            ' A missing or zero-length upload only shows a resource text and leaves the grid as it
            ' was.
            txtLog.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas", "seleccioneSuRed")
        End If
    End Sub

#End Region

#Region "Selects"
    ''' <summary>
    ''' Builds a row-filtered copy of the destination column metadata and binds it to gvColumnas,
    ''' then fills the per-row dropdowns; s_marcarDrops must follow DataBind because it walks
    ''' gvColumnas.Rows.
    ''' </summary>
    Public Sub s_bindColumnas()
        With gvColumnas
            Dim dtt_temp As DataTable = f_dtt_columnasTabla(m_str_tablaConPunto, True)
            ' Clone copies the schema only, so each kept row is added empty and filled column by
            ' column from the source row.
            Dim dtt_temp2 As DataTable = dtt_temp.Clone
            ' borrar las columnas solo dejar mostrar en grilla = TRUE 
            For Each dtr_i As DataRow In dtt_temp.Rows
                ' With a positive "d", id_documento is left out of the grid because every row gets
                ' that id from the query string; otherwise all rows with mostrarEnGrilla set are
                ' kept.
                If Request.QueryString("d") > 0 Then
                    If dtr_i("mostrarEnGrilla") = True And dtr_i("columna") <> "id_documento" Then
                        dtt_temp2.Rows.Add(dtt_temp2.NewRow)
                        For Each dtc_i As DataColumn In dtt_temp.Columns
                            dtt_temp2.Rows(dtt_temp2.Rows.Count - 1)(dtc_i.ColumnName) = dtr_i(dtc_i.ColumnName)
                        Next
                    End If
                Else
                    If dtr_i("mostrarEnGrilla") = True Then
                        dtt_temp2.Rows.Add(dtt_temp2.NewRow)
                        For Each dtc_i As DataColumn In dtt_temp.Columns
                            dtt_temp2.Rows(dtt_temp2.Rows.Count - 1)(dtc_i.ColumnName) = dtr_i(dtc_i.ColumnName)
                        Next
                    End If
                End If
            Next
            .DataSource = dtt_temp2
            .DataBind()
        End With

        s_marcarDrops()

    End Sub

    ''' <summary>
    ''' For each grid row, translates the column label, binds the sheet's columns into drpColumna
    ''' and, for foreign-key columns, lists the lookup fields the user may match on. The label is
    ''' looked up first under the dotted table name, then under the part before the dot; a hit
    ''' updates both lbl_col and lbl_col1. The preselected file column is the label lower-cased with
    ''' spaces removed: a label "Valor Unitario" selects the item whose columnaMinus is
    ''' "valorunitario".
    ''' </summary>
    Public Sub s_marcarDrops()
        Dim drp_dropColumna As DropDownList 
        Dim dtt_clave As DataTable = columnas.f_dtt_columnasClave()
        ' One view over the key-column table is reused; its RowFilter is reset for each foreign
        ' key before reading.
        Dim dtv As New DataView(dtt_clave)

        For Each grw_i As GridViewRow In gvColumnas.Rows
            drp_dropColumna = grw_i.FindControl("drpColumna")
            Dim lbl_col As Label = CType(grw_i.Cells(0).FindControl("lbl_col"), Label)
            Dim str_temp As String = f_str_textoRecurso(lbl_col.Text, m_str_tablaConPunto, False)
            If str_temp <> "" Then
                lbl_col.Text = str_temp
                lbl_col = CType(grw_i.Cells(0).FindControl("lbl_col1"), Label)
                lbl_col.Text = str_temp
            Else
                str_temp = f_str_textoRecurso(lbl_col.Text, m_str_tablaConPunto.Split(".")(0), False)
                If str_temp <> "" Then
                    lbl_col.Text = str_temp
                    lbl_col = CType(grw_i.Cells(0).FindControl("lbl_col1"), Label)
                    lbl_col.Text = str_temp
                End If
            End If
            drp_dropColumna.DataSource = m_dtt_columnasArchivo
            drp_dropColumna.DataTextField = "columna"
            drp_dropColumna.DataValueField = "columnaMinus"
            With drp_dropColumna
                .DataBind()
                ' The blank first item lets a column stay unmapped; f_dtt_correspondencia skips
                ' rows whose selected value is empty.
                .Items.Insert(0, New ListItem("", ""))
                .SelectedValue = lbl_col.Text.ToLower.ToLower.Replace(" ", "")
            End With

            Dim drp_dropForanea As DropDownList = grw_i.FindControl("drpForanea")
            drp_dropForanea.Visible = False

            ' Only ids longer than three characters that start with "id_" get the foreign
            ' dropdown; "id" itself and other columns keep it hidden.
            If CType(grw_i.FindControl("lbl_id"), Label).Text.ToString.Length > 3 Then
                If Left(CType(grw_i.FindControl("lbl_id"), Label).Text, 3) = "id_" Then
                    drp_dropForanea.Visible = True

                    ' Strips the "id_" prefix: "id_ter_tercero" becomes "ter_tercero" before
                    ' f_str_nombreTabla resolves the table name.
                    Dim nombreTabla As String = Right(CType(grw_i.FindControl("lbl_id"), Label).Text.ToString, CType(grw_i.FindControl("lbl_id"), Label).Text.ToString.Length - 3)
                    nombreTabla = samm_logica.Aplicacion.f_str_nombreTabla(nombreTabla)
                    ' LIKE with no wildcard matches the tabla value exactly, so only that table's
                    ' key columns are listed.
                    dtv.RowFilter = "tabla like '" & nombreTabla & "'"
                    For int_j As Integer = 0 To dtv.Count - 1
                        drp_dropForanea.Items.Add(dtv(int_j)("columna"))
                    Next

                    If nombreTabla = "cat_catalogo" Then
                        drp_dropForanea.Items.Add("codigoInventario")
                    End If
                    If nombreTabla = "ter_tercero" Then
                        drp_dropForanea.Items.Add("tercero_nit")
                    End If
                    If nombreTabla = "doc_documento" Then
                        drp_dropForanea.Items.Add("documento_prefijo")
                    End If
                    ' For a dotted sub-table such as "cat_catalogo.x", the parent's key columns
                    ' are also offered, prefixed with the underscored name, e.g.
                    ' "cat_catalogo_x_codigoInventario".
                    If nombreTabla.Contains(".") Then
                        If nombreTabla.Split(".")(0) = "cat_catalogo" Then
                            drp_dropForanea.Items.Add(nombreTabla.Replace(".", "_") & "_codigoInventario")
                        End If
                        dtv.RowFilter = "tabla like '" & nombreTabla.Split(".")(0) & "'"
                        For int_j As Integer = 0 To dtv.Count - 1
                            drp_dropForanea.Items.Add(nombreTabla.Replace(".", "_") & "_" & dtv(int_j)("columna"))
                        Next
                    End If
                    ' The bare referenced name and "id" are always offered last, so a row can also
                    ' match on the stripped name or on the raw id.
                    drp_dropForanea.Items.Add(Right(CType(grw_i.FindControl("lbl_id"), Label).Text.ToString, CType(grw_i.FindControl("lbl_id"), Label).Text.ToString.Length - 3))
                    drp_dropForanea.Items.Add("id")
                    ' Only equipment imports against branches get "nueva_sucursal", which
                    ' f_dtt_correspondencia turns into an extra varchar mapping row.
                    If Request.QueryString("nc") = "equ_equipo" And nombreTabla = "ter_sucursal" Then
                        drp_dropForanea.Items.Add("nueva_sucursal")
                    End If
                End If
            End If
        Next
    End Sub
#End Region

#Region "Metodos"
    ''' <summary>
    ''' First-load setup: remembers "d", hides the refresh button until an upload succeeds, labels
    ''' the download link and size limit, and fixes the checkbox state that s_cargarInformacion
    ''' later reads.
    ''' </summary>
    Private Sub s_inicializarcontroles()
        m_int_idDocumentos = Request.QueryString("d")
        bti_actualizar.Visible = False
        Dim recursosPagina As New System.Resources.ResourceManager("Resources.res_tituloPagina", System.Reflection.Assembly.Load("App_GlobalResources"))

        ' StartsWith covers every sub-catalog table as well as the base catalog.
        Dim catalogosInventory As Boolean = (m_str_tabla.StartsWith("cat_catalogo") Or m_str_tabla = "equ_equipo" Or m_str_tabla = "seg_usuario" Or m_str_tabla = "ter_tercero")
        lnk_plantilla.Text = f_str_textoDesdeArchivoRecurso("res_controles", "descargar")
        ' The size limit is divided by 1024 and shown with two decimals, e.g. 5120 gives "5.00
        ' Mb".
        lbl_tamañoArchivo.Text = Resources.res_etiquetas.tamañoArchivo + " " + String.Format("{0:F2}", f_int_tamanoMaximoArchivo() / 1024) + " " + "Mb"

        ' Document tables force the checkbox checked and locked; catalog, equipment, user and
        ' third-party tables force it unchecked and locked; others leave it editable.
        If m_str_tabla.StartsWith("doc_documento") Then
            chb_codigoUnico.Checked = True
            chb_codigoUnico.Enabled = False
        Else
            chb_codigoUnico.Enabled = Not catalogosInventory
            If Not chb_codigoUnico.Enabled Then
                chb_codigoUnico.Checked = False
            End If
        End If
        ' Hidden in every case, so the user cannot change it and only the state set above reaches
        ' f_strV_campoBusqueda.
        chb_codigoUnico.Visible = False
    End Sub
    ''' <summary>
    ''' Sets the shared temp file path and the plain and dotted table names; runs on every request
    ''' from Page_Init.
    ''' </summary>
    Public Sub s_inicializarVariables()
        ' GetFileName keeps only the last path segment of "nc"; nc "doc_documento_item" with user
        ' 7 yields ".../plantillas/temp/doc_documento_item_7.xls".
        m_str_nombreArchivo = Server.MapPath("../../plantillas/temp/") & System.IO.Path.GetFileName(Request.QueryString("nc")) & "_" & f_int_usuarioActual() & ".xls"
        m_str_tabla = Request.QueryString("nc")
        ' "cat_catalogo_equipo" becomes "cat_catalogo.equipo"; in the other branch the string does
        ' not start with "cat_catalogo_", so only inner occurrences are replaced.
        If m_str_tabla.StartsWith("cat_catalogo_") Then
            m_str_tablaConPunto = m_str_tabla.Replace("catalogo_", "catalogo.")
        Else
            m_str_tablaConPunto = m_str_tabla.Replace("cat_catalogo_", "cat_catalogo.")
        End If
        ' Applied after either branch, so "doc_documento_item" becomes "doc_documento.item".
        m_str_tablaConPunto = m_str_tablaConPunto.Replace("doc_documento_", "doc_documento.")
    End Sub

    ''' <summary>
    ''' Exports an empty sheet whose headers are the visible destination columns, the download
    ''' template for this import.
    ''' </summary>
    Private Sub s_plantillaItemDocumento()
        Dim dtt_temp As DataTable = f_dtt_columnasTabla(m_str_tablaConPunto, True)
        Dim dtt_temp2 As New DataTable
        dtt_temp2.TableName = m_str_tablaConPunto
        ' borrar las columnas solo dejar mostrar en grilla = TRUE 
        For Each dtr_i As DataRow In dtt_temp.Rows
            ' With "d" equal to 0 every visible column is added; otherwise the second test adds
            ' visible columns except id_documento, matching the grid built by s_bindColumnas.
            If Request.QueryString("d") = 0 And dtr_i("mostrarEnGrilla") = True Then
                dtt_temp2.Columns.Add(dtr_i("columna"))
            ElseIf dtr_i("columna") <> "id_documento" And dtr_i("mostrarEnGrilla") = True Then
                dtt_temp2.Columns.Add(dtr_i("columna"))
            End If
        Next
        s_exportarExcel(dtt_temp2, "doc_itemdocumento", Nothing)
    End Sub
    ''' <summary>
    ''' Same dropdown filling as s_marcarDrops, but first re-uploads and reloads the sheet,
    ''' appending both messages to txtLog instead of stopping at the first error. Here "tercero_nit"
    ''' is added for any foreign key when "d" is 0, and the document-prefix and "nueva_sucursal"
    ''' options are not offered.
    ''' </summary>
    Private Sub cargarDrops()
        txtLog.Text = f_str_subirArchivo(m_str_nombreArchivo, ful_archivo.PostedFile, mc_str_sinDatos)
        txtLog.Text &= f_str_cargarHoja(mc_str_sinDatos, txt_hoja.Text)
        f_dtt_plantilla(True, True)

        Dim dtt_clave As DataTable = columnas.f_dtt_columnasClave()
        Dim dtv As New DataView(dtt_clave)
        Dim drp_dropColumna As DropDownList

        For Each grw_i As GridViewRow In gvColumnas.Rows
            drp_dropColumna = grw_i.FindControl("drpColumna")
            Dim lbl_col As Label = CType(grw_i.Cells(0).FindControl("lbl_col"), Label)
            Dim str_temp As String = f_str_textoRecurso(lbl_col.Text, m_str_tablaConPunto, False)
            If str_temp <> "" Then
                lbl_col.Text = str_temp
                lbl_col = CType(grw_i.Cells(0).FindControl("lbl_col1"), Label)
                lbl_col.Text = str_temp
            Else
                str_temp = f_str_textoRecurso(lbl_col.Text, m_str_tablaConPunto.Split(".")(0), False)
                If str_temp <> "" Then
                    lbl_col.Text = str_temp
                    lbl_col = CType(grw_i.Cells(0).FindControl("lbl_col1"), Label)
                    lbl_col.Text = str_temp
                End If
            End If

            drp_dropColumna.DataSource = m_dtt_columnasArchivo
            drp_dropColumna.DataTextField = "columna"
            drp_dropColumna.DataValueField = "columnaMinus"
            With drp_dropColumna
                .DataBind()
                .Items.Insert(0, New ListItem("", ""))
                .SelectedValue = lbl_col.Text.ToLower.ToLower.Replace(" ", "")
            End With

            Dim drp_dropForanea As DropDownList = grw_i.FindControl("drpForanea")
            drp_dropForanea.Visible = False

            If CType(grw_i.FindControl("lbl_id"), Label).Text.ToString.Length > 3 Then
                If Left(CType(grw_i.FindControl("lbl_id"), Label).Text, 3) = "id_" Then
                    drp_dropForanea.Visible = True

                    Dim nombreTabla As String = Right(CType(grw_i.FindControl("lbl_id"), Label).Text.ToString, CType(grw_i.FindControl("lbl_id"), Label).Text.ToString.Length - 3)
                    nombreTabla = samm_logica.Aplicacion.f_str_nombreTabla(nombreTabla)
                    dtv.RowFilter = "tabla like '" & nombreTabla & "'"
                    For int_j As Integer = 0 To dtv.Count - 1
                        drp_dropForanea.Items.Add(dtv(int_j)("columna"))
                    Next

                    If nombreTabla = "cat_catalogo" Then
                        drp_dropForanea.Items.Add("codigoInventario")
                    End If
                    If nombreTabla = "ter_tercero" Then
                        drp_dropForanea.Items.Add("tercero_nit")
                    End If
                    If Request.QueryString("d") = 0 Then
                        drp_dropForanea.Items.Add("tercero_nit")
                    End If
                    If nombreTabla.Contains(".") Then
                        If nombreTabla.Split(".")(0) = "cat_catalogo" Then
                            drp_dropForanea.Items.Add(nombreTabla.Replace(".", "_") & "_codigoInventario")
                        End If
                        dtv.RowFilter = "tabla like '" & nombreTabla.Split(".")(0) & "'"
                        For int_j As Integer = 0 To dtv.Count - 1
                            drp_dropForanea.Items.Add(nombreTabla.Replace(".", "_") & "_" & dtv(int_j)("columna"))
                        Next
                    End If
                    drp_dropForanea.Items.Add(Right(CType(grw_i.FindControl("lbl_id"), Label).Text.ToString, CType(grw_i.FindControl("lbl_id"), Label).Text.ToString.Length - 3))
                    drp_dropForanea.Items.Add("id")
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Binds a table with "columna" and "numero" fields and puts a "select" prompt item with an
    ''' empty value first, selected by default.
    ''' </summary>
    Private Sub s_dropsData(ByRef p_drp As DropDownList, ByVal p_dtt As DataTable)
        p_drp.DataTextField = "columna"
        p_drp.DataValueField = "numero"
        p_drp.DataSource = p_dtt
        p_drp.DataBind()
        p_drp.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))
        p_drp.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Returns one message at the first visible drpColumna left blank while its required validator
    ''' is enabled, or an empty string when every required column is mapped.
    ''' </summary>
    Private Function f_str_validaciones() As String
        Dim str_resultado As String = ""
        For Each grw_i As GridViewRow In gvColumnas.Rows
            Dim drp_temp As DropDownList = grw_i.FindControl("drpColumna")
            Dim rfi_temp As RequiredFieldValidator = grw_i.FindControl("rfiColumna")
            If drp_temp.Visible AndAlso rfi_temp.Enabled AndAlso drp_temp.SelectedValue = "" Then
                str_resultado &= "No se han llenado campos obligatorios"
                Exit For
            End If
        Next
        Return str_resultado
    End Function
    ''' <summary>
    ''' Runs the import from the current grid mapping. Builds the correspondence table, reloads the
    ''' sheet, then for each file row resolves id_documento, fills catalog defaults and totals,
    ''' inserts the row, adds the row total to the document subtotal and logs failures. It ends by
    ''' saving a log file, linked from hprLog, whose first lines summarize inserted and not-found
    ''' counts.
    ''' </summary>
    Public Sub s_cargarInformacion(ByVal p_str_eid As String)
        Dim str_idTransaccion As String = ""
        bti_actualizar.ValidationGroup = "compartir"
        txtLog.Text = ""
        Dim str_validaciones As String = f_str_validaciones()
        If str_validaciones = "" Then
            Dim str_resultado As String = ""
            Dim str_resumen As String = ""
            Dim str_log As String = ""

            Dim isChecked As Boolean = chb_codigoUnico.Checked
            Dim int_codigoInventario As Integer = 0
            Dim dtt_correspondencias As DataTable = f_dtt_correspondencia()
            ' Index 0 of the returned pair names the code field required below and quoted in log
            ' lines; index 1 is the search field.
            Dim str_campoCodigo As String = f_strV_campoBusqueda(dtt_correspondencias, isChecked)(1)
            Dim str_nombreCodigo As String = f_strV_campoBusqueda(dtt_correspondencias, isChecked)(0)
            Dim int_filasInsertadas As Integer = 0
            Dim int_fila As Integer = 1
            Dim int_filasActualizadas As Integer = 0
            Dim str_columnasNoCorrectas As String = ""
            Dim int_filasNoEncontradas As Integer = 0
            Dim str_codigoEspecial As String = ""
            Dim str_descripcionEspecial As String = ""
            Dim int_idDocumento As Integer = 0
            Dim str_campoDocumento As String = ""
            ' A non-empty result is an error message and skips the whole row loop below.
            txtLog.Text = f_str_cargarHoja(mc_str_sinDatos, txt_hoja.Text)
            Dim accion As enu_accion = enu_accion.insertar

            ' Without a code field nothing is imported; the resource message is shown instead.
            If str_nombreCodigo = "" Then
                txtLog.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "campoNumero")
            End If

            If txtLog.Text = "" Then


                s_removerFilasVacias()
                s_correspondencia(dtt_correspondencias)
                f_str_columnasArchivoExcel(m_dtt_archivo)
                ' At this point the two local checks still hold their initial values, so only a
                ' missing or non-positive "d" decides; then the file column mapped to id_documento
                ' is kept as the source of document numbers.
                If str_columnasNoCorrectas = "" AndAlso int_filasActualizadas = 0 AndAlso Not Request.QueryString("d") > 0 Then
                    Dim dr = dtt_correspondencias.Select("columna = 'id_documento'")
                    If dr.Length > 0 Then
                        str_campoDocumento = dr(0)("campoArchivo")
                    End If
                End If
                If str_columnasNoCorrectas = "" Then
                    For Each dtr_fila As DataRow In m_dtt_archivo.Rows
                        str_resultado = ""
                        str_columnasNoCorrectas = ""
                        str_descripcionEspecial = ""

                        ' With a positive "d", every row is linked to that document: the column is
                        ' created on the first row if the sheet lacks it, and one correspondence
                        ' row maps id_documento to the same-named column so the insert writes it.
                        If Request.QueryString("d") > 0 Then 'documentos



                            If dtr_fila.Table.Columns.Contains("id_documento") Then
                                dtr_fila("id_documento") = Request.QueryString("d")
                                int_idDocumento = Convert.ToInt64(Request.QueryString("d").ToString)
                                Dim drr = dtt_correspondencias.Select("columna = 'id_documento'")
                                If drr.Length = 0 Then
                                    Dim drw As DataRow = dtt_correspondencias.NewRow
                                    drw("columna") = "id_documento"
                                    drw("tipo") = "int"
                                    drw("tamano") = "&nbsp;"
                                    drw("campoArchivo") = "id_documento"
                                    drw("campoForanea") = "id"
                                    drw("esTablaPadre") = "True"
                                    dtt_correspondencias.Rows.Add(drw)
                                End If

                            Else
                                m_dtt_archivo.Columns.Add("id_documento")
                                dtr_fila("id_documento") = Request.QueryString("d")
                                int_idDocumento = Convert.ToInt64(Request.QueryString("d").ToString)

                                Dim drr = dtt_correspondencias.Select("columna = 'id_documento'")
                                If drr.Length = 0 Then
                                    Dim drw As DataRow = dtt_correspondencias.NewRow
                                    drw("columna") = "id_documento"
                                    drw("tipo") = "int"
                                    drw("tamano") = "&nbsp;"
                                    drw("campoArchivo") = "id_documento"
                                    drw("campoForanea") = "id"
                                    drw("esTablaPadre") = "True"
                                    dtt_correspondencias.Rows.Add(drw)
                                End If
                            End If
                        Else
                            ' Without "d", a mapped document column is resolved per row;
                            ' str_campoDocumento was captured before the mapping is rewritten
                            ' below, so later rows still read the user's original column.
                            If dtt_correspondencias.Select("columna = 'id_documento'").Length > 0 Then
                                'ini cargar correspondencias
                                If Not (IsDBNull(dtr_fila(str_campoDocumento))) Then
                                    Dim str_numero As String = dtr_fila(str_campoDocumento)
                                    ' "FAC-001-25" gives prefix "FAC-001" and number "25";
                                    ' "FAC-25" gives "FAC" and "25"; a value without dashes is
                                    ' used as both prefix and number.
                                    Dim partes As String() = str_numero.Split("-")
                                    Dim prefijo As String = ""
                                    If partes.Length > 2 Then
                                        For i As Integer = 0 To partes.Length - 2
                                            prefijo &= partes(i) & "-"
                                        Next
                                        prefijo = prefijo.TrimEnd("-")
                                    Else
                                        prefijo = partes(0)
                                    End If

                                    ' AND binds tighter than OR, so a row matches on prefix plus
                                    ' number together, or on documento_codigo equal to the whole
                                    ' cell text; quotes are doubled and spaces stripped from
                                    ' prefix and number.
                                    Dim dt As DataTable = doc_documento.f_dttdoc_documentos(" prefijo = '" & prefijo.Replace(" ", "").Replace("'", "''") & "' and documento_numero = '" & str_numero.Split("-")(partes.Length - 1).Replace(" ", "").Replace("'", "''") & "' or documento_codigo = '" & str_numero.Replace("'", "''") & "'", "", "", "")
                                    ' On a match the first document's id is written into
                                    ' id_documento and the correspondence row is forced to read
                                    ' that column with foreign field "id".
                                    If dt.Rows.Count > 0 Then
                                        If dtr_fila.Table.Columns.Contains("id_documento") Then
                                            dtr_fila("id_documento") = dt.Rows(0)("id")

                                            int_idDocumento = Convert.ToInt64(dt.Rows(0)("id"))
                                            Dim dr = dtt_correspondencias.Select("columna = 'id_documento'")
                                            If dr.Length = 0 Then
                                                Dim drw As DataRow = dtt_correspondencias.NewRow
                                                drw("columna") = "id_documento"
                                                drw("tipo") = "int"
                                                drw("tamano") = "&nbsp;"
                                                drw("campoArchivo") = "id_documento"
                                                drw("campoForanea") = "id"
                                                drw("esTablaPadre") = "True"
                                                dtt_correspondencias.Rows.Add(drw)
                                            Else
                                                dr(0)("columna") = "id_documento"
                                                dr(0)("tipo") = "int"
                                                dr(0)("tamano") = "&nbsp;"
                                                dr(0)("campoArchivo") = "id_documento"
                                                dr(0)("campoForanea") = "id"
                                                dr(0)("esTablaPadre") = "True"
                                            End If
                                        Else
                                            m_dtt_archivo.Columns.Add("id_documento")
                                            dtr_fila("id_documento") = dt.Rows(0)("id")

                                            int_idDocumento = Convert.ToInt64(dt.Rows(0)("id"))
                                            Dim dr = dtt_correspondencias.Select("columna = 'id_documento'")
                                            If dr.Length = 0 Then
                                                Dim drw As DataRow = dtt_correspondencias.NewRow
                                                drw("columna") = "id_documento"
                                                drw("tipo") = "int"
                                                drw("tamano") = "&nbsp;"
                                                drw("campoArchivo") = "id_documento"
                                                drw("campoForanea") = "id"
                                                drw("esTablaPadre") = "True"
                                                dtt_correspondencias.Rows.Add(drw)
                                            Else
                                                dr(0)("columna") = "id_documento"
                                                dr(0)("tipo") = "int"
                                                dr(0)("tamano") = "&nbsp;"
                                                dr(0)("campoArchivo") = "id_documento"
                                                dr(0)("campoForanea") = "id"
                                                dr(0)("esTablaPadre") = "True"
                                            End If
                                        End If
                                    Else
                                        ' An unknown document or empty cell is counted as not
                                        ' found; the non-empty result also skips the insert for
                                        ' this row.
                                        str_resultado = "El documento no es correcto"
                                        int_filasNoEncontradas += 1
                                    End If
                                Else
                                    str_resultado = "El documento no es correcto"
                                    int_filasNoEncontradas += 1
                                End If
                            End If

                        End If
                        'verifica catalogo
                        Dim dr_catalogo() As DataRow = dtt_correspondencias.Select("columna = 'id_catalogo'")
                        ' When id_catalogo is mapped, the catalog is looked up by the chosen
                        ' foreign field, e.g. campoForanea "codigoInventario" with cell "A1"
                        ' filters codigoInventario='A1'. The found item fills detalle and
                        ' valorUnitarioPlaneado: when unmapped, a column and mapping row are
                        ' added; when mapped, only empty cells are filled, so values typed in the
                        ' sheet win.
                        If dr_catalogo.Length > 0 Then
                            If Not IsDBNull(dr_catalogo(0)("campoArchivo")) Then
                                Dim str_nombreColumnaCodigoCatalogo As Object = dr_catalogo(0)("campoForanea") & "='" & Convert.ToString(dtr_fila.Item(dr_catalogo(0)("campoArchivo"))).Replace("'", "''")
                                Dim dtt_catalogo As DataTable = cat_catalogo.f_dttcat_catalogos(str_nombreColumnaCodigoCatalogo & "'", "", "", "")
                                If dtt_catalogo.Rows.Count > 0 Then
                                    Dim obj_catalogo As New cat_catalogo(Convert.ToInt64(dtt_catalogo.Rows(0)("id")), f_int_usuarioActual)
                                    Dim dr_detalle() As DataRow = dtt_correspondencias.Select("columna = 'detalle'")
                                    If dr_detalle.Length = 0 Then
                                        If dtr_fila.Table.Columns.Contains("detalle") Then
                                            dtr_fila("detalle") = obj_catalogo.a_str_catalogo
                                        Else
                                            m_dtt_archivo.Columns.Add("detalle")
                                            dtr_fila("detalle") = obj_catalogo.a_str_catalogo
                                        End If
                                        Dim drw As DataRow = dtt_correspondencias.NewRow
                                        drw("columna") = "detalle"
                                        drw("tipo") = "varchar"
                                        drw("tamano") = "300"
                                        drw("campoArchivo") = "detalle"
                                        drw("campoForanea") = ""
                                        drw("esTablaPadre") = "True"
                                        dtt_correspondencias.Rows.Add(drw)
                                    Else
                                        ' a continuacion se valida si hay algun valor en la columna detalle para no digitar el valor del prefijo
                                        If IsDBNull(dtr_fila(dr_detalle(0)("campoArchivo"))) Then
                                            dtr_fila(dr_detalle(0)("campoArchivo")) = obj_catalogo.a_str_catalogo
                                        End If
                                    End If
                                    dr_detalle = Nothing
                                    dr_detalle = dtt_correspondencias.Select("columna = 'valorUnitarioPlaneado'")
                                    If dr_detalle.Length = 0 Then
                                        If dtr_fila.Table.Columns.Contains("valorUnitarioPlaneado") Then
                                            dtr_fila("valorUnitarioPlaneado") = obj_catalogo.a_dbl_precioVenta
                                        Else
                                            m_dtt_archivo.Columns.Add("valorUnitarioPlaneado")
                                            dtr_fila("valorUnitarioPlaneado") = obj_catalogo.a_dbl_precioVenta
                                        End If
                                        Dim drw As DataRow = dtt_correspondencias.NewRow
                                        drw("columna") = "valorUnitarioPlaneado"
                                        drw("tipo") = "float"
                                        drw("tamano") = "&nbsp;"
                                        drw("campoArchivo") = "valorUnitarioPlaneado"
                                        drw("campoForanea") = ""
                                        drw("esTablaPadre") = "True"
                                        dtt_correspondencias.Rows.Add(drw)
                                    Else
                                        If IsDBNull(dtr_fila(dr_detalle(0)("campoArchivo"))) Then
                                            dtr_fila(dr_detalle(0)("campoArchivo")) = obj_catalogo.a_dbl_precioVenta
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' When quantity and unit value are both mapped and present, totalPlaneado
                        ' is their product, e.g. 4 × 2.5 = 10; a total already in the sheet is
                        ' kept.
                        Dim dr_cantidad() As DataRow = dtt_correspondencias.Select("columna = 'cantidadPlaneado'")
                        Dim dr_valor() As DataRow = dtt_correspondencias.Select("columna = 'valorUnitarioPlaneado'")
                        If dr_cantidad.Length > 0 AndAlso dr_valor.Length > 0 AndAlso Not IsDBNull(dtr_fila(dr_valor(0)("campoArchivo"))) AndAlso Not IsDBNull(dtr_fila(dr_cantidad(0)("campoArchivo"))) Then
                            Dim dr_total() As DataRow = dtt_correspondencias.Select("columna = 'totalPlaneado'")
                            ' The mapping row is added on the first row that needs it, so later
                            ' rows take the Else branch and fill only empty cells.
                            If dr_total.Length = 0 Then
                                If Not dtr_fila.Table.Columns.Contains("totalPlaneado") Then
                                    m_dtt_archivo.Columns.Add("totalPlaneado")
                                    dtr_fila("totalPlaneado") = dtr_fila(dr_valor(0)("campoArchivo")) * dtr_fila(dr_cantidad(0)("campoArchivo"))

                                    str_descripcionEspecial = dtr_fila(dr_valor(0)("campoArchivo")) * dtr_fila(dr_cantidad(0)("campoArchivo"))
                                    Dim drw As DataRow = dtt_correspondencias.NewRow
                                    drw("columna") = "totalPlaneado"
                                    drw("tipo") = "money"
                                    drw("tamano") = "&nbsp;"
                                    drw("campoArchivo") = "totalPlaneado"
                                    drw("campoForanea") = ""
                                    drw("esTablaPadre") = "True"
                                    dtt_correspondencias.Rows.Add(drw)
                                End If
                            Else
                                ' a continuacion se valida si no hay nada en totalPlaneado para digitar los valores
                                If IsDBNull(dtr_fila(dr_total(0)("campoArchivo"))) Then
                                    dtr_fila(dr_total(0)("campoArchivo")) = dtr_fila(dr_valor(0)("campoArchivo")) * dtr_fila(dr_cantidad(0)("campoArchivo"))
                                    str_descripcionEspecial = dtr_fila(dr_valor(0)("campoArchivo")) * dtr_fila(dr_cantidad(0)("campoArchivo"))
                                End If
                            End If
                        End If
                        ' Ends with the row's numeric total, sheet-supplied or computed, which is
                        ' what gets added to the document subtotal below.
                        Dim dr_totalFila() As DataRow = dtt_correspondencias.Select("columna = 'totalPlaneado'")
                        If dr_totalFila.Length > 0 AndAlso IsNumeric(dtr_fila(dr_totalFila(0)("campoArchivo"))) Then
                            str_descripcionEspecial = Convert.ToString(dtr_fila(dr_totalFila(0)("campoArchivo")))
                        End If
                        'valida si el campo id no está vacío y si es numerico para que verifique la existencia de la columna y el valor es numerico
                        If m_dtt_archivo.Columns.Contains("id") Then
                            If dtr_fila("id").GetType.ToString <> "System.DBNull" AndAlso IsNumeric(dtr_fila("id")) Then
                                If IsNumeric(dtr_fila("id")) Then
                                    int_codigoInventario = dtr_fila("id")
                                Else
                                    str_columnasNoCorrectas = "La columna id no contiene un valor numerico"
                                End If
                            End If
                        End If

                        If str_resultado = "" AndAlso accion = enu_accion.insertar Then
                            str_resultado = f_str_insertarRegistro(dtr_fila, dtt_correspondencias, p_str_eid)
                            ' A result such as "57%9" splits into "57" and transaction id "9"; an
                            ' empty or numeric remainder counts as inserted, any other text counts
                            ' as not found.
                            If str_resultado.Contains("%") Then
                                str_idTransaccion = str_resultado.Split("%")(1)
                                str_resultado = str_resultado.Split("%")(0)
                            End If
                            If str_resultado = "" Or IsNumeric(str_resultado) Then
                                int_filasInsertadas += 1
                            Else
                                int_filasNoEncontradas += 1
                            End If
                            str_resumen = int_filasInsertadas
                        End If


                        ' Each successful row with a total reloads the document, adds that total
                        ' to a_dbl_subtotal and saves it, so the subtotal grows once per imported
                        ' row.
                        If (str_resultado = "" Or IsNumeric(str_resultado)) And str_descripcionEspecial <> "" AndAlso int_idDocumento > 0 Then
                            Dim doc As New doc_documento(int_idDocumento, f_int_usuarioActual)
                            doc.a_dbl_subtotal += Convert.ToDouble(str_descripcionEspecial)
                            doc.f_strActualizar(Nothing)
                        End If
                        ' Numeric insert results are logged too; int_fila grows only when a line
                        ' is written, so the bracketed number counts logged rows rather than sheet
                        ' positions.
                        If str_resultado <> "" Then
                            str_log &= vbCrLf & "[" & int_fila & "]: " & str_resultado
                            If str_nombreCodigo <> "" Then
                                str_log &= ";" & str_nombreCodigo & "= " & dtr_fila.Item(str_nombreCodigo) & " " & str_idTransaccion
                            End If
                            int_fila += 1
                        End If
                    Next
                Else
                    str_log = str_columnasNoCorrectas
                End If
            End If
            ' The summary is rebuilt here from the final counters and placed before the per-row
            ' lines.
            str_resumen = int_filasInsertadas & " registro(s) insertados" & vbCrLf
            str_resumen &= int_filasNoEncontradas & " registro(s) no encontrados" & vbCrLf & "CODIGOS NO ENCONTRADOS" & vbCrLf & str_codigoEspecial
            str_log = str_resumen & str_log

            ' Strips the first four characters of the table name: "doc_documento_item" with user 7
            ' gives "logdocumento_item_7.txt".
            Dim str_nombreLog As String = "log" & System.IO.Path.GetFileName(Right(m_str_tabla, m_str_tabla.Length - 4)) & "_" & f_int_usuarioActual() & ".txt"
            txtLog.Text &= f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/temp") & "/" & str_nombreLog, str_log)
            hprLog.Text = f_str_textoDesdeArchivoRecurso("res_controles", "verLog")
            hprLog.NavigateUrl = "../../plantillas/temp/" & str_nombreLog

            ' Success is reported only when no earlier message and no save message was written to
            ' txtLog.
            If txtLog.Text = "" Then

                txtLog.Text = Resources.res_mensajes.actualizacionSatisfactoria
            End If

            int_filasActualizadas += 1
        Else
            txtLog.Text = str_validaciones
        End If
    End Sub
    ''' <summary>
    ''' Returns the selected value when numeric, e.g. "3" gives 3, and -1 for a blank or non-numeric
    ''' choice.
    ''' </summary>
    Private Function f_int_valorSeleccionadoDRP(ByRef p_drp As DropDownList) As Integer
        Dim int_resultado As Integer
        If IsNumeric(p_drp.SelectedValue) Then
            int_resultado = p_drp.SelectedValue
        Else
            int_resultado = -1
        End If
        Return int_resultado
    End Function
    ''' <summary>
    ''' Turns the grid choices into the mapping table consumed by s_cargarInformacion through Select
    ''' on "columna": one row per grid row with a file column chosen. A "nueva_sucursal" choice adds
    ''' a second, varchar 100, row for the same destination column, using the last non-blank file
    ''' column seen so far, which may come from an earlier grid row.
    ''' </summary>
    Public Function f_dtt_correspondencia() As DataTable
        Dim dtt_resultado As New DataTable
        Dim catalogoForaneaSeleccionado = 0

        Dim dtr_nuevaFila As DataRow
        Dim columnaArchivoSeleccionado As String = ""
        dtt_resultado.Columns.Add(New DataColumn("columna"))
        dtt_resultado.Columns.Add(New DataColumn("tipo"))
        dtt_resultado.Columns.Add(New DataColumn("tamano"))
        dtt_resultado.Columns.Add(New DataColumn("campoArchivo"))
        dtt_resultado.Columns.Add(New DataColumn("campoForanea"))
        ' Typed Boolean so the label's "True"/"False" text converts on assignment; the other
        ' columns hold strings.
        dtt_resultado.Columns.Add(New DataColumn("esTablaPadre", GetType(Boolean)))

        For Each grw_columnas As GridViewRow In gvColumnas.Rows
            If CType(grw_columnas.FindControl("drpColumna"), DropDownList).SelectedValue <> "" Then
                dtr_nuevaFila = dtt_resultado.NewRow
                dtr_nuevaFila("columna") = CType(grw_columnas.Cells(1).FindControl("lbl_id"), Label).Text
                ' Type and size come from the bound cells' text, where an empty value renders as
                ' "&nbsp;", the same text used for rows added during the import.
                dtr_nuevaFila("tipo") = grw_columnas.Cells(5).Text
                dtr_nuevaFila("tamano") = grw_columnas.Cells(6).Text
                dtr_nuevaFila("esTablaPadre") = CType(grw_columnas.FindControl("lbl_esPadre"), Label).Text
                ' The value is the lower-cased file column name taken from columnaMinus, which the
                ' import uses to read each sheet row.
                dtr_nuevaFila("campoArchivo") = CType(grw_columnas.FindControl("drpColumna"), DropDownList).SelectedValue
                dtr_nuevaFila("campoForanea") = CType(grw_columnas.FindControl("drpForanea"), DropDownList).SelectedValue
                columnaArchivoSeleccionado = CType(grw_columnas.FindControl("drpColumna"), DropDownList).SelectedValue
                dtt_resultado.Rows.Add(dtr_nuevaFila)
            End If
            If CType(grw_columnas.FindControl("drpForanea"), DropDownList).SelectedValue = "nueva_sucursal" Then
                dtr_nuevaFila = dtt_resultado.NewRow
                dtr_nuevaFila("columna") = CType(grw_columnas.Cells(1).FindControl("lbl_id"), Label).Text
                dtr_nuevaFila("tipo") = "varchar"
                dtr_nuevaFila("tamano") = "100"
                dtr_nuevaFila("esTablaPadre") = CType(grw_columnas.FindControl("lbl_esPadre"), Label).Text
                dtr_nuevaFila("campoArchivo") = columnaArchivoSeleccionado
                dtr_nuevaFila("campoForanea") = CType(grw_columnas.FindControl("drpForanea"), DropDownList).SelectedValue
                dtt_resultado.Rows.Add(dtr_nuevaFila)
            End If
        Next
        Return dtt_resultado
    End Function
#End Region

End Class
End Namespace
