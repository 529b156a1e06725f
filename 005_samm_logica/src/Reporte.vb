    Public Class Reporte
        ''' <summary>
        ''' Se puede reportar en el reporte técnico: su orden de trabajo está en un estado que permite editar (un reporte sin
        ''' orden, o nuevo, siempre).
        ''' </summary>
        Public Shared Function f_bol_puedereportar(ByVal p_int_idReporte As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, Optional ByVal p_bol_4 As Boolean = False) As Boolean
            If p_int_idReporte <= 0 Then Return True
            Dim l_int_ot As Integer = f_int_valor(f_obj_escalar("select `id_documento.ot` from ort_reporteTecnico where id = @id", "@id", p_int_idReporte))
            If l_int_ot <= 0 Then Return True
            Return Documento.f_bln_puedeEditar(l_int_ot)
        End Function
        ''' <summary>Formato del reporte técnico firmado: el reporte de la categoría ort_reporteTecnico; 0 si no hay.</summary>
        Public Shared Function f_int_idFormatoFirmado(ByVal p_obj_idReporteTecnico As Object, ByVal p_str_eid As String) As Integer
            Return f_int_reporteXCategoria("ort_reporteTecnico")
        End Function
        Public Shared Function f_str_crearReporte(p_int_1 As Integer, p_obj_2 As capadatos.samm_datos.ort_reporteTecnico, p_str_3 As String, p_bol_4 As Boolean, p_str_5 As String, p_dat_6 As Date, p_dbl_7 As Double, p_str_8 As String, p_int_9 As Integer, p_str_10 As String, p_str_11 As String, Optional p_bol_12 As Boolean = Nothing) As String
            Throw New NotImplementedException("f_str_crearReporte: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_actualizaReporte(p_int_1 As Integer, p_dbl_2 As Double, p_str_3 As String, p_int_4 As Integer, p_dat_5 As Date, p_dat_6 As Date, p_str_7 As String, p_str_8 As String, p_bol_9 As Boolean, Optional p_bol_10 As Boolean = Nothing) As String
            Throw New NotImplementedException("f_str_actualizaReporte: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_guardarTiempos(p_obj_1 As capadatos.samm_datos.ort_programacion, p_dtt_2 As DataTable, p_dat_3 As Date, p_int_4 As Integer, p_str_5 As String, p_str_6 As String, p_bol_7 As Boolean) As String
            Throw New NotImplementedException("f_str_guardarTiempos: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>El reporte se puede eliminar: su gasto (ort_reporteTecnico.id_gasto) no tiene líneas legalizadas.</summary>
        Public Function f_bol_eliminarReporteGasto(ByVal p_int_idReporte As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As Boolean
            Dim l_int_gasto As Integer = f_int_valor(f_obj_escalar("select id_gasto from ort_reporteTecnico where id = @r", "@r", p_int_idReporte))
            If l_int_gasto <= 0 Then Return True
            Return f_int_valor(f_obj_escalar("select count(*) from gas_detalleGasto where id_gasto = @g and active = 1 and coalesce(legalizado, 0) <> 0", "@g", l_int_gasto)) = 0
        End Function
        ''' <summary>Pasa el documento al estado de su tipo con el código dado (p. ej. CUR). Devuelve "" o el error.</summary>
        Public Shared Function f_str_cambiarEstado(ByVal p_int_idDocumento As Integer, ByVal p_str_codigo As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Dim l_obj_documento As New capadatos.samm_datos.doc_documento(p_int_idDocumento, p_int_usuario)
            If l_obj_documento.a_int_id <= 0 Then Return ""
            Dim l_int_estado As Integer = Documento.f_int_estadoDocumento(p_str_codigo, l_obj_documento.a_int_id_tipodocumento, "")
            If l_int_estado <= 0 Then Return ""
            Return New Documento().f_str_cambiarEstadoDocumento(l_obj_documento, l_int_estado, p_str_eid, p_str_uid, p_int_usuario)
        End Function
        ''' <summary>Elimina (inactiva) el reporte técnico, sus órdenes relacionadas y sus programaciones. Devuelve "" o el error.</summary>
        Public Shared Function f_str_eliminarReporteTecnico(ByVal p_int_idReporte As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
            Try
                For Each l_str_tabla As String In {"ort_reporteTecnico_ot", "ort_programacion"}
                    f_int_ejecutar("update " & l_str_tabla & " set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id_reporteTecnico = @r and active = 1",
                                   "@ahora", Now, "@u", p_int_usuario, "@r", p_int_idReporte)
                Next
                f_int_ejecutar("update ort_reporteTecnico set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @r", "@ahora", Now, "@u", p_int_usuario, "@r", p_int_idReporte)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>Órdenes de trabajo del reporte técnico (ort_reporteTecnico_ot), ids separados por coma.</summary>
        Public Shared Function f_str_OTsPorReporte(ByVal p_int_idReporte As Integer, Optional ByVal p_str_eid As String = "") As String
            Return Miscelanea.f_str_campoToComas(f_dtt_consultar("select distinct `id_documento.ot` as id from ort_reporteTecnico_ot where id_reporteTecnico = @r and active = 1", "@r", p_int_idReporte), "id", ",")
        End Function
        ''' <summary>Siguiente número de reporte técnico: el mayor número numérico registrado más uno.</summary>
        Public Shared Function f_int_consecutivoReporte(ByVal p_str_eid As String) As Integer
            Dim l_int_maximo As Integer = 0
            For Each l_drw As DataRow In f_dtt_consultar("select numero, reporteTecnico_codigo from ort_reporteTecnico").Rows
                For Each l_obj As Object In {l_drw(0), l_drw(1)}
                    Dim l_int As Integer
                    If Integer.TryParse(f_str_valor(l_obj), l_int) AndAlso l_int > l_int_maximo Then l_int_maximo = l_int
                Next
            Next
            Return l_int_maximo + 1
        End Function
        Public Shared Function f_str_asignarOtDetallegastoenReporte(p_int_1 As Integer, p_int_2 As Integer, p_str_3 As String, p_str_4 As String) As String
            Throw New NotImplementedException("f_str_asignarOtDetallegastoenReporte: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>
        ''' Valida la fecha y la duración de un reporte: devuelve la llave de res_etiquetas_ort del problema (seleccioneFecha,
        ''' seleccioneDuracion, fechasIguales, seleccioneFechaMenor si termina en el futuro) o "" si es válida.
        ''' </summary>
        Public Shared Function f_str_validarFecha(ByVal p_dat_inicio As Date, ByVal p_dbl_horas As Double) As String
            If p_dat_inicio = Date.MinValue OrElse p_dat_inicio.Year <= 1900 Then Return "seleccioneFecha"
            If p_dbl_horas < 0 Then Return "seleccioneDuracion"
            If p_dbl_horas = 0 Then Return "fechasIguales"
            If p_dat_inicio.AddHours(p_dbl_horas) > Now Then Return "seleccioneFechaMenor"
            Return ""
        End Function
        Public Shared Function f_dts_guardarFallas(p_dtt_1 As DataTable, p_int_2 As Integer) As DataSet
            Throw New NotImplementedException("f_dts_guardarFallas: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_agregarActividades(p_obj_1 As capadatos.samm_datos.ort_programacion, p_obj_2 As Object, p_bol_3 As Boolean, p_dbl_4 As Double, p_dat_5 As Date, p_int_6 As Integer, p_str_7 As String, p_str_8 As String) As String
            Throw New NotImplementedException("f_str_agregarActividades: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_agregarTecnico(p_str_1 As String, p_obj_2 As capadatos.samm_datos.ort_reporteTecnico, p_int_3 As Integer, p_str_4 As String, p_str_5 As String) As String
            Throw New NotImplementedException("f_str_agregarTecnico: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_editarOTenReporte(p_int_1 As Integer, p_int_2 As Integer, p_int_3 As Integer, p_str_4 As String, p_str_5 As String) As String
            Throw New NotImplementedException("f_str_editarOTenReporte: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_editarReporte(p_obj_1 As capadatos.samm_datos.ort_reporteTecnico, p_dbl_2 As Double, p_dat_3 As Date, p_bol_4 As Boolean, p_str_5 As String, p_str_6 As String, p_int_7 As Integer, p_bol_8 As Boolean) As String
            Throw New NotImplementedException("f_str_editarReporte: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_EliminarOTenREporte(p_int_1 As Integer, p_int_2 As Integer, p_int_3 As Integer, p_str_4 As String, p_str_5 As String, p_obj_6 As Object) As String
            Throw New NotImplementedException("f_str_EliminarOTenREporte: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_guardarFallas(p_intV_1 As Integer(), p_obj_2 As capadatos.samm_datos.ort_programacion, p_dtt_3 As DataTable) As String
            Throw New NotImplementedException("f_str_guardarFallas: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_quitarActividad(p_obj_1 As capadatos.samm_datos.ort_programacion, p_dtt_2 As DataTable, p_int_3 As Integer, p_dat_4 As Date, p_int_5 As Integer, p_str_6 As String, p_str_7 As String) As String
            Throw New NotImplementedException("f_str_quitarActividad: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_quitarTecnico(p_obj_1 As Object, p_obj_2 As capadatos.samm_datos.ort_reporteTecnico, p_int_3 As Integer, p_str_4 As String, p_str_5 As String) As String
            Throw New NotImplementedException("f_str_quitarTecnico: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Como f_str_cambiarEstado, sin devolver el resultado.</summary>
        Public Shared Sub s_cambiarEstado(ByVal p_int_idDocumento As Integer, ByVal p_str_codigo As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String)
            f_str_cambiarEstado(p_int_idDocumento, p_str_codigo, p_int_usuario, p_str_eid, p_str_uid)
        End Sub
    End Class
