' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla tax_nivelTax.</summary>
    <Serializable>
    Partial Public Class tax_nivelTax
        Inherits EntidadBase

        Public Const str_tabla As String = "tax_nivelTax"
        Public Const str_vista As String = "view_tax_nivelTax"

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

        Public Shared Function f_dtttax_nivelTaxes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_nivelTax As String
        Public Property a_str_nivelTax_codigo As String
        Public Property a_bol_esEquipo As Boolean
        Public Property a_int_id_nivelTax As Integer
        Public Property a_str_columnaPrincipal As String
        Public Property a_str_filtro As String
        Public Property a_str_tabla As String
        <Auxiliar("tax_nivelTax_nivelTax")> Public Property a_str_nivelTax_aux As String

    End Class

    ''' <summary>Registro de la tabla tax_objetoTax.</summary>
    <Serializable>
    Partial Public Class tax_objetoTax
        Inherits EntidadBase

        Public Const str_tabla As String = "tax_objetoTax"
        Public Const str_vista As String = "view_tax_objetoTax"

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

        Public Shared Function f_dtttax_objetoTaxes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

End Namespace
