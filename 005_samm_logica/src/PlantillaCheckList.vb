    Public Class PlantillaCheckList
        Public Shared Function f_str_manipularAtributo(p_dtr_1 As DataRow, p_dtt_2 As DataTable, p_obj_3 As Object, p_obj_4 As Object, p_obj_5 As Object) As String
            Throw New NotImplementedException("f_str_manipularAtributo: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_duplicarChecklist(p_str_1 As String, p_str_2 As String, p_str_3 As String, p_obj_4 As Object, p_obj_5 As Object, p_obj_6 As Object) As String
            Throw New NotImplementedException("f_str_duplicarChecklist: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_duplicarSeccion(p_int_1 As Integer, p_int_2 As Integer, p_obj_3 As Object, p_obj_4 As Object, p_obj_5 As Object) As String
            Throw New NotImplementedException("f_str_duplicarSeccion: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_manipularAtributoOpcionesAtributo(p_bol_1 As Boolean, p_int_2 As Integer, p_int_3 As Integer, p_obj_4 As Object, p_obj_5 As Object, p_obj_6 As Object) As String
            Throw New NotImplementedException("f_str_manipularAtributoOpcionesAtributo: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_manipularChecklist(p_str_1 As String, p_str_2 As String, p_str_3 As String, p_str_4 As String, p_bol_5 As Boolean, p_obj_6 As Object, p_obj_7 As Object, p_obj_8 As Object) As String
            Throw New NotImplementedException("f_str_manipularChecklist: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_manipularOpcionesAtributo(p_str_1 As String, p_str_2 As String, p_str_3 As String, p_int_4 As Integer, p_int_5 As Integer, p_obj_6 As Object, p_obj_7 As Object, p_obj_8 As Object) As String
            Throw New NotImplementedException("f_str_manipularOpcionesAtributo: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_manipularSeccion(p_int_1 As Integer, p_bol_2 As Boolean, p_str_3 As String, p_str_4 As String, p_int_5 As Integer, p_str_6 As String, p_obj_7 As Object, p_obj_8 As Object, p_obj_9 As Object) As String
            Throw New NotImplementedException("f_str_manipularSeccion: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_replicarDependientes(p_int_1 As Integer, p_str_2 As String, p_int_3 As Integer, p_int_4 As Integer, p_obj_5 As Object, p_obj_6 As Object, p_obj_7 As Object) As String
            Throw New NotImplementedException("f_str_replicarDependientes: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_cargarReporteInventario(ByVal p_dts_reporte As DataSet, ByVal p_obj_ordenado As Object, ByVal p_int_idSucursal As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            Throw New NotImplementedException("f_str_cargarReporteInventario: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_cargarImagenEquipo(ByVal p_dts_reporte As DataSet, ByVal p_str_sitioWeb As String, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer) As String
            Throw New NotImplementedException("f_str_cargarImagenEquipo: no está implementada en esta versión de samm_logica.")
        End Function
    End Class
