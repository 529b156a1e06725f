' Exports data to Excel from query-string parameters: Page_Init reads the filter, table, column
' and order values into the page fields, then narrows the filter for client and provider roles.
' After that it either exports one entity's rows or builds an audit or active-sessions table; both
' paths end in s_exportarExcel. The entity path finds its data class and query method by
' reflection from the table name. The audit path calls Auditoria.f_dtt_obtenerResultados once per
' operation code and merges the results. The two filter routines must run after m_str_tabla is set
' and before either export reads m_str_filtro.
Imports samm_logica
Imports capadatos
Imports System.Reflection
Imports OfficeOpenXml.XmlDocumentHelper
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports System.Web
Imports Newtonsoft.Json
Imports System.Web.Script.Serialization
Imports System.Web.Services
Imports System.Linq
Imports System.Data.DataRowExtensions

Namespace samm_web
Partial Class forms_general_exportarDatos
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Raw table name from the "tbl" parameter, for example "doc_documento_ot". The export methods
    ''' reshape it into dotted or underscored forms for type, method and resource lookups.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Filter expression. It is built from the "f" parameter and then extended in place by the
    ''' client and provider filter routines before any query uses it.
    ''' </summary>
    Private m_str_filtro As String
    ''' <summary>
    ''' Column list from the "c" parameter. It stays Nothing when "c" is absent, and VB treats
    ''' Nothing = "" as True, so s_exportarTabla then falls back to the grid column list.
    ''' </summary>
    Private m_str_campos As String
    ''' <summary>
    ''' Starts as an empty string so the order argument passed to the query method is never Nothing
    ''' when "o" is absent.
    ''' </summary>
    Private m_str_orden As String = ""


    ''' <summary>
    ''' Runs on Init, so the export happens before any later page events. Fields are filled first,
    ''' then the role filters are appended, then one export path is chosen.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        ' The decoded filter has its placeholder tokens swapped back: "alt_39" becomes a single
        ' quote, "alt_491" becomes a quote followed by a percent sign, and "alt_492" becomes a
        ' percent sign followed by a quote.
        m_str_filtro = f_str_filtroRegistrado(Request.QueryString("f")).Replace("alt_39", "'").Replace("alt_491", "'%").Replace("alt_492", "%'")
        m_str_tabla = Request.QueryString("tbl")


        ' Client restrictions are appended first and the provider ones second. If both roles
        ' apply, the provider routine wraps the client-extended filter in a second pair of
        ' parentheses.
        Call s_establecerFiltroParaCliente()
        Call s_establecerFiltroParaProveedor()


        'Revisar si envió listado de columnas a exportar
        If Request.QueryString("c") <> "" Then
            ' Only decoded when present, so m_str_campos keeps its Nothing default otherwise.
            m_str_campos = f_str_filtroRegistrado(Request.QueryString("c"))
        End If

        If Request.QueryString("o") <> "" Then
            m_str_orden = f_str_filtroRegistrado(Request.QueryString("o"))
        End If

        'Si es para auditorias
        If Not Request.QueryString.Get("au") Is Nothing Then
            ' The "au" key only has to be present, even with an empty value, for the audit path to
            ' be taken.
            Call s_exportarAuditoria()
        Else
            Call s_exportarTabla()
        End If
    End Sub

    ''' <summary>
    ''' Resolves the table name to a type in the capadatos assembly, invokes its Shared list method
    ''' with filter, order, columns and company, hides internal columns for roles other than 1, and
    ''' hands the table to s_exportarExcel.
    ''' </summary>
    Private Sub s_exportarTabla()
        Dim manager As New System.Resources.ResourceManager("Resources.res_tituloPagina", System.Reflection.Assembly.Load("App_GlobalResources"))
        ' Keeps the first four characters and turns later underscores into dots. For example,
        ' "doc_documento_ot" gives "doc_" + "documento.ot" = "doc_documento.ot". A table value
        ' shorter than four characters makes Substring throw.
        Dim m_str_nombreTabla = m_str_tabla.Substring(0, 4) + m_str_tabla.Substring(4).Replace("_", ".")  'Convierte el nombre de la tabla en la forma paquete.tabla

        ' The dots are turned back into underscores, so "doc_documento.ot" resolves to
        ' "capadatos.samm_datos.doc_documento_ot". The assembly is located through the
        ' cat_atributo type.
        Dim tipoDTO As Type = System.Reflection.Assembly.GetAssembly(GetType(samm_datos.cat_atributo)).GetType("capadatos.samm_datos." + m_str_nombreTabla.Replace(".", "_"))

        Dim metodoDTT As MethodInfo
        Dim m_dtt_tabla As DataTable = Nothing


        ' An unknown table name leaves tipoDTO as Nothing, so m_dtt_tabla stays Nothing and the
        ' export is skipped at the check below.
        If Not tipoDTO Is Nothing Then

            'Obtiene listado de columnas a mostrar para la respectiva entidad
            Dim m_str_camposMostrar As String = f_str_columnasGrilla(m_str_nombreTabla, False, False, False)

            ' Moves the multiempresa column to the end of the list. For example,
            ' "multiempresa,nombre,codigo" becomes "nombre,codigo, multiempresa".
            If m_str_camposMostrar.Contains("multiempresa") Then
                m_str_camposMostrar = m_str_camposMostrar.Replace("multiempresa,", "")
                m_str_camposMostrar += ", multiempresa"
            End If

            ' The method name is "f_dtt" plus f_str_plural of the underscored table name. Invoke
            ' is called with Nothing as the target, so the method must be Shared.
            metodoDTT = tipoDTO.GetMethod("f_dtt" + f_str_plural(m_str_nombreTabla.Replace(".", "_")))

            ' This is a String array, which VB passes as the Object() argument list of Invoke. Its
            ' four elements map in order to the method's four parameters.
            Dim listaParametros As Object

            'Para evitar error al momento de exportar a Excel.
            If m_str_campos = "" Then

                'Define los parámetros que se van a enviar al método que consulta
                listaParametros = New String() {m_str_filtro, m_str_orden, m_str_camposMostrar, IIf(f_bol_tablaMultiempresa(m_str_nombreTabla), f_str_empresaActual(), "")}
            Else
                ' An explicit column list from "c" replaces the grid columns. The fourth argument
                ' is the current company only when f_bol_tablaMultiempresa is true for the table,
                ' and an empty string otherwise.
                listaParametros = New String() {m_str_filtro, m_str_orden, m_str_campos, IIf(f_bol_tablaMultiempresa(m_str_nombreTabla), f_str_empresaActual(), "")}
            End If

            'Llama método según los parámetros enviados
            m_dtt_tabla = metodoDTT.Invoke(Nothing, listaParametros)

        End If

        ' Exits without writing any response when no table was obtained.
        If m_dtt_tabla Is Nothing Then Exit Sub

        ' Role 1 receives every column unchanged. Other roles lose the key, user and active
        ' columns, and the remaining columns are passed to f_colV_nombreColumnas with the dotted
        ' table name.
        If f_str_rolActual() <> 1 Then
            'Si existen las columnas, se remueven desde el código. Se usan desde el combo de columnas para ordenar la informacion
            'y las columnas se deben poder exportar también a Excel.

            If m_dtt_tabla.Columns.Contains("id") Then
                ' Each removal is guarded by Contains because Columns.Remove throws when the
                ' column is absent.
                m_dtt_tabla.Columns.Remove("id")
            End If

            If m_dtt_tabla.Columns.Contains("eid") Then
                m_dtt_tabla.Columns.Remove("eid")
            End If

            If m_dtt_tabla.Columns.Contains("uid") Then
                m_dtt_tabla.Columns.Remove("uid")
            End If

            If m_dtt_tabla.Columns.Contains("id_usuario_creo") Then
                m_dtt_tabla.Columns.Remove("id_usuario_creo")
            End If

            If m_dtt_tabla.Columns.Contains("id_usuario_modifico") Then
                m_dtt_tabla.Columns.Remove("id_usuario_modifico")
            End If

            If m_dtt_tabla.Columns.Contains("active") Then
                m_dtt_tabla.Columns.Remove("active")
            End If

            ' Only the column collection and the dotted table name are passed in; the returned
            ' value is discarded.
            Call f_colV_nombreColumnas(m_dtt_tabla.Columns, m_str_nombreTabla)
        End If


        'Exportar el data table al Excel
        Call s_exportarExcel(m_dtt_tabla, manager.GetString("forms_" + m_str_nombreTabla.Replace(".", "_")), Request.QueryString("guardarExcel"))

    End Sub

    ''' <summary>
    ''' Builds the audit export. With au = 1 it gathers addition, edit or deletion rows for one
    ''' table or for every table. With any other au value it exports active sessions. The workbook
    ''' title is derived from the tbl value.
    ''' </summary>
    Private Sub s_exportarAuditoria()

        Dim m_dtt_auditoria As DataTable = Nothing
        ' Produces a comma-separated list of the "tabla" column values. The all-tables branch
        ' splits this list to query each table in turn.
        Dim m_str_tablas As String = samm_logica.f_str_campoToComas(samm_datos.tablas.f_dtt_tablas(TriState.UseDefault), "tabla", ",")
        Dim manager As New System.Resources.ResourceManager("Resources.res_tituloPagina", System.Reflection.Assembly.Load("App_GlobalResources"))
        Dim m_dtt_auditoriaTodos As DataTable = Nothing
        Dim m_str_desc As String = ""

        ' Uses "desc" as an extra argument to the audit query unless au itself is the literal
        ' "desc".
        If Request.QueryString("desc") IsNot Nothing AndAlso Request.QueryString("au") <> "desc" Then
            m_str_desc = Request.QueryString("desc")
        End If

        ' The au text is compared with the integer 1 through VB conversion. Any other value goes
        ' to the sessions branch.
        If Request.QueryString("au") = 1 Then
            ' "T" stands for all tables. The rows of every listed table are merged into one
            ' accumulator whose base schema is declared below.
            If m_str_tabla = "T" Then
                ' The accumulator starts empty with fixed columns. Merge then adds any extra
                ' columns the audit results bring, such as tabla, tipoOperacion and tablaconsulta.
                m_dtt_auditoriaTodos = New DataTable()
                m_dtt_auditoriaTodos.Columns.Add("id_tabla", GetType(Integer))
                m_dtt_auditoriaTodos.Columns.Add("id_usuario_modifico", GetType(Integer))
                m_dtt_auditoriaTodos.Columns.Add("id_usuario_creo", GetType(Integer))
                m_dtt_auditoriaTodos.Columns.Add("fechaModificacion", System.Type.GetType("System.DateTime"))
                m_dtt_auditoriaTodos.Columns.Add("fechaCreacion", System.Type.GetType("System.DateTime"))
                m_dtt_auditoriaTodos.Columns.Add("active", GetType(Boolean))
                m_dtt_auditoriaTodos.Columns.Add("campoPrincipal", GetType(String))
                m_dtt_auditoriaTodos.Columns.Add("usuarioCreo", GetType(String))
                m_dtt_auditoriaTodos.Columns.Add("usuarioModifico", GetType(String))

                ' Each table's results are labelled and merged before the next table is queried,
                ' so the final table holds all tables in list order.
                For Each tabla In m_str_tablas.Split(","c)
                    'Esto es para que vaya trayendo la informacion tabla por tabla.
                    Select Case CInt(Request.QueryString("op"))

                        Case 0 'Adicion
                            ' Operation code 0 requests additions. The same three-step pattern
                            ' repeats below: query, label each row, merge.
                            m_dtt_auditoria = samm_logica.Auditoria.f_dtt_obtenerResultados(m_str_filtro, tabla, 0, m_str_desc)

                            'Le pone el nombre de la tabla
                            For Each r As DataRow In m_dtt_auditoria.Rows
                                ' Each row is labelled with three values: the localized page title
                                ' for the table, the localized operation name, and the raw table
                                ' name.
                                r("tabla") = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + tabla.Replace(".", "_"))
                                r("tipoOperacion") = f_str_textoDesdeArchivoRecurso("res_controles", "adicion")
                                r("tablaconsulta") = tabla
                            Next

                            m_dtt_auditoriaTodos.Merge(m_dtt_auditoria)
                        Case 1 'Edicion
                            m_dtt_auditoria = samm_logica.Auditoria.f_dtt_obtenerResultados(m_str_filtro, tabla, 1, m_str_desc)

                            'Le pone el nombre de la tabla
                            For Each r As DataRow In m_dtt_auditoria.Rows
                                r("tabla") = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + tabla.Replace(".", "_"))
                                r("tipoOperacion") = f_str_textoDesdeArchivoRecurso("res_controles", "edicion")
                                r("tablaconsulta") = tabla
                            Next

                            m_dtt_auditoriaTodos.Merge(m_dtt_auditoria)
                        Case 2 'Eliminacion
                            m_dtt_auditoria = samm_logica.Auditoria.f_dtt_obtenerResultados(m_str_filtro, tabla, 2, m_str_desc)

                            'Le pone el nombre de la tabla
                            For Each r As DataRow In m_dtt_auditoria.Rows
                                r("tabla") = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + tabla.Replace(".", "_"))
                                r("tipoOperacion") = f_str_textoDesdeArchivoRecurso("res_controles", "eliminacion")
                                r("tablaconsulta") = tabla
                            Next

                            m_dtt_auditoriaTodos.Merge(m_dtt_auditoria)
                        Case 3 'Todos
                            ' Option 3 runs codes 0, 1 and 2 in turn and merges all three result
                            ' sets, each labelled with its own operation name.
                            m_dtt_auditoria = samm_logica.Auditoria.f_dtt_obtenerResultados(m_str_filtro, tabla, 0, m_str_desc)

                            'Le pone el nombre de la tabla
                            For Each r As DataRow In m_dtt_auditoria.Rows
                                r("tabla") = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + tabla.Replace(".", "_"))
                                r("tipoOperacion") = f_str_textoDesdeArchivoRecurso("res_controles", "adicion")
                                r("tablaconsulta") = tabla
                            Next
                            m_dtt_auditoriaTodos.Merge(m_dtt_auditoria)

                            m_dtt_auditoria = samm_logica.Auditoria.f_dtt_obtenerResultados(m_str_filtro, tabla, 1, m_str_desc)

                            'Le pone el nombre de la tabla
                            For Each r As DataRow In m_dtt_auditoria.Rows
                                r("tabla") = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + tabla.Replace(".", "_"))
                                r("tipoOperacion") = f_str_textoDesdeArchivoRecurso("res_controles", "edicion")
                                r("tablaconsulta") = tabla
                            Next
                            m_dtt_auditoriaTodos.Merge(m_dtt_auditoria)

                            m_dtt_auditoria = samm_logica.Auditoria.f_dtt_obtenerResultados(m_str_filtro, tabla, 2, m_str_desc)

                            'Le pone el nombre de la tabla
                            For Each r As DataRow In m_dtt_auditoria.Rows
                                r("tabla") = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + tabla.Replace(".", "_"))
                                r("tipoOperacion") = f_str_textoDesdeArchivoRecurso("res_controles", "eliminacion")
                                r("tablaconsulta") = tabla
                            Next
                            m_dtt_auditoriaTodos.Merge(m_dtt_auditoria)

                    End Select
                Next

            Else
                ' With a single table there is no pre-built accumulator; the query results
                ' themselves become the exported table.
                Select Case CInt(Request.QueryString("op"))
                    Case 0 'Adicion
                        m_dtt_auditoria = samm_logica.Auditoria.f_dtt_obtenerResultados(m_str_filtro, m_str_tabla, 0, m_str_desc)

                        'Le pone el nombre de la tabla
                        For Each r As DataRow In m_dtt_auditoria.Rows
                            r("tabla") = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + m_str_tabla.Replace(".", "_"))
                            r("tipoOperacion") = f_str_textoDesdeArchivoRecurso("res_controles", "adicion")
                            r("tablaconsulta") = m_str_tabla
                        Next

                    Case 1 'Edicion
                        m_dtt_auditoria = samm_logica.Auditoria.f_dtt_obtenerResultados(m_str_filtro, m_str_tabla, 1, m_str_desc)

                        'Le pone el nombre de la tabla
                        For Each r As DataRow In m_dtt_auditoria.Rows
                            r("tabla") = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + m_str_tabla.Replace(".", "_"))
                            r("tipoOperacion") = f_str_textoDesdeArchivoRecurso("res_controles", "edicion")
                            r("tablaconsulta") = m_str_tabla
                        Next
                    Case 2 'Eliminacion
                        m_dtt_auditoria = samm_logica.Auditoria.f_dtt_obtenerResultados(m_str_filtro, m_str_tabla, 2, m_str_desc)

                        'Le pone el nombre de la tabla
                        For Each r As DataRow In m_dtt_auditoria.Rows
                            r("tabla") = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + m_str_tabla.Replace(".", "_"))
                            r("tipoOperacion") = f_str_textoDesdeArchivoRecurso("res_controles", "eliminacion")
                            r("tablaconsulta") = m_str_tabla
                        Next

                    Case 3 'Todos
                        m_dtt_auditoria = samm_logica.Auditoria.f_dtt_obtenerResultados(m_str_filtro, m_str_tabla, 0, m_str_desc)

                        'Le pone el nombre de la tabla
                        For Each r As DataRow In m_dtt_auditoria.Rows
                            r("tabla") = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + m_str_tabla.Replace(".", "_"))
                            r("tipoOperacion") = f_str_textoDesdeArchivoRecurso("res_controles", "adicion")
                            r("tablaconsulta") = m_str_tabla
                        Next

                        ' For option 3 the addition result becomes the base table and the edit and
                        ' deletion results are merged into it.
                        m_dtt_auditoriaTodos = m_dtt_auditoria
                        m_dtt_auditoria = samm_logica.Auditoria.f_dtt_obtenerResultados(m_str_filtro, m_str_tabla, 1, m_str_desc)

                        'Le pone el nombre de la tabla
                        For Each r As DataRow In m_dtt_auditoria.Rows
                            r("tabla") = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + m_str_tabla.Replace(".", "_"))
                            r("tipoOperacion") = f_str_textoDesdeArchivoRecurso("res_controles", "edicion")
                            r("tablaconsulta") = m_str_tabla
                        Next

                        m_dtt_auditoriaTodos.Merge(m_dtt_auditoria)
                        m_dtt_auditoria = samm_logica.Auditoria.f_dtt_obtenerResultados(m_str_filtro, m_str_tabla, 2, m_str_desc)

                        'Le pone el nombre de la tabla
                        For Each r As DataRow In m_dtt_auditoria.Rows
                            r("tabla") = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + m_str_tabla.Replace(".", "_"))
                            r("tipoOperacion") = f_str_textoDesdeArchivoRecurso("res_controles", "eliminacion")
                            r("tablaconsulta") = m_str_tabla
                        Next
                        m_dtt_auditoriaTodos.Merge(m_dtt_auditoria)
                End Select

                ' Options 0 to 2 produce a single result set, which is used directly as the
                ' exported table.
                If CInt(Request.QueryString("op")) < 3 Then
                    m_dtt_auditoriaTodos = m_dtt_auditoria
                End If
            End If

            ' Both columns are added without a type, so they default to String. They hold the date
            ' and user of the movement, whatever its kind.
            m_dtt_auditoriaTodos.Columns.Add("fechaMovimiento")
            m_dtt_auditoriaTodos.Columns.Add("usuario")

            ' Picks the source for the movement date and user. Additions use the creation fields,
            ' while edits and deletions use the modification fields.
            Select Case CInt(Request.QueryString("op"))
                Case 0
                    For Each r As DataRow In m_dtt_auditoriaTodos.Rows
                        r("fechaMovimiento") = r("fechaCreacion")
                        r("usuario") = r("usuarioCreo")
                    Next
                Case 1, 2
                    For Each r As DataRow In m_dtt_auditoriaTodos.Rows
                        r("fechaMovimiento") = r("fechaModificacion")
                        r("usuario") = r("usuarioModifico")
                    Next
                Case 3
                    For Each r As DataRow In m_dtt_auditoriaTodos.Rows
                        ' In the combined option, rows whose active value compares equal to
                        ' "false" take the modification date and user. All other rows take the
                        ' creation date and user.
                        If r("active") = "false" Then
                            r("fechaMovimiento") = r("fechaModificacion")
                            r("usuario") = r("usuarioModifico")
                        Else
                            r("fechaMovimiento") = CDate(r("fechaCreacion"))
                            r("usuario") = r("usuarioCreo")
                        End If
                    Next
            End Select
        Else 'Si op = 4 Sesiones activas
            ' Any au value other than 1 exports the active sessions, and the op and filter
            ' parameters are not used.
            m_dtt_auditoriaTodos = samm_logica.Auditoria.f_dttsesionesActivas()
        End If

        Call s_exportarExcel(m_dtt_auditoriaTodos, IIf(m_str_tabla = "T", "Todos", IIf(m_str_tabla = "S", "Sesiones", manager.GetString("forms_" + m_str_tabla.Replace(".", "_")))), Request.QueryString("guardarExcel"))
    End Sub


