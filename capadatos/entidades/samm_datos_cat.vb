' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla cat_catalogo.tempario.</summary>
    <Serializable>
    Partial Public Class cat_catalogo_tempario
        Inherits cat_catalogo

        Public Shadows Const str_tabla As String = "cat_catalogo.tempario"
        Public Shadows Const str_vista As String = "view_cat_catalogo_tempario"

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

        Public Shadows Shared Function f_dttcat_catalogo_temparios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_modoAjuste As Integer
        Public Property a_bol_facturaTodo As Boolean
        Public Property a_dbl_duracionEstimada As Double
        <Columna("catalogo.tempario")> Public Property a_str_catalogo_tempario As String
        Public Property a_int_periodoDias As Integer
        Public Property a_int_periodoHoras As Integer
        Public Property a_bol_esCiclico As Boolean
        Public Property a_bol_incluirMenores As Boolean
        Public Property a_dbl_horasDetencion As Double
        Public Property a_bol_detieneEquipos As Boolean
        Public Property a_bol_enTaller As Boolean
        Public Property a_bol_proyectar As Boolean
        Public Property a_int_id_tipoServicio As Integer
        <Auxiliar("gen_tipoServicio_tipoServicio")> Public Property a_str_tipoServicio_aux As String
        Public Property a_dbl_porcTropicalizacion As Double

    End Class

    ''' <summary>Registro de la tabla cat_tarifa.</summary>
    <Serializable>
    Partial Public Class cat_tarifa
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_tarifa"
        Public Const str_vista As String = "view_cat_tarifa"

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

        Public Shared Function f_dttcat_tarifas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_minimo As Double
        Public Property a_dbl_precio As Double
        Public Property a_int_prioridad As Integer
        Public Property a_str_tarifa As String
        Public Property a_str_tarifa_codigo As String
        Public Property a_bol_externo As Boolean
        Public Property a_bol_incluyeRepuestos As Boolean
        Public Property a_bol_taller As Boolean
        Public Property a_bol_valorPorUnidad As Boolean
        Public Property a_int_estrategia As Integer
        Public Property a_int_id_atributo As Integer
        Public Property a_int_id_cargo As Integer
        <Columna("id_catalogo.equipo")> Public Property a_int_id_catalogo_equipo As Integer
        Public Property a_int_id_familia As Integer
        Public Property a_int_id_marca As Integer
        Public Property a_int_id_tipoServicio As Integer
        Public Property a_int_id_zona As Integer
        <Auxiliar("cat_atributo_atributo")> Public Property a_str_atributo_aux As String
        <Auxiliar("seg_cargo_cargo")> Public Property a_str_cargo_aux As String
        <Auxiliar("cat_catalogo_equipo_catalogo")> Public Property a_str_catalogo_equipo_aux As String
        <Auxiliar("gen_familia_familia")> Public Property a_str_familia_aux As String
        <Auxiliar("cat_marca_marca")> Public Property a_str_marca_aux As String
        <Auxiliar("gen_tipoServicio_tipoServicio")> Public Property a_str_tipoServicio_aux As String
        <Auxiliar("gen_zona_zona")> Public Property a_str_zona_aux As String

    End Class

    ''' <summary>Registro de la tabla cat_catalogo.repuesto.</summary>
    <Serializable>
    Partial Public Class cat_catalogo_repuesto
        Inherits cat_catalogo

        Public Shadows Const str_tabla As String = "cat_catalogo.repuesto"
        Public Shadows Const str_vista As String = "view_cat_catalogo_repuesto"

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

        Public Shadows Shared Function f_dttcat_catalogo_repuestos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("catalogo.repuesto")> Public Property a_str_catalogo_repuesto As String
        Public Property a_dbl_peso As Double
        Public Property a_int_garantiaDias As Integer
        Public Property a_int_garantiaHoras As Integer
        Public Property a_bol_vigente As Boolean
        Public Property a_int_id_marca As Integer
        <Auxiliar("cat_marca_marca")> Public Property a_str_marca_aux As String

    End Class

    ''' <summary>Registro de la tabla cat_detalleTempario.</summary>
    <Serializable>
    Partial Public Class cat_detalleTempario
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_detalleTempario"
        Public Const str_vista As String = "view_cat_detalleTempario"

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

        Public Shared Function f_dttcat_detalleTemparios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_cantidadTropicalizada As Double
        Public Property a_dbl_cantidadEstandar As Double
        Public Property a_int_id_catalogo As Integer
        Public Property a_int_id_Sistema As Integer
        <Columna("id_catalogo.tempario")> Public Property a_int_id_catalogo_tempario As Integer
        Public Property a_int_orden As Integer
        Public Property a_int_id_pruebaCheckList As Integer
        Public Property a_int_id_detalleTempario_padre As Integer
        Public Property a_str_detalleTempario As String
        Public Property a_str_detalleTempario_codigo As String
        <Auxiliar("cat_catalogo_catalogo")> Public Property a_str_catalogo_aux As String
        <Auxiliar("cat_catalogo_tempario_catalogo")> Public Property a_str_catalogo_tempario_aux As String
        <Auxiliar("cat_detalleTempario_padre_detalleTempario")> Public Property a_str_detalleTempario_padre_aux As String
        <Auxiliar("cat_pruebaCheckList_pruebaCheckList")> Public Property a_str_pruebaCheckList_aux As String
        <Auxiliar("cat_sistema_sistema")> Public Property a_str_Sistema_aux As String

    End Class

    ''' <summary>Registro de la tabla cat_catalogo.</summary>
    <Serializable>
    Partial Public Class cat_catalogo
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_catalogo"
        Public Const str_vista As String = "view_cat_catalogo"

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

        Public Shared Function f_dttcat_catalogos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_tipoCatalogo As Integer
        Public Property a_dbl_precioVenta As Double
        Public Property a_str_codigoInventario As String
        Public Property a_int_id_impuesto As Integer
        Public Property a_int_id_subTipoCatalogo As Integer
        Public Property a_str_catalogo As String
        Public Property a_int_tiempoConsecucion As Integer
        Public Property a_str_catalogo_codigo As String
        Public Property a_int_id_familia As Integer
        Public Property a_bol_esNacional As Boolean
        Public Property a_bol_bloquearCostear As Boolean
        Public Property a_int_id_unidad As Integer
        Public Property a_str_descripcion As String
        <Auxiliar("gen_familia_familia")> Public Property a_str_familia_aux As String
        <Auxiliar("cat_subTipoCatalogo_subTipoCatalogo")> Public Property a_str_subTipoCatalogo_aux As String
        <Auxiliar("gen_impuesto_impuesto")> Public Property a_str_impuesto_aux As String
        <Auxiliar("gen_unidad_unidad")> Public Property a_str_unidad_aux As String

    End Class

    ''' <summary>Registro de la tabla cat_catalogo.equipo.</summary>
    <Serializable>
    Partial Public Class cat_catalogo_equipo
        Inherits cat_catalogo

        Public Shadows Const str_tabla As String = "cat_catalogo.equipo"
        Public Shadows Const str_vista As String = "view_cat_catalogo_equipo"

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

        Public Shadows Shared Function f_dttcat_catalogo_equipos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_bol_manejaHorometro As Boolean
        Public Property a_int_garantiaMeses As Integer
        <Columna("catalogo.equipo")> Public Property a_str_catalogo_equipo As String
        Public Property a_int_garantiaHoras As Integer
        Public Property a_int_id_marca As Integer
        <Auxiliar("cat_marca_marca")> Public Property a_str_marca_aux As String

    End Class

    ''' <summary>Registro de la tabla cat_atributo.</summary>
    <Serializable>
    Partial Public Class cat_atributo
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_atributo"
        Public Const str_vista As String = "view_cat_atributo"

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

        Public Shared Function f_dttcat_atributos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_tipoAtributo As Integer
        Public Property a_str_atributo As String
        Public Property a_int_id_seccionAtributo As Integer
        Public Property a_bol_esObligatorio As Boolean
        Public Property a_bol_esVariable As Boolean
        Public Property a_str_atributo_codigo As String
        Public Property a_bol_resaltado As Boolean
        Public Property a_dbl_ValorMaximo As Double
        Public Property a_dbl_valorMinimo As Double
        Public Property a_int_id_unidad As Integer
        Public Property a_str_nombreControl As String
        <Auxiliar("cat_seccionAtributo_seccionAtributo")> Public Property a_str_seccionAtributo_aux As String
        <Auxiliar("equ_tipoAtributo_tipoAtributo")> Public Property a_str_tipoAtributo_aux As String
        <Auxiliar("gen_unidad_unidad")> Public Property a_str_unidad_aux As String

    End Class

    ''' <summary>Registro de la tabla cat_catalogo_bodega.</summary>
    <Serializable>
    Partial Public Class cat_catalogo_bodega
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_catalogo_bodega"
        Public Const str_vista As String = "view_cat_catalogo_bodega"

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

        Public Shared Function f_dttcat_catalogo_bodegas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_existenciaMaxima As Double
        Public Property a_dbl_existencia As Double
        Public Property a_int_id_bodega As Integer
        Public Property a_int_id_catalogo As Integer
        Public Property a_str_localizacion As String
        Public Property a_dbl_existenciaMinima As Double
        Public Property a_dbl_costo As Double
        Public Property a_dbl_disponible As Double
        Public Property a_dbl_enOrdenes As Double
        Public Property a_dbl_reservado As Double
        Public Property a_str_catalogo_bodega As String

    End Class

    ''' <summary>Registro de la tabla cat_catalogo.otro.</summary>
    <Serializable>
    Partial Public Class cat_catalogo_otro
        Inherits cat_catalogo

        Public Shadows Const str_tabla As String = "cat_catalogo.otro"
        Public Shadows Const str_vista As String = "view_cat_catalogo_otro"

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

        Public Shadows Shared Function f_dttcat_catalogo_otros(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_periodoAlquiler As Integer
        Public Property a_dbl_costo As Double
        <Columna("catalogo.otro")> Public Property a_str_catalogo_otro As String

    End Class

    ''' <summary>Registro de la tabla cat_catalogo.actividad.</summary>
    <Serializable>
    Partial Public Class cat_catalogo_actividad
        Inherits cat_catalogo

        Public Shadows Const str_tabla As String = "cat_catalogo.actividad"
        Public Shadows Const str_vista As String = "view_cat_catalogo_actividad"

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

        Public Shadows Shared Function f_dttcat_catalogo_actividades(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_duracionEstimada As Double
        <Columna("catalogo.actividad")> Public Property a_str_catalogo_actividad As String
        Public Property a_bol_esProductiva As Boolean
        Public Property a_str_procedimiento As String
        Public Property a_int_dias_garantia As Integer

    End Class

    ''' <summary>Registro de la tabla cat_reemplazo.</summary>
    <Serializable>
    Partial Public Class cat_reemplazo
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_reemplazo"
        Public Const str_vista As String = "view_cat_reemplazo"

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

        Public Shared Function f_dttcat_reemplazos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("id_catalogo.repuesto")> Public Property a_int_id_catalogo_repuesto As Integer
        <Columna("id_catalogo.repuesto_1")> Public Property a_int_id_catalogo_repuesto_1 As Integer
        Public Property a_int_id_tipoReemplazo As Integer
        <Auxiliar("cat_catalogo_repuesto_1_catalogo")> Public Property a_str_catalogo_repuesto_1_aux As String
        <Auxiliar("cat_catalogo_repuesto_catalogo")> Public Property a_str_catalogo_repuesto_aux As String
        Public Property a_str_reemplazo As String
        Public Property a_str_reemplazo_codigo As String

    End Class

    ''' <summary>Registro de la tabla cat_tarifaRango.</summary>
    <Serializable>
    Partial Public Class cat_tarifaRango
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_tarifaRango"
        Public Const str_vista As String = "view_cat_tarifaRango"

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

        Public Shared Function f_dttcat_tarifaRangos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_precio As Double
        Public Property a_dbl_rangoFin As Double
        Public Property a_dbl_rangoInicio As Double
        Public Property a_int_id_tarifa As Integer
        Public Property a_str_tarifaRango As String
        Public Property a_str_tarifaRango_codigo As String
        <Auxiliar("cat_tarifa_tarifa")> Public Property a_str_tarifa_aux As String

    End Class

    ''' <summary>Registro de la tabla cat_detalleRepuesto.</summary>
    <Serializable>
    Partial Public Class cat_detalleRepuesto
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_detalleRepuesto"
        Public Const str_vista As String = "view_cat_detalleRepuesto"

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

        Public Shared Function f_dttcat_detalleRepuestos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_cantidad As Double
        <Columna("id_catalogo.repuesto")> Public Property a_int_id_catalogo_repuesto As Integer
        <Columna("id_catalogo.repuesto_hijo")> Public Property a_int_id_catalogo_repuesto_hijo As Integer
        Public Property a_str_detalleRepuesto As String
        Public Property a_str_detalleRepuesto_codigo As String
        <Auxiliar("cat_catalogo_repuesto_catalogo")> Public Property a_str_catalogo_repuesto_aux As String
        <Auxiliar("cat_catalogo_repuesto_hijo_catalogo")> Public Property a_str_catalogo_repuesto_hijo_aux As String

    End Class

    ''' <summary>Registro de la tabla cat_listaPrecio.</summary>
    <Serializable>
    Partial Public Class cat_listaPrecio
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_listaPrecio"
        Public Const str_vista As String = "view_cat_listaPrecio"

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

        Public Shared Function f_dttcat_listaPrecios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_bol_paraCompra As Boolean
        Public Property a_int_id_moneda As Integer
        Public Property a_dbl_porcentajeDescuento As Double
        Public Property a_str_listaPrecio As String
        Public Property a_str_listaPrecio_codigo As String
        Public Property a_bol_esPrivado As Boolean

    End Class

    ''' <summary>Registro de la tabla cat_subTipoCatalogo.</summary>
    <Serializable>
    Partial Public Class cat_subTipoCatalogo
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_subTipoCatalogo"
        Public Const str_vista As String = "view_cat_subTipoCatalogo"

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

        Public Shared Function f_dttcat_subTipoCatalogos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_subtipoCatalogo As String
        Public Property a_int_id_tipoCatalogo As Integer
        Public Property a_str_subtipoCatalogo_codigo As String
        <Auxiliar("cat_tipoCatalogo_tipoCatalogo")> Public Property a_str_tipoCatalogo_aux As String

    End Class

    ''' <summary>Registro de la tabla cat_dimension.</summary>
    <Serializable>
    Partial Public Class cat_dimension
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_dimension"
        Public Const str_vista As String = "view_cat_dimension"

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

        Public Shared Function f_dttcat_dimensiones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_dimension As String
        Public Property a_bol_aplicaEnX As Boolean
        Public Property a_bol_aplicaEnY As Boolean
        Public Property a_bol_aplicaEnZ As Boolean
        Public Property a_str_dimension_codigo As String

    End Class

    ''' <summary>Registro de la tabla cat_tipoCatalogo.</summary>
    <Serializable>
    Partial Public Class cat_tipoCatalogo
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_tipoCatalogo"
        Public Const str_vista As String = "view_cat_tipoCatalogo"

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

        Public Shared Function f_dttcat_tipoCatalogos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_bol_afectaInventario As Boolean
        Public Property a_str_tipoCatalogo As String
        Public Property a_str_tipoCatalogo_codigo As String
        Public Property a_bol_afectaProduccion As Boolean

    End Class

    ''' <summary>Registro de la tabla cat_sistema.</summary>
    <Serializable>
    Partial Public Class cat_sistema
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_sistema"
        Public Const str_vista As String = "view_cat_sistema"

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

        Public Shared Function f_dttcat_sistemas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_sistema As String
        Public Property a_str_sistema_codigo As String
        Public Property a_int_id_sistema As Integer
        <Auxiliar("cat_sistema_sistema")> Public Property a_str_sistema_aux As String

    End Class

    ''' <summary>Registro de la tabla cat_marca.</summary>
    <Serializable>
    Partial Public Class cat_marca
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_marca"
        Public Const str_vista As String = "view_cat_marca"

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

        Public Shared Function f_dttcat_marcas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_marca As String
        Public Property a_int_id_tercero_fabricante As Integer
        Public Property a_str_marca_codigo As String
        <Auxiliar("ter_tercero_fabricante_tercero")> Public Property a_str_tercero_fabricante_aux As String

    End Class

    ''' <summary>Registro de la tabla cat_versionEquipo.</summary>
    <Serializable>
    Partial Public Class cat_versionEquipo
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_versionEquipo"
        Public Const str_vista As String = "view_cat_versionEquipo"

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

        Public Shared Function f_dttcat_versionEquipos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("id_catalogo.equipo")> Public Property a_int_id_catalogo_equipo As Integer
        Public Property a_str_versionEquipo As String
        Public Property a_str_versionEquipo_codigo As String
        <Auxiliar("cat_catalogo_equipo_catalogo")> Public Property a_str_catalogo_equipo_aux As String

    End Class

    ''' <summary>Registro de la tabla cat_pruebaCheckList.</summary>
    <Serializable>
    Partial Public Class cat_pruebaCheckList
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_pruebaCheckList"
        Public Const str_vista As String = "view_cat_pruebaCheckList"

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

        Public Shared Function f_dttcat_pruebaCheckListes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_pruebaCheckList As String
        Public Property a_str_pruebaCheckList_codigo As String
        Public Property a_bol_activo As Boolean

    End Class

    ''' <summary>Registro de la tabla cat_catalogo.equipo_atributo.</summary>
    <Serializable>
    Partial Public Class cat_catalogo_equipo_atributo
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_catalogo.equipo_atributo"
        Public Const str_vista As String = "view_cat_catalogo_equipo_atributo"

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

        Public Shared Function f_dttcat_catalogo_equipo_atributos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("catalogo.equipo_atributo")> Public Property a_str_catalogo_equipo_atributo As String
        Public Property a_bol_bloquearCierreOT As Boolean
        Public Property a_dbl_ValorMaximo As Double
        Public Property a_dbl_valorMinimo As Double
        Public Property a_int_orden As Integer

        Public Shared Function f_strActivarXID(p_obj_id As Object, p_obj_activo As Object, p_int_usuario As Integer, Optional p_trx As DbTransaction = Nothing) As String
            Return f_str_activarTablaXID(str_tabla, p_obj_id, p_obj_activo, p_int_usuario, p_trx)
        End Function

        ''' <summary>Deja una fila (id_atributo, id_catalogo.equipo) por cada id de la lista y quita las otras filas del mismo id_atributo.</summary>
        Public Function f_str_actualizarXatributo(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_atributo", p_int_id, New String() {"id_catalogo.equipo"}, f_lst_filas(p_intV_ids), p_str_eid, p_str_uid)
        End Function

        ''' <summary>Deja una fila (id_catalogo.equipo, id_atributo) por cada id de la lista y quita las otras filas del mismo id_catalogo.equipo.
        ''' Las filas activas de los atributos que siguen en la lista se conservan con lo que se les configuró (mínimo, máximo, bloqueo
        ''' del cierre de la OT, valor por defecto, orden): la pestaña de atributos del modelo guarda su árbol antes de abrir esas ventanas.</summary>
        Public Function f_str_actualizarXcatalogo_equipo(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Dim l_lst_conservar As New List(Of Integer), l_lst_nuevos As New List(Of Integer)
            Dim l_str_filtro As String = "", l_lst_par As New List(Of Object)
            For Each l_drw As DataRow In f_dtt_consultar(str_vista, "active=1 and [id_catalogo.equipo]=" & p_int_id, "", "id_atributo", "").Rows
                If Not IsDBNull(l_drw(0)) AndAlso p_intV_ids IsNot Nothing AndAlso Array.IndexOf(p_intV_ids, CInt(l_drw(0))) >= 0 AndAlso Not l_lst_conservar.Contains(CInt(l_drw(0))) Then
                    l_str_filtro &= If(l_str_filtro = "", "", ", ") & "@p_c" & l_lst_conservar.Count
                    l_lst_par.Add("@p_c" & l_lst_conservar.Count) : l_lst_par.Add(CInt(l_drw(0)))
                    l_lst_conservar.Add(CInt(l_drw(0)))
                End If
            Next
            If p_intV_ids IsNot Nothing Then
                For Each l_int_id As Integer In p_intV_ids
                    If Not l_lst_conservar.Contains(l_int_id) Then l_lst_nuevos.Add(l_int_id)
                Next
            End If
            Return f_str_reemplazarRelacion("id_catalogo.equipo", p_int_id, New String() {"id_atributo"}, f_lst_filas(l_lst_nuevos), p_str_eid, p_str_uid,
                                            If(l_str_filtro = "", "", " AND NOT (active = 1 AND [id_atributo] IN (" & l_str_filtro & "))"), l_lst_par.ToArray())
        End Function

    End Class

    ''' <summary>Registro de la tabla cat_catalogo.producto.</summary>
    <Serializable>
    Partial Public Class cat_catalogo_producto
        Inherits cat_catalogo

        Public Shadows Const str_tabla As String = "cat_catalogo.producto"
        Public Shadows Const str_vista As String = "view_cat_catalogo_producto"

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

        Public Shadows Shared Function f_dttcat_catalogo_productos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("catalogo.producto")> Public Property a_str_catalogo_producto As String

    End Class

    ''' <summary>Registro de la tabla cat_posicion.</summary>
    <Serializable>
    Partial Public Class cat_posicion
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_posicion"
        Public Const str_vista As String = "view_cat_posicion"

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

        Public Shared Function f_dttcat_posiciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("id_catalogo.equipo_componente")> Public Property a_int_id_catalogo_equipo_componente As Integer
        <Columna("id_catalogo.equipo_equipo")> Public Property a_int_id_catalogo_equipo_equipo As Integer
        Public Property a_int_id_dimension_x As Integer
        Public Property a_int_id_dimension_y As Integer
        Public Property a_int_id_dimension_z As Integer
        Public Property a_str_posicion As String

    End Class

    ''' <summary>Registro de la tabla cat_catalogo_listaPrecio.</summary>
    <Serializable>
    Partial Public Class cat_catalogo_listaPrecio
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_catalogo_listaPrecio"
        Public Const str_vista As String = "view_cat_catalogo_listaPrecio"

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

        Public Shared Function f_dttcat_catalogo_listaPrecios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_PrecioVenta As Double
        Public Property a_str_catalogo_listaPrecio As String
        Public Property a_dbl_porcDto As Double
        Public Property a_int_id_catalogo As Integer
        Public Property a_int_id_listaPrecio As Integer

    End Class

    ''' <summary>Registro de la tabla cat_seccionAtributo.</summary>
    <Serializable>
    Partial Public Class cat_seccionAtributo
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_seccionAtributo"
        Public Const str_vista As String = "view_cat_seccionAtributo"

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

        Public Shared Function f_dttcat_seccionAtributos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_usoSeccionAtributo As Integer
        Public Property a_int_orden As Integer
        Public Property a_str_seccionAtributo_codigo As String
        Public Property a_str_seccionAtributo As String

    End Class

    ''' <summary>Registro de la tabla cat_pruebaCheckList_atributo.</summary>
    <Serializable>
    Partial Public Class cat_pruebaCheckList_atributo
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_pruebaCheckList_atributo"
        Public Const str_vista As String = "view_cat_pruebaCheckList_atributo"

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

        Public Shared Function f_dttcat_pruebaCheckList_atributos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_atributo As Integer
        Public Property a_int_id_pruebaCheckList As Integer
        Public Property a_int_orden As Integer
        Public Property a_str_valorDefecto As String

    End Class

    ''' <summary>Registro de la tabla cat_soporteActividad.</summary>
    <Serializable>
    Partial Public Class cat_soporteActividad
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_soporteActividad"
        Public Const str_vista As String = "view_cat_soporteActividad"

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

        Public Shared Function f_dttcat_soporteActividades(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_duracion As Double
        Public Property a_int_id_cargo As Integer
        Public Property a_int_id_detalleTempario As Integer
        Public Property a_str_soporteActividad As String

    End Class

    ''' <summary>Registro de la tabla cat_catalogo.equipo_catalogo.tempario.</summary>
    <Serializable>
    Partial Public Class cat_catalogo_equipo_catalogo_tempario
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_catalogo.equipo_catalogo.tempario"
        Public Const str_vista As String = "view_cat_catalogo_equipo_catalogo_tempario"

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

        Public Shared Function f_dttcat_catalogo_equipo_catalogo_temparios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("id_catalogo.equipo")> Public Property a_int_id_catalogo_equipo As Integer
        <Columna("id_catalogo.tempario")> Public Property a_int_id_catalogo_tempario As Integer

        ''' <summary>Deja una fila (id_catalogo.tempario, id_catalogo.equipo) por cada id de la lista y quita las otras filas del mismo id_catalogo.tempario.</summary>
        Public Function f_str_actualizarXcatalogo_tempario(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_catalogo.tempario", p_int_id, New String() {"id_catalogo.equipo"}, f_lst_filas(p_intV_ids), p_str_eid, p_str_uid)
        End Function

    End Class

    ''' <summary>Registro de la tabla cat_tipoCatalogo_listaPrecio.</summary>
    <Serializable>
    Partial Public Class cat_tipoCatalogo_listaPrecio
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_tipoCatalogo_listaPrecio"
        Public Const str_vista As String = "view_cat_tipoCatalogo_listaPrecio"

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

        Public Shared Function f_dttcat_tipoCatalogo_listaPrecios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_porcentaje As Double
        Public Property a_int_id_listaPrecio As Integer
        Public Property a_int_id_tipoCatalogo As Integer

    End Class

    ''' <summary>Registro de la tabla cat_tarifaCatalogo.</summary>
    <Serializable>
    Partial Public Class cat_tarifaCatalogo
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_tarifaCatalogo"
        Public Const str_vista As String = "view_cat_tarifaCatalogo"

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

        Public Shared Function f_dttcat_tarifaCatalogos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_catalogo_elemento As Integer
        Public Property a_int_id_catalogo_tarifa As Integer
        Public Property a_int_id_tipotarifa As Integer

    End Class

    ''' <summary>Registro de la tabla cat_reemplazo_catalogo.equipo.</summary>
    <Serializable>
    Partial Public Class cat_reemplazo_catalogo_equipo
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_reemplazo_catalogo.equipo"
        Public Const str_vista As String = "view_cat_reemplazo_catalogo_equipo"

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

        Public Shared Function f_dttcat_reemplazo_catalogo_equipos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("id_catalogo.equipo")> Public Property a_int_id_catalogo_equipo As Integer
        Public Property a_int_id_reemplazo As Integer
        Public Property a_int_id_versionEquipo As Integer

    End Class

    ''' <summary>Registro de la tabla cat_sistema_catalogo.equipo.</summary>
    <Serializable>
    Partial Public Class cat_sistema_catalogo_equipo
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_sistema_catalogo.equipo"
        Public Const str_vista As String = "view_cat_sistema_catalogo_equipo"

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

        Public Shared Function f_dttcat_sistema_catalogo_equipos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        <Columna("id_catalogo.equipo")> Public Property a_int_id_catalogo_equipo As Integer
        Public Property a_int_id_sistema As Integer

    End Class

    ''' <summary>Registro de la tabla cat_versionEquipo_detalleTempario.</summary>
    <Serializable>
    Partial Public Class cat_versionEquipo_detalleTempario
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_versionEquipo_detalleTempario"
        Public Const str_vista As String = "view_cat_versionEquipo_detalleTempario"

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

        Public Shared Function f_dttcat_versionEquipo_detalleTemparios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_detalleTempario As Integer
        Public Property a_int_id_versionEquipo As Integer

    End Class

    ''' <summary>Registro de la tabla cat_catalogo.equipo_pruebaCheckList.</summary>
    <Serializable>
    Partial Public Class cat_catalogo_equipo_pruebaCheckList
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_catalogo.equipo_pruebaCheckList"
        Public Const str_vista As String = "view_cat_catalogo_equipo_pruebaCheckList"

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

        Public Shared Function f_dttcat_catalogo_equipo_pruebaCheckListes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


        ''' <summary>Deja una fila (id_catalogo.equipo, id_pruebachecklist) por cada id de la lista y quita las otras filas del mismo id_catalogo.equipo.</summary>
        Public Function f_str_actualizarXcatalogo_equipo(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_catalogo.equipo", p_int_id, New String() {"id_pruebachecklist"}, f_lst_filas(p_intV_ids), p_str_eid, p_str_uid)
        End Function

        ''' <summary>Deja una fila (id_pruebachecklist, id_catalogo.equipo) por cada id de la lista y quita las otras filas del mismo id_pruebachecklist.</summary>
        Public Function f_str_actualizarXpruebaCheckList(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_pruebachecklist", p_int_id, New String() {"id_catalogo.equipo"}, f_lst_filas(p_intV_ids), p_str_eid, p_str_uid)
        End Function

    End Class

    ''' <summary>Registro de la tabla cat_tipoReemplazo.</summary>
    <Serializable>
    Partial Public Class cat_tipoReemplazo
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_tipoReemplazo"
        Public Const str_vista As String = "view_cat_tipoReemplazo"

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

        Public Shared Function f_dttcat_tipoReemplazos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla cat_usoSeccionAtributo.</summary>
    <Serializable>
    Partial Public Class cat_usoSeccionAtributo
        Inherits EntidadBase

        Public Const str_tabla As String = "cat_usoSeccionAtributo"
        Public Const str_vista As String = "view_cat_usoSeccionAtributo"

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

        Public Shared Function f_dttcat_usoSeccionAtributos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

End Namespace
