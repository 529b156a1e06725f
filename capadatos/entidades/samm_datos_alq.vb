' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla alq_detalleLiquidacion.</summary>
    <Serializable>
    Partial Public Class alq_detalleLiquidacion
        Inherits EntidadBase

        Public Const str_tabla As String = "alq_detalleLiquidacion"
        Public Const str_vista As String = "view_alq_detalleLiquidacion"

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

        Public Shared Function f_dttalq_detalleLiquidaciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_cantidad As Integer
        Public Property a_dat_fechaFin_fh As Date
        Public Property a_dat_fechaInicio_fh As Date
        Public Property a_int_dias As Integer
        Public Property a_int_id_detalleAlquiler As Integer
        Public Property a_int_id_itemDocumento As Integer
        Public Property a_int_saldo As Integer
        Public Property a_str_detalleLiquidacion_codigo As String

    End Class

    ''' <summary>Registro de la tabla alq_detallealquiler_itemdocumento.</summary>
    <Serializable>
    Partial Public Class alq_detallealquiler_itemdocumento
        Inherits EntidadBase

        Public Const str_tabla As String = "alq_detallealquiler_itemdocumento"
        Public Const str_vista As String = "view_alq_detallealquiler_itemdocumento"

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

        Public Shared Function f_dttalq_detallealquiler_itemdocumentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_detallealquiler As Integer
        Public Property a_int_id_itemdocumento As Integer

    End Class

    ''' <summary>Registro de la tabla alq_tarifa.</summary>
    <Serializable>
    Partial Public Class alq_tarifa
        Inherits EntidadBase

        Public Const str_tabla As String = "alq_tarifa"
        Public Const str_vista As String = "view_alq_tarifa"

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

        Public Shared Function f_dttalq_tarifas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla alq_tipotarifa.</summary>
    <Serializable>
    Partial Public Class alq_tipotarifa
        Inherits EntidadBase

        Public Const str_tabla As String = "alq_tipotarifa"
        Public Const str_vista As String = "view_alq_tipotarifa"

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

        Public Shared Function f_dttalq_tipotarifas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

End Namespace
