' Enumeraciones y constantes de la capa de datos. Los valores son los id de las filas de referencia
' (doc_tipoDocumento, equ_tipoTrazabilidad, equ_tipoAtributo ...) y siguen los de samm_logica donde coinciden.

''' <summary>Tipos de documento (id de doc_tipoDocumento) con los nombres que usa el sitio.</summary>
Namespace enu_tipoDocumento
    Public Module m_enu_tipoDocumento
        Public Const solicitud As Integer = 1
        Public Const SolicitudServicio As Integer = 1
        Public Const ot As Integer = 2
        Public Const ordendetrabajo As Integer = 2
        Public Const OrdenTrabajo As Integer = 2
        Public Const ordenServicio As Integer = 2
        Public Const Requisicion As Integer = 3
        Public Const Cotizacion As Integer = 4
        Public Const entrada As Integer = 5
        Public Const InventarioEntrada As Integer = 5
        Public Const salida As Integer = 6
        Public Const OrdenCompra As Integer = 7
        Public Const OrdenTraslado As Integer = 8
        Public Const Alquiler As Integer = 9
        Public Const Tempario As Integer = 42
    End Module
End Namespace

''' <summary>Estados de un detalle de alquiler (equ_detalleAlquiler.estadoalquiler).</summary>
Namespace enu_estadosAlquiler
    Public Module m_enu_estadosAlquiler
        Public Const Alquilado As Integer = 2
        Public Const Renovado As Integer = 12
    End Module
End Namespace

''' <summary>Tipos de documento con nombre de clase (id de doc_tipoDocumento).</summary>
Public Class TipoDocumento
    Public Const Solicitud As Integer = 1
    Public Const salida As Integer = 6
    Public Const alquiler As Integer = 9
    Public Const subalquiler As Integer = 9
    Public Const preliquidacion As Integer = 18
End Class

''' <summary>Estados de documento por código.</summary>
Public Enum enu_estadoDocumento
    MTC = 1
End Enum

' Espacios de nombres que el sitio solo importa.
Namespace datos
End Namespace
Namespace con_datos
End Namespace
Namespace inv_datos
End Namespace
Namespace com_datos
End Namespace
Namespace pdf_pie
End Namespace
Namespace couchbase
End Namespace
Namespace consulta
End Namespace
Namespace atencion
End Namespace
Namespace puente
End Namespace
Namespace samm
End Namespace
Namespace samm_catalogos
End Namespace
Namespace samm_entidades
End Namespace
Namespace Utilidades
End Namespace
Namespace samm_constantes
End Namespace
Namespace constantesComponentes
End Namespace

Namespace samm_datos

    Namespace inv_informacion
    End Namespace
    Namespace base_datos.General.sqlServer.Configuracion
    End Namespace
    Namespace bod_MovimientoDetalle
    End Namespace
    Namespace bod_inventario
    End Namespace
    Namespace bod_movimiento
    End Namespace
    Namespace bod_unidadEmpaque
    End Namespace
    Namespace acf_activo_fijo
    End Namespace
    Namespace acf_activo_fijo_costo
    End Namespace
    Namespace fac_FacturaVentaDetalle
    End Namespace
    Namespace ncs_normaClase
    End Namespace
    Namespace ncs_normaObjetivo
    End Namespace
    Namespace ncs_normaRequisito
    End Namespace
    Namespace ter_bodega
    End Namespace
    Namespace equ_repuesto
    End Namespace

    Public Enum f_TipoCommand
        sp
        Txt
        cuerpoSP
        Archivo
    End Enum

    ''' <summary>Campos de la OT que se pueden mostrar en la programación (valor guardado en gen_config).</summary>
    Public Enum enu_camposprogramacion
        documento_codigo = 1
        tercero_nombreCorto = 2
        sucursal_nombre = 3
        equipo_nombre = 4
        equipo_serial = 5
        zona = 6
        estado_tipoDocumento = 7
        contacto = 8
        direccionUbicacion = 9
        tipoServicio = 10
    End Enum

    Public Enum enu_doc_tiposDocumento
        cotizacion = 4
        cotizacioncc = 44
        Email = 45
        factura = 21
        facturadecompras = 17
        oportunidadnegocio = 46
        pedidoventa = 25
    End Enum

    Public Enum enu_tipoAgrupacionPRE
        ninguno = 0
        cliente = 1
        sucursal = 2
    End Enum

    Public Enum Enu_configurador
        seguridad = 1
    End Enum

    Public Enum Enu_parametros
        numMinCierreSesion = 1
    End Enum

    ''' <summary>Subtipos de documento fijos (id de doc_subtipoDocumento).</summary>
    Public Class doc_subTipoDocumentoEnum
        Public Const ordenCompra As Integer = 7
    End Class

    Public Class cnt_subtipoDocumento
        Public Enum enu_cnt_subtipoDocumento
            Contrato = 16
        End Enum
    End Class

    Public Class cnt_estadoTipoDocumento
        Public Enum enu_cnt_estadoTipoDocumento
            Oportunidad = 4
            Contrato = 16
        End Enum
    End Class

    ''' <summary>Constantes de listas: tipos de atributo (id de equ_tipoAtributo) por forma de captura.</summary>
    Public Class constantes
        Public Class listas
            Public Enum atributosEntrada
                fecha_ = 1
                texto_ = 2
                lista_ = 3
                multiplesListas_ = 4
                hora_ = 5
                entero_ = 8
                horaLista_ = 9
                decimal_ = 13
                imagen_ = 19
                booleano_ = 26
                icono_ = 20
                consulta_ = 46
            End Enum
        End Class
    End Class

End Namespace
