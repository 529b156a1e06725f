' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common
Imports capadatos.samm_datos

Namespace fenvovel_datos

    ''' <summary>Registro de la tabla doc_evaluacion.</summary>
    <Serializable>
    Partial Public Class doc_evaluacion
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_evaluacion"
        Public Const str_vista As String = "view_doc_evaluacion"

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

        Public Shared Function f_dttdoc_evaluaciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_bol_activa As Boolean
        <Columna("id_subtipodocumento")> Public Property a_int_id_subTipodocumento As Integer
        Public Property a_str_evaluacion As String
        Public Property a_str_evaluacion_codigo As String
        <Auxiliar("doc_subtipoDocumento_subtipoDocumento")> Public Property a_str_subTipodocumento_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_pregunta.</summary>
    <Serializable>
    Partial Public Class doc_pregunta
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_pregunta"
        Public Const str_vista As String = "view_doc_pregunta"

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

        Public Shared Function f_dttdoc_preguntas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_evaluacion As Integer

    End Class

    ''' <summary>Registro de la tabla doc_opcionRespuesta.</summary>
    <Serializable>
    Partial Public Class doc_opcionRespuesta
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_opcionRespuesta"
        Public Const str_vista As String = "view_doc_opcionRespuesta"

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

        Public Shared Function f_dttdoc_opcionRespuestas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_pregunta As Integer

    End Class

End Namespace
