' Tests the report lookups in RFI and the loading of InfoReporteLocal against the test database.
' Each test seeds its own rows with raw SQL before the call. Every test makes a new report through
' f_int_reporte, using a random code from f_str_unico, so rows left by earlier runs never match.
' Child rows such as series, indicators, options and data origins are then tied to the returned
' id. Most tests also add an inactive row, or a row for another company code, to show that it is
' ignored.
Imports MySqlConnector
Imports Xunit
Imports reportes.samm_logica
Imports reportes.samm_web

Namespace pruebas_reportes

    ''' <summary>Reglas de reportes.samm_logica.RFI y reportes.samm_web.InfoReporteLocal sobre la base de pruebas.</summary>
    Public Class RFIPruebas

        ''' <summary>Ejecuta SQL directo en la base de pruebas y devuelve el último id insertado.</summary>
        Private Shared Function f_int_ejecutar(ByVal p_str_sql As String) As Integer
            ' The connection string comes from the Enterprise Library database named samm2008, but
            ' the statement runs on its own MySqlConnection. LastInsertedId is therefore read from
            ' the same command that did the insert; callers that run DDL ignore the returned
            ' value.
            Dim l_str_cadena As String = Microsoft.Practices.EnterpriseLibrary.Data.DatabaseFactory.CreateDatabase("samm2008").ConnectionString
            Using l_obj_conexion As New MySqlConnection(l_str_cadena)
                l_obj_conexion.Open()
                Using l_obj_comando As New MySqlCommand(p_str_sql, l_obj_conexion)
                    l_obj_comando.ExecuteNonQuery()
                    Return CInt(l_obj_comando.LastInsertedId)
                End Using
            End Using
        End Function

        ''' <summary>Nombre que no se repite entre corridas sobre la misma base.</summary>
        Private Shared Function f_str_unico(ByVal p_str_nombre As String) As String
            ' Appends the first eight hex characters of a new GUID, so each call gives a different
            ' code on the shared database.
            Return p_str_nombre & Guid.NewGuid().ToString("N").Substring(0, 8)
        End Function

        Private Shared Function f_int_reporte(ByVal p_str_codigo As String, ByVal p_str_eid As String, Optional ByVal p_int_activo As Integer = 1) As Integer
            ' Backslashes are doubled because MySQL string literals treat a backslash as an
            ' escape, and a single one would not be stored. The title is always 'Reporte ' plus
            ' the code, and the InfoReporteLocal test relies on that.
            Dim l_str_codigo As String = p_str_codigo.Replace("\", "\\")
            Return f_int_ejecutar("insert into rep_reporte (eid, active, reporte_codigo, reporte, esFormato) values ('" & p_str_eid & "', " & p_int_activo & ", '" & l_str_codigo & "', 'Reporte " & l_str_codigo & "', 1)")
        End Function

        Private Shared Function f_obj_filtro(ByVal p_str_campo As String, ByVal p_obj_valor As Object) As Object
            ' Built as Object so its members are bound late; the result is one filter whose field
            ' name and value reach the data-origin procedures.
            Dim l_obj_filtro As Object = New capadatos.samm_datos.rep_campoReporte(0)
            l_obj_filtro.a_str_campoReporte = p_str_campo
            l_obj_filtro.setA_str_valor(p_obj_valor)
            Return l_obj_filtro
        End Function

        <Fact>
        Public Sub IdReporteXRDL_daElReporteActivoDeLaRutaDelRdl()
            Dim l_str_nombre As String = f_str_unico("pruebaRdlA")
            ' The inactive row goes in before the expected one, so it would win if inactive rows
            ' were not filtered out. The third row shows that a later duplicate does not replace
            ' the earlier id.
            f_int_reporte("formatos\" & l_str_nombre, "01", 0)
            Dim l_int_id As Integer = f_int_reporte("formatos\" & l_str_nombre, "01")
            f_int_reporte("formatos\" & l_str_nombre, "01")

            ' La ruta llega con / aunque el código se guardó con \; el inactivo no cuenta; de varios, el primero.
            Assert.Equal(l_int_id, RFI.f_int_idReporteXRDL("formatos/" & l_str_nombre, "01"))
        End Sub

        <Fact>
        Public Sub IdReporteXRDL_esCeroSinReporteDeEsaEmpresa()
            Dim l_str_ruta As String = "formatos/" & f_str_unico("pruebaRdlB")
            Dim l_int_id As Integer = f_int_reporte(l_str_ruta, "02")

            ' The report belongs to company 02, so asking as 01 gives 0. Appending x also gives 0,
            ' so the path must match in full, not as a prefix. An empty company code finds the
            ' report, so an empty code does not filter by company.
            Assert.Equal(0, RFI.f_int_idReporteXRDL(l_str_ruta, "01"))
            Assert.Equal(0, RFI.f_int_idReporteXRDL(l_str_ruta & "x", "02"))
            Assert.Equal(l_int_id, RFI.f_int_idReporteXRDL(l_str_ruta, ""))
        End Sub

        <Fact>
        Public Sub TipoPlantilla_cuentaLasSeriesActivas()
            Dim l_int_id As Integer = f_int_reporte(f_str_unico("indicadores/pruebaPlantilla"), "01")
            f_int_ejecutar("insert into rep_campoReporte (eid, active, campoReporte, esSerie, id_reporte) values " &
                           "('01', 1, 'horas', 1, " & l_int_id & "), ('01', 1, 'costo', 1, " & l_int_id & "), " &
                           "('01', 1, 'zona', 0, " & l_int_id & "), ('01', 0, 'viejo', 1, " & l_int_id & ")")

            ' There are two active series, one active non-series field and one inactive series, so
            ' only the first two count and the result is 2. Company 02 owns none of them and gets
            ' 0.
            Assert.Equal(2, RFI.f_int_tipoPlantilla(l_int_id, "01"))
            Assert.Equal(0, RFI.f_int_tipoPlantilla(l_int_id, "02"))
        End Sub

        <Fact>
        Public Sub UnidadIndicador_esElTituloDelPrimerIndicadorActivo()
            Dim l_int_id As Integer = f_int_reporte(f_str_unico("indicadores/pruebaUnidad"), "01")
            f_int_ejecutar("insert into rep_indicador (eid, active, titulo, id_reporte) values " &
                           "('01', 0, 'Minutos', " & l_int_id & "), ('01', 1, 'Horas', " & l_int_id & "), ('01', 1, 'Días', " & l_int_id & ")")

            ' The inactive first row is skipped, and of the two active rows the one inserted first
            ' wins. Another company gets an empty string.
            Assert.Equal("Horas", RFI.f_str_unidadIndicador(l_int_id, "01"))
            Assert.Equal("", RFI.f_str_unidadIndicador(l_int_id, "02"))
        End Sub

        <Fact>
        Public Sub InfoReporteLocal_cargaElReporteYSusOpcionesPorDefecto()
            Dim l_str_ruta As String = "formatos/" & f_str_unico("pruebaInfo")
            Dim l_int_id As Integer = f_int_reporte(l_str_ruta, "01")
            f_int_ejecutar("insert into rep_opcionReporte (eid, active, opcionReporte, opcionReporte_codigo, defecto, id_reporte) values " &
                           "('01', 1, 'Totales', 'T', 1, " & l_int_id & "), ('01', 1, 'Detalle', 'D', 0, " & l_int_id & "), " &
                           "('01', 0, 'Firmas', 'F', 1, " & l_int_id & "), ('01', 1, 'Logo', 'L', 1, " & l_int_id & ")")

            Dim l_obj_reporte As New InfoReporteLocal(l_int_id, Nothing, "1", "01")

            Assert.Equal(l_str_ruta, l_obj_reporte.a_str_nombreReporte)
            Assert.Equal("Reporte " & l_str_ruta, l_obj_reporte.a_str_tituloReporte)
            ' Only active options marked as default are kept, in insertion order. Each is written
            ' as a bar, then code, dot and name. Totales and Logo qualify; Detalle is not a
            ' default and Firmas is inactive.
            Assert.Equal("|T.Totales|L.Logo", l_obj_reporte.a_str_opcionesDefecto)
        End Sub

        <Fact>
        Public Sub InfoReporteLocal_reporteInexistenteFalla()
            ' An id that no report has makes the constructor raise ArgumentException.
            Assert.Throws(Of ArgumentException)(Function() New InfoReporteLocal(Integer.MaxValue, Nothing, "1", "01"))
        End Sub

        <Fact>
        Public Sub DataSources_ejecutaCadaOrigenConLosFiltros()
            ' Both procedures echo their single int argument, so the results can be traced: with
            ' id 7 the first gives valor 70 and the second gives siguiente 8.
            f_int_ejecutar("create or replace procedure prueba_rfi_origen(in id int) select id as documento, id * 10 as valor")
            f_int_ejecutar("create or replace procedure prueba_rfi_otro(in id int) select id + 1 as siguiente")
            Dim l_int_id As Integer = f_int_reporte(f_str_unico("formatos/pruebaOrigen"), "01")
            f_int_ejecutar("insert into rep_origenDato (eid, active, origenDato, origenDato_codigo, id_reporte) values " &
                           "('01', 1, 'prueba_rfi_origen', 'documento|detalle', " & l_int_id & "), " &
                           "('01', 0, 'no_existe', 'viejo', " & l_int_id & "), " &
                           "('01', 1, 'prueba_rfi_otro', 'siguiente', " & l_int_id & ")")

            ' The one filter, named id with value 7, is what reaches both procedures. The inactive
            ' origin is skipped, leaving two tables in the order of the active rows, each named
            ' after its origin code.
            Dim l_dttV() As DataTable = New InfoReporteLocal(l_int_id, New ArrayList From {f_obj_filtro("id", 7)}, "1", "01").f_dttV_dataSources()

            Assert.Equal(2, l_dttV.Length)
            Assert.Equal("documento|detalle", l_dttV(0).TableName)
            Assert.Equal(70, CInt(l_dttV(0).Rows(0)("valor")))
            Assert.Equal("siguiente", l_dttV(1).TableName)
            Assert.Equal(8, CInt(l_dttV(1).Rows(0)("siguiente")))
        End Sub

        <Fact>
        Public Sub SubDataSource_juntaElOrigenDeCadaIdDistinto()
            Dim l_str_codigo As String = f_str_unico("pruebaDetalle")
            f_int_ejecutar("create or replace procedure prueba_rfi_sub(in id int) select id as id_padre, 'a' as linea union all select id, 'b'")
            ' The origin has report id 0 and a code equal to the DataTable's name, which is how it
            ' is found from the table alone.
            f_int_ejecutar("insert into rep_origenDato (eid, active, origenDato, origenDato_codigo, id_reporte) values ('01', 1, 'prueba_rfi_sub', '" & l_str_codigo & "', 0)")
            Dim l_dtt As New DataTable(l_str_codigo)
            l_dtt.Columns.Add("id", GetType(Integer))
            l_dtt.Rows.Add(5) : l_dtt.Rows.Add(5) : l_dtt.Rows.Add(7)

            ' Ids 5, 5 and 7 are two distinct ids, and each runs once and returns two rows. That
            ' gives 4 rows, 2 of them for parent 7; running 5 twice would give 6.
            Dim l_dtt_sub As DataTable = RFI.f_dtt_obtenerSubDataSource(l_dtt)

            Assert.Equal(l_str_codigo, l_dtt_sub.TableName)
            Assert.Equal(4, l_dtt_sub.Rows.Count)
            Assert.Equal(2, l_dtt_sub.Select("id_padre=7").Length)
        End Sub

        <Fact>
        Public Sub SubDataSource_sinOrigenUsaLasFilasRecibidas()
            Dim l_dtt As New DataTable("imagen.equ_equipo")
            l_dtt.Columns.Add("id_ObjImagen", GetType(Integer))
            l_dtt.Rows.Add(3)

            ' No origin has this table's name, so the same DataTable instance is returned.
            Assert.Same(l_dtt, RFI.f_dtt_obtenerSubDataSource(l_dtt))
        End Sub
    End Class
End Namespace
