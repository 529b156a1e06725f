' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla zzu_itemRentaSap.</summary>
    <Serializable>
    Partial Public Class zzu_itemRentaSap
        Inherits EntidadBase

        Public Const str_tabla As String = "zzu_itemRentaSap"
        Public Const str_vista As String = "view_zzu_itemRentaSap"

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

        Public Shared Function f_dttzzu_itemRentaSapes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_cantidad As Double
        Public Property a_str_codigo As String
        Public Property a_dbl_costo As Double
        Public Property a_str_descripcion As String
        Public Property a_int_id_alquiler As Integer

    End Class

End Namespace
