' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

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
            s_cargarConUnArgumento(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttequ_equipos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("id_catalogo.equipo")> Public Property a_int_id_catalogo_equipo As Integer
        Public Property a_dbl_horometroActual As Double
        Public Property a_int_id_tercero As Integer
        Public Property a_int_id_sucursal As Integer
        Public Property a_str_equipo As String
        Public Property a_dat_ultimaLectura_fh As Date
        Public Property a_int_id_estadoEquipo As Integer
        Public Property a_str_equipo_serial As String
        Public Property a_int_id_zona As Integer
        Public Property a_int_id_equipo As Integer
        Public Property a_int_id_tercero_comprador As Integer
        Public Property a_str_nombreContacto As String
        Public Property a_str_telefonoContacto As String
        Public Property a_str_ubicacion As String
        Public Property a_int_id_versionEquipo As Integer
        Public Property a_dat_fechaPuestaMarcha_fh As Date
        Public Property a_int_id_tercero_servicio As Integer
        Public Property a_dbl_horasGarantia As Double
        Public Property a_dat_vencimientoGarantiaDistribuidor_ff As Date
        Public Property a_dbl_promedioHoras As Double
        Public Property a_int_id_sistema As Integer
        Public Property a_dat_vencimientoGarantiaFabrica_ff As Date
        Public Property a_str_garantiaCancelada As String
        Public Property a_str_observaciones As String
        Public Property a_dbl_costo As Double
        Public Property a_dat_fechaImportacion_ff As Date
        Public Property a_int_id_centroCosto As Integer
        Public Property a_str_equipo_codigo As String
        <Auxiliar("cat_catalogo_equipo_catalogo")> Public Property a_str_catalogo_equipo_aux As String
        <Auxiliar("cat_versionEquipo_versionEquipo")> Public Property a_str_versionEquipo_aux As String
        <Auxiliar("doc_centroCosto_centroCosto")> Public Property a_str_centroCosto_aux As String
        <Auxiliar("equ_equipo_equipo")> Public Property a_str_equipo_aux As String
        <Auxiliar("equ_estadoEquipo_estadoEquipo")> Public Property a_str_estadoEquipo_aux As String
        <Auxiliar("cat_sistema_sistema")> Public Property a_str_sistema_aux As String
        <Auxiliar("ter_sucursal_sucursal")> Public Property a_str_sucursal_aux As String
        <Auxiliar("ter_tercero_tercero")> Public Property a_str_tercero_aux As String
        <Auxiliar("ter_tercero_comprador_tercero")> Public Property a_str_tercero_comprador_aux As String
        <Auxiliar("gen_zona_zona")> Public Property a_str_zona_aux As String
        <Auxiliar("ter_tercero_servicio_tercero")> Public Property a_str_tercero_servicio_aux As String

    End Class

    ''' <summary>Registro de la tabla equ_detalleAlquiler.</summary>
    <Serializable>
    Partial Public Class equ_detalleAlquiler
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_detalleAlquiler"
        Public Const str_vista As String = "view_equ_detalleAlquiler"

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

        Public Shared Function f_dttequ_detalleAlquileres(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_equipo As Integer
        <Columna("id_documento.alquiler")> Public Property a_int_id_documento_alquiler As Integer
        Public Property a_dbl_valorMulta As Double
        Public Property a_dat_fechaDespacho_ff As Date
        Public Property a_dat_fechaDevolucion_ff As Date
        Public Property a_int_id_sucursal As Integer
        Public Property a_dat_fechaUltimaFactura_fh As Date
        Public Property a_int_id_catalogo As Integer
        Public Property a_str_detalleAlquiler As String
        Public Property a_int_estadoalquiler As Integer
        Public Property a_str_detalleAlquiler_codigo As String
        Public Property a_int_cantidadSolicitada As Integer
        Public Property a_int_id_tercero As Integer
        Public Property a_dat_fechaInicioFactura_fh As Date
        Public Property a_dbl_valorPeriodo As Double
        Public Property a_bol_esSerializado As Boolean
        Public Property a_dbl_valorHora As Double
        Public Property a_dbl_ValorHoraStandBy As Double
        Public Property a_dbl_valorMes As Double
        <Auxiliar("doc_documento_alquiler_documento")> Public Property a_str_documento_alquiler_aux As String
        <Auxiliar("equ_equipo_equipo")> Public Property a_str_equipo_aux As String
        <Auxiliar("ter_sucursal_sucursal")> Public Property a_str_sucursal_aux As String
        <Auxiliar("ter_tercero_tercero")> Public Property a_str_tercero_aux As String

    End Class

    ''' <summary>Registro de la tabla equ_trazabilidad.</summary>
    <Serializable>
    Partial Public Class equ_trazabilidad
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_trazabilidad"
        Public Const str_vista As String = "view_equ_trazabilidad"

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

        Public Shared Function f_dttequ_trazabilidades(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dat_fecha_ff As Date
        Public Property a_int_id_equipo As Integer
        Public Property a_dbl_horometro As Double
        Public Property a_int_id_sucursal As Integer
        Public Property a_int_id_tercero As Integer
        Public Property a_int_id_tipoTrazabilidad As Integer
        Public Property a_int_id_estadoEquipo As Integer
        Public Property a_str_trazabilidad As String
        Public Property a_int_id_documento As Integer
        Public Property a_int_id_reporteTecnico As Integer
        Public Property a_bol_esSoporte As Boolean
        Public Property a_int_id_equipo_padre As Integer
        Public Property a_int_id_cicloHorometro As Integer
        Public Property a_int_id_posicion As Integer

        Public Shared Function f_strActivarXID(p_obj_id As Object, p_obj_activo As Object, p_int_usuario As Integer, Optional p_trx As DbTransaction = Nothing) As String
            Return f_str_activarTablaXID(str_tabla, p_obj_id, p_obj_activo, p_int_usuario, p_trx)
        End Function

    End Class

    ''' <summary>Registro de la tabla equ_alquiler.</summary>
    <Serializable>
    Partial Public Class equ_alquiler
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_alquiler"
        Public Const str_vista As String = "view_equ_alquiler"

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

        Public Shared Function f_dttequ_alquileres(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_tercero As Integer
        Public Property a_dat_fechaCompromiso_ff As Date
        Public Property a_int_id_sucursal As Integer
        Public Property a_str_alquiler As String
        Public Property a_bol_mesVencido As Boolean
        Public Property a_dat_fechaFin_ff As Date
        Public Property a_int_id_documento As Integer
        Public Property a_str_observaciones As String
        Public Property a_int_id_subtipoDocumento As Integer
        Public Property a_str_alquiler_codigo As String
        Public Property a_int_alquiler_numero As Integer

    End Class

    ''' <summary>Registro de la tabla equ_campana.</summary>
    <Serializable>
    Partial Public Class equ_campana
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_campana"
        Public Const str_vista As String = "view_equ_campana"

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

        Public Shared Function f_dttequ_campanas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("id_catalogo.tempario")> Public Property a_int_id_catalogo_tempario As Integer
        Public Property a_str_campana As String
        Public Property a_str_campana_codigo As String
        Public Property a_bol_activo As Boolean
        Public Property a_dat_fechafin_ff As Date
        Public Property a_dat_fechaInicio_ff As Date
        Public Property a_int_id_tercero As Integer
        Public Property a_str_detalleCampana As String
        <Auxiliar("cat_catalogo_tempario_catalogo")> Public Property a_str_catalogo_tempario_aux As String
        <Auxiliar("ter_tercero_tercero")> Public Property a_str_tercero_aux As String

    End Class

    ''' <summary>Registro de la tabla equ_prestamo.</summary>
    <Serializable>
    Partial Public Class equ_prestamo
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_prestamo"
        Public Const str_vista As String = "view_equ_prestamo"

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

        Public Shared Function f_dttequ_prestamos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_estadoPrestamo As Integer
        Public Property a_dat_fechaCompromiso_ff As Date
        Public Property a_dat_fechaPrestamo_ff As Date
        Public Property a_str_prestamo As String
        Public Property a_str_prestamo_codigo As String
        Public Property a_int_id_usuario_entrego As Integer
        Public Property a_str_notas As String
        <Auxiliar("seg_usuario_entrego_usuario")> Public Property a_str_usuario_entrego_aux As String

    End Class

    ''' <summary>Registro de la tabla equ_equipoAtributo.</summary>
    <Serializable>
    Partial Public Class equ_equipoAtributo
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_equipoAtributo"
        Public Const str_vista As String = "view_equ_equipoAtributo"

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

        Public Shared Function f_dttequ_equipoAtributos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_equipoAtributo As String
        Public Property a_int_id_atributo As Integer
        Public Property a_int_id_equipo As Integer
        Public Property a_int_id_opcionAtributo As Integer
        Public Property a_dat_fecha_ff As Date
        <Columna("id_documento.ot")> Public Property a_int_id_documento_ot As Integer
        Public Property a_int_id_pruebaCheckList As Integer
        Public Property a_int_id_reporteTecnico As Integer

        Public Shared Function f_strActivarXID(p_obj_id As Object, p_obj_activo As Object, p_int_usuario As Integer, Optional p_trx As DbTransaction = Nothing) As String
            Return f_str_activarTablaXID(str_tabla, p_obj_id, p_obj_activo, p_int_usuario, p_trx)
        End Function

    End Class

    ''' <summary>Registro de la tabla equ_pagoAlquiler.</summary>
    <Serializable>
    Partial Public Class equ_pagoAlquiler
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_pagoAlquiler"
        Public Const str_vista As String = "view_equ_pagoAlquiler"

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

        Public Shared Function f_dttequ_pagoAlquileres(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_valorPorCobrar As Double
        Public Property a_dbl_valorFacturado As Double
        Public Property a_dat_fechaEsperadaPago_ff As Date
        <Columna("id_documento.alquiler")> Public Property a_int_id_documento_alquiler As Integer
        Public Property a_str_numeroFactura As String
        Public Property a_str_pagoAlquiler As String
        Public Property a_dat_fecha_factura_ff As Date
        Public Property a_str_pagoAlquiler_codigo As String
        <Auxiliar("doc_documento_alquiler_documento")> Public Property a_str_documento_alquiler_aux As String

    End Class

    ''' <summary>Registro de la tabla equ_detallePagoAlquiler.</summary>
    <Serializable>
    Partial Public Class equ_detallePagoAlquiler
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_detallePagoAlquiler"
        Public Const str_vista As String = "view_equ_detallePagoAlquiler"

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

        Public Shared Function f_dttequ_detallePagoAlquileres(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_equipo As Integer
        Public Property a_dbl_horometro As Double
        Public Property a_dbl_valorMulta As Double
        Public Property a_dat_fechaFin_ff As Date
        Public Property a_dbl_valor As Double
        Public Property a_dat_fechaInicial_ff As Date
        Public Property a_int_id_documento As Integer
        Public Property a_int_id_pagoAlquiler As Integer
        Public Property a_bol_facturado As Boolean
        Public Property a_str_detallePagoAlquiler As String
        Public Property a_int_id_itemDocumento As Integer

    End Class

    ''' <summary>Registro de la tabla equ_opcionAtributo.</summary>
    <Serializable>
    Partial Public Class equ_opcionAtributo
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_opcionAtributo"
        Public Const str_vista As String = "view_equ_opcionAtributo"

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

        Public Shared Function f_dttequ_opcionAtributos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_opcionAtributo As String
        Public Property a_int_orden As Integer
        Public Property a_int_id_atributo As Integer
        Public Property a_str_opcionAtributo_codigo As String
        <Auxiliar("cat_atributo_atributo")> Public Property a_str_atributo_aux As String

    End Class

    ''' <summary>Registro de la tabla equ_falla.</summary>
    <Serializable>
    Partial Public Class equ_falla
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_falla"
        Public Const str_vista As String = "view_equ_falla"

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

        Public Shared Function f_dttequ_fallas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_falla As Integer
        Public Property a_int_id_tipoFalla As Integer
        Public Property a_str_falla As String
        Public Property a_str_falla_codigo As String
        Public Property a_str_procedimiento As String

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
        Public Property a_bol_activo As Boolean
        Public Property a_str_estadoEquipo_codigo As String

    End Class

    ''' <summary>Registro de la tabla equ_equipo_itemDocumento.</summary>
    <Serializable>
    Partial Public Class equ_equipo_itemDocumento
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_equipo_itemDocumento"
        Public Const str_vista As String = "view_equ_equipo_itemDocumento"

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

        Public Shared Function f_dttequ_equipo_itemDocumentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_equipo As Integer
        Public Property a_int_id_catalogo As Integer
        Public Property a_int_id_itemDocumento As Integer
        Public Property a_str_equipo_itemDocumento As String

    End Class

    ''' <summary>Registro de la tabla equ_prestamo_equipo.</summary>
    <Serializable>
    Partial Public Class equ_prestamo_equipo
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_prestamo_equipo"
        Public Const str_vista As String = "view_equ_prestamo_equipo"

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

        Public Shared Function f_dttequ_prestamo_equipos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_equipo As Integer

        ''' <summary>Deja una fila (id_prestamo, id_equipo) por cada id de la lista y quita las otras filas del mismo id_prestamo.</summary>
        Public Function f_str_actualizarXprestamo(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_prestamo", p_int_id, New String() {"id_equipo"}, f_lst_filas(p_intV_ids), p_str_eid, p_str_uid)
        End Function

    End Class

    ''' <summary>Registro de la tabla equ_cicloHorometro.</summary>
    <Serializable>
    Partial Public Class equ_cicloHorometro
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_cicloHorometro"
        Public Const str_vista As String = "view_equ_cicloHorometro"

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

        Public Shared Function f_dttequ_cicloHorometros(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_bol_afectarProyeccion As Boolean
        Public Property a_bol_reiniciarHorometro As Boolean
        Public Property a_bol_reparacionMayor As Boolean
        Public Property a_str_cicloHorometro As String

    End Class

    ''' <summary>Registro de la tabla equ_campana_documento.OT.</summary>
    <Serializable>
    Partial Public Class equ_campana_documento_OT
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_campana_documento.OT"
        Public Const str_vista As String = "view_equ_campana_documento_OT"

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

        Public Shared Function f_dttequ_campana_documento_OTes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_campana As Integer
        <Columna("id_documento.ot")> Public Property a_int_id_documento_ot As Integer

    End Class

    ''' <summary>Registro de la tabla equ_overhall.</summary>
    <Serializable>
    Partial Public Class equ_overhall
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_overhall"
        Public Const str_vista As String = "view_equ_overhall"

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

        Public Shared Function f_dttequ_overhalles(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dat_fecha_ff As Date
        Public Property a_dbl_horometro As Double

    End Class

    ''' <summary>Registro de la tabla equ_familia_falla.</summary>
    <Serializable>
    Partial Public Class equ_familia_falla
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_familia_falla"
        Public Const str_vista As String = "view_equ_familia_falla"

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

        Public Shared Function f_dttequ_familia_fallas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


        ''' <summary>Deja una fila (id_falla, id_familia) por cada id de la lista y quita las otras filas del mismo id_falla.</summary>
        Public Function f_str_actualizarXfalla(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_falla", p_int_id, New String() {"id_familia"}, f_lst_filas(p_intV_ids), p_str_eid, p_str_uid)
        End Function

    End Class

    ''' <summary>Registro de la tabla equ_analisisFalla.</summary>
    <Serializable>
    Partial Public Class equ_analisisFalla
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_analisisFalla"
        Public Const str_vista As String = "view_equ_analisisFalla"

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

        Public Shared Function f_dttequ_analisisFallas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla equ_estadoPrestamo.</summary>
    <Serializable>
    Partial Public Class equ_estadoPrestamo
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_estadoPrestamo"
        Public Const str_vista As String = "view_equ_estadoPrestamo"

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

        Public Shared Function f_dttequ_estadoPrestamos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_estadoPrestamo As String

    End Class

    ''' <summary>Registro de la tabla equ_tipoAtributo.</summary>
    <Serializable>
    Partial Public Class equ_tipoAtributo
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_tipoAtributo"
        Public Const str_vista As String = "view_equ_tipoAtributo"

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

        Public Shared Function f_dttequ_tipoAtributos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla equ_tipoTrazabilidad.</summary>
    <Serializable>
    Partial Public Class equ_tipoTrazabilidad
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_tipoTrazabilidad"
        Public Const str_vista As String = "view_equ_tipoTrazabilidad"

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

        Public Shared Function f_dttequ_tipoTrazabilidades(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla equ_tipoFalla.</summary>
    <Serializable>
    Partial Public Class equ_tipoFalla
        Inherits EntidadBase

        Public Const str_tabla As String = "equ_tipoFalla"
        Public Const str_vista As String = "view_equ_tipoFalla"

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

        Public Shared Function f_dttequ_tipoFallas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

End Namespace
