    Public Class Sucursal
        ''' <summary>
        ''' La empresa usa clientes asociados en documentos (gen_config documentos/prf_usar_clientes_asociados_documentos o CotClientesAsociados = 1)
        ''' y el cargo del usuario es comercial.
        ''' </summary>
        Public Shared Function f_bol_esComercial_esCotClientesAsociados(ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As Boolean
            If Aplicacion.f_str_parametroGeneral(enu_config.prf_usar_clientes_asociados_documentos.ToString, "documentos", p_str_eid) <> "1" AndAlso
               Aplicacion.f_str_parametroGeneral(enu_config.CotClientesAsociados.ToString, "documentos", p_str_eid) <> "1" Then Return False
            Return Tercero.f_bol_cargoMarcado(p_int_usuario, "esComercial")
        End Function
        ''' <summary>" and id in (...)" con las sucursales asociadas al usuario (ter_sucursal_usuario); "" si no tiene.</summary>
        Public Shared Function f_str_filtroXSucursalesAsociadas(ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
            Dim l_dtt As DataTable = f_dtt_consultar("select distinct id_sucursal from ter_sucursal_usuario where id_usuario = @u and active = 1", "@u", p_int_usuario)
            If l_dtt.Rows.Count = 0 Then Return ""
            Return " and id in (" & Miscelanea.f_str_campoToComas(l_dtt, "id_sucursal", ",") & ")"
        End Function
        ''' <summary>Asigna la lista de precios a la sucursal (ter_sucursal.id_listaprecio). Devuelve "" o el error.</summary>
        Public Function f_str_asignarListasSucursal(ByVal p_obj_idSucursal As Object, ByVal p_obj_idLista As Object, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Try
                f_int_ejecutar("update ter_sucursal set id_listaprecio = @lista, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                               "@lista", f_int_valor(p_obj_idLista), "@ahora", Now, "@u", p_int_usuario, "@id", f_int_valor(p_obj_idSucursal))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
    End Class
