' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla ort_programacion.</summary>
    <Serializable>
    Partial Public Class ort_programacion
        Inherits EntidadBase

        Public Const str_tabla As String = "ort_programacion"
        Public Const str_vista As String = "view_ort_programacion"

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

        Public Shared Function f_dttort_programaciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dat_desde_fh As Date
        <Columna("id_documento.ot")> Public Property a_int_id_documento_ot As Integer
        Public Property a_int_id_reporteTecnico As Integer
        Public Property a_dbl_duracion As Double
        Public Property a_int_id_usuario As Integer
        Public Property a_int_id_tipoProgramacion As Integer
        Public Property a_int_id_programacion As Integer
        Public Property a_str_programacion As String
        <Columna("id_catalogo.actividad")> Public Property a_int_id_catalogo_actividad As Integer
        Public Property a_str_comentario As String
        Public Property a_int_id_motivoCancelacion As Integer

    End Class

    ''' <summary>Registro de la tabla ort_reporteTecnico.</summary>
    <Serializable>
    Partial Public Class ort_reporteTecnico
        Inherits EntidadBase

        Public Const str_tabla As String = "ort_reporteTecnico"
        Public Const str_vista As String = "view_ort_reporteTecnico"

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

        Public Shared Function f_dttort_reporteTecnicos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_gasto As Integer
        Public Property a_str_trabajos As String
        Public Property a_str_reporteTecnico_codigo As String
        Public Property a_str_numero As String
        Public Property a_str_compromisos As String
        Public Property a_str_diagnostico As String
        Public Property a_str_recomendaciones As String
        Public Property a_str_compromisos_enriquecido As String
        Public Property a_str_diagnostico_enriquecido As String
        Public Property a_str_recomendaciones_enriquecido As String
        Public Property a_str_reporteTecnico As String
        Public Property a_str_trabajos_enriquecido As String

    End Class

    ''' <summary>Registro de la tabla ort_departamentoSolicitud.</summary>
    <Serializable>
    Partial Public Class ort_departamentoSolicitud
        Inherits EntidadBase

        Public Const str_tabla As String = "ort_departamentoSolicitud"
        Public Const str_vista As String = "view_ort_departamentoSolicitud"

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

        Public Shared Function f_dttort_departamentoSolicitudes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_departamentoSolicitud As String
        Public Property a_str_departamentoSolicitud_codigo As String
        Public Property a_bol_recibeSolicitudes As Boolean

    End Class

    ''' <summary>Registro de la tabla ort_programacionHistorico.</summary>
    <Serializable>
    Partial Public Class ort_programacionHistorico
        Inherits EntidadBase

        Public Const str_tabla As String = "ort_programacionHistorico"
        Public Const str_vista As String = "view_ort_programacionHistorico"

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

        Public Shared Function f_dttort_programacionHistoricos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_motivo As Integer
        Public Property a_dat_fecha_nueva_programacion As Date
        Public Property a_dat_fecha_programacion As Date
        Public Property a_dbl_duracion As Double
        Public Property a_int_id_programacion As Integer
        Public Property a_int_id_usuario_actual As Integer
        Public Property a_int_id_usuario_programado As Integer
        Public Property a_str_programacionHistorico_codigo As String
        Public Property a_str_comentario As String

    End Class

    ''' <summary>Registro de la tabla ort_motivoCancelacion.</summary>
    <Serializable>
    Partial Public Class ort_motivoCancelacion
        Inherits EntidadBase

        Public Const str_tabla As String = "ort_motivoCancelacion"
        Public Const str_vista As String = "view_ort_motivoCancelacion"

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

        Public Shared Function f_dttort_motivoCancelaciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_motivoCancelacion As String
        Public Property a_str_motivoCancelacion_codigo As String
        Public Property a_bol_responsableServicio As Boolean

    End Class

    ''' <summary>Registro de la tabla ort_reporteTecnico_ot.</summary>
    <Serializable>
    Partial Public Class ort_reporteTecnico_ot
        Inherits EntidadBase

        Public Const str_tabla As String = "ort_reporteTecnico_ot"
        Public Const str_vista As String = "view_ort_reporteTecnico_ot"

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

        Public Shared Function f_dttort_reporteTecnico_otes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("id_documento.ot")> Public Property a_int_id_documento_ot As Integer
        Public Property a_int_id_reporteTecnico As Integer
        Public Property a_str_observaciones As String

    End Class

    ''' <summary>Registro de la tabla ort_tipoProgramacion_motivoCancelacion.</summary>
    <Serializable>
    Partial Public Class ort_tipoProgramacion_motivoCancelacion
        Inherits EntidadBase

        Public Const str_tabla As String = "ort_tipoProgramacion_motivoCancelacion"
        Public Const str_vista As String = "view_ort_tipoProgramacion_motivoCancelacion"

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

        Public Shared Function f_dttort_tipoProgramacion_motivoCancelaciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla ort_tipoProgramacion.</summary>
    <Serializable>
    Partial Public Class ort_tipoProgramacion
        Inherits EntidadBase

        Public Const str_tabla As String = "ort_tipoProgramacion"
        Public Const str_vista As String = "view_ort_tipoProgramacion"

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

        Public Shared Function f_dttort_tipoProgramaciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla ort_reporteTecnico_falla.</summary>
    <Serializable>
    Partial Public Class ort_reporteTecnico_falla
        Inherits EntidadBase

        Public Const str_tabla As String = "ort_reporteTecnico_falla"
        Public Const str_vista As String = "view_ort_reporteTecnico_falla"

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

        Public Shared Function f_dttort_reporteTecnico_fallas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla ort_vale.</summary>
    <Serializable>
    Partial Public Class ort_vale
        Inherits EntidadBase

        Public Const str_tabla As String = "ort_vale"
        Public Const str_vista As String = "view_ort_vale"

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

        Public Shared Function f_dttort_vales(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla ort_canalAtencion.</summary>
    <Serializable>
    Partial Public Class ort_canalAtencion
        Inherits EntidadBase

        Public Const str_tabla As String = "ort_canalAtencion"
        Public Const str_vista As String = "view_ort_canalAtencion"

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

        Public Shared Function f_dttort_canalAtenciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

End Namespace
