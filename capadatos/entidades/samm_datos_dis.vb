' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla dis_evento.</summary>
    <Serializable>
    Partial Public Class dis_evento
        Inherits EntidadBase

        Public Const str_tabla As String = "dis_evento"
        Public Const str_vista As String = "view_dis_evento"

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

        Public Shared Function f_dttdis_eventos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dat_fechaHoraInicio_ff As Date
        Public Property a_dat_duracion_hh As Date
        Public Property a_int_id_equipo As Integer
        Public Property a_int_id_estadoEvento As Integer
        Public Property a_dat_fechaHoraEstimada_fh As Date
        Public Property a_str_evento As String
        Public Property a_int_eventoTipo As Integer
        Public Property a_int_id_motivoEvento As Integer
        Public Property a_int_id_usuario As Integer
        Public Property a_int_id_estadoEquipo As Integer
        Public Property a_str_notas As String
        Public Property a_bol_afectaProduccion As Boolean
        Public Property a_str_codigo As String
        Public Property a_str_evento_codigo As String
        Public Property a_bol_afectaCliente As Boolean
        Public Property a_int_id_falla As Integer
        Public Property a_int_id_falla_causa As Integer
        Public Property a_int_id_metodoDeteccion As Integer
        <Auxiliar("equ_equipo_equipo")> Public Property a_str_equipo_aux As String
        <Auxiliar("dis_motivoEvento_motivoEvento")> Public Property a_str_motivoEvento_aux As String
        <Auxiliar("seg_usuario_usuario")> Public Property a_str_usuario_aux As String

    End Class

    ''' <summary>Registro de la tabla dis_obra.</summary>
    <Serializable>
    Partial Public Class dis_obra
        Inherits EntidadBase

        Public Const str_tabla As String = "dis_obra"
        Public Const str_vista As String = "view_dis_obra"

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

        Public Shared Function f_dttdis_obras(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_obra As String
        Public Property a_str_obra_codigo As String
        Public Property a_dat_fechaFinal_ff As Date
        Public Property a_dat_fechaInicial_ff As Date
        Public Property a_int_id_sucursal As Integer
        <Auxiliar("ter_sucursal_sucursal")> Public Property a_str_sucursal_aux As String

    End Class

    ''' <summary>Registro de la tabla dis_obra_catalogo.</summary>
    <Serializable>
    Partial Public Class dis_obra_catalogo
        Inherits EntidadBase

        Public Const str_tabla As String = "dis_obra_catalogo"
        Public Const str_vista As String = "view_dis_obra_catalogo"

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

        Public Shared Function f_dttdis_obra_catalogos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_valorMaximo As Double
        Public Property a_dbl_valorMinimo As Double
        Public Property a_dbl_cantidad As Double
        Public Property a_dbl_valorUnitario As Double
        Public Property a_dbl_promedioDia As Double
        Public Property a_int_id_catalogo As Integer
        Public Property a_int_id_obra As Integer

    End Class

    ''' <summary>Registro de la tabla dis_motivoEvento.</summary>
    <Serializable>
    Partial Public Class dis_motivoEvento
        Inherits EntidadBase

        Public Const str_tabla As String = "dis_motivoEvento"
        Public Const str_vista As String = "view_dis_motivoEvento"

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

        Public Shared Function f_dttdis_motivoEventos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_bol_VaradaProduccion As Boolean
        Public Property a_str_motivoEvento As String
        Public Property a_str_motivoEvento_codigo As String
        Public Property a_bol_esFalla As Boolean
        Public Property a_bol_responsableServicio As Boolean

    End Class

    ''' <summary>Registro de la tabla dis_evento_catalogo.</summary>
    <Serializable>
    Partial Public Class dis_evento_catalogo
        Inherits EntidadBase

        Public Const str_tabla As String = "dis_evento_catalogo"
        Public Const str_vista As String = "view_dis_evento_catalogo"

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

        Public Shared Function f_dttdis_evento_catalogos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_bol_equipoAuxiliar As Boolean
        Public Property a_dbl_cantidad As Double
        Public Property a_dbl_valorUnitario As Double
        Public Property a_str_observaciones As String
        Public Property a_int_id_catalogo As Integer
        Public Property a_int_id_evento As Integer

    End Class

    ''' <summary>Registro de la tabla dis_estadoEvento.</summary>
    <Serializable>
    Partial Public Class dis_estadoEvento
        Inherits EntidadBase

        Public Const str_tabla As String = "dis_estadoEvento"
        Public Const str_vista As String = "view_dis_estadoEvento"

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

        Public Shared Function f_dttdis_estadoEventos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_estadoEvento As String
        Public Property a_str_estadoEvento_codigo As String

    End Class

    ''' <summary>Registro de la tabla dis_obra_equipo.</summary>
    <Serializable>
    Partial Public Class dis_obra_equipo
        Inherits EntidadBase

        Public Const str_tabla As String = "dis_obra_equipo"
        Public Const str_vista As String = "view_dis_obra_equipo"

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

        Public Shared Function f_dttdis_obra_equipos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_promedioEsperado As Double
        Public Property a_int_id_equipo As Integer
        Public Property a_int_id_obra As Integer

    End Class

    ''' <summary>Registro de la tabla dis_evento_estadoEvento.</summary>
    <Serializable>
    Partial Public Class dis_evento_estadoEvento
        Inherits EntidadBase

        Public Const str_tabla As String = "dis_evento_estadoEvento"
        Public Const str_vista As String = "view_dis_evento_estadoEvento"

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

        Public Shared Function f_dttdis_evento_estadoEventos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_bol_afectaCliente As Boolean
        Public Property a_dat_fechaHoraRegistro_fh As Date
        Public Property a_int_id_sistema As Integer
        Public Property a_str_evento_estadoEvento As String

    End Class

    ''' <summary>Registro de la tabla dis_metodoDeteccion.</summary>
    <Serializable>
    Partial Public Class dis_metodoDeteccion
        Inherits EntidadBase

        Public Const str_tabla As String = "dis_metodoDeteccion"
        Public Const str_vista As String = "view_dis_metodoDeteccion"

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

        Public Shared Function f_dttdis_metodoDetecciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

End Namespace
