' Imports rows from an uploaded spreadsheet into database tables, where each target table is found
' at run time by reflection from its name in m_str_tabla and m_str_tablaConPunto. f_str_cargarHoja
' reads one sheet into m_dtt_archivo. f_dtt_columnasTabla describes the target columns, and
' m_dtt_correspondencias, kept in ViewState, pairs each table column with a file column. For each
' file row, f_str_valorRegistro turns cells into SQL literals and resolves foreign keys through
' f_int_buscarValor. f_str_insertarRegistro or f_str_actualizarRegistro then writes the row; for
' "parent.child" names the parent row is written first and shares its id. Other helpers drop empty
' or duplicate rows, number documents and copy equipment images.
Imports System.Text.RegularExpressions
Imports samm_logica
Imports website.samm_web

Namespace samm_controles
Public Class cargueArchivos
    Inherits System.Web.UI.UserControl

    ''' <summary>
    ''' Path of the uploaded spreadsheet on the server; f_str_cargarHoja puts it into the connection
    ''' string as the data source, so it must be set before any sheet is loaded.
    ''' </summary>
    Protected m_str_nombreArchivo As String
    ''' <summary>
    ''' Table name in underscore form; it builds reflected type names in f_dtt_plantilla and drives
    ''' the special cases for equipment, third parties, users, catalogs and documents.
    ''' </summary>
    Protected m_str_tabla As String
    ''' <summary>
    ''' Target table name, possibly dotted as "parent.child"; code splits it on "." and uses the
    ''' first part as the parent table and the second as a member name of enu_tipoDocumento for
    ''' documents.
    ''' </summary>
    Protected m_str_tablaConPunto As String
    ''' <summary>
    ''' Rows read from the sheet; f_str_cargarHoja replaces it, and the row-removal and numbering
    ''' routines change it in place.
    ''' </summary>
    Protected m_dtt_archivo As DataTable
    Protected m_dtt_columnasArchivo As DataTable
    Protected m_dtt_columnasTabla As DataTable

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; f_str_insertarRegistro stores the id of the
    ''' validated document subtype here.
    ''' </summary>
    Private Property str_valorDocumento() As String
        Get
            Return CType(Me.ViewState("str_valorDocumento"), String)
        End Get
        Set(ByVal p_str_valorDocumento As String)
            Me.ViewState("str_valorDocumento") = p_str_valorDocumento
        End Set
    End Property
    ''' <summary>
    ''' Built once per control instance for the current user and company; it computes the
    ''' codigorecursiva value written for ter_sucursal rows on insert and update, and refreshes
    ''' child branches after an update.
    ''' </summary>
    Private t_obj_sucursal As samcore.Isucursal = samcore.Fabricasucursal.obtenerSucursal(web.f_int_usuarioActual(), web.f_str_empresaActual())
    ''' <summary>
    ''' Lazy cache of the key-column list; esCampoClave fills it on the first lookup that needs it
    ''' and reuses it for the rest of the request.
    ''' </summary>
    Private m_camposClave As DataTable = Nothing

    ''' <summary>
    ''' Column pairing read through "columna", "campoArchivo", "campoForanea", "tipo", "tamano" and
    ''' "esTablaPadre"; held in ViewState, so it persists across postbacks until s_correspondencia
    ''' or the first insert sets it.
    ''' </summary>
    Private Property m_dtt_correspondencias() As DataTable
        Get
            Return CType(Me.ViewState("m_dtt_correspondencias"), DataTable)
        End Get
        Set(ByVal value As DataTable)
            Me.ViewState("m_dtt_correspondencias") = value
        End Set
    End Property
#Region "Armar la estructura de datos de la plantilla"
    ''' <summary>
    ''' Builds an empty table whose column names form the upload template. The data type
    ''' capadatos.samm_datos.&lt;m_str_tabla&gt; is looked up in the assembly that holds
    ''' cat_pruebaCheckList_atributo, and its shared f_dtt&lt;plural&gt; method is invoked to get
    ''' the column layout. If no such type exists, t_dtt_todos stays Nothing and reading its Columns
    ''' throws.
    ''' </summary>
    Public Function f_dtt_plantilla(ByVal p_bln_todas As Boolean, ByVal p_bln_conIds As Boolean) As DataTable
        Dim t_typ_tipo As System.Type = System.Reflection.Assembly.GetAssembly(GetType(capadatos.samm_datos.cat_pruebaCheckList_atributo)).GetType("capadatos.samm_datos." & m_str_tabla)
        Dim t_metInfo As Reflection.MethodInfo
        Dim t_dtt_todos As DataTable = Nothing
        Dim p_excluir As Object()
        ' Audit and system columns that the template never offers, because the insert and update
        ' code fills them itself.
        Dim t_param_excluir As String() = {"eid", "uid", "active", "id_usuario_modifico", "id_usuario_creo", "fechaCreacion", "fechaModificacion"}

        If Not t_typ_tipo Is Nothing Then
            t_metInfo = t_typ_tipo.GetMethod("f_dtt" & samm_logica.Miscelanea.f_str_plural(m_str_tabla))
            ' Arguments are passed by position; the first one is the condition "1=2", which no row
            ' meets, so the returned table is used only for its columns. The third selects the
            ' grid columns for the dotted table name.
            p_excluir = {"1=2", "", web.f_str_columnasGrilla(m_str_tablaConPunto, p_bln_todas, True, False), ""}
            t_dtt_todos = CType(t_metInfo.Invoke(Nothing, p_excluir), DataTable)
        End If

        Dim i As Integer = 0
        Dim n As Integer = t_dtt_todos.Columns.Count
        ' After RemoveAt the next column slides into index i, so i advances only when nothing was
        ' removed and n shrinks with each removal. Example: [id, eid, nombre] becomes [id, nombre]
        ' after checking i=1 twice.
        While i < n
            If Array.IndexOf(t_param_excluir, t_dtt_todos.Columns(i).ColumnName) <> -1 Then
                t_dtt_todos.Columns.RemoveAt(i)
                t_dtt_todos.AcceptChanges()
                n = n - 1
            Else
                i = i + 1
            End If
        End While

        Dim t_dtt_plantilla As DataTable = New DataTable
        Dim t_cole_todo As DataColumnCollection

        ' With ids requested, the remaining columns keep their raw names; otherwise "id" and every
        ' "id_" column are dropped, and the rest are renamed through f_colV_nombreColumnas for the
        ' dotted table.
        If p_bln_conIds Then
            t_cole_todo = t_dtt_todos.Columns
        Else
            i = 0
            n = t_dtt_todos.Columns.Count
            While i < n
                If Left(t_dtt_todos.Columns(i).ColumnName, 3) = "id_" Or t_dtt_todos.Columns(i).ColumnName = "id" Then
                    t_dtt_todos.Columns.RemoveAt(i)
                    t_dtt_todos.AcceptChanges()
                    n = n - 1
                Else
                    i = i + 1
                End If
            End While

            t_cole_todo = web.f_colV_nombreColumnas(t_dtt_todos.Columns, m_str_tablaConPunto)
        End If
        ' Only the names are copied, so every template column gets the default String type and the
        ' template has no rows.
        For Each t_dtr_fila As DataColumn In t_cole_todo
                t_dtt_plantilla.Columns.Add(New DataColumn(t_dtr_fila.ColumnName))
        Next

        Return t_dtt_plantilla
    End Function
#End Region

#Region "Determina las consideraciones sobre las columnnas de la tabla "
    ''' <summary>
    ''' Returns one row per target column, with at least "columna" and "esTablaPadre". For a
    ''' two-part name such as "doc_documento.X", it first loads the parent "doc_documento", then
    ''' merges in the child's own rows, fetched with p_bol_repetir False so the recursion stops
    ''' after one level. Parent rows come first, and f_str_insertarRegistro depends on that order.
    ''' </summary>
    Function f_dtt_columnasTabla(ByVal p_str_tabla As String, Optional ByVal p_bol_repetir As Boolean = True) As DataTable
        ' This first load is replaced in both branches below.
        Dim t_dtt_tabla As DataTable = Aplicacion.f_dtt_columnas(p_str_tabla)
        Dim a_excluir As String()
        ' When this lookup returns more than one company row, the "multiempresa" column stays
        ' importable; otherwise it is excluded along with the audit columns.
        Dim empre As DataTable = capadatos.samm_datos.gen_empresa.f_dttgen_empresas("", "", "id", web.f_str_empresaActual("gen_empresa"))

        If empre.Rows.Count > 1 Then
            a_excluir = {"eid", "uid", "active", "id_usuario_modifico", "id_usuario_creo", "fechaCreacion", "fechaModificacion"}
        Else
            a_excluir = {"eid", "uid", "active", "id_usuario_modifico", "id_usuario_creo", "fechaCreacion", "fechaModificacion", "multiempresa"}
        End If

        If p_str_tabla.Contains(".") And p_bol_repetir = True And p_str_tabla.Split(".").Length = 2 Then
            t_dtt_tabla = f_dtt_columnasTabla(p_str_tabla.Substring(0, p_str_tabla.IndexOf(".")), True)
            t_dtt_tabla.Merge(f_dtt_columnasTabla(p_str_tabla, False))
        Else
            t_dtt_tabla = Aplicacion.f_dtt_columnas(p_str_tabla)
        End If



        ' The flag column is added when the catalog lacks it, so the loop below can fill it.
        If Not t_dtt_tabla.Columns.Contains("esTablaPadre") Then
            t_dtt_tabla.Columns.Add("esTablaPadre", GetType(Boolean))
        End If

        Dim i As Integer = 0
        Dim n As Integer = t_dtt_tabla.Rows.Count

        ' Excluded rows are removed with the same shift-aware loop as in f_dtt_plantilla. Empty
        ' flags become True for an undotted name and False for a dotted one, so after a merge the
        ' parent rows read True and the child rows read False. Names with three or more parts skip
        ' the merge and get False.
        While i < n
            If Array.IndexOf(a_excluir, t_dtt_tabla.Rows(i).Item("columna")) <> -1 Then
                t_dtt_tabla.Rows.RemoveAt(i)
                t_dtt_tabla.AcceptChanges()
                n = n - 1
            Else
                If t_dtt_tabla.Rows(i).Item("esTablaPadre").GetType().ToString() = "System.DBNull" Then
                    t_dtt_tabla.Rows(i).Item("esTablaPadre") = Not p_str_tabla.Contains(".")
                End If
                i = i + 1
            End If
        End While

        Return t_dtt_tabla
    End Function
