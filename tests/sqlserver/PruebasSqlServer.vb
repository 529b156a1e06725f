' Pruebas del proveedor sqlserver (T-SQL sobre MariaDB): sentencias tomadas del código del sitio, ejecutadas por el
' proveedor registrado en app.config contra la MariaDB de stubs/sqlserver/mariadb.sh, revisando sus filas y que
' MariaDB no haya dejado avisos, salvo notas (el 1292 es el de un 'a' + 'b' que da 0 en silencio).
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Xunit

Namespace pruebas_sqlserver

    ''' <summary>Conexión por el proveedor de la cadena samm2008 (DatabaseFactory) y una tabla de trabajo propia de cada prueba.</summary>
    Friend NotInheritable Class ContextoSql
        Implements IDisposable

        Public ReadOnly a_obj_fabrica As DbProviderFactory
        Public ReadOnly a_obj_conexion As DbConnection
        Public ReadOnly a_str_tabla As String

        Public Sub New(ByVal p_str_tabla As String)
            a_obj_conexion = DatabaseFactory.CreateDatabase("samm2008").CreateConnection()
            a_obj_fabrica = DbProviderFactories.GetFactory(a_obj_conexion)
            a_obj_conexion.Open()
            a_str_tabla = "prueba_sqlserver_" & p_str_tabla
            f_int_ejecutar("drop table if exists " & a_str_tabla)
            f_int_ejecutar("create table " & a_str_tabla & " (id int auto_increment primary key, prefijo varchar(10), " &
                           "documento_numero int, fecha_ff datetime, desde_fh datetime, duracion decimal(10,2), " &
                           "estado varchar(20) null, codigo varchar(50), enviar bit, active bit, [id_documento.ot] int)")
            ' Filas escritas en T-SQL, como las escribe el código (los bit como 'True' / 'False').
            f_int_ejecutar("insert into " & a_str_tabla & " (prefijo, documento_numero, fecha_ff, desde_fh, duracion, estado, codigo, enviar, active, [id_documento.ot]) values " &
                           "('OT', 5, convert(smalldatetime, '14/12/2026', 103), convert(smalldatetime, '10/12/2026 08:00', 103), 1.5, 'ABI', 'txt_compromisos', 'True', 'True', 7)," &
                           "('OT', 6, convert(smalldatetime, '20/11/2026', 103), convert(smalldatetime, '11/12/2026 09:30', 103), 2, null, 'txt_trabajos', 'False', 'True', 7)," &
                           "('REQ', 7, convert(smalldatetime, '02/01/2027', 103), convert(smalldatetime, '01/01/2099 10:00', 103), 0.25, 'CAN', 'txt_recomendaciones', 'True', 'False', 8)")
        End Sub

        Public Function f_int_ejecutar(ByVal p_str_sql As String) As Integer
            Using l_obj_comando As DbCommand = a_obj_conexion.CreateCommand()
                l_obj_comando.CommandText = p_str_sql
                Dim l_int As Integer = l_obj_comando.ExecuteNonQuery()
                s_sinAvisos(p_str_sql)
                Return l_int
            End Using
        End Function

        ''' <summary>Filas de la sentencia, leídas con el adaptador del proveedor; falla si MariaDB dejó avisos.</summary>
        Public Function f_dtt(ByVal p_str_sql As String) As DataTable
            Dim l_dtt As New DataTable
            Using l_obj_comando As DbCommand = a_obj_conexion.CreateCommand()
                l_obj_comando.CommandText = p_str_sql
                Using l_obj_adaptador As DbDataAdapter = a_obj_fabrica.CreateDataAdapter()
                    l_obj_adaptador.SelectCommand = l_obj_comando
                    l_obj_adaptador.Fill(l_dtt)
                End Using
            End Using
            s_sinAvisos(p_str_sql)
            Return l_dtt
        End Function

        Private Sub s_sinAvisos(ByVal p_str_sql As String)
            Dim l_lst As New List(Of String)
            Using l_obj_comando As DbCommand = a_obj_conexion.CreateCommand()
                l_obj_comando.CommandText = "show warnings"
                Using l_obj_lector As DbDataReader = l_obj_comando.ExecuteReader()
                    While l_obj_lector.Read()
                        If String.Equals(l_obj_lector(0).ToString(), "Note", StringComparison.OrdinalIgnoreCase) Then Continue While
                        l_lst.Add(l_obj_lector(1).ToString() & " " & l_obj_lector(2).ToString())
                    End While
                End Using
            End Using
            Assert.True(l_lst.Count = 0, "Avisos de MariaDB en [" & Global.sqlserver.Reescritor.f_str_reescribir(p_str_sql) & "]: " & String.Join("; ", l_lst))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                f_int_ejecutar("drop table if exists " & a_str_tabla)
            Finally
                a_obj_conexion.Dispose()
            End Try
        End Sub
    End Class

    Public Class PruebasSqlServer

        ' ort_inc_tecnicos / doc_documento_ot: "top 1 id,desde_fh,duracion" con getdate() y [id_documento.ot].
        <Fact>
        Public Sub s_topConGetdateYNombreConPunto()
            Using l_ctx As New ContextoSql("top")
                Dim l_dtt As DataTable = l_ctx.f_dtt("select top 1 id,desde_fh,duracion from " & l_ctx.a_str_tabla &
                    " where (desde_fh<getdate() and [id_documento.ot]=7) order by desde_fh desc")
                Assert.Equal(1, l_dtt.Rows.Count)
                Assert.Equal(New DateTime(2026, 12, 11, 9, 30, 0), CDate(l_dtt.Rows(0)("desde_fh")))
            End Using
        End Sub

        ' " top(1) * " en una subconsulta de in (...): MariaDB no admite limit ahí.
        <Fact>
        Public Sub s_topEntreParentesisDentroDeIn()
            Using l_ctx As New ContextoSql("topin")
                Dim l_dtt As DataTable = l_ctx.f_dtt("select codigo from " & l_ctx.a_str_tabla & " where id in (select top(1) id from " &
                    l_ctx.a_str_tabla & " where active = 1 order by documento_numero desc)")
                Assert.Equal(1, l_dtt.Rows.Count)
                Assert.Equal("txt_trabajos", l_dtt.Rows(0)("codigo"))
            End Using
        End Sub

        ' doc_documento_estadoTipoDocumento: prefijo + ' - ' + convert(varchar(10), numero), y
        ' prefijo +'-'+ cast(numero as varchar) dentro de un top 1 de una subconsulta escalar.
        <Fact>
        Public Sub s_concatenacionConMas()
            Using l_ctx As New ContextoSql("concat")
                Dim l_dtt As DataTable = l_ctx.f_dtt("select top 1 id,prefijo + ' - ' + convert(varchar(10),documento_numero)as doc_documento_documento_numero," &
                    "(select top 1 docno.prefijo +'-'+ cast(docno.documento_numero as varchar(10)) from " & l_ctx.a_str_tabla &
                    " docno where docno.id > t.id order by docno.id) as siguiente from " & l_ctx.a_str_tabla & " t order by id")
                Assert.Equal("OT - 5", l_dtt.Rows(0)("doc_documento_documento_numero"))
                Assert.Equal("OT-6", l_dtt.Rows(0)("siguiente"))
            End Using
        End Sub

        ' case when ... then '' else prefijo + ... end, e isnull(columna,'') de una fila sin valor.
        <Fact>
        Public Sub s_caseEIsnull()
            Using l_ctx As New ContextoSql("isnull")
                Dim l_dtt As DataTable = l_ctx.f_dtt("select id,isnull(estado,'') as estado_codigo,case when documento_numero=5 then '' else prefijo + '/' + codigo end as otro from " &
                    l_ctx.a_str_tabla & " order by id")
                Assert.Equal("ABI", l_dtt.Rows(0)("estado_codigo"))
                Assert.Equal("", l_dtt.Rows(1)("estado_codigo"))
                Assert.Equal("", l_dtt.Rows(0)("otro"))
                Assert.Equal("OT/txt_trabajos", l_dtt.Rows(1)("otro"))
            End Using
        End Sub

        ' buscarOT: fecha >= convert(smalldatetime, 'dd/MM/yyyy', 103), también con hora.
        <Fact>
        Public Sub s_convertirFecha103()
            Using l_ctx As New ContextoSql("conv103")
                Dim l_dtt As DataTable = l_ctx.f_dtt("select id from " & l_ctx.a_str_tabla & " where fecha_ff >= convert(smalldatetime, '01/12/2026', 103)" &
                    " and desde_fh <= convert(smalldatetime, '10/12/2026 08:00', 103)")
                Assert.Equal(1, l_dtt.Rows.Count)
                Assert.Equal(5, CInt(l_ctx.f_dtt("select documento_numero from " & l_ctx.a_str_tabla & " where id=" & l_dtt.Rows(0)("id")).Rows(0)(0)))
            End Using
        End Sub

        ' Una fecha que no existe falla como en SQL Server en vez de dar NULL.
        <Fact>
        Public Sub s_convertirFechaInvalidaFalla()
            Using l_ctx As New ContextoSql("convmala")
                Assert.Throws(Of FormatException)(Sub() l_ctx.f_dtt("select id from " & l_ctx.a_str_tabla & " where fecha_ff >= convert(smalldatetime, '31/02/2026', 103)"))
            End Using
        End Sub

        ' home.ascx: ) group by (DATEPART(YYYY , campo)),(DATEPART(mm, campo) con COUNT(*).
        <Fact>
        Public Sub s_datepartAgrupado()
            Using l_ctx As New ContextoSql("datepart")
                Dim l_dtt As DataTable = l_ctx.f_dtt("select COUNT(*) as cantidad, DATEPART(YYYY , fecha_ff)  as ano,   DATEPART(mm,fecha_ff) as mes from " &
                    l_ctx.a_str_tabla & " where (active=1 ) group by (DATEPART(YYYY , fecha_ff)),(DATEPART(mm,fecha_ff)  ) order by ano, mes")
                Assert.Equal(2, l_dtt.Rows.Count)
                Assert.Equal(11, CInt(l_dtt.Rows(0)("mes")))
                Assert.Equal(2026, CInt(l_dtt.Rows(1)("ano")))
            End Using
        End Sub

        ' ort_programacion: dateadd(minute,(duracion*60),desde_fh) as fin, con duración decimal.
        <Fact>
        Public Sub s_dateaddMinutos()
            Using l_ctx As New ContextoSql("dateadd")
                Dim l_dtt As DataTable = l_ctx.f_dtt("select desde_fh,duracion,dateadd(minute,(duracion*60),desde_fh) as fin from " & l_ctx.a_str_tabla & " order by fin desc")
                Assert.Equal(New DateTime(2099, 1, 1, 10, 15, 0), CDate(l_dtt.Rows(0)("fin")))
                Assert.Equal(New DateTime(2026, 12, 11, 11, 30, 0), CDate(l_dtt.Rows(1)("fin")))
            End Using
        End Sub

        ' controles_seg_dis_evento: DATEDIFF(MINUTE ,inicio, fin) >= n; datediff cuenta límites como T-SQL.
        <Fact>
        Public Sub s_datediffMinutosYDias()
            Using l_ctx As New ContextoSql("datediff")
                Dim l_dtt As DataTable = l_ctx.f_dtt("select id, datediff(day, fecha_ff, desde_fh) as dias from " & l_ctx.a_str_tabla &
                    " where active=1 and DATEDIFF(MINUTE ,fecha_ff, desde_fh) >= 1000 order by id")
                Assert.Equal(1, l_dtt.Rows.Count)
                Assert.Equal(21, CInt(l_dtt.Rows(0)("dias")))
            End Using
        End Sub

        ' CONVERT (VARCHAR(50), fecha,121) y convert(varchar(10), fecha, 103): fecha a texto por estilo.
        <Fact>
        Public Sub s_convertirFechaATexto()
            Using l_ctx As New ContextoSql("fechatexto")
                Dim l_dtt As DataTable = l_ctx.f_dtt("select case when  fecha_ff = '1900-01-01 00:00:00' then '' else CONVERT (VARCHAR(50), desde_fh,121) end doc_documento_fechaCierre_ff, " &
                    "convert(varchar(10), fecha_ff, 103) as fecha from " & l_ctx.a_str_tabla & " where documento_numero=5")
                Assert.Equal("2026-12-10 08:00:00.000", l_dtt.Rows(0)("doc_documento_fechaCierre_ff"))
                Assert.Equal("14/12/2026", l_dtt.Rows(0)("fecha"))
            End Using
        End Sub

        ' gui_textoDefecto: right(codigo,len(codigo)-4) campo.
        <Fact>
        Public Sub s_rightLen()
            Using l_ctx As New ContextoSql("len")
                Dim l_dtt As DataTable = l_ctx.f_dtt("select id,right(codigo,len(codigo)-4) campo from " & l_ctx.a_str_tabla &
                    " where codigo in ('txt_compromisos','txt_trabajos','txt_recomendaciones') order by id")
                Assert.Equal("compromisos", l_dtt.Rows(0)("campo"))
                Assert.Equal("recomendaciones", l_dtt.Rows(2)("campo"))
            End Using
        End Sub

        ' equ_pop_devolver: "fechaDevolucion_ff=0" (sin devolver: la fecha vacía 1900-01-01, como la lee SQL Server).
        <Fact>
        Public Sub s_fechaIgualACero()
            Using l_ctx As New ContextoSql("fechacero")
                l_ctx.f_int_ejecutar("update " & l_ctx.a_str_tabla & " set fecha_ff = '1900-01-01' where documento_numero = 6")
                Dim l_dtt As DataTable = l_ctx.f_dtt("select documento_numero from " & l_ctx.a_str_tabla & " where active=1 and fecha_ff=0")
                Assert.Equal(1, l_dtt.Rows.Count)
                Assert.Equal(6, CInt(l_dtt.Rows(0)("documento_numero")))
            End Using
        End Sub

        ' web.vb: "exec _nombreArchivoExportar " & documento (aquí con un procedimiento propio de la prueba).
        <Fact>
        Public Sub s_execProcedimiento()
            Using l_ctx As New ContextoSql("exec")
                l_ctx.f_int_ejecutar("drop procedure if exists prueba_sqlserver_nombreArchivo")
                l_ctx.f_int_ejecutar("create procedure prueba_sqlserver_nombreArchivo(p_id int) select concat(prefijo, '_', documento_numero) as nombrePDF from " &
                                     l_ctx.a_str_tabla & " where id = p_id")
                Try
                    Dim l_int_id As Integer = CInt(l_ctx.f_dtt("select top 1 id from " & l_ctx.a_str_tabla & " where prefijo='REQ'").Rows(0)(0))
                    Dim l_dtt As DataTable = l_ctx.f_dtt("exec prueba_sqlserver_nombreArchivo " & l_int_id & "")
                    Assert.Equal("REQ_7", l_dtt.Rows(l_dtt.Rows.Count - 1).Item("nombrePDF"))
                Finally
                    l_ctx.f_int_ejecutar("drop procedure if exists prueba_sqlserver_nombreArchivo")
                End Try
            End Using
        End Sub

        ' insert ...; select scope_identity() en un solo comando, y un texto con barra invertida (literal en T-SQL).
        <Fact>
        Public Sub s_insertarConIdentidadYBarra()
            Using l_ctx As New ContextoSql("identidad")
                Dim l_dtt As DataTable = l_ctx.f_dtt("insert into " & l_ctx.a_str_tabla & " (prefijo, codigo) values ('ARC', 'C:\temp\'); select scope_identity()")
                Dim l_int_id As Integer = CInt(l_dtt.Rows(0)(0))
                Assert.Equal("C:\temp\", l_ctx.f_dtt("select codigo from " & l_ctx.a_str_tabla & " where id=" & l_int_id).Rows(0)(0))
            End Using
        End Sub

        ' WebService.asmx (elementosParaConsultar): DatabaseFactory.CreateDatabase("samm2008"), base.dbo.[tabla],
        ' Enviar='True' en la lectura y set Enviar='False' con ExecuteNonQuery(CommandType.Text, sql).
        <Fact>
        Public Sub s_enterpriseLibraryReplica()
            Using l_ctx As New ContextoSql("replica")
                Dim l_str_replica As String = l_ctx.a_obj_conexion.Database
                Dim l_obj_db As Database = DatabaseFactory.CreateDatabase("samm2008")
                Dim l_obj_cmd As DbCommand = l_obj_db.GetSqlStringCommand("Select [codigo] FROM " & l_str_replica & ".dbo.[" & l_ctx.a_str_tabla & "] where Enviar='True'")
                Dim l_dts As DataSet = l_obj_db.ExecuteDataSet(l_obj_cmd)
                Assert.Equal(2, l_dts.Tables(0).Rows.Count)
                Assert.Equal(2, l_obj_db.ExecuteNonQuery(CommandType.Text, "UPDATE " & l_str_replica & ".dbo." & l_ctx.a_str_tabla & " set Enviar='False' where Enviar='True'"))
                Assert.Equal(0, l_obj_db.ExecuteDataSet(l_obj_cmd).Tables(0).Rows.Count)
            End Using
        End Sub

        ' Procedimiento con CommandType.StoredProcedure y parámetros de Database (GetStoredProcCommand, AddInParameter).
        <Fact>
        Public Sub s_procedimientoConParametros()
            Using l_ctx As New ContextoSql("sp")
                l_ctx.f_int_ejecutar("drop procedure if exists prueba_sqlserver_porPrefijo")
                l_ctx.f_int_ejecutar("create procedure prueba_sqlserver_porPrefijo(p_prefijo varchar(10)) select id from " & l_ctx.a_str_tabla & " where prefijo = p_prefijo")
                Try
                    Dim l_obj_db As Database = DatabaseFactory.CreateDatabase("samm2008")
                    Dim l_obj_cmd As DbCommand = l_obj_db.GetStoredProcCommand("dbo.prueba_sqlserver_porPrefijo")
                    l_obj_db.AddInParameter(l_obj_cmd, "@p_prefijo", DbType.String, "ot")
                    Assert.Equal(2, l_obj_db.ExecuteDataSet(l_obj_cmd).Tables(0).Rows.Count)
                Finally
                    l_ctx.f_int_ejecutar("drop procedure if exists prueba_sqlserver_porPrefijo")
                End Try
            End Using
        End Sub

    End Class

End Namespace
