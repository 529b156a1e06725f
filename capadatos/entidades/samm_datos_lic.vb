' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla lic_licencia.</summary>
    <Serializable>
    Partial Public Class lic_licencia
        Inherits EntidadBase

        Public Const str_tabla As String = "lic_licencia"
        Public Const str_vista As String = "view_lic_licencia"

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

        Public Shared Function f_dttlic_licencias(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_serial As String
        Public Property a_int_id_catalogo As Integer
        Public Property a_str_clave As String
        Public Property a_dat_fechaInicio_ff As Date
        Public Property a_str_licencia As String
        Public Property a_str_licencia_codigo As String
        Public Property a_dat_fechaFin_ff As Date
        Public Property a_int_id_tercero As Integer
        <Auxiliar("cat_catalogo_catalogo")> Public Property a_str_catalogo_aux As String
        <Auxiliar("ter_tercero_tercero")> Public Property a_str_tercero_aux As String

    End Class

    ''' <summary>Registro de la tabla lic_parametro.</summary>
    <Serializable>
    Partial Public Class lic_parametro
        Inherits EntidadBase

        Public Const str_tabla As String = "lic_parametro"
        Public Const str_vista As String = "view_lic_parametro"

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

        Public Shared Function f_dttlic_parametros(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_parametro As String
        Public Property a_str_parametro_codigo As String
        Public Property a_str_descripcion As String

    End Class

    ''' <summary>Registro de la tabla lic_licencia_parametro.</summary>
    <Serializable>
    Partial Public Class lic_licencia_parametro
        Inherits EntidadBase

        Public Const str_tabla As String = "lic_licencia_parametro"
        Public Const str_vista As String = "view_lic_licencia_parametro"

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

        Public Shared Function f_dttlic_licencia_parametros(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_valor As String
        Public Property a_bol_esParteSerial As Boolean
        Public Property a_int_id_licencia As Integer
        Public Property a_int_id_parametro As Integer

    End Class

    ''' <summary>Registro de la tabla lic_catalogo_parametro.</summary>
    <Serializable>
    Partial Public Class lic_catalogo_parametro
        Inherits EntidadBase

        Public Const str_tabla As String = "lic_catalogo_parametro"
        Public Const str_vista As String = "view_lic_catalogo_parametro"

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

        Public Shared Function f_dttlic_catalogo_parametros(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


        ''' <summary>Deja una fila (id_parametro, id_catalogo) por cada id de la lista y quita las otras filas del mismo id_parametro.</summary>
        Public Function f_str_actualizarXparametro(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_parametro", p_int_id, New String() {"id_catalogo"}, f_lst_filas(p_intV_ids), p_str_eid, p_str_uid)
        End Function

    End Class

End Namespace
