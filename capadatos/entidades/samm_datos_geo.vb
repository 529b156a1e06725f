' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla geo_ubicacion.</summary>
    <Serializable>
    Partial Public Class geo_ubicacion
        Inherits EntidadBase

        Public Const str_tabla As String = "geo_ubicacion"
        Public Const str_vista As String = "view_geo_ubicacion"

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

        Public Shared Function f_dttgeo_ubicaciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_ubicacion As String
        Public Property a_dbl_latitud As Double
        Public Property a_dbl_longitud As Double

    End Class

End Namespace
