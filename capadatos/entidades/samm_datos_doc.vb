' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla doc_documento.ot.</summary>
    <Serializable>
    Partial Public Class doc_documento_ot
        Inherits doc_documento

        Public Shadows Const str_tabla As String = "doc_documento.ot"
        Public Shadows Const str_vista As String = "view_doc_documento_ot"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargarConUnArgumento(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shadows Shared Function f_dttdoc_documento_otes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_equipo As Integer
        Public Property a_int_id_sucursal As Integer
        Public Property a_dbl_porcentajeDistribuidor As Double
        Public Property a_dbl_porcentajeFabricante As Double
        Public Property a_dbl_porcentajeCliente As Double
        Public Property a_int_id_tipoServicio As Integer
        Public Property a_str_motivoServicio As String
        Public Property a_str_direccionUbicacion As String
        Public Property a_str_telefono As String
        Public Property a_bol_enTaller As Boolean
        Public Property a_int_id_zona As Integer
        <Columna("documento.ot")> Public Property a_str_documento_ot As String
        Public Property a_dbl_duracionEstimada As Double
        Public Property a_int_id_contrato As Integer
        Public Property a_str_contacto As String
        Public Property a_str_email As String
        Public Property a_dat_fechaGarantia_ff As Date
        Public Property a_bol_distribuyeCentros As Boolean
        Public Property a_int_id_departamentoSolicitud As Integer
        Public Property a_str_cargo As String
        Public Property a_str_compromisos As String
        Public Property a_str_fax As String
        Public Property a_str_recomendaciones As String
        Public Property a_str_trabajos As String
        Public Property a_int_id_usuario_coordinador As Integer
        Public Property a_str_diagnosticoInicial As String
        Public Property a_bol_segunTempario As Boolean
        Public Property a_dat_fechaCompromiso_fh As Date
        Public Property a_int_id_sistema As Integer
        Public Property a_int_id_motivoCancelacion As Integer
        Public Property a_str_reclamacionFabrica As String
        <Auxiliar("ter_tercero_cliente_tercero")> Public Property a_str_tercero_cliente_aux As String
        <Auxiliar("cnt_contrato_contrato")> Public Property a_str_contrato_aux As String
        <Auxiliar("ort_departamentoSolicitud_departamentoSolicitud")> Public Property a_str_departamentoSolicitud_aux As String
        <Auxiliar("equ_equipo_equipo")> Public Property a_str_equipo_aux As String
        <Auxiliar("ort_motivoCancelacion_motivoCancelacion")> Public Property a_str_motivoCancelacion_aux As String
        <Auxiliar("doc_prioridadDocumento_prioridadDocumento")> Public Property a_str_prioridadDocumento_aux As String
        <Auxiliar("cat_sistema_sistema")> Public Property a_str_sistema_aux As String
        <Auxiliar("doc_subtipoDocumento_subtipoDocumento")> Public Property a_str_subtipoDocumento_aux As String
        <Auxiliar("ter_sucursal_sucursal")> Public Property a_str_sucursal_aux As String
        <Auxiliar("ter_tercero_proveedor_tercero")> Public Property a_str_tercero_proveedor_aux As String
        <Auxiliar("gen_tipoServicio_tipoServicio")> Public Property a_str_tipoServicio_aux As String
        <Auxiliar("seg_usuario_coordinador_usuario")> Public Property a_str_usuario_coordinador_aux As String
        <Auxiliar("gen_zona_zona")> Public Property a_str_zona_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_documento.cotizacion.</summary>
    <Serializable>
    Partial Public Class doc_documento_cotizacion
        Inherits doc_documento

        Public Shadows Const str_tabla As String = "doc_documento.cotizacion"
        Public Shadows Const str_vista As String = "view_doc_documento_cotizacion"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargarConUnArgumento(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shadows Shared Function f_dttdoc_documento_cotizaciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_equipo As Integer
        Public Property a_int_id_sucursal As Integer
        Public Property a_int_version As Integer
        Public Property a_int_id_usuario_asesor As Integer
        Public Property a_str_contacto As String
        Public Property a_str_cargo As String
        <Columna("documento.cotizacion")> Public Property a_str_documento_cotizacion As String
        Public Property a_int_validez As Integer
        Public Property a_bol_esAIU As Boolean
        Public Property a_dbl_procentajeU As Double
        Public Property a_str_email As String
        Public Property a_str_encabezado As String
        Public Property a_dbl_procentajeA As Double
        Public Property a_dbl_procentajeI As Double
        Public Property a_dbl_valorA As Double
        Public Property a_dbl_valorI As Double
        Public Property a_dbl_valorU As Double
        Public Property a_str_condiciones As String
        Public Property a_str_notas As String
        Public Property a_str_telefono As String
        <Auxiliar("doc_documento_documento")> Public Property a_str_documento_aux As String
        <Auxiliar("equ_equipo_equipo")> Public Property a_str_equipo_aux As String
        <Auxiliar("doc_estadoTipoDocumento_estadoTipoDocumento")> Public Property a_str_estadoTipoDocumento_aux As String
        <Auxiliar("gen_moneda_moneda")> Public Property a_str_moneda_aux As String
        <Auxiliar("doc_motivoestado_motivoestado")> Public Property a_str_motivoestado_aux As String
        <Auxiliar("doc_prioridadDocumento_prioridadDocumento")> Public Property a_str_prioridadDocumento_aux As String
        <Auxiliar("doc_subtipoDocumento_subtipoDocumento")> Public Property a_str_subtipoDocumento_aux As String
        <Auxiliar("ter_sucursal_sucursal")> Public Property a_str_sucursal_aux As String
        <Auxiliar("ter_tercero_cliente_tercero")> Public Property a_str_tercero_cliente_aux As String
        <Auxiliar("ter_tercero_proveedor_tercero")> Public Property a_str_tercero_proveedor_aux As String
        <Auxiliar("seg_usuario_asesor_usuario")> Public Property a_str_usuario_asesor_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_documento.solicitud.</summary>
    <Serializable>
    Partial Public Class doc_documento_solicitud
        Inherits doc_documento

        Public Shadows Const str_tabla As String = "doc_documento.solicitud"
        Public Shadows Const str_vista As String = "view_doc_documento_solicitud"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargarConUnArgumento(p_int_usuario, True)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shadows Shared Function f_dttdoc_documento_solicitudes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_equipo As Integer
        Public Property a_int_id_sucursal As Integer
        Public Property a_str_telefono As String
        Public Property a_str_direccion As String
        Public Property a_int_id_zona As Integer
        Public Property a_str_cargo As String
        Public Property a_str_email As String
        Public Property a_str_solicitante As String
        Public Property a_str_fax As String
        Public Property a_str_motivoServicio As String
        Public Property a_bol_solucionTelefonica As Boolean
        Public Property a_int_id_departamentoSolicitud As Integer
        Public Property a_int_id_medioSolicitud As Integer
        <Auxiliar("ort_departamentoSolicitud_departamentoSolicitud")> Public Property a_str_departamentoSolicitud_aux As String
        <Columna("documento.solicitud")> Public Property a_str_documento_solicitud As String
        <Auxiliar("equ_equipo_equipo")> Public Property a_str_equipo_aux As String
        <Auxiliar("doc_medioSolicitud_medioSolicitud")> Public Property a_str_medioSolicitud_aux As String
        <Auxiliar("ter_sucursal_sucursal")> Public Property a_str_sucursal_aux As String
        <Auxiliar("ter_tercero_cliente_tercero")> Public Property a_str_tercero_cliente_aux As String
        <Auxiliar("gen_zona_zona")> Public Property a_str_zona_aux As String
        <Auxiliar("doc_prioridadDocumento_prioridadDocumento")> Public Property a_str_prioridadDocumento_aux As String
        <Auxiliar("doc_subtipoDocumento_subtipoDocumento")> Public Property a_str_subtipoDocumento_aux As String
        <Auxiliar("ter_tercero_proveedor_tercero")> Public Property a_str_tercero_proveedor_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_documento.salida.</summary>
    <Serializable>
    Partial Public Class doc_documento_salida
        Inherits doc_documento

        Public Shadows Const str_tabla As String = "doc_documento.salida"
        Public Shadows Const str_vista As String = "view_doc_documento_salida"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shadows Shared Function f_dttdoc_documento_salidas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_sucursal As Integer
        Public Property a_int_id_usuario_recibe As Integer
        Public Property a_int_id_tercero_transportador As Integer
        Public Property a_str_asunto As String
        Public Property a_str_direccionEntrega As String
        <Columna("documento.salida")> Public Property a_str_documento_salida As String
        Public Property a_str_observaciones As String
        Public Property a_str_solicitante As String
        Public Property a_str_telefonoEntrega As String
        <Auxiliar("doc_documento_documento")> Public Property a_str_documento_aux As String
        <Auxiliar("doc_estadoTipoDocumento_estadoTipoDocumento")> Public Property a_str_estadoTipoDocumento_aux As String
        <Auxiliar("gen_moneda_moneda")> Public Property a_str_moneda_aux As String
        <Auxiliar("doc_motivoestado_motivoestado")> Public Property a_str_motivoestado_aux As String
        <Auxiliar("doc_prioridadDocumento_prioridadDocumento")> Public Property a_str_prioridadDocumento_aux As String
        <Auxiliar("doc_subtipoDocumento_subtipoDocumento")> Public Property a_str_subtipoDocumento_aux As String
        <Auxiliar("ter_sucursal_sucursal")> Public Property a_str_sucursal_aux As String
        <Auxiliar("ter_tercero_cliente_tercero")> Public Property a_str_tercero_cliente_aux As String
        <Auxiliar("ter_tercero_proveedor_tercero")> Public Property a_str_tercero_proveedor_aux As String
        <Auxiliar("ter_tercero_transportador_tercero")> Public Property a_str_tercero_transportador_aux As String
        <Auxiliar("seg_usuario_recibe_usuario")> Public Property a_str_usuario_recibe_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_itemDocumento.</summary>
    <Serializable>
    Partial Public Class doc_itemDocumento
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_itemDocumento"
        Public Const str_vista As String = "view_doc_itemDocumento"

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

        Public Shared Function f_dttdoc_itemDocumentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_catalogo As Integer
        Public Property a_dbl_cantidadPlaneado As Double
        Public Property a_int_id_documento As Integer
        Public Property a_str_itemDocumento As String
        Public Property a_dbl_valorUnitarioPlaneado As Double
        Public Property a_int_id_itemDocumento_superior As Integer
        Public Property a_int_id_bodega As Integer
        Public Property a_dbl_porcdto As Double
        Public Property a_dbl_porcentajeFabricante As Double
        Public Property a_dbl_porciva As Double
        Public Property a_dbl_subtotalPlaneado As Double
        Public Property a_dbl_porcentajeCliente As Double
        Public Property a_dbl_porcentajeDistribuidor As Double
        Public Property a_dbl_cantidadEjecutado As Double
        Public Property a_dbl_totalPlaneado As Double
        Public Property a_int_id_itemDocumento As Integer
        Public Property a_bol_esUrgente As Boolean
        Public Property a_dbl_ivaPlaneado As Double
        Public Property a_int_id_centroCosto As Integer
        Public Property a_str_detalle As String
        Public Property a_bol_costear As Boolean
        Public Property a_dbl_costoPlaneado As Double
        Public Property a_dbl_dtoPlaneado As Double
        Public Property a_int_id_incoterm As Integer
        Public Property a_int_id_listaprecio As Integer
        Public Property a_dat_vencimientoGarantia_ff As Date
        Public Property a_dbl_cantAuxiliar As Double
        Public Property a_dbl_costoEjecutado As Double
        Public Property a_dbl_dtoEjecutado As Double
        Public Property a_dbl_horasGarantia As Double
        Public Property a_str_itemDocumento_codigo As String
        Public Property a_bol_afectoInventario As Boolean
        Public Property a_dbl_ivaEjecutado As Double
        Public Property a_dbl_subtotalEjecutado As Double
        Public Property a_dbl_totalEjecutado As Double
        Public Property a_dbl_valorUnitarioEjecutado As Double

    End Class

    ''' <summary>Registro de la tabla doc_documento.requisicion.</summary>
    <Serializable>
    Partial Public Class doc_documento_requisicion
        Inherits doc_documento

        Public Shadows Const str_tabla As String = "doc_documento.requisicion"
        Public Shadows Const str_vista As String = "view_doc_documento_requisicion"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargarConUnArgumento(p_int_usuario, True)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shadows Shared Function f_dttdoc_documento_requisiciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_sucursal As Integer
        Public Property a_str_direccionEntrega As String
        Public Property a_str_telefonoEntrega As String
        Public Property a_str_asunto As String
        Public Property a_str_observaciones As String
        Public Property a_str_solicitante As String
        <Columna("documento.requisicion")> Public Property a_str_documento_requisicion As String
        <Auxiliar("doc_documento_documento")> Public Property a_str_documento_aux As String
        <Auxiliar("doc_estadoTipoDocumento_estadoTipoDocumento")> Public Property a_str_estadoTipoDocumento_aux As String
        <Auxiliar("gen_moneda_moneda")> Public Property a_str_moneda_aux As String
        <Auxiliar("doc_motivoestado_motivoestado")> Public Property a_str_motivoestado_aux As String
        <Auxiliar("doc_prioridadDocumento_prioridadDocumento")> Public Property a_str_prioridadDocumento_aux As String
        <Auxiliar("doc_subtipoDocumento_subtipoDocumento")> Public Property a_str_subtipoDocumento_aux As String
        <Auxiliar("ter_sucursal_sucursal")> Public Property a_str_sucursal_aux As String
        <Auxiliar("ter_tercero_cliente_tercero")> Public Property a_str_tercero_cliente_aux As String
        <Auxiliar("ter_tercero_proveedor_tercero")> Public Property a_str_tercero_proveedor_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_documento.entrada.</summary>
    <Serializable>
    Partial Public Class doc_documento_entrada
        Inherits doc_documento

        Public Shadows Const str_tabla As String = "doc_documento.entrada"
        Public Shadows Const str_vista As String = "view_doc_documento_entrada"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargarConUnArgumento(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shadows Shared Function f_dttdoc_documento_entradas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_sucursal As Integer
        Public Property a_bol_esPorAjuste As Boolean
        Public Property a_int_id_usuario_recibe As Integer
        Public Property a_int_id_tercero_transportador As Integer
        <Columna("documento.entrada")> Public Property a_str_documento_entrada As String
        Public Property a_str_asunto As String
        Public Property a_str_direccionEntrega As String
        Public Property a_str_observaciones As String
        Public Property a_str_solicitante As String
        Public Property a_str_telefonoEntrega As String
        <Auxiliar("doc_documento_documento")> Public Property a_str_documento_aux As String
        <Auxiliar("doc_estadoTipoDocumento_estadoTipoDocumento")> Public Property a_str_estadoTipoDocumento_aux As String
        <Auxiliar("gen_moneda_moneda")> Public Property a_str_moneda_aux As String
        <Auxiliar("doc_motivoestado_motivoestado")> Public Property a_str_motivoestado_aux As String
        <Auxiliar("doc_prioridadDocumento_prioridadDocumento")> Public Property a_str_prioridadDocumento_aux As String
        <Auxiliar("doc_subtipoDocumento_subtipoDocumento")> Public Property a_str_subtipoDocumento_aux As String
        <Auxiliar("ter_sucursal_sucursal")> Public Property a_str_sucursal_aux As String
        <Auxiliar("ter_tercero_cliente_tercero")> Public Property a_str_tercero_cliente_aux As String
        <Auxiliar("ter_tercero_proveedor_tercero")> Public Property a_str_tercero_proveedor_aux As String
        <Auxiliar("ter_tercero_transportador_tercero")> Public Property a_str_tercero_transportador_aux As String
        <Auxiliar("seg_usuario_recibe_usuario")> Public Property a_str_usuario_recibe_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_documento.traslado.</summary>
    <Serializable>
    Partial Public Class doc_documento_traslado
        Inherits doc_documento

        Public Shadows Const str_tabla As String = "doc_documento.traslado"
        Public Shadows Const str_vista As String = "view_doc_documento_traslado"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shadows Shared Function f_dttdoc_documento_traslados(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_bodega_destino As Integer
        Public Property a_int_id_bodega_origen As Integer
        <Columna("documento.traslado")> Public Property a_str_documento_traslado As String
        <Auxiliar("gen_bodega_destino_bodega")> Public Property a_str_bodega_destino_aux As String
        <Auxiliar("gen_bodega_origen_bodega")> Public Property a_str_bodega_origen_aux As String
        <Auxiliar("doc_documento_documento")> Public Property a_str_documento_aux As String
        <Auxiliar("doc_estadoTipoDocumento_estadoTipoDocumento")> Public Property a_str_estadoTipoDocumento_aux As String
        <Auxiliar("gen_moneda_moneda")> Public Property a_str_moneda_aux As String
        <Auxiliar("doc_motivoestado_motivoestado")> Public Property a_str_motivoestado_aux As String
        <Auxiliar("doc_prioridadDocumento_prioridadDocumento")> Public Property a_str_prioridadDocumento_aux As String
        <Auxiliar("doc_subtipoDocumento_subtipoDocumento")> Public Property a_str_subtipoDocumento_aux As String
        <Auxiliar("ter_tercero_cliente_tercero")> Public Property a_str_tercero_cliente_aux As String
        <Auxiliar("ter_tercero_proveedor_tercero")> Public Property a_str_tercero_proveedor_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_documento.ordenCompra.</summary>
    <Serializable>
    Partial Public Class doc_documento_ordenCompra
        Inherits doc_documento

        Public Shadows Const str_tabla As String = "doc_documento.ordenCompra"
        Public Shadows Const str_vista As String = "view_doc_documento_ordenCompra"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargarConUnArgumento(p_int_usuario, True)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shadows Shared Function f_dttdoc_documento_ordenCompras(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_sucursal As Integer
        Public Property a_str_asunto As String
        Public Property a_dat_fechaPago_ff As Date
        Public Property a_str_direccionEntrega As String
        Public Property a_str_solicitante As String
        Public Property a_str_telefonoEntrega As String
        Public Property a_int_id_formaPago As Integer
        <Columna("documento.ordenCompra")> Public Property a_str_documento_ordenCompra As String
        Public Property a_str_observaciones As String
        <Auxiliar("doc_documento_documento")> Public Property a_str_documento_aux As String
        <Auxiliar("doc_estadoTipoDocumento_estadoTipoDocumento")> Public Property a_str_estadoTipoDocumento_aux As String
        <Auxiliar("doc_formaPago_formaPago")> Public Property a_str_formaPago_aux As String
        <Auxiliar("gen_moneda_moneda")> Public Property a_str_moneda_aux As String
        <Auxiliar("doc_motivoestado_motivoestado")> Public Property a_str_motivoestado_aux As String
        <Auxiliar("doc_prioridadDocumento_prioridadDocumento")> Public Property a_str_prioridadDocumento_aux As String
        <Auxiliar("doc_subtipoDocumento_subtipoDocumento")> Public Property a_str_subtipoDocumento_aux As String
        <Auxiliar("ter_sucursal_sucursal")> Public Property a_str_sucursal_aux As String
        <Auxiliar("ter_tercero_cliente_tercero")> Public Property a_str_tercero_cliente_aux As String
        <Auxiliar("ter_tercero_proveedor_tercero")> Public Property a_str_tercero_proveedor_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_documento.</summary>
    <Serializable>
    Partial Public Class doc_documento
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_documento"
        Public Const str_vista As String = "view_doc_documento"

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

        Public Shared Function f_dttdoc_documentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("id_tipoDocumento")> Public Property a_int_id_tipodocumento As Integer
        Public Property a_int_id_subtipoDocumento As Integer
        Public Property a_int_id_estadoTipoDocumento As Integer
        Public Property a_int_id_tercero_cliente As Integer
        Public Property a_int_id_documento As Integer
        Public Property a_int_documento_numero As Integer
        Public Property a_str_prefijo As String
        Public Property a_dbl_trm As Double
        Public Property a_int_id_usuario_enUso As Integer
        Public Property a_int_id_moneda As Integer
        Public Property a_str_documento As String
        Public Property a_dbl_rentabilidad As Double
        Public Property a_int_id_tercero_proveedor As Integer
        Public Property a_dat_fechaSugerida_fh As Date
        Public Property a_dbl_costo As Double
        Public Property a_dbl_total As Double
        Public Property a_dbl_subtotal As Double
        Public Property a_dbl_descuento As Double
        Public Property a_dbl_iva As Double
        Public Property a_dbl_totalPlaneado As Double
        Public Property a_int_id_prioridadDocumento As Integer
        Public Property a_dat_fecha_fh As Date
        Public Property a_int_id_motivoestado As Integer
        Public Property a_str_documento_codigo As String
        Public Property a_dbl_ivaPlaneado As Double
        Public Property a_dbl_descuentoPlaneado As Double
        Public Property a_dbl_subtotalPlaneado As Double
        Public Property a_dbl_costoPlaneado As Double
        Public Property a_int_id_usuario_asignado As Integer
        Public Property a_dat_fechaCierre_ff As Date
        Public Property a_dat_fechaLimite_fh As Date
        <Auxiliar("seg_usuario_asignado_usuario")> Public Property a_str_usuario_asignado_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_documento.alquiler.</summary>
    <Serializable>
    Partial Public Class doc_documento_alquiler
        Inherits doc_documento

        Public Shadows Const str_tabla As String = "doc_documento.alquiler"
        Public Shadows Const str_vista As String = "view_doc_documento_alquiler"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargarConUnArgumento(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shadows Shared Function f_dttdoc_documento_alquileres(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_bol_mesVencido As Boolean
        Public Property a_dat_fechaFin_ff As Date
        <Columna("documento.alquiler")> Public Property a_str_documento_alquiler As String
        Public Property a_str_observaciones As String
        Public Property a_bol_ejecutaDevolucion As Boolean
        <Auxiliar("doc_documento_documento")> Public Property a_str_documento_aux As String
        <Auxiliar("ter_tercero_cliente_tercero")> Public Property a_str_tercero_cliente_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_documentoComentario.</summary>
    <Serializable>
    Partial Public Class doc_documentoComentario
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_documentoComentario"
        Public Const str_vista As String = "view_doc_documentoComentario"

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

        Public Shared Function f_dttdoc_documentoComentarios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_documentoComentario As Integer
        Public Property a_int_id_usuario As Integer
        Public Property a_int_id_documento As Integer
        Public Property a_bol_cerrada As Boolean
        Public Property a_dat_fechaRecordar_fh As Date
        Public Property a_int_id_usuarioOriginal As Integer
        Public Property a_int_relevante As Integer
        Public Property a_int_id_contacto As Integer
        Public Property a_str_documentoComentario As String
        Public Property a_str_comentario As String
        Public Property a_bol_recordar As Boolean
        Public Property a_int_id_tarea As Integer
        Public Property a_int_conRespuesta As Integer
        Public Property a_int_finalizado As Integer
        Public Property a_str_documentoComentario_codigo As String
        Public Property a_dat_fechaOrden As Date
        Public Property a_dat_fechaOriginal As Date
        <Auxiliar("doc_documento_documento")> Public Property a_str_documento_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_tipoDocumento.</summary>
    <Serializable>
    Partial Public Class doc_tipoDocumento
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_tipoDocumento"
        Public Const str_vista As String = "view_doc_tipoDocumento"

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

        Public Shared Function f_dttdoc_tipoDocumentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_bol_esSalida As Boolean
        Public Property a_str_tipoDocumento_codigo As String
        Public Property a_str_tipoDocumento As String
        Public Property a_bol_mostrarCentroCosto As Boolean
        Public Property a_bol_mostrarIncoterm As Boolean
        Public Property a_bol_esUrgente As Boolean
        Public Property a_bol_mostrarBodega As Boolean
        Public Property a_bol_puedeSerMayor As Boolean
        Public Property a_bol_puedeSerMenor As Boolean

    End Class

    ''' <summary>Registro de la tabla doc_subtipoDocumento.</summary>
    <Serializable>
    Partial Public Class doc_subtipoDocumento
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_subtipoDocumento"
        Public Const str_vista As String = "view_doc_subtipoDocumento"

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

        Public Shared Function f_dttdoc_subtipoDocumentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_prefijo As String
        Public Property a_int_id_tipoDocumento As Integer
        Public Property a_bol_cantidadAuxiliar As Boolean
        Public Property a_bol_cargarSolicitante As Boolean
        Public Property a_bol_verIncoterm As Boolean
        Public Property a_bol_programarPlaneadas As Boolean
        Public Property a_bol_valUrgente As Boolean
        Public Property a_int_consecutivo As Integer
        Public Property a_bol_verCentroCosto As Boolean
        Public Property a_str_subtipoDocumento_codigo As String
        Public Property a_bol_bloquearDespacho As Boolean
        Public Property a_bol_ejecutaDevolucion As Boolean
        Public Property a_int_mostrarPendienteDocumento As Integer
        Public Property a_str_subtipoDocumento As String
        Public Property a_bol_cerrarSol As Boolean
        Public Property a_int_archivosAdjuntosApp As Integer
        Public Property a_int_tipoCobro As Integer
        <Auxiliar("doc_tipoDocumento_tipoDocumento")> Public Property a_str_tipoDocumento_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_flujoDocumento.</summary>
    <Serializable>
    Partial Public Class doc_flujoDocumento
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_flujoDocumento"
        Public Const str_vista As String = "view_doc_flujoDocumento"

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

        Public Shared Function f_dttdoc_flujoDocumentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_flujoDocumento As String
        Public Property a_str_flujoDocumento_codigo As String
        Public Property a_bol_replicarAtributos As Boolean
        Public Property a_bol_restrictivo As Boolean
        Public Property a_int_id_estadoTipoDocumento_origen As Integer
        Public Property a_int_id_estadoTipoDocumento_resultado As Integer
        Public Property a_int_id_subtipoDocumento_destino As Integer
        Public Property a_int_id_subtipoDocumento_origen As Integer
        Public Property a_int_replicarComentario As Integer
        Public Property a_int_replicarItems As Integer
        Public Property a_int_replicarItemsActividades As Integer
        <Auxiliar("doc_estadoTipoDocumento_origen_estadoTipoDocumento")> Public Property a_str_estadoTipoDocumento_origen_aux As String
        <Auxiliar("doc_estadoTipoDocumento_resultado_estadoTipoDocumento")> Public Property a_str_estadoTipoDocumento_resultado_aux As String
        <Auxiliar("doc_subtipoDocumento_destino_subtipoDocumento")> Public Property a_str_subtipoDocumento_destino_aux As String
        <Auxiliar("doc_subtipoDocumento_origen_subtipoDocumento")> Public Property a_str_subtipoDocumento_origen_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_documento.gasto.</summary>
    <Serializable>
    Partial Public Class doc_documento_gasto
        Inherits doc_documento

        Public Shadows Const str_tabla As String = "doc_documento.gasto"
        Public Shadows Const str_vista As String = "view_doc_documento_gasto"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shadows Shared Function f_dttdoc_documento_gastos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dat_fecha_ff As Date
        Public Property a_bol_consignado As Boolean
        Public Property a_int_dias As Integer
        Public Property a_int_id_usuario_solicitante As Integer
        Public Property a_str_concepto As String
        <Columna("documento.gasto")> Public Property a_str_documento_gasto As String
        <Auxiliar("doc_subtipoDocumento_subtipoDocumento")> Public Property a_str_subtipoDocumento_aux As String
        <Auxiliar("seg_usuario_solicitante_usuario")> Public Property a_str_usuario_solicitante_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_estadoTipoDocumento.</summary>
    <Serializable>
    Partial Public Class doc_estadoTipoDocumento
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_estadoTipoDocumento"
        Public Const str_vista As String = "view_doc_estadoTipoDocumento"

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

        Public Shared Function f_dttdoc_estadoTipoDocumentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_estadoTipoDocumento_codigo As String
        Public Property a_bol_editaDocumento As Boolean
        Public Property a_str_estadoTipoDocumento As String
        Public Property a_int_orden As Integer
        Public Property a_bol_afectaInventario As Boolean
        Public Property a_int_id_tipoDocumento As Integer
        Public Property a_str_color As String
        Public Property a_bol_observacionesObligatorio As Boolean
        Public Property a_bol_afectaIndicador As Boolean
        Public Property a_bol_motivoObligatorio As Boolean
        Public Property a_bol_puedeRegresar As Boolean
        Public Property a_str_descripcion As String
        <Auxiliar("doc_tipoDocumento_tipoDocumento")> Public Property a_str_tipoDocumento_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_tarea.</summary>
    <Serializable>
    Partial Public Class doc_tarea
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_tarea"
        Public Const str_vista As String = "view_doc_tarea"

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

        Public Shared Function f_dttdoc_tareas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_documento As Integer
        Public Property a_int_id_catalogo As Integer
        Public Property a_int_porcentajeAvance As Integer
        Public Property a_str_tarea As String
        Public Property a_dat_fechaPlaneada_fh As Date
        Public Property a_int_id_cargo As Integer
        Public Property a_str_tarea_codigo As String
        <Auxiliar("seg_cargo_cargo")> Public Property a_str_cargo_aux As String
        <Auxiliar("cat_catalogo_catalogo")> Public Property a_str_catalogo_aux As String
        <Auxiliar("doc_documento_documento")> Public Property a_str_documento_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_prioridadDocumento.</summary>
    <Serializable>
    Partial Public Class doc_prioridadDocumento
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_prioridadDocumento"
        Public Const str_vista As String = "view_doc_prioridadDocumento"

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

        Public Shared Function f_dttdoc_prioridadDocumentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_prioridadDocumento_codigo As String
        Public Property a_int_tiempoRespuesta As Integer
        Public Property a_int_id_tipoDocumento As Integer
        Public Property a_int_id_estrategiaPrioridad As Integer
        Public Property a_int_orden As Integer
        Public Property a_str_prioridadDocumento As String
        <Auxiliar("doc_estrategiaPrioridad_estrategiaPrioridad")> Public Property a_str_estrategiaPrioridad_aux As String
        <Auxiliar("doc_tipoDocumento_tipoDocumento")> Public Property a_str_tipoDocumento_aux As String

        Public Shared Function f_strActivarXID(p_obj_id As Object, p_obj_activo As Object, p_int_usuario As Integer, Optional p_trx As DbTransaction = Nothing) As String
            Return f_str_activarTablaXID(str_tabla, p_obj_id, p_obj_activo, p_int_usuario, p_trx)
        End Function

    End Class

    ''' <summary>Registro de la tabla doc_pendienteDocumento.</summary>
    <Serializable>
    Partial Public Class doc_pendienteDocumento
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_pendienteDocumento"
        Public Const str_vista As String = "view_doc_pendienteDocumento"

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

        Public Shared Function f_dttdoc_pendienteDocumentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_cantidad As Double
        Public Property a_int_id_catalogo As Integer
        Public Property a_int_id_documento As Integer
        Public Property a_int_id_reporteTecnico As Integer
        Public Property a_int_id_tipoDocumento As Integer
        Public Property a_bol_olvidar As Boolean
        Public Property a_int_id_tipoPendiente As Integer
        Public Property a_str_pendienteDocumento As String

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

        Public Property a_bol_activa As Boolean
        Public Property a_int_id_evaluacion As Integer
        Public Property a_int_orden As Integer
        Public Property a_int_valor As Integer
        Public Property a_str_pregunta As String
        Public Property a_str_pregunta_codigo As String
        <Auxiliar("doc_evaluacion_evaluacion")> Public Property a_str_evaluacion_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_opcionCondicion.</summary>
    <Serializable>
    Partial Public Class doc_opcionCondicion
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_opcionCondicion"
        Public Const str_vista As String = "view_doc_opcionCondicion"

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

        Public Shared Function f_dttdoc_opcionCondiciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_opcionCondicion As String
        Public Property a_str_opcionCondicion_codigo As String
        Public Property a_int_id_condicion As Integer
        <Auxiliar("doc_condicion_condicion")> Public Property a_str_condicion_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_condicion.</summary>
    <Serializable>
    Partial Public Class doc_condicion
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_condicion"
        Public Const str_vista As String = "view_doc_condicion"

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

        Public Shared Function f_dttdoc_condiciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_condicion As String
        Public Property a_str_condicion_codigo As String
        Public Property a_bol_textoLibre As Boolean

    End Class

    ''' <summary>Registro de la tabla doc_formaPago.</summary>
    <Serializable>
    Partial Public Class doc_formaPago
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_formaPago"
        Public Const str_vista As String = "view_doc_formaPago"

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

        Public Shared Function f_dttdoc_formaPagos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_diasPago As Integer
        Public Property a_str_formaPago As String
        Public Property a_str_formaPago_codigo As String

    End Class

    ''' <summary>Registro de la tabla doc_documentoAtributo.</summary>
    <Serializable>
    Partial Public Class doc_documentoAtributo
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_documentoAtributo"
        Public Const str_vista As String = "view_doc_documentoAtributo"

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

        Public Shared Function f_dttdoc_documentoAtributos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_documentoAtributo As String
        Public Property a_int_id_opcionAtributo As Integer
        Public Property a_int_id_atributo As Integer
        Public Property a_int_id_documento As Integer

    End Class

    ''' <summary>Registro de la tabla doc_centroCosto.</summary>
    <Serializable>
    Partial Public Class doc_centroCosto
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_centroCosto"
        Public Const str_vista As String = "view_doc_centroCosto"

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

        Public Shared Function f_dttdoc_centroCostos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_centroCosto As String
        Public Property a_str_centroCosto_codigo As String

    End Class

    ''' <summary>Registro de la tabla doc_medioSolicitud.</summary>
    <Serializable>
    Partial Public Class doc_medioSolicitud
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_medioSolicitud"
        Public Const str_vista As String = "view_doc_medioSolicitud"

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

        Public Shared Function f_dttdoc_medioSolicitudes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_medioSolicitud As String
        Public Property a_str_medioSolicitud_codigo As String

    End Class

    ''' <summary>Registro de la tabla doc_opcion.</summary>
    <Serializable>
    Partial Public Class doc_opcion
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_opcion"
        Public Const str_vista As String = "view_doc_opcion"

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

        Public Shared Function f_dttdoc_opciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_opcion As String
        Public Property a_str_opcion_codigo As String

    End Class

    ''' <summary>Registro de la tabla doc_tipoPendiente.</summary>
    <Serializable>
    Partial Public Class doc_tipoPendiente
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_tipoPendiente"
        Public Const str_vista As String = "view_doc_tipoPendiente"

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

        Public Shared Function f_dttdoc_tipoPendientes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_tipoPendiente As String
        Public Property a_str_tipoPendiente_codigo As String

    End Class

    ''' <summary>Registro de la tabla doc_incoterm.</summary>
    <Serializable>
    Partial Public Class doc_incoterm
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_incoterm"
        Public Const str_vista As String = "view_doc_incoterm"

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

        Public Shared Function f_dttdoc_incotermes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_incoterm As String
        Public Property a_str_incoterm_codigo As String

    End Class

    ''' <summary>Registro de la tabla doc_motivoestado.</summary>
    <Serializable>
    Partial Public Class doc_motivoestado
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_motivoestado"
        Public Const str_vista As String = "view_doc_motivoestado"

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

        Public Shared Function f_dttdoc_motivoestados(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("motivoEstado")> Public Property a_str_motivoestado As String
        Public Property a_int_id_estadoTipoDocumento As Integer
        Public Property a_str_motivoestado_codigo As String
        <Auxiliar("doc_estadoTipoDocumento_estadoTipoDocumento")> Public Property a_str_estadoTipoDocumento_aux As String

    End Class

    ''' <summary>Registro de la tabla doc_subtipoDocumento_atributo.</summary>
    <Serializable>
    Partial Public Class doc_subtipoDocumento_atributo
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_subtipoDocumento_atributo"
        Public Const str_vista As String = "view_doc_subtipoDocumento_atributo"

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

        Public Shared Function f_dttdoc_subtipoDocumento_atributos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_orden As Integer
        Public Property a_int_id_atributo As Integer
        <Columna("id_subtipodocumento")> Public Property a_int_id_subtipoDocumento As Integer

        Public Shared Function f_strActivarXID(p_obj_id As Object, p_obj_activo As Object, p_int_usuario As Integer, Optional p_trx As DbTransaction = Nothing) As String
            Return f_str_activarTablaXID(str_tabla, p_obj_id, p_obj_activo, p_int_usuario, p_trx)
        End Function

    End Class

    ''' <summary>Registro de la tabla doc_documento.ot_centroCosto.</summary>
    <Serializable>
    Partial Public Class doc_documento_ot_centroCosto
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_documento.ot_centroCosto"
        Public Const str_vista As String = "view_doc_documento_ot_centroCosto"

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

        Public Shared Function f_dttdoc_documento_ot_centroCostos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_porcentaje As Double
        Public Property a_int_id_centroCosto As Integer
        <Columna("id_documento.ot")> Public Property a_int_id_documento_ot As Integer
        <Columna("documento.ot_centroCosto")> Public Property a_str_documento_ot_centroCosto As String

        Public Shared Function f_strActivarXID(p_obj_id As Object, p_obj_activo As Object, p_int_usuario As Integer, Optional p_trx As DbTransaction = Nothing) As String
            Return f_str_activarTablaXID(str_tabla, p_obj_id, p_obj_activo, p_int_usuario, p_trx)
        End Function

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

        Public Property a_bol_activa As Boolean
        Public Property a_int_id_pregunta As Integer
        Public Property a_int_orden As Integer
        Public Property a_int_valor As Integer
        Public Property a_str_opcionRespuesta As String

    End Class

    ''' <summary>Registro de la tabla doc_documento.cotizacion_condicion.</summary>
    <Serializable>
    Partial Public Class doc_documento_cotizacion_condicion
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_documento.cotizacion_condicion"
        Public Const str_vista As String = "view_doc_documento_cotizacion_condicion"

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

        Public Shared Function f_dttdoc_documento_cotizacion_condiciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_bol_imprimir As Boolean
        Public Property a_int_id_condicion As Integer
        <Columna("id_documento.cotizacion")> Public Property a_int_id_documento_cotizacion As Integer
        Public Property a_int_id_opcionCondicion As Integer
        <Columna("documento.cotizacion_condicion")> Public Property a_str_documento_cotizacion_condicion As String

    End Class

    ''' <summary>Registro de la tabla doc_documento_catalogo.tempario.</summary>
    <Serializable>
    Partial Public Class doc_documento_catalogo_tempario
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_documento_catalogo.tempario"
        Public Const str_vista As String = "view_doc_documento_catalogo_tempario"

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

        Public Shared Function f_dttdoc_documento_catalogo_temparios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("id_catalogo.tempario")> Public Property a_int_id_catalogo_tempario As Integer
        Public Property a_int_id_documento As Integer
        Public Property a_int_id_itemDocumento As Integer

    End Class

    ''' <summary>Registro de la tabla doc_subtipoLectura.</summary>
    <Serializable>
    Partial Public Class doc_subtipoLectura
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_subtipoLectura"
        Public Const str_vista As String = "view_doc_subtipoLectura"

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

        Public Shared Function f_dttdoc_subtipoLecturas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_subtipoDocumento As Integer
        Public Property a_int_id_subtipoDocumento_origen As Integer
        Public Property a_str_subtipoLectura As String

    End Class

    ''' <summary>Registro de la tabla doc_documento_evaluacion.</summary>
    <Serializable>
    Partial Public Class doc_documento_evaluacion
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_documento_evaluacion"
        Public Const str_vista As String = "view_doc_documento_evaluacion"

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

        Public Shared Function f_dttdoc_documento_evaluaciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("fechaencuesta_ff")> Public Property a_dat_fechaEncuesta_ff As Date
        Public Property a_str_observaciones As String
        <Columna("personaencuestada")> Public Property a_str_personaEncuestada As String
        Public Property a_int_id_documento As Integer
        Public Property a_int_id_evaluacion As Integer

    End Class

    ''' <summary>Registro de la tabla doc_documento_estadoTipoDocumento.</summary>
    <Serializable>
    Partial Public Class doc_documento_estadoTipoDocumento
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_documento_estadoTipoDocumento"
        Public Const str_vista As String = "view_doc_documento_estadoTipoDocumento"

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

        Public Shared Function f_dttdoc_documento_estadoTipoDocumentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_notas As String
        Public Property a_int_id_documento As Integer
        Public Property a_int_id_estadoTipoDocumento As Integer

    End Class

    ''' <summary>Registro de la tabla doc_prioridadSubtipoDocumento.</summary>
    <Serializable>
    Partial Public Class doc_prioridadSubtipoDocumento
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_prioridadSubtipoDocumento"
        Public Const str_vista As String = "view_doc_prioridadSubtipoDocumento"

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

        Public Shared Function f_dttdoc_prioridadSubtipoDocumentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_prioridadDocumento As Integer
        Public Property a_int_id_subtipoDocumento As Integer

    End Class

    ''' <summary>Registro de la tabla doc_documento_opcionRespuesta.</summary>
    <Serializable>
    Partial Public Class doc_documento_opcionRespuesta
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_documento_opcionRespuesta"
        Public Const str_vista As String = "view_doc_documento_opcionRespuesta"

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

        Public Shared Function f_dttdoc_documento_opcionRespuestas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_documento As Integer
        Public Property a_int_id_opcionRespuesta As Integer
        Public Property a_int_id_pregunta As Integer

    End Class

    ''' <summary>Registro de la tabla doc_estadoTipoDocumento_subtipoDocumento.</summary>
    <Serializable>
    Partial Public Class doc_estadoTipoDocumento_subtipoDocumento
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_estadoTipoDocumento_subtipoDocumento"
        Public Const str_vista As String = "view_doc_estadoTipoDocumento_subtipoDocumento"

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

        Public Shared Function f_dttdoc_estadoTipoDocumento_subtipoDocumentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_tiempoDeEjecucion As Double
        Public Property a_str_estadoTipoDocumento_subtipoDocumento As String
        Public Property a_str_sp_ejecucionfinal As String

    End Class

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

        Public Property a_str_evaluacion As String
        Public Property a_str_evaluacion_codigo As String

    End Class

    ''' <summary>Registro de la tabla doc_documento.ot_pruebaCheckList.</summary>
    <Serializable>
    Partial Public Class doc_documento_ot_pruebaCheckList
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_documento.ot_pruebaCheckList"
        Public Const str_vista As String = "view_doc_documento_ot_pruebaCheckList"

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

        Public Shared Function f_dttdoc_documento_ot_pruebaCheckListes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_pruebaCheckList As Integer
        <Columna("id_documento.ot")> Public Property a_int_id_documento_ot As Integer

        Public Shared Function f_strActivarXID(p_obj_id As Object, p_obj_activo As Object, p_int_usuario As Integer, Optional p_trx As DbTransaction = Nothing) As String
            Return f_str_activarTablaXID(str_tabla, p_obj_id, p_obj_activo, p_int_usuario, p_trx)
        End Function

    End Class

    ''' <summary>Registro de la tabla doc_estadoTipoDocumento_perfil.</summary>
    <Serializable>
    Partial Public Class doc_estadoTipoDocumento_perfil
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_estadoTipoDocumento_perfil"
        Public Const str_vista As String = "view_doc_estadoTipoDocumento_perfil"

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

        Public Shared Function f_dttdoc_estadoTipoDocumento_perfiles(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


        ''' <summary>Deja una fila (id_estadotipodocumento, id_perfil) por cada id de la lista y quita las otras filas del mismo id_estadotipodocumento.</summary>
        Public Function f_str_actualizarXestadoTipoDocumento(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_estadotipodocumento", p_int_id, New String() {"id_perfil"}, f_lst_filas(p_intV_ids), p_str_eid, p_str_uid)
        End Function

        ''' <summary>Deja una fila (id_perfil, id_estadotipodocumento) por cada id de la lista y quita las otras filas del mismo id_perfil.</summary>
        Public Function f_str_actualizarXperfil(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_perfil", p_int_id, New String() {"id_estadotipodocumento"}, f_lst_filas(p_intV_ids), p_str_eid, p_str_uid)
        End Function

    End Class

    ''' <summary>Registro de la tabla doc_soporteItemDocumento.</summary>
    <Serializable>
    Partial Public Class doc_soporteItemDocumento
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_soporteItemDocumento"
        Public Const str_vista As String = "view_doc_soporteItemDocumento"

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

        Public Shared Function f_dttdoc_soporteItemDocumentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_duracionPlaneada As Double

    End Class

    ''' <summary>Registro de la tabla doc_documento_contacto.</summary>
    <Serializable>
    Partial Public Class doc_documento_contacto
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_documento_contacto"
        Public Const str_vista As String = "view_doc_documento_contacto"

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

        Public Shared Function f_dttdoc_documento_contactos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


        ''' <summary>Deja una fila (id_documento, id_contacto) por cada id de la lista y quita las otras filas del mismo id_documento.</summary>
        Public Function f_str_actualizarXdocumento(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_documento", p_int_id, New String() {"id_contacto"}, f_lst_filas(p_intV_ids), p_str_eid, p_str_uid)
        End Function

    End Class

    ''' <summary>Registro de la tabla doc_pendienteDocumento_doc_itemDocumento.</summary>
    <Serializable>
    Partial Public Class doc_pendienteDocumento_doc_itemDocumento
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_pendienteDocumento_doc_itemDocumento"
        Public Const str_vista As String = "view_doc_pendienteDocumento_doc_itemDocumento"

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

        Public Shared Function f_dttdoc_pendienteDocumento_doc_itemDocumentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla doc_costeo.</summary>
    <Serializable>
    Partial Public Class doc_costeo
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_costeo"
        Public Const str_vista As String = "view_doc_costeo"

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

        Public Shared Function f_dttdoc_costeos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla doc_estrategiaPrioridad.</summary>
    <Serializable>
    Partial Public Class doc_estrategiaPrioridad
        Inherits EntidadBase

        Public Const str_tabla As String = "doc_estrategiaPrioridad"
        Public Const str_vista As String = "view_doc_estrategiaPrioridad"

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

        Public Shared Function f_dttdoc_estrategiaPrioridades(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla doc_documento.compra.</summary>
    <Serializable>
    Partial Public Class doc_documento_compra
        Inherits doc_documento

        Public Shadows Const str_tabla As String = "doc_documento.compra"
        Public Shadows Const str_vista As String = "view_doc_documento_compra"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(0, p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shadows Shared Function f_dttdoc_documento_compras(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

End Namespace
