' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common
Imports capadatos.samm_datos

Namespace fenvovel_datos

    ''' <summary>Registro de la tabla ter_contacto.</summary>
    <Serializable>
    Partial Public Class ter_contacto
        Inherits EntidadBase

        Public Const str_tabla As String = "ter_contacto"
        Public Const str_vista As String = "view_ter_contacto"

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

        Public Shared Function f_dttter_contactos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_codigoAcceso As String

    End Class

    ''' <summary>Registro de la tabla ter_tercero.</summary>
    <Serializable>
    Partial Public Class ter_tercero
        Inherits EntidadBase

        Public Const str_tabla As String = "ter_tercero"
        Public Const str_vista As String = "view_ter_tercero"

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

        Public Shared Function f_dttter_terceros(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

End Namespace
