' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla com_comision.</summary>
    <Serializable>
    Partial Public Class com_comision
        Inherits EntidadBase

        Public Const str_tabla As String = "com_comision"
        Public Const str_vista As String = "view_com_comision"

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

        Public Shared Function f_dttcom_comisiones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_descuentoMaximo As Double
        Public Property a_dbl_descuentoMinimo As Double
        Public Property a_int_id_cargo As Integer
        Public Property a_int_id_subTipoCatalogo As Integer
        Public Property a_str_comision As String
        Public Property a_str_comision_codigo As String
        Public Property a_bol_costear As Boolean
        Public Property a_dbl_porc_comision As Double
        Public Property a_int_id_condicion As Integer
        Public Property a_int_id_opcionCondicion As Integer
        Public Property a_int_id_zona As Integer
        Public Property a_int_nivelnegocio As Integer
        <Auxiliar("seg_cargo_cargo")> Public Property a_str_cargo_aux As String
        <Auxiliar("doc_condicion_condicion")> Public Property a_str_condicion_aux As String
        <Auxiliar("doc_opcionCondicion_opcionCondicion")> Public Property a_str_opcionCondicion_aux As String
        <Auxiliar("cat_subTipoCatalogo_subTipoCatalogo")> Public Property a_str_subTipoCatalogo_aux As String
        <Auxiliar("gen_zona_zona")> Public Property a_str_zona_aux As String

    End Class

End Namespace