#End Region

#Region "Llenar el Datatable con las columnas del Excel"
    ''' <summary>
    ''' Normalizes the header names in place: lower case, spaces removed and "#" turned into ".".
    ''' Example: "Fecha Puesta#Marcha" becomes "fechapuesta.marcha". The returned error text is the
    ''' empty string in every case.
    ''' </summary>
    Function f_str_columnasArchivoExcel(ByRef p_dtt_archivo As DataTable) As String
        Dim str_error As String = ""

        For Each t_dc As DataColumn In p_dtt_archivo.Columns
            t_dc.ColumnName = t_dc.ColumnName.ToLower().Replace(" ", "").Replace("#", ".")
        Next

        Return str_error

    End Function
#End Region

#Region "Llenar el Datatable con las columnas del Excel OLD"
    ''' <summary>
    ''' Replaces p_dtt with a two-column listing of the sheet headers in m_dtt_archivo, keeping each
    ''' original name (with "#" as ".") and its normalized form. Names matching "F" plus digits
    ''' anywhere, such as the F1, F2 names the OLE DB spreadsheet reader gives to unnamed columns,
    ''' are skipped. The pattern is unanchored and case sensitive, so "REF1" is skipped and "f1" is
    ''' kept.
    ''' </summary>
    Function f_str_columnasArchivo(ByRef p_dtt As DataTable) As String
        Dim t_dtr As DataRow
        Dim str_error As String = ""

        Dim re As New Regex("F[0-9]+")

        p_dtt = New DataTable
        p_dtt.Columns.Add("columna")
        p_dtt.Columns.Add("columnaMinus")
        For Each t_dc As DataColumn In m_dtt_archivo.Columns
            If re.IsMatch(t_dc.ColumnName) = False Then
                t_dtr = p_dtt.NewRow
                t_dtr.Item("columna") = t_dc.ColumnName.Replace("#", ".")
                t_dtr.Item("columnaMinus") = t_dc.ColumnName.ToLower().Replace(" ", "").Replace("#", ".")
                p_dtt.Rows.Add(t_dtr)
            End If
        Next

        Return str_error

    End Function
#End Region


#Region "Llena la variable m_dtt_archivo con los datos del Excel"
    ''' <summary>
    ''' Reads the columns p_str_campos from the sheet p_str_nombreHoja. The "$" suffix addresses the
    ''' worksheet, and HDR=YES makes the first row the header. On success m_dtt_archivo gets the
    ''' first filled table and "" is returned. An OleDbException returns its message and stack trace
    ''' and leaves m_dtt_archivo as it was. Other exceptions propagate.
    ''' </summary>
    Function f_str_cargarHoja(ByVal p_str_campos As String, ByVal p_str_nombreHoja As String) As String

        Dim str_error As String = ""
        Dim t_ole_conexion As System.Data.OleDb.OleDbConnection = Nothing
        Dim t_dtt_dataset As DataSet = New DataSet()

        Try
            Dim t_str_cadenaConexion As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & m_str_nombreArchivo & ";Extended Properties=""Excel 8.0;HDR=YES"""
            t_ole_conexion = New OleDb.OleDbConnection(t_str_cadenaConexion)

            Dim t_str_instruccionSeleccionar As String = "SELECT " & p_str_campos & " FROM [" & p_str_nombreHoja & "$]"
            Dim t_ole_dataAdapter As New OleDb.OleDbDataAdapter(t_str_instruccionSeleccionar, t_ole_conexion)

            t_ole_conexion.Open()
            t_ole_dataAdapter.Fill(t_dtt_dataset)
            m_dtt_archivo = t_dtt_dataset.Tables(0)

        Catch t_excepcion As OleDb.OleDbException
            str_error = t_excepcion.Message & ". " & t_excepcion.StackTrace
        Finally
            ' The connection is closed in Finally whether or not the read failed, as long as it
            ' was created.
            If t_ole_conexion IsNot Nothing Then
                If t_ole_conexion.State <> ConnectionState.Closed Then
                    t_ole_conexion.Close()
                End If
            End If
        End Try

        Return str_error

    End Function

#End Region

