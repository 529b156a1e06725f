' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common
Imports capadatos.samm_datos

Namespace fenvovel_datos

    ''' <summary>Registro de la tabla equ_equipo.</summary>
    <Serializable>
    Partial Public Class equ_equipo
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_equipo"
        Public Const str_vista As String = "view_equ_equipo"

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

        Public Shared Function f_dttequ_equipos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_tercero_comprador As Integer
        Public Property a_int_id_estadoEquipo As Integer
        Public Property a_int_id_tercero As Integer
        <Columna("id_catalogo.equipo")> Public Property a_int_id_catalogo_equipo As Integer
        Public Property a_int_id_sistema As Integer

    End Class

    ''' <summary>Registro de la tabla equ_estadoEquipo.</summary>
    <Serializable>
    Partial Public Class equ_estadoEquipo
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_estadoEquipo"
        Public Const str_vista As String = "view_equ_estadoEquipo"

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

        Public Shared Function f_dttequ_estadoEquipos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_estadoEquipo As String

    End Class

End Namespace
