' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla gas_gasto.</summary>
    <Serializable>
    Partial Public Class gas_gasto
        Inherits EntidadBase

        Public Const str_tabla As String = "gas_gasto"
        Public Const str_vista As String = "view_gas_gasto"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargarConUnArgumento(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttgas_gastos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_estadoTipoDocumento As Integer
        Public Property a_int_id_tipogasto As Integer
        Public Property a_int_numero As Integer
        Public Property a_str_gasto As String
        Public Property a_dat_fecha_ff As Date
        Public Property a_str_concepto As String
        Public Property a_bol_consignado As Boolean
        Public Property a_dbl_valor As Double
        Public Property a_int_id_usuario_solicitante As Integer
        Public Property a_int_dias As Integer
        Public Property a_str_gasto_codigo As String
        Public Property a_int_id_usuario_aprobo As Integer
        <Auxiliar("gas_tipoGasto_tipoGasto")> Public Property a_str_tipogasto_aux As String
        <Auxiliar("seg_usuario_aprobo_usuario")> Public Property a_str_usuario_aprobo_aux As String
        <Auxiliar("seg_usuario_solicitante_usuario")> Public Property a_str_usuario_solicitante_aux As String

    End Class

    ''' <summary>Registro de la tabla gas_detalleGasto.</summary>
    <Serializable>
    Partial Public Class gas_detalleGasto
        Inherits EntidadBase

        Public Const str_tabla As String = "gas_detalleGasto"
        Public Const str_vista As String = "view_gas_detalleGasto"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttgas_detalleGastos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_valor As Double
        Public Property a_dbl_cantidad As Double
        Public Property a_int_id_gasto As Integer
        Public Property a_str_detalleGasto As String
        Public Property a_dat_fecha_ff As Date
        Public Property a_int_id_catalogo As Integer
        <Columna("id_documento.gasto")> Public Property a_int_id_documento_gasto As Integer
        Public Property a_str_detalleGasto_codigo As String
        <Auxiliar("gas_gasto_gasto")> Public Property a_str_gasto_aux As String
        <Auxiliar("cat_catalogo_catalogo")> Public Property a_str_catalogo_aux As String

    End Class

    ''' <summary>Registro de la tabla gas_documento.ot_detalleGasto.</summary>
    <Serializable>
    Partial Public Class gas_documento_ot_detalleGasto
        Inherits EntidadBase

        Public Const str_tabla As String = "gas_documento.ot_detalleGasto"
        Public Const str_vista As String = "view_gas_documento_ot_detalleGasto"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttgas_documento_ot_detalleGastos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_detalleGasto As Integer
        <Columna("id_documento.ot")> Public Property a_int_id_documento_ot As Integer
        Public Property a_int_id_itemDocumento As Integer

        ''' <summary>Deja una fila (id_detalleGasto, id_documento.ot) por cada id de la lista y quita las otras filas del mismo id_detalleGasto.</summary>
        Public Function f_str_actualizarXdetalleGasto(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_detalleGasto", p_int_id, New String() {"id_documento.ot"}, f_lst_filas(p_intV_ids), p_str_eid, p_str_uid)
        End Function

    End Class

    ''' <summary>Registro de la tabla gas_tipoGasto.</summary>
    <Serializable>
    Partial Public Class gas_tipoGasto
        Inherits EntidadBase

        Public Const str_tabla As String = "gas_tipoGasto"
        Public Const str_vista As String = "view_gas_tipoGasto"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargarConUnArgumento(p_int_usuario, True)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttgas_tipoGastos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_tipoGasto_codigo As String

    End Class

End Namespace
