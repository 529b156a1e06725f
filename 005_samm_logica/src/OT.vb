    Public Class OT
        Public Shared Function f_bol_quienPagaCliDisFab(p_obj_1 As capadatos.samm_datos.doc_documento_ot, p_enu_2 As samm_logica.enu_tipoPreliquidacion, p_str_3 As String) As Boolean
            Throw New NotImplementedException("f_bol_quienPagaCliDisFab: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_permitirCierreOT(p_obj_1 As capadatos.samm_datos.doc_documento_ot, p_str_2 As String, p_str_3 As String, p_str_4 As String, p_bol_5 As Boolean) As String
            Throw New NotImplementedException("f_str_permitirCierreOT: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_CMMOT(p_str_1 As String, p_str_2 As String, p_obj_3 As Object, p_obj_4 As Object) As String
            Throw New NotImplementedException("f_str_CMMOT: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dat_fechaGarantia(p_obj_1 As capadatos.samm_datos.doc_documento_ot) As Date
            Throw New NotImplementedException("f_dat_fechaGarantia: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dtt_itemsOTValidos(p_obj_1 As capadatos.samm_datos.doc_documento_ot) As DataTable
            Throw New NotImplementedException("f_dtt_itemsOTValidos: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_dtt_soportes(p_obj_1 As capadatos.samm_datos.doc_documento_ot) As DataTable
            Throw New NotImplementedException("f_dtt_soportes: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>Trazas del equipo de la orden de trabajo registradas con la orden (instalaciones y traslados), la más reciente primero.</summary>
        Public Shared Function f_dtt_trasladosOT(ByVal p_obj_ot As capadatos.samm_datos.doc_documento_ot) As DataTable
            Return f_dtt_consultar("select t.*, s.sucursal from equ_trazabilidad t left join ter_sucursal s on s.id = t.id_sucursal where t.id_documento = @d and t.active = 1 and t.id_tipoTrazabilidad <> @rel order by t.fecha_ff desc, t.id desc",
                                   "@d", p_obj_ot.a_int_id, "@rel", CInt(enu_tipoTrazabilidad.EquipoRelacion))
        End Function
        ''' <summary>La traza con la lectura de horómetro registrada con la orden de trabajo (la más reciente) o Nothing.</summary>
        Public Shared Function f_obj_trazaHorometro(ByVal p_obj_ot As capadatos.samm_datos.doc_documento_ot) As Object
            Dim l_int_id As Integer = f_int_valor(f_obj_escalar("select id from equ_trazabilidad where id_documento = @d and active = 1 and horometro is not null order by fecha_ff desc, id desc", "@d", p_obj_ot.a_int_id))
            If l_int_id <= 0 Then Return Nothing
            Return New capadatos.samm_datos.equ_trazabilidad(l_int_id, 0)
        End Function
        Public Shared Function f_str_camposOcultos(p_str_1 As String) As String
            Throw New NotImplementedException("f_str_camposOcultos: no está implementada en esta versión de samm_logica.")
        End Function
        Public Shared Function f_str_cerrarOT(p_obj_1 As capadatos.samm_datos.doc_documento_ot, p_int_2 As Integer, p_bol_3 As Boolean, p_int_4 As Integer, p_int_5 As Integer, p_int_6 As Integer, p_str_7 As String, p_str_8 As String, p_str_9 As String, p_str_10 As String, p_str_11 As String, p_bol_12 As Boolean, p_strV_13 As String(), p_int_14 As Integer) As String
            Throw New NotImplementedException("f_str_cerrarOT: no está implementada en esta versión de samm_logica.")
        End Function
    End Class
