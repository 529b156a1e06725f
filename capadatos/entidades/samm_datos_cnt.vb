' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla cnt_contrato.</summary>
    <Serializable>
    Partial Public Class cnt_contrato
        Inherits EntidadBase

        Public Const str_tabla As String = "cnt_contrato"
        Public Const str_vista As String = "view_cnt_contrato"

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

        Public Shared Function f_dttcnt_contratos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dat_fechaFin_ff As Date
        Public Property a_dat_fechaInicio_ff As Date
        Public Property a_str_contrato As String
        <Columna("id_documento.alquiler")> Public Property a_int_id_documento_alquiler As Integer
        Public Property a_int_id_tipoServicio As Integer
        Public Property a_str_contrato_codigo As String
        Public Property a_int_id_departamentoSolicitud As Integer
        Public Property a_int_id_estadoTipoDocumento_inicial As Integer
        Public Property a_int_id_subtipoDocumento As Integer
        Public Property a_int_id_subtipoDocumento_solicitud As Integer
        Public Property a_int_id_tercero As Integer
        Public Property a_int_id_usuario_coordinador As Integer
        Public Property a_str_numero As String
        Public Property a_int_id_tipoContrato As Integer
        Public Property a_str_condiciones As String
        Public Property a_str_diahabil As String
        Public Property a_str_diascumplimiento As String
        Public Property a_int_id_periodoContrato As Integer
        Public Property a_int_id_tercero_servicio As Integer
        Public Property a_str_presupuesto As String
        Public Property a_str_totalcontrato As String
        <Auxiliar("ort_departamentoSolicitud_departamentoSolicitud")> Public Property a_str_departamentoSolicitud_aux As String
        <Auxiliar("doc_estadoTipoDocumento_inicial_estadoTipoDocumento")> Public Property a_str_estadoTipoDocumento_inicial_aux As String
        <Auxiliar("doc_subtipoDocumento_subtipoDocumento")> Public Property a_str_subtipoDocumento_aux As String
        <Auxiliar("doc_subtipoDocumento_solicitud_subtipoDocumento")> Public Property a_str_subtipoDocumento_solicitud_aux As String
        <Auxiliar("gen_tipoServicio_tipoServicio")> Public Property a_str_tipoServicio_aux As String
        <Auxiliar("seg_usuario_coordinador_usuario")> Public Property a_str_usuario_coordinador_aux As String

    End Class

    ''' <summary>Registro de la tabla cnt_visitaFija.</summary>
    <Serializable>
    Partial Public Class cnt_visitaFija
        Inherits EntidadBase

        Public Const str_tabla As String = "cnt_visitaFija"
        Public Const str_vista As String = "view_cnt_visitaFija"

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

        Public Shared Function f_dttcnt_visitaFijas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("id_documento.ot")> Public Property a_int_id_documento_ot As Integer
        Public Property a_dat_fecha_ff As Date
        Public Property a_int_id_contratoEquipo As Integer
        <Columna("id_catalogo.tempario")> Public Property a_int_id_catalogo_tempario As Integer
        Public Property a_dbl_horometro As Double
        Public Property a_int_id_contratoDetalleVisita As Integer
        Public Property a_bol_esPorTrabajo As Boolean
        Public Property a_str_visitaFija As String
        Public Property a_dat_fechaCreada_ff As Date

    End Class

    ''' <summary>Registro de la tabla cnt_contratoDetalleVisita.</summary>
    <Serializable>
    Partial Public Class cnt_contratoDetalleVisita
        Inherits EntidadBase

        Public Const str_tabla As String = "cnt_contratoDetalleVisita"
        Public Const str_vista As String = "view_cnt_contratoDetalleVisita"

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

        Public Shared Function f_dttcnt_contratoDetalleVisitas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_dia As Integer
        Public Property a_dat_fecha_ff As Date
        Public Property a_int_estrategia As Integer
        Public Property a_int_frecuencia As Integer
        Public Property a_bol_porTrabajo As Boolean
        Public Property a_dbl_cadaN As Double
        Public Property a_int_aproximarA As Integer
        Public Property a_int_id_contrato As Integer
        Public Property a_int_diaHabil As Integer
        Public Property a_bol_incluirMenores As Boolean

    End Class

    ''' <summary>Registro de la tabla cnt_contrato_catalogo.</summary>
    <Serializable>
    Partial Public Class cnt_contrato_catalogo
        Inherits EntidadBase

        Public Const str_tabla As String = "cnt_contrato_catalogo"
        Public Const str_vista As String = "view_cnt_contrato_catalogo"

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

        Public Shared Function f_dttcnt_contrato_catalogos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_consumida As Double
        Public Property a_dbl_incluida As Double
        <Columna("precioventa")> Public Property a_dbl_precioVenta As Double
        Public Property a_dbl_saldo As Double
        Public Property a_int_id_catalogo As Integer
        Public Property a_str_notas As String
        Public Property a_int_id_contrato As Integer

        Public Shared Function f_strActivarXID(p_obj_id As Object, p_obj_activo As Object, p_int_usuario As Integer, Optional p_trx As DbTransaction = Nothing) As String
            Return f_str_activarTablaXID(str_tabla, p_obj_id, p_obj_activo, p_int_usuario, p_trx)
        End Function

    End Class

    ''' <summary>Registro de la tabla cnt_tipoContrato.</summary>
    <Serializable>
    Partial Public Class cnt_tipoContrato
        Inherits EntidadBase

        Public Const str_tabla As String = "cnt_tipoContrato"
        Public Const str_vista As String = "view_cnt_tipoContrato"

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

        Public Shared Function f_dttcnt_tipoContratos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_tipoContrato As String
        Public Property a_str_tipoContrato_codigo As String

    End Class

    ''' <summary>Registro de la tabla cnt_periodoContrato.</summary>
    <Serializable>
    Partial Public Class cnt_periodoContrato
        Inherits EntidadBase

        Public Const str_tabla As String = "cnt_periodoContrato"
        Public Const str_vista As String = "view_cnt_periodoContrato"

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

        Public Shared Function f_dttcnt_periodoContratos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_periodoContrato As String
        Public Property a_str_periodoContrato_codigo As String

    End Class

    ''' <summary>Registro de la tabla cnt_tiempoRespuesta.</summary>
    <Serializable>
    Partial Public Class cnt_tiempoRespuesta
        Inherits EntidadBase

        Public Const str_tabla As String = "cnt_tiempoRespuesta"
        Public Const str_vista As String = "view_cnt_tiempoRespuesta"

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

        Public Shared Function f_dttcnt_tiempoRespuestas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_estrategiaPrioridad As Integer
        Public Property a_int_id_prioridadDocumento As Integer
        Public Property a_int_tiempoLimite As Integer
        Public Property a_int_id_contrato As Integer

    End Class

    ''' <summary>Registro de la tabla cnt_contrato_tipoServicio.</summary>
    <Serializable>
    Partial Public Class cnt_contrato_tipoServicio
        Inherits EntidadBase

        Public Const str_tabla As String = "cnt_contrato_tipoServicio"
        Public Const str_vista As String = "view_cnt_contrato_tipoServicio"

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

        Public Shared Function f_dttcnt_contrato_tipoServicios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("id_listaprecio")> Public Property a_int_id_listaPrecio As Integer
        <Columna("id_tiposervicio")> Public Property a_int_id_tipoServicio As Integer
        Public Property a_int_id_contrato As Integer

    End Class

    ''' <summary>Registro de la tabla cnt_visitaFija_catalogo.</summary>
    <Serializable>
    Partial Public Class cnt_visitaFija_catalogo
        Inherits EntidadBase

        Public Const str_tabla As String = "cnt_visitaFija_catalogo"
        Public Const str_vista As String = "view_cnt_visitaFija_catalogo"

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

        Public Shared Function f_dttcnt_visitaFija_catalogos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_cantidad As Double
        Public Property a_dbl_precio As Double
        Public Property a_int_id_catalogo As Integer
        <Columna("id_visitafija")> Public Property a_int_id_visitaFija As Integer

    End Class

    ''' <summary>Registro de la tabla cnt_contratoEquipo.</summary>
    <Serializable>
    Partial Public Class cnt_contratoEquipo
        Inherits EntidadBase

        Public Const str_tabla As String = "cnt_contratoEquipo"
        Public Const str_vista As String = "view_cnt_contratoEquipo"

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

        Public Shared Function f_dttcnt_contratoEquipos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_contrato As Integer
        Public Property a_int_id_equipo As Integer
        Public Property a_dbl_promedio As Double
        Public Property a_dbl_precioServicio As Double
        Public Property a_dbl_precioVisita As Double

    End Class

    ''' <summary>Registro de la tabla cnt_pagosContrato.</summary>
    <Serializable>
    Partial Public Class cnt_pagosContrato
        Inherits EntidadBase

        Public Const str_tabla As String = "cnt_pagosContrato"
        Public Const str_vista As String = "view_cnt_pagosContrato"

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

        Public Shared Function f_dttcnt_pagosContratos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dat_fecha_ff As Date
        Public Property a_dbl_valor As Double
        Public Property a_str_pagosContrato As String
        Public Property a_int_id_contrato As Integer

        Public Shared Function f_strActivarXID(p_obj_id As Object, p_obj_activo As Object, p_int_usuario As Integer, Optional p_trx As DbTransaction = Nothing) As String
            Return f_str_activarTablaXID(str_tabla, p_obj_id, p_obj_activo, p_int_usuario, p_trx)
        End Function

    End Class

    ''' <summary>Registro de la tabla cnt_contrato_sucursal.</summary>
    <Serializable>
    Partial Public Class cnt_contrato_sucursal
        Inherits EntidadBase

        Public Const str_tabla As String = "cnt_contrato_sucursal"
        Public Const str_vista As String = "view_cnt_contrato_sucursal"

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

        Public Shared Function f_dttcnt_contrato_sucursales(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_precioServicio As Double
        Public Property a_dbl_precioVisita As Double
        Public Property a_str_presupuesto As String

    End Class

    ''' <summary>Registro de la tabla cnt_corrimientoVisitaFija.</summary>
    <Serializable>
    Partial Public Class cnt_corrimientoVisitaFija
        Inherits EntidadBase

        Public Const str_tabla As String = "cnt_corrimientoVisitaFija"
        Public Const str_vista As String = "view_cnt_corrimientoVisitaFija"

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

        Public Shared Function f_dttcnt_corrimientoVisitaFijas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dat_fechaOriginal_ff As Date
        Public Property a_int_id_visitaFija As Integer

    End Class

    ''' <summary>Registro de la tabla cnt_contrato_zona.</summary>
    <Serializable>
    Partial Public Class cnt_contrato_zona
        Inherits EntidadBase

        Public Const str_tabla As String = "cnt_contrato_zona"
        Public Const str_vista As String = "view_cnt_contrato_zona"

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

        Public Shared Function f_dttcnt_contrato_zonas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla cnt_configContrato.</summary>
    <Serializable>
    Partial Public Class cnt_configContrato
        Inherits EntidadBase

        Public Const str_tabla As String = "cnt_configContrato"
        Public Const str_vista As String = "view_cnt_configContrato"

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

        Public Shared Function f_dttcnt_configContratos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

End Namespace