#Region "Busqueda de columnas foraneas"
    ''' <summary>
    ''' Returns a two-item array: the file column paired with the comparison field, and the name of
    ''' the foreign column. Fixed fields cover equipment, third parties and users, and catalog and
    ''' document tables whose dotted name does not have three parts. Other tables drop the first
    ''' four characters of the dotted name. Example: "mnt_orden" with p_bln_MatchCodigo gives
    ''' "orden_codigo". The first item is "" when no pairing matches.
    ''' </summary>
    Function f_strV_campoBusqueda(ByVal p_dtt_correspondencia As DataTable, ByVal p_bln_MatchCodigo As Boolean) As String()
        Dim str_campoComparacionEquipo, str_columnaForanea As String
        str_columnaForanea = ""
        str_campoComparacionEquipo = ""

        If m_str_tabla = "equ_equipo" Then
            str_columnaForanea = "equipo_serial"
            str_campoComparacionEquipo = "equipo_serial"
        ElseIf m_str_tabla = "ter_tercero" Then
            str_columnaForanea = "tercero_nit"
            str_campoComparacionEquipo = "tercero_nit"
        ElseIf m_str_tabla.StartsWith("cat_catalogo") And m_str_tablaConPunto.Split(".").Length <> 3 Then
            str_columnaForanea = m_str_tabla & "_codigoInventario"
            str_campoComparacionEquipo = "codigoInventario"
        ElseIf m_str_tabla = "seg_usuario" Then
            str_columnaForanea = "usuario"
            str_campoComparacionEquipo = "usuario"
        ElseIf m_str_tabla.StartsWith("doc_documento") And m_str_tablaConPunto.Split(".").Length <> 3 Then
            str_columnaForanea = m_str_tabla & "_documento_numero"
            str_campoComparacionEquipo = "documento_numero"
        Else
            If p_bln_MatchCodigo = True Then
                str_columnaForanea = Microsoft.VisualBasic.Right(m_str_tablaConPunto, m_str_tablaConPunto.Length - 4) & "_codigo"
            Else
                str_columnaForanea = Microsoft.VisualBasic.Right(m_str_tablaConPunto, m_str_tablaConPunto.Length - 4)
            End If
            str_campoComparacionEquipo = str_columnaForanea
        End If

        Return {f_str_campoEnExcel(p_dtt_correspondencia, str_campoComparacionEquipo), str_columnaForanea}
    End Function

    ''' <summary>
    ''' Looks up the file column paired with a table column. It answers only when exactly one
    ''' pairing row matches; zero or repeated matches give "".
    ''' </summary>
    Function f_str_campoEnExcel(ByVal p_dtt_correspondencia As DataTable, ByVal p_str_nombreColumna As String) As String

        Dim row As DataView = New DataView(p_dtt_correspondencia)
        row.RowFilter = "columna='" & p_str_nombreColumna & "'"
        If row.Count = 1 Then
            Return CType(row(0).Item("campoArchivo"), String)
        End If
        Return ""

    End Function

    ''' <summary>
    ''' Negative codes, so callers of f_int_buscarValor can treat any result of 0 or more as a found
    ''' id.
    ''' </summary>
    Protected Enum enu_errorBusqueda
        noRegistros = -1
        masDe1registro = -2
    End Enum

    Protected Enum enu_tipoActualizacion
        crearYactualizar = 1
        soloCrear = 2
        soloActualizar = 3
    End Enum

    ''' <summary>
    ''' Resolves the id of the row in p_str_tabla (dots turned into underscores to name the data
    ''' type) whose p_str_campoBusqueda equals the given value, by invoking the type's shared
    ''' f_dtt&lt;plural&gt;. Result: the id when exactly one row matches, -2 when several match, and
    ''' -1 when none match, when the type does not exist or when the call throws. In the last case
    ''' the exception message goes into p_str_error.
    ''' </summary>
    Function f_int_buscarValor(ByVal p_str_campoBusqueda As String, ByVal p_str_valorCampoBusqueda As String, ByRef p_str_error As String, Optional ByVal p_str_tabla As String = "", Optional ByVal p_str_id_TipoDocumento As String = "") As Integer
        If p_str_tabla = "" Then
            p_str_tabla = m_str_tablaConPunto
        End If

        Dim p_int_resultado As Integer = -1
        Dim t_typ_tipo As System.Type = System.Reflection.Assembly.GetAssembly(GetType(capadatos.samm_datos.cat_atributo)).GetType("capadatos.samm_datos." & p_str_tabla.Replace(".", "_"))
        Dim t_metInfo As Reflection.MethodInfo
        Dim t_dtt_busca As DataTable = Nothing

        If Not t_typ_tipo Is Nothing Then
            Dim p_excluir As Object

            ' Document priority codes can repeat across document types, so when a type id is given
            ' the filter also requires id_tipoDocumento to equal it.
            If p_str_campoBusqueda = "[prioridadDocumento_codigo]" Then
                If p_str_id_TipoDocumento = "" Then
                    t_metInfo = t_typ_tipo.GetMethod("f_dtt" & samm_logica.Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
                    ' The value's quotes are doubled by f_str_literalSQL before it goes into the
                    ' filter; the remaining arguments ask for the "id" column within the current
                    ' company's scope for that table.
                    p_excluir = {p_str_campoBusqueda & "='" & f_str_literalSQL(p_str_valorCampoBusqueda) & "'", "", "id", web.f_str_empresaActual(p_str_tabla)}
                Else
                    t_metInfo = t_typ_tipo.GetMethod("f_dtt" & samm_logica.Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
                    p_excluir = {p_str_campoBusqueda & "='" & f_str_literalSQL(p_str_valorCampoBusqueda) & "' and id_tipoDocumento = " + p_str_id_TipoDocumento + " ", "", "id", web.f_str_empresaActual(p_str_tabla)}
                End If
            Else
                t_metInfo = t_typ_tipo.GetMethod("f_dtt" & samm_logica.Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
                p_excluir = {p_str_campoBusqueda & "='" & f_str_literalSQL(p_str_valorCampoBusqueda) & "'", "", "id", web.f_str_empresaActual(p_str_tabla)}
            End If
            Try
                ' Invoked with no target, since the data methods found this way are shared.
                t_dtt_busca = CType(t_metInfo.Invoke(Nothing, p_excluir), DataTable)
                If Not t_dtt_busca Is Nothing Then
                    If t_dtt_busca.Rows.Count = 1 Then
                        p_int_resultado = CType(t_dtt_busca.Rows(0).Item("id"), Integer)
                    ElseIf t_dtt_busca.Rows.Count > 1 Then
                        p_int_resultado = enu_errorBusqueda.masDe1registro
                    End If
                End If
            Catch ex As Exception
                p_str_error = ex.Message
            End Try

        End If

        Return p_int_resultado

    End Function
#End Region

#Region "Arma la instruccion para insertar un registro"
    ''' <summary>
    ''' Builds the column and value lists for one file row and inserts it into m_str_tablaConPunto.
    ''' For a two-part name, the first non-parent column triggers an insert into the parent table
    ''' using the parent columns gathered so far plus uid, eid and id_usuario_creo. The lists then
    ''' restart with "id," so the child row reuses the parent id. Returns the new id (the parent id
    ''' if one was created), optionally followed by "%" and an image message, or else an error text.
    ''' </summary>
    Function f_str_insertarRegistro(ByVal p_dtr As DataRow, ByVal p_dtt_columnas As DataTable, ByVal p_str_eid As String) As String
        Dim t_str_insertarColumnas As String = ""
        Dim t_str_imagen As String = ""
        Dim t_str_insertarValores As String = ""
        Dim t_str_error As String = ""
        Dim p_int_idPadre As Integer = 0
        Dim t_str_Casos As String = ""
        Dim str_error As String

        ' On the first insert the column definitions are copied into the ViewState pairing, which
        ' the consecutive-numbering routines later read.
        If m_dtt_correspondencias Is Nothing Then
            m_dtt_correspondencias = p_dtt_columnas.Copy
        End If

        For Each t_dtr_columna As DataRow In p_dtt_columnas.Rows

            ' The "id" column and the documento_prefijo pairing are never written; ids come from
            ' the database or from the parent insert.
            If t_dtr_columna.Item("columna") <> "id" And t_dtr_columna("campoForanea") <> "documento_prefijo" Then
                If Not t_dtr_columna.Item("esTablaPadre") And p_int_idPadre = 0 And m_str_tablaConPunto.Split(".").Length = 2 Then
                    t_str_insertarColumnas = t_str_insertarColumnas & "uid,eid,id_usuario_creo"
                    t_str_insertarValores = t_str_insertarValores & "'" & web.f_str_licencia(True) & "','" & p_str_eid & "'," & web.f_int_usuarioActual()
                    t_str_error = capadatos.samm_datos.tablas.f_str_insertar(m_str_tablaConPunto.Split(".")(0), t_str_insertarColumnas, t_str_insertarValores)
                    ' f_str_insertar answers with the new id as text; a non-numeric answer or "0"
                    ' is passed back to the caller as the error.
                    If IsNumeric(t_str_error) AndAlso t_str_error <> "0" Then
                        p_int_idPadre = CInt(t_str_error)
                    Else
                        Return t_str_error
                    End If
                    t_str_insertarColumnas = "id,"
                    t_str_insertarValores = p_int_idPadre & ","
                End If
                Dim columnaX As String = "[" & t_dtr_columna.Item("columna") & "]"
                ' dato is a ready SQL literal, and t_str_error holds its conversion error; that
                ' error is checked only after the subtype, state and date rules below, which can
                ' overwrite or clear it.
                Dim dato As String = f_str_valorRegistro(t_dtr_columna, p_dtr, t_str_error, enu_tipoConsulta.INSERTAR)
                ' f_str_valorSucursal contributes text only for the id_sucursal column, so
                ' t_str_Casos becomes "nueva_sucursal" when that column is paired that way, which
                ' asks for a branch to be created after an equipment insert.
                t_str_Casos = t_str_Casos & f_str_valorSucursal(t_dtr_columna, p_dtr, t_str_error, enu_tipoConsulta.INSERTAR)
                ' A subtype must be a positive integer. For documents, its document type, named
                ' through enu_tipoDocumento, must equal the second part of the dotted name, e.g.
                ' the part after "doc_documento.".
                If columnaX.ToLower.Contains("id_subtipo") Then
                    If Not IsNumeric(dato) Then
                        t_str_error = "Debe ingresar datos para el Subtipo"
                    ElseIf CInt(dato) <= 0 Then
                        t_str_error = "Debe ingresar datos para el Subtipo"
                    End If

                    If t_str_error = "" AndAlso m_str_tabla.Contains("doc_documento") Then
                        Dim subtipo As capadatos.samm_datos.doc_subtipoDocumento
                        subtipo = New capadatos.samm_datos.doc_subtipoDocumento(CInt(dato), -1)
                        ' The validated subtype id is kept in the ViewState-backed property.
                        str_valorDocumento = subtipo.a_int_id.ToString
                        Dim nombreDocumento As String = System.Enum.GetName(GetType(enu_tipoDocumento), subtipo.a_int_id_tipoDocumento)

                        If nombreDocumento <> m_str_tablaConPunto.Split(".")(1) Then
                            t_str_error = "El subtipo de documento no es valido para este documento"
                        End If
                    End If
                End If

                ' A document state gets the same checks as the subtype: a positive integer whose
                ' document type name matches the dotted table name.
                If columnaX.ToLower.Contains("id_estadotipo") Then
                    If Not IsNumeric(dato) Then
                        t_str_error = "Debe ingresar datos para el Estado"
                    ElseIf CInt(dato) <= 0 Then
                        t_str_error = "Debe ingresar datos para el Estado"
                    End If

                    If t_str_error = "" AndAlso m_str_tabla.Contains("doc_documento") Then
                        Dim estado As capadatos.samm_datos.doc_estadoTipoDocumento
                        estado = New capadatos.samm_datos.doc_estadoTipoDocumento(CInt(dato), -1)
                        Dim nombreDocumento As String = System.Enum.GetName(GetType(enu_tipoDocumento), estado.a_int_id_tipoDocumento)

                        If nombreDocumento <> m_str_tablaConPunto.Split(".")(1) Then
                            t_str_error = "El estado de documento no es valido para este documento"
                        End If
                    End If
                End If

                ' An empty commissioning date (VB treats "" as equal to Nothing) is replaced by a
                ' fixed placeholder date expression, and the conversion error for the empty cell
                ' is cleared.
                If columnaX.Equals("[fechaPuestaMarcha_fh]") And dato = Nothing Then
                    dato = "convert(smalldatetime,'01/01/1900 00:00:21', 103)"
                    t_str_error = ""
                End If

                t_str_insertarColumnas = t_str_insertarColumnas & columnaX & ","
                t_str_insertarValores = t_str_insertarValores & dato & ","

                ' Any error stops the row here and returns the message to the caller.
                If t_str_error <> "" Then
                    Return t_str_error
                End If

            End If
        Next

        ' Rental detail rows also get a fixed code and the active state, since the file does not
        ' supply them.
        If m_str_tablaConPunto.Equals("equ_detalleAlquiler") Then
            t_str_insertarColumnas = t_str_insertarColumnas & "detalleAlquiler_codigo,estadoalquiler,"
            t_str_insertarValores = t_str_insertarValores & "'RES','" & enu_estadoDetalleAlquiler.activo & "',"
        End If
        t_str_insertarColumnas = t_str_insertarColumnas & "uid,eid,id_usuario_creo"
        ' When a parent was created, its id is appended to the uid. Example: licence text "L" and
        ' parent 57 give uid "L_57".
        t_str_insertarValores = t_str_insertarValores & "'" & web.f_str_licencia(True) & IIf(p_int_idPadre > 0, "_" & p_int_idPadre, "") & "','" & p_str_eid & "'," & web.f_int_usuarioActual()

        ' The duplicate-user check runs after the lists are built but before anything is written
        ' for the main table.
        Dim resultadoCasoEspeciaPuede As String = f_str_casoEspecialPuedeInsertar(m_str_tablaConPunto, p_dtt_columnas, p_dtr)
        If resultadoCasoEspeciaPuede <> "" Then
            Return resultadoCasoEspeciaPuede
        End If

        ' For branches, codigorecursiva is computed from the parent branch id when one is given
        ' (the third-party id is then zeroed), otherwise from the third-party id. A leading comma
        ' is added because the lists already end with id_usuario_creo.
        If m_str_tablaConPunto.Equals("ter_sucursal") Then
            Dim p_int_tercero As Integer = 0
            Dim p_int_sucursal As Integer = 0

            t_str_insertarColumnas = t_str_insertarColumnas & ",codigorecursiva"

            ' Each f_str_valorRegistro call resets t_str_error and may repeat a foreign-key
            ' lookup; an empty result leaves the id at 0.
            If p_dtt_columnas.Select("columna='id_tercero'").Length > 0 Then
                If f_str_valorRegistro(p_dtt_columnas.Select("columna='id_tercero'")(0), p_dtr, t_str_error, enu_tipoConsulta.INSERTAR) <> "" Then
                    p_int_tercero = CType(f_str_valorRegistro(p_dtt_columnas.Select("columna='id_tercero'")(0), p_dtr, t_str_error, enu_tipoConsulta.INSERTAR), Integer)
                End If
            End If

            If p_dtt_columnas.Select("columna='id_sucursal'").Length > 0 Then
                If f_str_valorRegistro(p_dtt_columnas.Select("columna='id_sucursal'")(0), p_dtr, t_str_error, enu_tipoConsulta.INSERTAR) <> "" Then
                    p_int_sucursal = CType(f_str_valorRegistro(p_dtt_columnas.Select("columna='id_sucursal'")(0), p_dtr, t_str_error, enu_tipoConsulta.INSERTAR), Integer)
                End If
            End If

            If p_int_sucursal > 0 Then
                p_int_tercero = 0
            End If
            t_str_insertarValores = t_str_insertarValores & ",'" & t_obj_sucursal.f_str_crearCodigo(p_int_sucursal, p_int_tercero) & "'"

        End If

        Dim resultado As String = capadatos.samm_datos.tablas.f_str_insertar(m_str_tablaConPunto, t_str_insertarColumnas, t_str_insertarValores)

        ' After a numeric equipment insert, the equipment is reloaded. If "nueva_sucursal" was
        ' chosen it gets a branch built from its own data, then an initial installation
        ' traceability record dated with its commissioning date is registered.
        If IsNumeric(resultado) AndAlso m_str_tabla = "equ_equipo" Then
            Dim equipo As capadatos.samm_datos.equ_equipo = New capadatos.samm_datos.equ_equipo(CInt(resultado), web.f_int_usuarioActual)
            Dim trazainicial As capadatos.samm_datos.equ_trazabilidad = New capadatos.samm_datos.equ_trazabilidad(web.f_int_usuarioActual)
            ' t_str_Casos joins the values of every column, so it equals "nueva_sucursal" only
            ' when that is the only non-empty contribution.
            If t_str_Casos = "nueva_sucursal" Then
                Dim idSucursal = f_int_valorSucursal(equipo)
                equipo.a_int_id_sucursal = idSucursal

                equipo.f_strActualizar(Nothing)
            End If
            trazainicial.a_int_id_equipo = equipo.a_int_id
            trazainicial.a_int_id_sucursal = equipo.a_int_id_sucursal
            trazainicial.a_int_id_tercero = equipo.a_int_id_tercero
            trazainicial.a_int_id_estadoEquipo = equipo.a_int_id_estadoEquipo
            trazainicial.a_int_id_tipoTrazabilidad = enu_tipoTrazabilidad.instalación
            trazainicial.a_str_trazabilidad = "trazainicial"
            trazainicial.a_dat_fecha_ff = equipo.a_dat_fechaPuestaMarcha_fh

            t_str_error = samm_logica.Equipo.f_str_regMovimiento(trazainicial, equipo, web.f_str_licencia(True), web.f_str_empresaActual("equ_equipo"))

            ' The image is copied only when the movement registration returned no error and the
            ' file has an "imagen" column; its message is appended after "%".
            If t_str_error = "" And p_dtr.Table.Columns.Contains("imagen") And m_str_tabla = "equ_equipo" Then
                str_error = f_str_cargarImagenalequipo(equipo.a_int_id, m_str_tablaConPunto, p_dtr("imagen").ToString)
                t_str_imagen = t_str_imagen & "%" & str_error
            End If

        End If

        ' A newly inserted third party also gets a branch created for it.
        If m_str_tabla = "ter_tercero" And IsNumeric(resultado) Then
            Dim Tercero As capadatos.samm_datos.ter_tercero = New capadatos.samm_datos.ter_tercero(CInt(resultado), web.f_int_usuarioActual)
            samm_logica.Tercero.f_str_crearSucursalParaCliente(Tercero, web.f_int_usuarioActual)
        End If
        Return IIf(p_int_idPadre > 0 AndAlso IsNumeric(resultado), p_int_idPadre.ToString, resultado + t_str_imagen)

    End Function

    ''' <summary>
    ''' Creates a branch from the equipment's name, location, third party, serial, contact, phone
    ''' and zone. Its state is the ter_estadoTercero row whose code equals the equipment state's
    ''' name, or 1 when that lookup returns -1 or -2. Returns sucursal.a_int_id as read after the
    ''' insert.
    ''' </summary>
    Function f_int_valorSucursal(ByVal equipo As capadatos.samm_datos.equ_equipo) As Integer
        Dim sucursal As capadatos.samm_datos.ter_sucursal = New capadatos.samm_datos.ter_sucursal("0", web.f_int_usuarioActual)
        Dim campoBusqueda As String = "estadoTercero_codigo"
        Dim valorBusqueda = New capadatos.samm_datos.equ_estadoEquipo(equipo.a_int_id_estadoEquipo, -1).a_str_estadoEquipo
        Dim t_str_error As String = ""
        Dim estado = f_int_buscarValor(campoBusqueda, valorBusqueda, t_str_error, "ter_estadoTercero", "")

        sucursal.a_str_sucursal = equipo.a_str_equipo
        sucursal.a_str_Direccion = equipo.a_str_ubicacion
        sucursal.a_int_id_tercero = equipo.a_int_id_tercero
        sucursal.a_str_sucursal_codigo = equipo.a_str_equipo_serial
        sucursal.a_str_contacto = equipo.a_str_nombreContacto
        sucursal.a_str_telefono = equipo.a_str_telefonoContacto
        sucursal.a_int_id_zona = equipo.a_int_id_zona

        sucursal.a_int_id_estadoTercero = IIf(estado > 0, estado, 1)

        sucursal.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

        Return sucursal.a_int_id
    End Function

    ''' <summary>
    ''' Returns the campoForanea value for the id_sucursal column and "" for every other column;
    ''' f_str_insertarRegistro concatenates these results into t_str_Casos.
    ''' </summary>
    Function f_str_valorSucursal(ByVal p_dtr_defColumna As DataRow, ByVal p_dtr_valor As DataRow, ByRef p_str_error As String, Optional ByVal p_enu_consulta As enu_tipoConsulta = enu_tipoConsulta.VISUALIZAR) As String
        Dim t_str_resultado As String = ""
        Dim uno As String = CType(p_dtr_defColumna.Item("columna"), String)


        If p_dtr_defColumna.Item("columna") = "id_sucursal" Then
            t_str_resultado = CType(p_dtr_defColumna.Item("campoForanea"), String)
        End If

        Return t_str_resultado
    End Function
#End Region

#Region "Arma la instruccion para actualizar un registro"
    ''' <summary>
    ''' Builds SET lists for row p_int_id. For dotted names, parent-flagged columns go into
    ''' t_str_actualizarP and are written to the parent table with the same id before the own table
    ''' is updated. Any conversion error returns at once. The result is "" or an error, followed by
    ''' "%" and the image message when an image was copied.
    ''' </summary>
    Function f_str_actualizarRegistro(ByVal p_dtr As DataRow, ByVal p_int_id As Integer, ByVal p_dtt_columnas As DataTable) As String

        Dim t_str_actualizar As String = ""
        Dim t_str_actualizarP As String = ""
        Dim t_str_imagen As String = ""
        Dim t_str_error As String = ""

        For Each t_dtr_columna As DataRow In p_dtt_columnas.Rows
            ' The parent list is used only for dotted names; for a plain table all columns go into
            ' the main list, whatever their flag.
            If m_str_tablaConPunto.Contains(".") And t_dtr_columna.Item("esTablaPadre") Then
                t_str_actualizarP = t_str_actualizarP & "[" & t_dtr_columna.Item("columna") & "]=" & f_str_valorRegistro(t_dtr_columna, p_dtr, t_str_error, enu_tipoConsulta.ACTUALIZAR) & ","
                If t_str_error <> "" Then
                    Return t_str_error
                End If
            Else
                Dim columna As String = CType(t_dtr_columna.Item("columna"), String)
                Dim dato As String = f_str_valorRegistro(t_dtr_columna, p_dtr, t_str_error, enu_tipoConsulta.ACTUALIZAR)
                ' A commissioning date also changes traceability: the first row returned for the
                ' equipment gets the new date, or a new "change of commissioning" record is
                ' inserted. An empty cell becomes the literal 01/01/1900 and its error is cleared.
                If columna = "fechaPuestaMarcha_fh" Then
                    Dim dttExistencia As DataTable = capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades(" id_equipo = " & p_int_id, "", " id ", web.f_str_empresaActual())
                    If dttExistencia.Rows.Count > 0 Then
                        Dim t_int_idTraza As Integer = CInt(dttExistencia.Rows(0).Item("id").ToString)
                        Dim trazanew As capadatos.samm_datos.equ_trazabilidad = New capadatos.samm_datos.equ_trazabilidad(t_int_idTraza, web.f_int_usuarioActual)
                        If dato = "" Then
                            trazanew.a_dat_fecha_ff = "01/01/1900"
                            dato = "01/01/1900"
                            t_str_error = ""
                        Else
                            ' The traceability date is taken from the raw cell rather than from
                            ' the SQL literal in dato.
                            trazanew.a_dat_fecha_ff = p_dtr.Item(t_dtr_columna.Item("campoArchivo"))
                        End If

                        trazanew.f_strActualizar(Nothing)
                    Else
                        Dim trazanew As capadatos.samm_datos.equ_trazabilidad = New capadatos.samm_datos.equ_trazabilidad(web.f_int_usuarioActual)
                        trazanew.a_int_id_tipoTrazabilidad = enu_tipoTrazabilidad.cambioPuestaOperacion
                        trazanew.a_int_id_equipo = p_int_id
                        If dato = "" Then
                            trazanew.a_dat_fecha_ff = "01/01/1900"
                        Else

                            trazanew.a_dat_fecha_ff = p_dtr.Item(t_dtr_columna.Item("campoArchivo"))
                        End If
                        trazanew.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                        trazanew = Nothing
                    End If

                End If
                t_str_actualizar = t_str_actualizar & "[" & columna & "]=" & dato & ","
                If t_str_error <> "" Then
                    Return t_str_error
                End If
            End If
        Next
        ' The audit stamps close both lists, which absorbs the trailing comma left by the loop.
        t_str_actualizar = t_str_actualizar & "fechaModificacion=getdate(),id_usuario_modifico=" & web.f_int_usuarioActual
        If m_str_tablaConPunto.Contains(".") Then
            t_str_actualizarP = t_str_actualizarP & "fechaModificacion=getdate(),id_usuario_modifico=" & web.f_int_usuarioActual
            If m_str_tablaConPunto.Equals("ter_sucursal") Then


                Dim p_int_tercero As Integer = 0
                Dim p_int_sucursal As Integer = 0

                If p_dtt_columnas.Select("columna='id_tercero'").Length > 0 Then
                    If f_str_valorRegistro(p_dtt_columnas.Select("columna='id_tercero'")(0), p_dtr, t_str_error, enu_tipoConsulta.ACTUALIZAR) <> "" Then
                        p_int_tercero = CType(f_str_valorRegistro(p_dtt_columnas.Select("columna='id_tercero'")(0), p_dtr, t_str_error, enu_tipoConsulta.ACTUALIZAR), Integer)
                    End If
                End If

                If p_dtt_columnas.Select("columna='id_sucursal'").Length > 0 Then
                    If f_str_valorRegistro(p_dtt_columnas.Select("columna='id_sucursal'")(0), p_dtr, t_str_error, enu_tipoConsulta.ACTUALIZAR) <> "" Then
                        p_int_sucursal = CType(f_str_valorRegistro(p_dtt_columnas.Select("columna='id_sucursal'")(0), p_dtr, t_str_error, enu_tipoConsulta.ACTUALIZAR), Integer)
                    End If
                End If

                If p_int_sucursal > 0 Then
                    p_int_tercero = 0
                End If

                t_str_actualizarP = t_str_actualizarP & ",[codigorecursiva]='" & t_obj_sucursal.f_str_crearCodigo(p_int_sucursal, p_int_tercero) & "'"
            End If
            ' The parent row is updated with the same id, matching the shared id that
            ' f_str_insertarRegistro gives parent and child.
            t_str_error = capadatos.samm_datos.tablas.f_str_actualizar(m_str_tablaConPunto.Split(".")(0), t_str_actualizarP, p_int_id)
            If t_str_error <> "" Then
                Return t_str_error
            End If
        End If
        ' As on insert, codigorecursiva comes from the parent branch when given, otherwise from
        ' the third party.
        If m_str_tablaConPunto.Equals("ter_sucursal") Then


            Dim p_int_tercero As Integer = 0
            Dim p_int_sucursal As Integer = 0

            If p_dtt_columnas.Select("columna='id_tercero'").Length > 0 Then
                If f_str_valorRegistro(p_dtt_columnas.Select("columna='id_tercero'")(0), p_dtr, t_str_error, enu_tipoConsulta.ACTUALIZAR) <> "" Then
                    p_int_tercero = CType(f_str_valorRegistro(p_dtt_columnas.Select("columna='id_tercero'")(0), p_dtr, t_str_error, enu_tipoConsulta.ACTUALIZAR), Integer)
                End If
            End If

            If p_dtt_columnas.Select("columna='id_sucursal'").Length > 0 Then
                If f_str_valorRegistro(p_dtt_columnas.Select("columna='id_sucursal'")(0), p_dtr, t_str_error, enu_tipoConsulta.ACTUALIZAR) <> "" Then
                    p_int_sucursal = CType(f_str_valorRegistro(p_dtt_columnas.Select("columna='id_sucursal'")(0), p_dtr, t_str_error, enu_tipoConsulta.ACTUALIZAR), Integer)
                End If
            End If

            If p_int_sucursal > 0 Then
                p_int_tercero = 0
            End If

            t_str_actualizar = t_str_actualizar & ",[codigorecursiva]='" & t_obj_sucursal.f_str_crearCodigo(p_int_sucursal, p_int_tercero) & "'"
        End If

        ' The user-name uniqueness check runs after any parent update but before the main update.
        Dim strerror As String = f_str_casoEspecialPuedeActualizar(m_str_tablaConPunto, p_int_id, p_dtt_columnas, p_dtr)

        If strerror <> "" Then
            Return strerror
        End If

        ' The main update; its error text, if any, becomes the start of the return value.
        t_str_error = capadatos.samm_datos.tablas.f_str_actualizar(m_str_tablaConPunto, t_str_actualizar, p_int_id)


        ' After a branch update, the recursive codes of its child branches are recomputed.
        If m_str_tablaConPunto.Equals("ter_sucursal") Then
            t_obj_sucursal.f_str_actualizarHijos(p_int_id)
        End If

        If t_str_error = "" And p_dtr.Table.Columns.Contains("imagen") And m_str_tabla = "equ_equipo" Then
            Dim seEnvio = f_str_cargarImagenalequipo(p_int_id, m_str_tablaConPunto, p_dtr("imagen").ToString)
            t_str_imagen = t_str_imagen & "%" & seEnvio
        End If

        Return t_str_error & t_str_imagen
    End Function

#End Region

#Region "Actualizar Consecutivo"
    ''' <summary>
    ''' Sets the consecutive of every subtype whose prefix equals the first file row's prefix to the
    ''' highest documento_numero in the file plus one. Needs pairings for "prefijo" and
    ''' "documento_numero" and at least one file row; otherwise the indexing fails. Example: after
    ''' s_asignarConsecutivo numbers rows 100 to 102, the stored consecutive becomes 103.
    ''' </summary>
    Protected Sub s_actualizarConsecutivo()
        Dim tipoDocumento As Integer
        Dim tipoDocumentoStr As String
        Dim prefijoDocumento As DataView
        Dim consecutivoDocumento As DataView
        Dim prefijoArchivo As String
        Dim consecutivoArchivo As String
        Dim subtipoDocumentos As DataTable
        Dim prefijoDocumentoBase As String
        Dim consecutivoDocumentoBase As Integer

        tipoDocumentoStr = m_str_tablaConPunto.Split(".")(1)

        ' Throws when the second part of the dotted name is not a member of enu_tipoDocumento.
        tipoDocumento = CInt([Enum].Parse(GetType(enu_tipoDocumento), tipoDocumentoStr))
        prefijoDocumento = New DataView(m_dtt_correspondencias, "columna='prefijo'", "", DataViewRowState.CurrentRows)
        prefijoArchivo = CType(prefijoDocumento(0).Item("campoArchivo"), String)
        consecutivoDocumento = New DataView(m_dtt_correspondencias, "columna='documento_numero'", "", DataViewRowState.CurrentRows)
        consecutivoArchivo = CType(consecutivoDocumento(0).Item("campoArchivo"), String)

        subtipoDocumentos = capadatos.samm_datos.doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("prefijo='" & f_str_literalSQL(m_dtt_archivo.Rows(0)(prefijoArchivo).ToString()) & "'", "", "id,consecutivo", "01")
        prefijoDocumentoBase = m_dtt_archivo.Rows(0)(prefijoArchivo).ToString()

        ' The descending sort follows the column's data type, so a text column sorts by characters
        ' rather than by numeric value.
        consecutivoDocumentoBase = CInt((New DataView(m_dtt_archivo, "", consecutivoArchivo & " desc", DataViewRowState.CurrentRows))(0)(consecutivoArchivo))


        For Each registro As DataRow In subtipoDocumentos.Rows
            Dim subtipoDocumento As capadatos.samm_datos.doc_subtipoDocumento = New capadatos.samm_datos.doc_subtipoDocumento(CType(registro("id"), Integer), web.f_int_usuarioActual)
            subtipoDocumento.a_int_consecutivo = consecutivoDocumentoBase + 1
            subtipoDocumento.f_strActualizar(Nothing)
        Next

    End Sub
#End Region

#Region "Devuelve el valor del registro"
    ''' <summary>
    ''' Turns one cell into a SQL literal according to the column's "tipo". Char types are quoted
    ''' and cleaned by Seguridad.f_str_AsegurarSQL within "tamano". smalldatetime becomes
    ''' convert(...,103). int is a number or a resolved foreign key. float and money get "." as
    ''' decimal separator. bit becomes 0 or 1. Errors go to p_str_error, which is cleared first, and
    ''' the partial result is still returned.
    ''' </summary>
    Function f_str_valorRegistro(ByVal p_dtr_defColumna As DataRow, ByVal p_dtr_valor As DataRow, ByRef p_str_error As String, Optional ByVal p_enu_consulta As enu_tipoConsulta = enu_tipoConsulta.VISUALIZAR) As String

        Dim t_int_dato As Int32
        Dim t_dat_dato As DateTime
        Dim t_str_resultado As String = ""
        Dim tipoDocumento As Integer

        p_str_error = ""
        If p_dtr_defColumna.Item("tipo").ToString.IndexOf("char") <> -1 Then
            ' The length check uses the cell's text form; DBNull has length 0, passes, and becomes
            ' ''.
            If p_dtr_defColumna.Item("tamano") >= p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")).ToString.Length Then
                If p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")).GetType().ToString() <> "System.DBNull" Then
                    t_str_resultado = "'" & samm_logica.Seguridad.f_str_AsegurarSQL(p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")), False, p_enu_consulta) & "'"
                    If t_str_resultado.Length > 3 Then
                        ' Flags values that look like scientific notation, such as '1.2E+10',
                        ' which the sheet can produce for long numbers; the literal is still
                        ' returned alongside the error.
                        If Regex.IsMatch(t_str_resultado, "[0-9][eE]\+[0-9]+'$") Then
                            p_str_error = "El valor que se intenta insertar es '" & t_str_resultado & "', el cual puede no ser correcto"
                        End If
                    End If
                Else
                    t_str_resultado = "''"
                End If
            Else
                p_str_error = "El campo esperado tiene una longitud mayor a la permitida. Longitud: " & p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")).ToString.Length

            End If
        ElseIf p_dtr_defColumna.Item("tipo") = "smalldatetime" Then
            If TypeOf p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")) Is DateTime Then
                t_dat_dato = CType(p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")), DateTime)
                ' Style 103 reads day/month/year. Parts are not zero padded: day 5, month 3 and
                ' minute 7 appear as "5", "3" and "7". Text or empty cells are rejected, since
                ' only real DateTime values pass.
                t_str_resultado = "convert(smalldatetime,'" & t_dat_dato.Day.ToString & "/" & t_dat_dato.Month.ToString & "/" & t_dat_dato.Year.ToString & " " & t_dat_dato.Hour.ToString & ":" & t_dat_dato.Minute.ToString & ":" & t_dat_dato.Second.ToString & "',103)"
            Else
                p_str_error = "El campo esperado debe ser tipo fecha. Valor ingresado: " & p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")).ToString
            End If
        ElseIf p_dtr_defColumna.Item("tipo") = "int" Then

            ' Columns starting with "id_" are foreign keys. When the pairing's foreign field is
            ' "id", the cell must already be a numeric id. Otherwise the cell's value is looked up
            ' in the referenced table and replaced by the matching id.
            If Left(p_dtr_defColumna.Item("columna"), 3) = "id_" Then
                Dim p_objeto

                If p_dtr_defColumna.Item("campoForanea") = "id" Then
                    p_objeto = p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo"))
                    If IsNumeric(p_objeto) Then
                        t_str_resultado = CType(p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")), Integer)
                    Else
                        p_str_error = "El campo esperado debe ser tipo entero. Columna: " & p_dtr_defColumna.Item("columna") & ". Valor ingresado: " & p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")).ToString
                    End If
                Else
                    ' An empty foreign-key cell is overwritten with -1 in the file row, and
                    ' t_int_dato keeps its default 0, so the result is "0" with no error.
                    If p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")).GetType().ToString() = "System.DBNull" Then
                        p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")) = enu_errorBusqueda.noRegistros
                    Else

                        ' Document states are searched within the document type taken from the
                        ' dotted name. For an undotted name no search runs and the result is "0".
                        If Aplicacion.f_str_nombreTabla(p_dtr_defColumna.Item("columna").ToString.Substring(3)).ToLower = "doc_estadotipodocumento" Then
                            If m_str_tablaConPunto.Contains(".") Then
                                Dim nombreDocumento As String = m_str_tablaConPunto.Split(".")(1)
                                Dim idTipoDocumento As Integer = CInt([Enum].Parse(GetType(enu_tipoDocumento), nombreDocumento))

                                Dim p_str_columnaBuscar = "id_tipoDocumento=" & idTipoDocumento & " and " & p_dtr_defColumna.Item("campoForanea") & "='"

                                Dim datos As DataTable = capadatos.samm_datos.doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos(p_str_columnaBuscar & f_str_literalSQL(p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")).ToString()) & "'", "", "id", web.f_str_empresaActual("doc_estadotipodocumento"))

                                If datos.Rows.Count = 0 Then
                                    p_str_error = "No se encuentra la llave foranea. " & p_dtr_defColumna.Item("columna")
                                End If

                                If datos.Rows.Count > 1 Then
                                    p_str_error = "Aparece repetida la llave foranea. " & p_dtr_defColumna.Item("columna")
                                End If

                                If datos.Rows.Count = 1 Then
                                    t_int_dato = CType(datos.Rows(0).Item("id"), Integer)
                                End If
                            End If
                        Else
                            If m_str_tablaConPunto.StartsWith("doc_documento.") Then
                                tipoDocumento = CInt([Enum].Parse(GetType(enu_tipoDocumento), m_str_tablaConPunto.Split(".")(1)))
                            End If

                            Dim campoForanea = CType(p_dtr_defColumna.Item("campoForanea"), String)
                            Dim columnaSinPrefijo As String = p_dtr_defColumna.Item("columna").ToString.Substring(3)

                            ' A compound foreign field that is not a key column is cut at its
                            ' first "_", and so is the referenced name. Example: columna
                            ' "id_estadoEquipo" with campoForanea "estadoEquipo_codigo" searches
                            ' "[estadoEquipo]" in the table named from "estadoEquipo".
                            If p_dtr_defColumna.Item("campoForanea").contains("_") And esCampoClave(p_dtr_defColumna.Item("campoForanea").ToString) = False Then
                                campoForanea = p_dtr_defColumna.Item("campoForanea").split("_")(0)
                                columnaSinPrefijo = p_dtr_defColumna.Item("columna").ToString.Substring(3).Split("_")(0)
                            End If
                            Dim cs As String = "[" + campoForanea + "]"
                            Dim vs As String = p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo"))

                            ' tipoDocumento stays 0 outside "doc_documento." tables and reaches
                            ' f_int_buscarValor as the string "0".
                            t_int_dato = f_int_buscarValor(cs, vs, p_str_error, Aplicacion.f_str_nombreTabla(columnaSinPrefijo), tipoDocumento)
                        End If
                    End If

                    ' Lookup codes become messages: -2 means a repeated key and -1 means no match;
                    ' any other negative value is reported as such.
                    If t_int_dato >= 0 Then
                        t_str_resultado = CType(t_int_dato, String)
                    ElseIf t_int_dato = enu_errorBusqueda.masDe1registro Then
                        p_str_error = "Aparece repetida la llave foranea. " & p_dtr_defColumna.Item("columna")

                    ElseIf t_int_dato = enu_errorBusqueda.noRegistros Then
                        p_str_error = "No se encuentra la llave foranea. " & p_dtr_defColumna.Item("columna")
                    Else
                        p_str_error = "Buscar el id produjo un valor incorrecto: " & t_int_dato
                    End If
                End If
            Else

                Dim p_objeto

                p_objeto = p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo"))

                If IsNumeric(p_objeto) Then
                    t_str_resultado = CType(p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")), Integer)
                Else
                    p_str_error = "El campo esperado debe ser tipo entero. Columna: " & p_dtr_defColumna.Item("columna") & ". Valor ingresado: " & p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")).ToString
                End If
            End If
        ElseIf p_dtr_defColumna.Item("tipo") = "float" Or p_dtr_defColumna.Item("tipo") = "money" Then
            Dim p_objeto

            p_objeto = p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo"))

            If IsNumeric(p_objeto) Then
                t_str_resultado = CType(p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")), String)
                t_str_resultado = t_str_resultado.Replace(",", ".")
            Else
                p_str_error = "El campo esperado debe ser tipo flotante. Columna: " & p_dtr_defColumna.Item("columna") & ". Valor ingresado: " & p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")).ToString
            End If

        ElseIf p_dtr_defColumna.Item("tipo") = "bit" Then
            ' Empty, DBNull, "0" and "false" in any case give 0; any other content gives 1, so
            ' "no" gives 1.
            If p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")).ToString.ToLower = "" OrElse p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")) = "0" Then
                t_str_resultado = "0"
            Else
                If p_dtr_valor.Item(p_dtr_defColumna.Item("campoArchivo")).ToString.ToLower = "false" Then
                    t_str_resultado = "0"
                Else
                    t_str_resultado = "1"
                End If
            End If
        Else
            p_str_error = "Tipo de dato no incluido en la herramienta de cargue. Columna: " & p_dtr_defColumna.Item("columna") & "(" & p_dtr_defColumna.Item("tipo") & ")"
            Return ""
        End If

        ' The "nueva_sucursal" pairing writes 0 and clears any error, whatever the type, because
        ' the branch is created after the equipment insert.
        If p_dtr_defColumna.Item("campoForanea") = "nueva_sucursal" Then
            t_str_resultado = "0"
            p_str_error = ""
        End If

        Return t_str_resultado
    End Function

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal; Nothing gives "".
    ''' </summary>
    Private Shared Function f_str_literalSQL(ByVal p_str_valor As String) As String
        If p_str_valor Is Nothing Then
            Return ""
        End If
        Return p_str_valor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' A field counts as a key when its name ends in "codigoinventario" (any case) or appears
    ''' exactly once in the cached key-column list.
    ''' </summary>
    Private Function esCampoClave(ByVal p_str_columna As String) As Boolean
        Dim resultado As Boolean
        If p_str_columna.ToLower.EndsWith("codigoinventario") Then
            resultado = True
        Else
            If m_camposClave Is Nothing Then
                m_camposClave = capadatos.samm_datos.columnas.f_dtt_columnasClave()
            End If

            resultado = m_camposClave.Select("columna='" & p_str_columna & "'").Length = 1
        End If
        Return resultado
    End Function
#End Region

#Region "Asigna la correspondencia de columnas"
    ''' <summary>
    ''' Replaces the ViewState pairing; f_str_insertarRegistro then keeps this table instead of
    ''' copying its own.
    ''' </summary>
    Protected Sub s_correspondencia(ByVal p_dtr_defColumna As DataTable)
        m_dtt_correspondencias = p_dtr_defColumna
    End Sub
#End Region


#Region "Remover filas vacias de ExcelOLD"
    ''' <summary>
    ''' Drops rows whose every cell is DBNull or an empty string; contieneValor stays True only when
    ''' no cell had content. Rows are collected first because removing them while enumerating Rows
    ''' would break the For Each.
    ''' </summary>
    Protected Sub s_removerFilasVacias()
        Dim p_lst_filasABorrar As Generic.List(Of DataRow) = New Generic.List(Of DataRow)

        For Each fila As DataRow In m_dtt_archivo.Rows
            Dim contieneValor As Boolean = True
            For Each val As Object In fila.ItemArray
                If val IsNot DBNull.Value AndAlso val.ToString <> "" Then
                    contieneValor = False
                    Exit For
                End If
            Next

            If contieneValor Then
                p_lst_filasABorrar.Add(fila)
            End If
        Next

        For Each filaB As DataRow In p_lst_filasABorrar
            m_dtt_archivo.Rows.Remove(filaB)
        Next

        m_dtt_archivo.AcceptChanges()
    End Sub
#End Region

#Region "Remover claves duplicadas en archivo"
    ''' <summary>
    ''' Removes rows whose key column repeats and returns how many extra copies were found; names
    ''' containing "doc_documento" take the document variant.
    ''' </summary>
    Protected Function f_int_removerClavesDuplicadasEnArchivo(ByVal p_str_tabla As String, ByVal p_str_columnaBusquedaArchivo As String, p_str_columnaBusquedaBD As String, ByRef p_str_error As String) As Integer
        If p_str_tabla.Contains("doc_documento") Then
            Return f_int_removerClavesDuplicadasEnArchivoDeDocumento(p_str_tabla, p_str_columnaBusquedaArchivo, p_str_columnaBusquedaBD, p_str_error)
        Else
            Return f_int_removerClavesDuplicadasEnArchivoNormal(p_str_tabla, p_str_columnaBusquedaArchivo, p_str_columnaBusquedaBD, p_str_error)
        End If
    End Function

    ''' <summary>
    ''' Each path through the loop body ends in Return, so the row at index 0 is compared with the
    ''' rows after it. A DBNull key returns the count, and an empty key adds a resource message and
    ''' returns 0. Later rows with an equal key are removed, and row 0 too if any were found.
    ''' </summary>
    Private Function f_int_removerClavesDuplicadasEnArchivoDeDocumento(ByVal p_str_tabla As String, ByVal p_str_columnaBusquedaArchivo As String, p_str_columnaBusquedaBD As String, ByRef p_str_error As String) As Integer
        Dim i As Integer = 0
        Dim k As Integer = 0
        Dim t_int_contadorRepetidos As Integer = 0
        Dim t_int_contadorGeneral As Integer = 0

        While i < m_dtt_archivo.Rows.Count

            t_int_contadorRepetidos = 0
            If IsDBNull(m_dtt_archivo.Rows(i).Item(p_str_columnaBusquedaArchivo)) Or IsDBNull(m_dtt_archivo.Rows(i).Item(p_str_columnaBusquedaArchivo)) Then
                If t_int_contadorRepetidos > 0 Then
                    t_int_contadorGeneral = t_int_contadorGeneral + t_int_contadorRepetidos
                    m_dtt_archivo.Rows.RemoveAt(i)
                    m_dtt_archivo.AcceptChanges()
                End If
                Return t_int_contadorGeneral
            End If
            If CType(m_dtt_archivo.Rows(i).Item(p_str_columnaBusquedaArchivo), String) = "" Or CType(m_dtt_archivo.Rows(i).Item(p_str_columnaBusquedaArchivo), String) = "" Then
                p_str_error = p_str_error & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "importar_filaVacia")
                Return 0
            End If

            If IsDBNull(m_dtt_archivo.Rows(i).Item(p_str_columnaBusquedaArchivo)) Then
                If t_int_contadorRepetidos > 0 Then
                    t_int_contadorGeneral = t_int_contadorGeneral + t_int_contadorRepetidos
                    m_dtt_archivo.Rows.RemoveAt(i)
                    m_dtt_archivo.AcceptChanges()
                End If
                Return t_int_contadorGeneral

            End If


            k = i + 1

            While k < m_dtt_archivo.Rows.Count

                If m_dtt_archivo.Rows(i).Item(p_str_columnaBusquedaArchivo) = m_dtt_archivo.Rows(k).Item(p_str_columnaBusquedaArchivo) Then
                    m_dtt_archivo.Rows.RemoveAt(k)
                    m_dtt_archivo.AcceptChanges()
                    t_int_contadorRepetidos = t_int_contadorRepetidos + 1
                Else
                    k = k + 1
                End If

            End While

            If t_int_contadorRepetidos > 0 Then
                t_int_contadorGeneral = t_int_contadorGeneral + t_int_contadorRepetidos
                m_dtt_archivo.Rows.RemoveAt(i)
                m_dtt_archivo.AcceptChanges()
            End If


            Return t_int_contadorGeneral
        End While

        Return t_int_contadorGeneral

    End Function

    ''' <summary>
    ''' Every row is compared with every other; when a key repeats, all its copies are removed and
    ''' the count excludes the first. Example: keys [A, B, A, A] leave [B] and return 2. A DBNull or
    ''' empty key stops with a resource message and 0, keeping removals already made; a single row
    ''' is never checked.
    ''' </summary>
    Private Function f_int_removerClavesDuplicadasEnArchivoNormal(ByVal p_str_tabla As String, ByVal p_str_columnaBusquedaArchivo As String, p_str_columnaBusquedaBD As String, ByRef p_str_error As String) As Integer
        Dim i As Integer = 0
        Dim k As Integer = 0
        Dim t_int_contadorRepetidos As Integer = 0
        Dim t_int_contadorGeneral As Integer = 0

        While i < m_dtt_archivo.Rows.Count
            t_int_contadorRepetidos = 0
            k = 0
            While k < m_dtt_archivo.Rows.Count
                If i <> k Then
                    If IsDBNull(m_dtt_archivo.Rows(i).Item(p_str_columnaBusquedaArchivo)) Or IsDBNull(m_dtt_archivo.Rows(k).Item(p_str_columnaBusquedaArchivo)) Then
                        p_str_error = p_str_error & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "importar_filaVacia")
                        Return 0
                    End If

                    If CType(m_dtt_archivo.Rows(i).Item(p_str_columnaBusquedaArchivo), String) = "" Or CType(m_dtt_archivo.Rows(k).Item(p_str_columnaBusquedaArchivo), String) = "" Then
                        p_str_error = p_str_error & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "importar_filaVacia")
                        Return 0
                    End If

                    ' After removing row k the next row slides into index k, so k advances only
                    ' when nothing was removed.
                    If m_dtt_archivo.Rows(i).Item(p_str_columnaBusquedaArchivo) = m_dtt_archivo.Rows(k).Item(p_str_columnaBusquedaArchivo) Then
                        m_dtt_archivo.Rows.RemoveAt(k)
                        m_dtt_archivo.AcceptChanges()
                        t_int_contadorRepetidos = t_int_contadorRepetidos + 1
                    Else
                        k = k + 1
                    End If
                Else
                    k = k + 1
                End If
            End While

            If t_int_contadorRepetidos > 0 Then
                t_int_contadorGeneral = t_int_contadorGeneral + t_int_contadorRepetidos
                m_dtt_archivo.Rows.RemoveAt(i)
                m_dtt_archivo.AcceptChanges()
            Else
                i = i + 1
            End If
        End While

        Return t_int_contadorGeneral

    End Function

#End Region

    ''' <summary>
    ''' Refuses an update of seg_usuario when another row (id not equal to p_int_id) already has the
    ''' same usuario value; only the first "usuario" column is checked. Other tables give "".
    ''' </summary>
    Private Function f_str_casoEspecialPuedeActualizar(ByVal p_str_tabla As String, ByVal p_int_id As Integer, ByVal p_dtt_columnas As DataTable, ByVal p_dtr_valor As DataRow) As String
        Dim t_str_resultado As String = ""

        If p_str_tabla = "seg_usuario" Then
            For Each t_dtr_columna As DataRow In p_dtt_columnas.Rows
                If t_dtr_columna.Item("columna") = "usuario" Then
                    Dim t_dtt_busquedaUsuario As DataTable = Aplicacion.f_dtt_datosXtabla(p_str_tabla, "id<>" & p_int_id & " and usuario=" & f_str_valorRegistro(t_dtr_columna, p_dtr_valor, t_str_resultado), "id", web.f_str_empresaActual("seg_usuario"))

                    If t_dtt_busquedaUsuario.Rows.Count > 0 Then
                        Return "el campo usuario esta siendo utilizado  por otro usuario"
                    Else
                        Return ""
                    End If
                End If
            Next

            Return ""
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' On insert, any existing seg_usuario row with the same usuario blocks the import with a
    ''' message; other tables give "".
    ''' </summary>
    Private Function f_str_casoEspecialPuedeInsertar(ByVal p_str_tabla As String, ByVal p_dtt_columnas As DataTable, ByVal p_dtr_valor As DataRow) As String
        Dim t_str_resultado As String = ""

        If p_str_tabla = "seg_usuario" Then
            For Each t_dtr_columna As DataRow In p_dtt_columnas.Rows
                If t_dtr_columna.Item("columna") = "usuario" Then
                    Dim t_dtt_busquedaUsuario As DataTable = Aplicacion.f_dtt_datosXtabla(p_str_tabla, "usuario=" & f_str_valorRegistro(t_dtr_columna, p_dtr_valor, t_str_resultado), "id", web.f_str_empresaActual("seg_usuario"))
                    If t_dtt_busquedaUsuario.Rows.Count > 0 Then
                        Return "el campo usuario esta siendo utilizado  por otro usuario"
                    Else
                        Return ""
                    End If
                End If
            Next

            Return ""
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Renumbers documento_numero for every file row, starting at the stored consecutive of the
    ''' subtype found for the first row's prefix. Example: consecutive 100 and three rows give 100,
    ''' 101, 102. A different or DBNull prefix stops with an error, and rows already numbered keep
    ''' their new numbers.
    ''' </summary>
    Protected Sub s_asignarConsecutivo(ByRef p_str_error As String)

        If m_dtt_archivo.Rows.Count > 0 Then
            Dim prefijoArchivo As String
            Dim consecutivoArchivo As String
            Dim prefijoDocumento As DataView
            Dim consecutivoDocumento As DataView

            prefijoDocumento = New DataView(m_dtt_correspondencias, "columna='prefijo'", "", DataViewRowState.CurrentRows)
            prefijoArchivo = CType(prefijoDocumento(0).Item("campoArchivo"), String)
            consecutivoDocumento = New DataView(m_dtt_correspondencias, "columna='documento_numero'", "", DataViewRowState.CurrentRows)
            consecutivoArchivo = CType(consecutivoDocumento(0).Item("campoArchivo"), String)
            Dim t_dtt_subtipo As DataTable = capadatos.samm_datos.doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("prefijo='" & f_str_literalSQL(m_dtt_archivo.Rows(0)(prefijoArchivo).ToString()) & "'", "", "consecutivo,prefijo", "01")

            If t_dtt_subtipo.Rows.Count > 0 Then
                Dim p_str_prefijoD As String = CType(t_dtt_subtipo.Rows(0).Item("prefijo"), String)
                Dim p_int_consecutivoD As Integer = CType(t_dtt_subtipo.Rows(0).Item("consecutivo"), Integer)
                For Each filaArchivo As DataRow In m_dtt_archivo.Rows
                    If Not IsDBNull(filaArchivo(prefijoArchivo)) AndAlso Not IsDBNull(filaArchivo(prefijoArchivo)) Then
                        If p_str_prefijoD = filaArchivo(prefijoArchivo) Then
                            filaArchivo(consecutivoArchivo) = p_int_consecutivoD
                            p_int_consecutivoD = p_int_consecutivoD + 1
                        Else
                            p_str_error = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "importar_mismoPrefijo") 'Hay mas de un prefijo en el archivo
                            Exit Sub
                        End If
                    Else
                        p_str_error = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "importar_filaVaciaPrefijo") 'Hay filas sin prefijo
                        Exit Sub
                    End If
                Next
            Else
                p_str_error = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "importar_noAsignaConsecutivos") 'No se asigna consececutivos porque nada en subtipo
            End If
        End If

    End Sub

#Region "Calcular Singular"

    ''' <summary>
    ''' Forms a singular by dropping one letter after "os" and two otherwise. Example: "equipos"
    ''' gives "equipo", "sensores" gives "sensor". Strings shorter than two characters throw.
    ''' </summary>
    Public Function f_str_singularTipoCatalogo(ByVal p_str As String) As String

        If p_str.Substring(p_str.Length - 2, 2).ToLower = "os" Then
            Return p_str.Substring(0, p_str.Length - 1)
        Else
            Return p_str.Substring(0, p_str.Length - 2)
        End If
    End Function

    ''' <summary>
    ''' True when p_str equals the singular of any enu_tipoCatalogo name, compared exactly and with
    ''' case.
    ''' </summary>
    Public Function f_bol_compararEnumeraciones(ByVal p_str As String) As Boolean
        Dim resultado As Boolean = False
        For Each valor As String In System.Enum.GetNames(GetType(enu_tipoCatalogo))
            If f_str_singularTipoCatalogo(valor) = p_str Then
                resultado = True
            End If
        Next
        Return resultado
    End Function

#End Region

    ''' <summary>
    ''' Copies archivos/imagenes/&lt;name&gt; to archivos/&lt;table&gt;/&lt;id&gt;/&lt;name&gt;,
    ''' creating the id folder when needed, then makes the resized main copy through s_bindArchivos.
    ''' Names whose full path falls outside the images folder, or missing files, get an error
    ''' message; an empty name gets a different one. The relative paths are mapped from the current
    ''' request.
    ''' </summary>
    Public Function f_str_cargarImagenalequipo(ByVal p_int_idequipo As Integer, ByVal p_str_tabla As String, ByVal p_str_nombreImg As String) As String
        Dim str_error As String = ""
        If p_str_nombreImg <> "" Then
            Dim str_ruta As String = Server.MapPath("../../archivos/" & p_str_tabla) & "/" & IIf(p_int_idequipo > 0, CType(p_int_idequipo, String) & "/", "") & p_str_nombreImg
            Dim rutaImagen As String = Server.MapPath("../../archivos/imagenes/") & p_str_nombreImg
            If IO.File.Exists(rutaImagen) AndAlso IO.Path.GetFullPath(rutaImagen).StartsWith(IO.Path.GetFullPath(Server.MapPath("../../archivos/imagenes/")), StringComparison.OrdinalIgnoreCase) Then
                If (p_int_idequipo > 0 AndAlso Not IO.Directory.Exists(Server.MapPath("../../archivos/" & p_str_tabla) & "/" & CType(p_int_idequipo, String))) Then
                    IO.Directory.CreateDirectory(Server.MapPath("../../archivos/" & p_str_tabla) & "/" & CType(p_int_idequipo, String))
                End If
                IO.File.Copy(rutaImagen, str_ruta, True)
                str_error = s_bindArchivos(p_int_idequipo, p_str_tabla, p_str_nombreImg)
            Else
                str_error = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cargueImagenError") & ":" & p_str_nombreImg
            End If
        Else
            str_error = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cargueImagenErrorExistencia")
        End If
        Return str_error
    End Function
    ''' <summary>
    ''' Empties the id's "principal" folder, or creates it, copies the image there and resizes it to
    ''' 140 by 90 through Miscelanea. Returns the success text; file-system exceptions propagate to
    ''' the caller.
    ''' </summary>
    Public Function s_bindArchivos(ByVal p_int_idequipo As Integer, ByVal p_str_tabla As String, ByVal p_str_nombreImg As String) As String
        Dim rutaAttach As String = "../../archivos/" & p_str_tabla & "/" & CType(p_int_idequipo, String) & "/principal/"
        Dim str_ruta As String = Server.MapPath("../../archivos/" & p_str_tabla & "/" & CType(p_int_idequipo, String) & "/principal/") & p_str_nombreImg
        Dim rutaImagen As String = Server.MapPath("../../archivos/imagenes/") & p_str_nombreImg

        If Not IO.Directory.Exists(System.Web.HttpContext.Current.Server.MapPath(rutaAttach)) Then
            IO.Directory.CreateDirectory(Server.MapPath("../../archivos/" & p_str_tabla & "/" & CType(p_int_idequipo, String) & "/principal/"))
        Else
            For Each archivo As String In System.IO.Directory.GetFiles(Server.MapPath(rutaAttach))
                IO.File.Delete(archivo)
            Next
        End If
        IO.File.Copy(rutaImagen, str_ruta, True)

        Miscelanea.f_str_redimencionarImagen(Server.MapPath("../../archivos/" & p_str_tabla & "/" & CType(p_int_idequipo, String) & "/principal/" & p_str_nombreImg), 140, 90)

        Return web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cargueImagenExito")

    End Function
End Class
End Namespace