#Region "Privadas"
    ''' <summary>
    ''' Runs only for client profiles and restricts the filter to rows tied to the authenticated
    ''' client. Document tables also get the user's branch condition when one exists.
    ''' </summary>
    Private Sub s_establecerFiltroParaCliente()
        If samm_logica.Perfil.f_bool_esCliente(f_str_rolActual(), f_str_empresaActual()) Then

            Dim m_str_and As String = ""
            Dim m_int_cliente As Integer = f_int_clienteAutenticado()

            ' Wrapping keeps the original conditions grouped before the new clause is joined. For
            ' example, "estado=1" with contract table and client 57 becomes "(estado=1) and
            ' id_tercero=57".
            If m_str_filtro <> "" Then
                m_str_filtro = "(" & m_str_filtro & ")"
                m_str_and = " and "
            End If

            'Filtro por cliente para contratos
            If m_str_tabla = "cnt_contrato" Then
                m_str_filtro += m_str_and & "id_tercero=" & m_int_cliente
            End If

            If m_str_tabla = "doc_documento_cotizacion" Then
                ' The branch condition is appended only when it is non-empty. The join then
                ' becomes " and " so the client clause that follows is joined correctly even if
                ' the original filter was empty.
                Dim m_str_locaciones As String = Perfil.f_str_sucursalAutenticado(f_int_usuarioActual(), f_str_empresaActual())
                If m_str_locaciones <> "" Then
                    m_str_filtro += m_str_and + m_str_locaciones
                    m_str_and = " and "
                End If

                ' A quotation matches either the client owning the equipment or the client on the
                ' document itself.
                m_str_filtro += m_str_and & "(equ_equipo_id_tercero=" & m_int_cliente & " or doc_documento_cotizacion_id_tercero_cliente=" & m_int_cliente & ")"
            End If

            If m_str_tabla = "doc_documento_entrada" Then
                Dim m_str_locaciones As String = Perfil.f_str_sucursalAutenticado(f_int_usuarioActual(), f_str_empresaActual())
                If m_str_locaciones <> "" Then
                    m_str_filtro += m_str_and + m_str_locaciones
                    m_str_and = " and "
                End If

                m_str_filtro += m_str_and & "(equ_equipo_id_tercero=" & m_int_cliente & " or doc_documento_entrada_id_tercero_cliente=" & m_int_cliente & ")"
            End If

            If m_str_tabla = "doc_documento_ordencompra" Then
                m_str_filtro += m_str_and & "(doc_documento_ordencompra_id_tercero_cliente=" & m_int_cliente & ")"
            End If

            ' Work orders use the same pattern: an optional branch condition, then equipment owner
            ' or document client.
            If m_str_tabla = "doc_documento_ot" Then

                Dim m_str_locaciones As String = Perfil.f_str_sucursalAutenticado(f_int_usuarioActual(), f_str_empresaActual())
                If m_str_locaciones <> "" Then
                    m_str_filtro += m_str_and + m_str_locaciones
                    m_str_and = " and "
                End If

                m_str_filtro += m_str_and & "(equ_equipo_id_tercero=" & m_int_cliente & " or doc_documento_ot_id_tercero_cliente=" & m_int_cliente & ")"

            End If

            ' Requisitions and dispatches test only the document client column, not the equipment
            ' owner.
            If m_str_tabla = "doc_documento_requisicion" Then

                Dim m_str_locaciones As String = Perfil.f_str_sucursalAutenticado(f_int_usuarioActual(), f_str_empresaActual())
                If m_str_locaciones <> "" Then
                    m_str_filtro += m_str_and + m_str_locaciones
                    m_str_and = " and "
                End If
                m_str_filtro += m_str_and & "(doc_documento_requisicion_id_tercero_cliente=" & m_int_cliente & ")"


            End If

            If m_str_tabla = "doc_documento_salida" Then


                Dim m_str_locaciones As String = Perfil.f_str_sucursalAutenticado(f_int_usuarioActual(), f_str_empresaActual())
                If m_str_locaciones <> "" Then
                    m_str_filtro += m_str_and + m_str_locaciones
                    m_str_and = " and "
                End If
                m_str_filtro += m_str_and & "(doc_documento_salida_id_tercero_cliente=" & m_int_cliente & ")"


            End If

            If m_str_tabla = "doc_documento_solicitud" Then

                Dim m_str_locaciones As String = Perfil.f_str_sucursalAutenticado(f_int_usuarioActual(), f_str_empresaActual())
                If m_str_locaciones <> "" Then
                    m_str_filtro += m_str_and + m_str_locaciones
                    m_str_and = " and "
                End If
                m_str_filtro += m_str_and & "(equ_equipo_id_tercero=" & m_int_cliente & " or doc_documento_solicitud_id_tercero_cliente=" & m_int_cliente & ")"


            End If

            ' Transfers get no branch condition, only the client column. A table that matches no
            ' case here is left with its filter merely parenthesized.
            If m_str_tabla = "doc_documento_traslado" Then
                m_str_filtro += m_str_and & "(doc_documento_traslado_id_tercero_cliente=" & m_int_cliente & ")"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the same narrowing for provider profiles using the authenticated provider id. The
    ''' profile check uses f_str_empresaUsuario, while the client check uses f_str_empresaActual.
    ''' </summary>
    Private Sub s_establecerFiltroParaProveedor()
        If samm_logica.Perfil.f_bool_esProveedor(f_str_rolActual(), f_str_empresaUsuario()) Then
            Dim m_str_and As String = ""
            Dim m_int_proveedor As Integer = f_int_proveedorAutenticado()

            ' Same wrapping as in the client routine. When this runs after a client restriction,
            ' the whole extended filter becomes the left operand.
            If m_str_filtro <> "" Then
                m_str_filtro = "(" & m_str_filtro & ")"
                m_str_and = " and "
            End If

            ' Work orders and quotations match either the equipment's third party or the provider
            ' on the document.
            If m_str_tabla = "doc_documento_ot" Then
                m_str_filtro += m_str_and & "(equ_equipo_id_tercero=" & m_int_proveedor & " or doc_documento_ot_id_tercero_proveedor=" & m_int_proveedor & ")"
            End If

            If m_str_tabla = "doc_documento_cotizacion" Then
                m_str_filtro += m_str_and & "(equ_equipo_id_tercero=" & m_int_proveedor & " or doc_documento_cotizacion_id_tercero_proveedor=" & m_int_proveedor & ")"
            End If

            If m_str_tabla = "doc_documento_entrada" Then
                m_str_filtro += m_str_and & "doc_documento_entrada_id_tercero_proveedor=" & m_int_proveedor
            End If

            If m_str_tabla = "doc_documento_ordencompra" Then
                m_str_filtro += m_str_and & "doc_documento_ordencompra_id_tercero_proveedor=" & m_int_proveedor
            End If

            If m_str_tabla = "doc_documento_requisicion" Then
                m_str_filtro += m_str_and & "doc_documento_requisicion_id_tercero_proveedor=" & m_int_proveedor
            End If

            If m_str_tabla = "doc_documento_salida" Then
                m_str_filtro += m_str_and & "doc_documento_salida_id_tercero_proveedor=" & m_int_proveedor
            End If

            If m_str_tabla = "doc_documento_solicitud" Then
                ' Requests match the equipment's service third party rather than its owner, or the
                ' provider on the document.
                m_str_filtro += m_str_and & "(equ_equipo_id_tercero_servicio=" & m_int_proveedor & " or doc_documento_solicitud_id_tercero_proveedor=" & m_int_proveedor & ")"
            End If

            If m_str_tabla = "doc_documento_traslado" Then
                m_str_filtro += m_str_and & "doc_documento_traslado_id_tercero_proveedor=" & m_int_proveedor
            End If
        End If
    End Sub

#End Region

End Class

End Namespace
