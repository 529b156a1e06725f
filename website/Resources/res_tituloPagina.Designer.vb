Option Strict On
Option Explicit On

Imports System

Namespace Resources
    
'''<summary>
'''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "16.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
Friend Class res_tituloPagina
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
    Friend Sub New()
        MyBase.New
    End Sub
    
    '''<summary>
    '''  Devuelve la instancia de ResourceManager almacenada en caché utilizada por esta clase.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_tituloPagina", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '''<summary>
    '''  Reemplaza la propiedad CurrentUICulture del subproceso actual para todas las
    '''  búsquedas de recursos mediante esta clase de recurso fuertemente tipado.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Documento.
    '''</summary>
    Friend Shared ReadOnly Property ayuda() As String
        Get
            Return ResourceManager.GetString("ayuda", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Modificación de Estado Masivo de Documentos.
    '''</summary>
    Friend Shared ReadOnly Property cambioestadoMasivoDocumentos() As String
        Get
            Return ResourceManager.GetString("cambioestadoMasivoDocumentos", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Cierre Masivo de Documentos.
    '''</summary>
    Friend Shared ReadOnly Property cierreMasivoDocumentos() As String
        Get
            Return ResourceManager.GetString("cierreMasivoDocumentos", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Cierre Masivo de Ordenes de Trabajo.
    '''</summary>
    Friend Shared ReadOnly Property cierreMasivoOT() As String
        Get
            Return ResourceManager.GetString("cierreMasivoOT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Firmar Reporte.
    '''</summary>
    Friend Shared ReadOnly Property firmarReporte() As String
        Get
            Return ResourceManager.GetString("firmarReporte", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Afiliación de Equipos: Alquiler.
    '''</summary>
    Friend Shared ReadOnly Property forms_alq_afiliar() As String
        Get
            Return ResourceManager.GetString("forms_alq_afiliar", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Afiliación de Equipos: Alquiler - Equipos.
    '''</summary>
    Friend Shared ReadOnly Property forms_alq_afiliarEquipos() As String
        Get
            Return ResourceManager.GetString("forms_alq_afiliarEquipos", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Configuración: Alquiler.
    '''</summary>
    Friend Shared ReadOnly Property forms_alq_configuracion() As String
        Get
            Return ResourceManager.GetString("forms_alq_configuracion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Despacho.
    '''</summary>
    Friend Shared ReadOnly Property forms_alq_despacho() As String
        Get
            Return ResourceManager.GetString("forms_alq_despacho", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Despacho Ágil de Equipos: Alquiler.
    '''</summary>
    Friend Shared ReadOnly Property forms_alq_despachoagil() As String
        Get
            Return ResourceManager.GetString("forms_alq_despachoagil", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Tarifa.
    '''</summary>
    Friend Shared ReadOnly Property forms_alq_detalletarifas() As String
        Get
            Return ResourceManager.GetString("forms_alq_detalletarifas", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Acta de Devolución.
    '''</summary>
    Friend Shared ReadOnly Property forms_alq_devolucion() As String
        Get
            Return ResourceManager.GetString("forms_alq_devolucion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Devolver Equipos.
    '''</summary>
    Friend Shared ReadOnly Property forms_alq_devolverEquipos() As String
        Get
            Return ResourceManager.GetString("forms_alq_devolverEquipos", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Liquidación de Equipos.
    '''</summary>
    Friend Shared ReadOnly Property forms_alq_liquidacion() As String
        Get
            Return ResourceManager.GetString("forms_alq_liquidacion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Liquidación Masiva de Equipos.
    '''</summary>
    Friend Shared ReadOnly Property forms_alq_liquidacionmasiva() As String
        Get
            Return ResourceManager.GetString("forms_alq_liquidacionmasiva", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Orden de Producción.
    '''</summary>
    Friend Shared ReadOnly Property forms_alq_produccion() As String
        Get
            Return ResourceManager.GetString("forms_alq_produccion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Atributo Catálogos.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_atributo() As String
        Get
            Return ResourceManager.GetString("forms_cat_atributo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Catálogo.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_catalogo() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle del Catálogo de Actividad.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_catalogo_actividad() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_actividad", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Catálogo de Bodega.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_catalogo_bodega() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_bodega", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Catálogo de Equipo.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_equipo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Catálogo - Equipo: Atributos.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_catalogo_equipo_atributo() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_equipo_atributo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle del Catálogo de Equipo: Catálogos de Tiempos.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_catalogo_equipo_catalogo_tempario() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_equipo_catalogo_tempario", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Catálogo de Equipo: Pruebas de CheckList.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_catalogo_equipo_pruebaCheckList() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_equipo_pruebaCheckList", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle de Catálogos de Lista de Precios.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_catalogo_listaPrecio() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_listaPrecio", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Catálogo de Otro.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_catalogo_otro() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_otro", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Catálogo de Producto.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_catalogo_producto() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_producto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Catálogo de Repuesto.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_catalogo_repuesto() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_repuesto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle del Catálogo de Catálogo de Tiempos.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_catalogo_tempario() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_tempario", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Consultar Precio de Repuesto.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_consultarPrecio() As String
        Get
            Return ResourceManager.GetString("forms_cat_consultarPrecio", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Relación de Repuestos.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_detalleRepuesto() As String
        Get
            Return ResourceManager.GetString("forms_cat_detalleRepuesto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Relación de Tempario.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_detalleTempario() As String
        Get
            Return ResourceManager.GetString("forms_cat_detalleTempario", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Dimensión Catálogo de Equipo.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_dimension() As String
        Get
            Return ResourceManager.GetString("forms_cat_dimension", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Lista de Precios.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_listaPrecio() As String
        Get
            Return ResourceManager.GetString("forms_cat_listaPrecio", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Marca Comercial.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_marca() As String
        Get
            Return ResourceManager.GetString("forms_cat_marca", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Pruebas CheckList.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_pruebaCheckList() As String
        Get
            Return ResourceManager.GetString("forms_cat_pruebaCheckList", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Prueba de CheckList - Atributo.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_pruebaCheckList_atributo() As String
        Get
            Return ResourceManager.GetString("forms_cat_pruebaCheckList_atributo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tipo Reemplazo.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_reemplazo() As String
        Get
            Return ResourceManager.GetString("forms_cat_reemplazo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Reemplazos de Equipos.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_reemplazo_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("forms_cat_reemplazo_catalogo_equipo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Sección de Atributos.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_seccionAtributo() As String
        Get
            Return ResourceManager.GetString("forms_cat_seccionAtributo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Relacionar Sistema con Catálogos.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_sistema() As String
        Get
            Return ResourceManager.GetString("forms_cat_sistema", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Relación Sistema Catálogos - Equipos.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_sistema_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("forms_cat_sistema_catalogo_equipo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Soporte de Actividad.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_soporteActividad() As String
        Get
            Return ResourceManager.GetString("forms_cat_soporteActividad", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Subtipo Catálogo.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_subtipoCatalogo() As String
        Get
            Return ResourceManager.GetString("forms_cat_subtipoCatalogo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Supercedidos.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_supercedido() As String
        Get
            Return ResourceManager.GetString("forms_cat_supercedido", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tarifa del Tercero.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_tarifa() As String
        Get
            Return ResourceManager.GetString("forms_cat_tarifa", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tarifa Rango.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_tarifaRango() As String
        Get
            Return ResourceManager.GetString("forms_cat_tarifaRango", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tipo de Catálogo.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_tipoCatalogo() As String
        Get
            Return ResourceManager.GetString("forms_cat_tipoCatalogo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tipo Catálogo - Lista de Precios.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_tipoCatalogo_listaPrecio() As String
        Get
            Return ResourceManager.GetString("forms_cat_tipoCatalogo_listaPrecio", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tipo de Reemplazo.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_tipoReemplazo() As String
        Get
            Return ResourceManager.GetString("forms_cat_tipoReemplazo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Uso Sección de Atributos.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_usoSeccionAtributo() As String
        Get
            Return ResourceManager.GetString("forms_cat_usoSeccionAtributo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Versiones de Catálogo de Equipos.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_versionEquipo() As String
        Get
            Return ResourceManager.GetString("forms_cat_versionEquipo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Versión - Tempario.
    '''</summary>
    Friend Shared ReadOnly Property forms_cat_versionEquipo_detalleTempario() As String
        Get
            Return ResourceManager.GetString("forms_cat_versionEquipo_detalleTempario", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Contrato.
    '''</summary>
    Friend Shared ReadOnly Property forms_cnt_contrato() As String
        Get
            Return ResourceManager.GetString("forms_cnt_contrato", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle de Contratos.
    '''</summary>
    Friend Shared ReadOnly Property forms_cnt_contratoDetalleVisita() As String
        Get
            Return ResourceManager.GetString("forms_cnt_contratoDetalleVisita", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Equipos del Contrato.
    '''</summary>
    Friend Shared ReadOnly Property forms_cnt_contratoEquipo() As String
        Get
            Return ResourceManager.GetString("forms_cnt_contratoEquipo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Catálogo Contrato.
    '''</summary>
    Friend Shared ReadOnly Property forms_cnt_contrato_catalogo() As String
        Get
            Return ResourceManager.GetString("forms_cnt_contrato_catalogo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Sucursal del Contrato.
    '''</summary>
    Friend Shared ReadOnly Property forms_cnt_contrato_sucursal() As String
        Get
            Return ResourceManager.GetString("forms_cnt_contrato_sucursal", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Tipo de Servicio del Contrato.
    '''</summary>
    Friend Shared ReadOnly Property forms_cnt_contrato_tipoServicio() As String
        Get
            Return ResourceManager.GetString("forms_cnt_contrato_tipoServicio", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Zonas del Contrato.
    '''</summary>
    Friend Shared ReadOnly Property forms_cnt_contrato_zona() As String
        Get
            Return ResourceManager.GetString("forms_cnt_contrato_zona", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Corrimiento de Visita Fija.
    '''</summary>
    Friend Shared ReadOnly Property forms_cnt_corrimientoVisitaFija() As String
        Get
            Return ResourceManager.GetString("forms_cnt_corrimientoVisitaFija", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Cronogramas de Mantenimiento del Contrato.
    '''</summary>
    Friend Shared ReadOnly Property forms_cnt_cronogramaMantenimiento() As String
        Get
            Return ResourceManager.GetString("forms_cnt_cronogramaMantenimiento", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Pago del Contrato.
    '''</summary>
    Friend Shared ReadOnly Property forms_cnt_pagosContrato() As String
        Get
            Return ResourceManager.GetString("forms_cnt_pagosContrato", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Periodo del Contrato.
    '''</summary>
    Friend Shared ReadOnly Property forms_cnt_periodoContrato() As String
        Get
            Return ResourceManager.GetString("forms_cnt_periodoContrato", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tiempo de Respuesta de Visita Fija.
    '''</summary>
    Friend Shared ReadOnly Property forms_cnt_tiempoRespuesta() As String
        Get
            Return ResourceManager.GetString("forms_cnt_tiempoRespuesta", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tipo de Contrato.
    '''</summary>
    Friend Shared ReadOnly Property forms_cnt_tipoContrato() As String
        Get
            Return ResourceManager.GetString("forms_cnt_tipoContrato", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Visita Fija Contrato.
    '''</summary>
    Friend Shared ReadOnly Property forms_cnt_visitaFija() As String
        Get
            Return ResourceManager.GetString("forms_cnt_visitaFija", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Visita Fija Catálogo.
    '''</summary>
    Friend Shared ReadOnly Property forms_cnt_visitaFija_catalogo() As String
        Get
            Return ResourceManager.GetString("forms_cnt_visitaFija_catalogo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Visita Fija Consulta.
    '''</summary>
    Friend Shared ReadOnly Property forms_cnt_visitConsulta() As String
        Get
            Return ResourceManager.GetString("forms_cnt_visitConsulta", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Comision.
    '''</summary>
    Friend Shared ReadOnly Property forms_com_comision() As String
        Get
            Return ResourceManager.GetString("forms_com_comision", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Estado del Evento.
    '''</summary>
    Friend Shared ReadOnly Property forms_dis_estadoEvento() As String
        Get
            Return ResourceManager.GetString("forms_dis_estadoEvento", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Eventos.
    '''</summary>
    Friend Shared ReadOnly Property forms_dis_evento() As String
        Get
            Return ResourceManager.GetString("forms_dis_evento", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle del Evento.
    '''</summary>
    Friend Shared ReadOnly Property forms_dis_evento_catalogo() As String
        Get
            Return ResourceManager.GetString("forms_dis_evento_catalogo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Método de Detección.
    '''</summary>
    Friend Shared ReadOnly Property forms_dis_metodoDeteccion() As String
        Get
            Return ResourceManager.GetString("forms_dis_metodoDeteccion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Motivo del Evento.
    '''</summary>
    Friend Shared ReadOnly Property forms_dis_motivoEvento() As String
        Get
            Return ResourceManager.GetString("forms_dis_motivoEvento", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle de la Obra.
    '''</summary>
    Friend Shared ReadOnly Property forms_dis_obra() As String
        Get
            Return ResourceManager.GetString("forms_dis_obra", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle de Catálogo de la Obra.
    '''</summary>
    Friend Shared ReadOnly Property forms_dis_obra_catalogo() As String
        Get
            Return ResourceManager.GetString("forms_dis_obra_catalogo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle de Equipos de la Obra.
    '''</summary>
    Friend Shared ReadOnly Property forms_dis_obra_equipo() As String
        Get
            Return ResourceManager.GetString("forms_dis_obra_equipo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Centro de Costo.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_centroCosto() As String
        Get
            Return ResourceManager.GetString("forms_doc_centroCosto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Condicion Comercial.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_condicion() As String
        Get
            Return ResourceManager.GetString("forms_doc_condicion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Consecutivo de Prefijos.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_consecutivos() As String
        Get
            Return ResourceManager.GetString("forms_doc_consecutivos", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Costeo de Entradas, Salidas y Traslados.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_costeo() As String
        Get
            Return ResourceManager.GetString("forms_doc_costeo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Documento.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Atributo de Documentos.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documentoAtributo() As String
        Get
            Return ResourceManager.GetString("forms_doc_documentoAtributo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle de los Comentarios del Documento.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documentoComentario() As String
        Get
            Return ResourceManager.GetString("forms_doc_documentoComentario", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Relación Documento-Contrato de Alquiler.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_alquiler() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_alquiler", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Documento del Catálogo de Tiempos.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_catalogo_tempario() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_catalogo_tempario", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle del Contacto de Documento.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_contacto() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_contacto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Cotizaciones.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_cotizacion() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_cotizacion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Condiciones de la Cotización.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_cotizacion_condicion() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_cotizacion_condicion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Documento Entrada.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_entrada() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_entrada", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Relacionar Estado Por. Documento.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_estadoTipoDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_estadoTipoDocumento", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Evaluaciones.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_evaluacion() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_evaluacion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Monitor de Estado de los Gastos.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_gasto() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_gasto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Respuestas de las Preguntas.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_opcionRespuesta() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_opcionRespuesta", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Orden de Compra.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_ordenCompra() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_ordenCompra", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Relación Documento - Orden de Trabajo.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_ot() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_ot", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Centro de Costo.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_ot_centroCosto() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_ot_centroCosto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Pruebas de CheckList.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_ot_pruebaCheckList() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_ot_pruebaCheckList", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Traslado entre Bodegas.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_requisicion() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_requisicion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Documento Salida.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_salida() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_salida", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Solicitudes de Servicios.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_solicitud() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_solicitud", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Traslado de Entre Bodegas.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_documento_traslado() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_traslado", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Estado por Tipos de Documentos.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_estadoTipoDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_estadoTipoDocumento", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Estado por Tipo de Documento y Subtipo.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_estadoTipoDocumento_subtipoDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_estadoTipoDocumento_subtipoDocumento", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Estrategia de Prioridad de Documento.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_estrategiaPrioridad() As String
        Get
            Return ResourceManager.GetString("forms_doc_estrategiaPrioridad", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Encuesta de Satisfacción.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_evaluacion() As String
        Get
            Return ResourceManager.GetString("forms_doc_evaluacion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Flujo de Documento.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_flujoDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_flujoDocumento", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Forma de Pago.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_formaPago() As String
        Get
            Return ResourceManager.GetString("forms_doc_formaPago", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Cálculo de Incentivos.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_incentivos() As String
        Get
            Return ResourceManager.GetString("forms_doc_incentivos", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Incoterm.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_incoterm() As String
        Get
            Return ResourceManager.GetString("forms_doc_incoterm", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Ítems del Documento.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_itemDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_itemDocumento", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Localización.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_localizacion() As String
        Get
            Return ResourceManager.GetString("forms_doc_localizacion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Localizaciones por Catálogo.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_localizaciones() As String
        Get
            Return ResourceManager.GetString("forms_doc_localizaciones", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Medio de Solicitud.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_medioSolicitud() As String
        Get
            Return ResourceManager.GetString("forms_doc_medioSolicitud", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Motivo de Estado.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_motivoestado() As String
        Get
            Return ResourceManager.GetString("forms_doc_motivoestado", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Opción Condición Comercial.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_opcionCondicion() As String
        Get
            Return ResourceManager.GetString("forms_doc_opcionCondicion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Opción Lista Despegable.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_opcionRespuesta() As String
        Get
            Return ResourceManager.GetString("forms_doc_opcionRespuesta", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Pendiente de Documento.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_pendienteDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_pendienteDocumento", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Pregunta.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_pregunta() As String
        Get
            Return ResourceManager.GetString("forms_doc_pregunta", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Prioridad de Documentos.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_prioridadDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_prioridadDocumento", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Quien Paga.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_quienpaga() As String
        Get
            Return ResourceManager.GetString("forms_doc_quienpaga", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Soporte Ítem del Documento.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_soporteItemDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_soporteItemDocumento", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Subtipo Documento.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_subtipoDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_subtipoDocumento", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Subtipo Documento - Atributo.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_subtipoDocumento_atributo() As String
        Get
            Return ResourceManager.GetString("forms_doc_subtipoDocumento_atributo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tipo Documento.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_tipoDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_tipoDocumento", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tipo de Pendiente.
    '''</summary>
    Friend Shared ReadOnly Property forms_doc_tipoPendiente() As String
        Get
            Return ResourceManager.GetString("forms_doc_tipoPendiente", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Contrato de Alquiler.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_alquiler() As String
        Get
            Return ResourceManager.GetString("forms_equ_alquiler", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Análisis de Falla.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_analisisFalla() As String
        Get
            Return ResourceManager.GetString("forms_equ_analisisFalla", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Campaña.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_campana() As String
        Get
            Return ResourceManager.GetString("forms_equ_campana", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Campaña Documento - Orden de Trabajo.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_campana_documento_OT() As String
        Get
            Return ResourceManager.GetString("forms_equ_campana_documento_OT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Alquiler.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_detalleAlquiler() As String
        Get
            Return ResourceManager.GetString("forms_equ_detalleAlquiler", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle de Pagos Por Contratos de Alquiler.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_detallePagoAlquiler() As String
        Get
            Return ResourceManager.GetString("forms_equ_detallePagoAlquiler", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Equipos.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_equipo() As String
        Get
            Return ResourceManager.GetString("forms_equ_equipo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Atributo deL Equipo.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_equipoAtributo() As String
        Get
            Return ResourceManager.GetString("forms_equ_equipoAtributo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Estado de Equipos.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_estadoEquipo() As String
        Get
            Return ResourceManager.GetString("forms_equ_estadoEquipo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Estados de  Préstamo.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_estadoPrestamo() As String
        Get
            Return ResourceManager.GetString("forms_equ_estadoPrestamo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Falla.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_falla() As String
        Get
            Return ResourceManager.GetString("forms_equ_falla", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Causa.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_falla_causa() As String
        Get
            Return ResourceManager.GetString("forms_equ_falla_causa", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Familia de Fallas.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_familia_falla() As String
        Get
            Return ResourceManager.GetString("forms_equ_familia_falla", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Hoja de Vida.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_hojavida() As String
        Get
            Return ResourceManager.GetString("forms_equ_hojavida", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Horómetro.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_horometro() As String
        Get
            Return ResourceManager.GetString("forms_equ_horometro", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Opción del Atributo.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_opcionAtributo() As String
        Get
            Return ResourceManager.GetString("forms_equ_opcionAtributo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Overhall.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_overhall() As String
        Get
            Return ResourceManager.GetString("forms_equ_overhall", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Pagos Por Contratos de Alquiler.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_pagoAlquiler() As String
        Get
            Return ResourceManager.GetString("forms_equ_pagoAlquiler", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Préstamo.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_prestamo() As String
        Get
            Return ResourceManager.GetString("forms_equ_prestamo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle de Catálogos Para Proyectar Préstamo.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_prestamo_equipo() As String
        Get
            Return ResourceManager.GetString("forms_equ_prestamo_equipo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tipo de Atributo.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_tipoAtributo() As String
        Get
            Return ResourceManager.GetString("forms_equ_tipoAtributo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tipo de Falla.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_tipoFalla() As String
        Get
            Return ResourceManager.GetString("forms_equ_tipoFalla", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Trazabilidad.
    '''</summary>
    Friend Shared ReadOnly Property forms_equ_trazabilidad() As String
        Get
            Return ResourceManager.GetString("forms_equ_trazabilidad", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle de Gasto.
    '''</summary>
    Friend Shared ReadOnly Property forms_gas_detalleGasto() As String
        Get
            Return ResourceManager.GetString("forms_gas_detalleGasto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Gasto por Orden de Trabajo.
    '''</summary>
    Friend Shared ReadOnly Property forms_gas_documento_ot_detalleGasto() As String
        Get
            Return ResourceManager.GetString("forms_gas_documento_ot_detalleGasto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Gasto.
    '''</summary>
    Friend Shared ReadOnly Property forms_gas_gasto() As String
        Get
            Return ResourceManager.GetString("forms_gas_gasto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Registrar Gastos de Servicios.
    '''</summary>
    Friend Shared ReadOnly Property forms_gas_registroGastos() As String
        Get
            Return ResourceManager.GetString("forms_gas_registroGastos", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tipo Gasto.
    '''</summary>
    Friend Shared ReadOnly Property forms_gas_tipoGasto() As String
        Get
            Return ResourceManager.GetString("forms_gas_tipoGasto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a CambiarClave.
    '''</summary>
    Friend Shared ReadOnly Property forms_general_cambiarclave() As String
        Get
            Return ResourceManager.GetString("forms_general_cambiarclave", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Enviar Correo.
    '''</summary>
    Friend Shared ReadOnly Property forms_general_enviarmail() As String
        Get
            Return ResourceManager.GetString("forms_general_enviarmail", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Cargar Soportes o Evidencia.
    '''</summary>
    Friend Shared ReadOnly Property forms_general_formNuevo_archivos() As String
        Get
            Return ResourceManager.GetString("forms_general_formNuevo_archivos", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Agregar Columnas.
    '''</summary>
    Friend Shared ReadOnly Property forms_general_formNuevo_columnas() As String
        Get
            Return ResourceManager.GetString("forms_general_formNuevo_columnas", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Importar Archivo.
    '''</summary>
    Friend Shared ReadOnly Property forms_general_formNuevo_importacion() As String
        Get
            Return ResourceManager.GetString("forms_general_formNuevo_importacion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Imprimir.
    '''</summary>
    Friend Shared ReadOnly Property forms_general_formNuevo_impresion() As String
        Get
            Return ResourceManager.GetString("forms_general_formNuevo_impresion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Nuevo.
    '''</summary>
    Friend Shared ReadOnly Property forms_general_formNuevo_nuevo() As String
        Get
            Return ResourceManager.GetString("forms_general_formNuevo_nuevo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Accesos Por Tercero.
    '''</summary>
    Friend Shared ReadOnly Property forms_gen_accesosSamm() As String
        Get
            Return ResourceManager.GetString("forms_gen_accesosSamm", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Control de Auditoria.
    '''</summary>
    Friend Shared ReadOnly Property forms_gen_auditoria() As String
        Get
            Return ResourceManager.GetString("forms_gen_auditoria", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Bodega.
    '''</summary>
    Friend Shared ReadOnly Property forms_gen_bodega() As String
        Get
            Return ResourceManager.GetString("forms_gen_bodega", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Configuración.
    '''</summary>
    Friend Shared ReadOnly Property forms_gen_config() As String
        Get
            Return ResourceManager.GetString("forms_gen_config", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Días Festivo.
    '''</summary>
    Friend Shared ReadOnly Property forms_gen_diaFestivo() As String
        Get
            Return ResourceManager.GetString("forms_gen_diaFestivo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Empresa.
    '''</summary>
    Friend Shared ReadOnly Property forms_gen_empresa() As String
        Get
            Return ResourceManager.GetString("forms_gen_empresa", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Configuración Envió de Correo.
    '''</summary>
    Friend Shared ReadOnly Property forms_gen_envioCorreo() As String
        Get
            Return ResourceManager.GetString("forms_gen_envioCorreo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Familia.
    '''</summary>
    Friend Shared ReadOnly Property forms_gen_familia() As String
        Get
            Return ResourceManager.GetString("forms_gen_familia", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Impuesto.
    '''</summary>
    Friend Shared ReadOnly Property forms_gen_impuesto() As String
        Get
            Return ResourceManager.GetString("forms_gen_impuesto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Moneda.
    '''</summary>
    Friend Shared ReadOnly Property forms_gen_moneda() As String
        Get
            Return ResourceManager.GetString("forms_gen_moneda", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a PresupuestoEmpresa.
    '''</summary>
    Friend Shared ReadOnly Property forms_gen_presupuestoEmpresa() As String
        Get
            Return ResourceManager.GetString("forms_gen_presupuestoEmpresa", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Registro Envio.
    '''</summary>
    Friend Shared ReadOnly Property forms_gen_registroEnvio() As String
        Get
            Return ResourceManager.GetString("forms_gen_registroEnvio", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Archivo Digital.
    '''</summary>
    Friend Shared ReadOnly Property forms_gen_tipoArchivo() As String
        Get
            Return ResourceManager.GetString("forms_gen_tipoArchivo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Tipo de Servicio.
    '''</summary>
    Friend Shared ReadOnly Property forms_gen_tipoServicio() As String
        Get
            Return ResourceManager.GetString("forms_gen_tipoServicio", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Unidad.
    '''</summary>
    Friend Shared ReadOnly Property forms_gen_unidad() As String
        Get
            Return ResourceManager.GetString("forms_gen_unidad", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Zona.
    '''</summary>
    Friend Shared ReadOnly Property forms_gen_zona() As String
        Get
            Return ResourceManager.GetString("forms_gen_zona", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle de Ayuda.
    '''</summary>
    Friend Shared ReadOnly Property forms_gui_ayuda() As String
        Get
            Return ResourceManager.GetString("forms_gui_ayuda", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Bloques de Home.
    '''</summary>
    Friend Shared ReadOnly Property forms_gui_bloqueHome() As String
        Get
            Return ResourceManager.GetString("forms_gui_bloqueHome", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Campo de Texto.
    '''</summary>
    Friend Shared ReadOnly Property forms_gui_campoTexto() As String
        Get
            Return ResourceManager.GetString("forms_gui_campoTexto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Campos del Bloque de Home.
    '''</summary>
    Friend Shared ReadOnly Property forms_gui_detalleBloqueHome() As String
        Get
            Return ResourceManager.GetString("forms_gui_detalleBloqueHome", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Funcionalidad del Sistema.
    '''</summary>
    Friend Shared ReadOnly Property forms_gui_funcionalidad() As String
        Get
            Return ResourceManager.GetString("forms_gui_funcionalidad", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Texto por Defecto.
    '''</summary>
    Friend Shared ReadOnly Property forms_gui_textoDefecto() As String
        Get
            Return ResourceManager.GetString("forms_gui_textoDefecto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tipo Funcionalidad.
    '''</summary>
    Friend Shared ReadOnly Property forms_gui_tipoFuncionalidad() As String
        Get
            Return ResourceManager.GetString("forms_gui_tipoFuncionalidad", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Licencia.
    '''</summary>
    Friend Shared ReadOnly Property forms_lic_licencia() As String
        Get
            Return ResourceManager.GetString("forms_lic_licencia", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Parámetros de la Licencia.
    '''</summary>
    Friend Shared ReadOnly Property forms_lic_parametro() As String
        Get
            Return ResourceManager.GetString("forms_lic_parametro", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Asistente de Compras.
    '''</summary>
    Friend Shared ReadOnly Property forms_mvc_asistenteCompras() As String
        Get
            Return ResourceManager.GetString("forms_mvc_asistenteCompras", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Maestros.
    '''</summary>
    Friend Shared ReadOnly Property forms_mvc_maestros() As String
        Get
            Return ResourceManager.GetString("forms_mvc_maestros", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Sincronizador.
    '''</summary>
    Friend Shared ReadOnly Property forms_mvc_sincronizador() As String
        Get
            Return ResourceManager.GetString("forms_mvc_sincronizador", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Solucion Movil.
    '''</summary>
    Friend Shared ReadOnly Property forms_mvc_titulo() As String
        Get
            Return ResourceManager.GetString("forms_mvc_titulo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Calendario.
    '''</summary>
    Friend Shared ReadOnly Property forms_ort_calendario() As String
        Get
            Return ResourceManager.GetString("forms_ort_calendario", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Departamento de Solicitud.
    '''</summary>
    Friend Shared ReadOnly Property forms_ort_departamentoSolicitud() As String
        Get
            Return ResourceManager.GetString("forms_ort_departamentoSolicitud", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Motivo de Cancelación.
    '''</summary>
    Friend Shared ReadOnly Property forms_ort_motivoCancelacion() As String
        Get
            Return ResourceManager.GetString("forms_ort_motivoCancelacion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a No Disponibilidad.
    '''</summary>
    Friend Shared ReadOnly Property forms_ort_noDisponibilidad() As String
        Get
            Return ResourceManager.GetString("forms_ort_noDisponibilidad", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Programación.
    '''</summary>
    Friend Shared ReadOnly Property forms_ort_programacion() As String
        Get
            Return ResourceManager.GetString("forms_ort_programacion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Reporte Técnico.
    '''</summary>
    Friend Shared ReadOnly Property forms_ort_reporteTecnico() As String
        Get
            Return ResourceManager.GetString("forms_ort_reporteTecnico", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Reporte de Falla.
    '''</summary>
    Friend Shared ReadOnly Property forms_ort_reporteTecnico_falla() As String
        Get
            Return ResourceManager.GetString("forms_ort_reporteTecnico_falla", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tipo de Programación.
    '''</summary>
    Friend Shared ReadOnly Property forms_ort_tipoProgramacion() As String
        Get
            Return ResourceManager.GetString("forms_ort_tipoProgramacion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Vale.
    '''</summary>
    Friend Shared ReadOnly Property forms_ort_vale() As String
        Get
            Return ResourceManager.GetString("forms_ort_vale", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Campo del Reporte.
    '''</summary>
    Friend Shared ReadOnly Property forms_rep_campoReporte() As String
        Get
            Return ResourceManager.GetString("forms_rep_campoReporte", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Categoria.
    '''</summary>
    Friend Shared ReadOnly Property forms_rep_categoria() As String
        Get
            Return ResourceManager.GetString("forms_rep_categoria", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Indicador.
    '''</summary>
    Friend Shared ReadOnly Property forms_rep_indicador() As String
        Get
            Return ResourceManager.GetString("forms_rep_indicador", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Opcion del Reporte.
    '''</summary>
    Friend Shared ReadOnly Property forms_rep_opcionReporte() As String
        Get
            Return ResourceManager.GetString("forms_rep_opcionReporte", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Origen de Dato.
    '''</summary>
    Friend Shared ReadOnly Property forms_rep_origenDato() As String
        Get
            Return ResourceManager.GetString("forms_rep_origenDato", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Reporte.
    '''</summary>
    Friend Shared ReadOnly Property forms_rep_reporte() As String
        Get
            Return ResourceManager.GetString("forms_rep_reporte", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Categoria de Reporte.
    '''</summary>
    Friend Shared ReadOnly Property forms_rep_reporte_categoria() As String
        Get
            Return ResourceManager.GetString("forms_rep_reporte_categoria", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tipo de Campo de Reporte.
    '''</summary>
    Friend Shared ReadOnly Property forms_rep_tipoCampoReporte() As String
        Get
            Return ResourceManager.GetString("forms_rep_tipoCampoReporte", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Llaves.
    '''</summary>
    Friend Shared ReadOnly Property forms_sadmin_keys() As String
        Get
            Return ResourceManager.GetString("forms_sadmin_keys", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Cargo.
    '''</summary>
    Friend Shared ReadOnly Property forms_seg_cargo() As String
        Get
            Return ResourceManager.GetString("forms_seg_cargo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Envío de Correos por Cargo.
    '''</summary>
    Friend Shared ReadOnly Property forms_seg_cargo_envioCorreo() As String
        Get
            Return ResourceManager.GetString("forms_seg_cargo_envioCorreo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Grupo.
    '''</summary>
    Friend Shared ReadOnly Property forms_seg_grupo() As String
        Get
            Return ResourceManager.GetString("forms_seg_grupo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Perfil.
    '''</summary>
    Friend Shared ReadOnly Property forms_seg_perfil() As String
        Get
            Return ResourceManager.GetString("forms_seg_perfil", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Relación Perfil - Bloque Home.
    '''</summary>
    Friend Shared ReadOnly Property forms_seg_perfil_bloqueHome() As String
        Get
            Return ResourceManager.GetString("forms_seg_perfil_bloqueHome", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Relación Perfil - Funcionalidad.
    '''</summary>
    Friend Shared ReadOnly Property forms_seg_perfil_funcionalidad() As String
        Get
            Return ResourceManager.GetString("forms_seg_perfil_funcionalidad", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Seguridad de Sesión.
    '''</summary>
    Friend Shared ReadOnly Property forms_seg_sesion() As String
        Get
            Return ResourceManager.GetString("forms_seg_sesion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Usuarios.
    '''</summary>
    Friend Shared ReadOnly Property forms_seg_usuario() As String
        Get
            Return ResourceManager.GetString("forms_seg_usuario", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Asignación de Catálogos al Usuario.
    '''</summary>
    Friend Shared ReadOnly Property forms_seg_usuario_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("forms_seg_usuario_catalogo_equipo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Campos.
    '''</summary>
    Friend Shared ReadOnly Property forms_syn_campo() As String
        Get
            Return ResourceManager.GetString("forms_syn_campo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Estados.
    '''</summary>
    Friend Shared ReadOnly Property forms_syn_estado() As String
        Get
            Return ResourceManager.GetString("forms_syn_estado", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Punto Medición.
    '''</summary>
    Friend Shared ReadOnly Property forms_syn_punto() As String
        Get
            Return ResourceManager.GetString("forms_syn_punto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Sistemas.
    '''</summary>
    Friend Shared ReadOnly Property forms_syn_sistema() As String
        Get
            Return ResourceManager.GetString("forms_syn_sistema", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Nivel Tax.
    '''</summary>
    Friend Shared ReadOnly Property forms_tax_nivelTax() As String
        Get
            Return ResourceManager.GetString("forms_tax_nivelTax", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Cargo de Contacto.
    '''</summary>
    Friend Shared ReadOnly Property forms_ter_cargoContacto() As String
        Get
            Return ResourceManager.GetString("forms_ter_cargoContacto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Contacto.
    '''</summary>
    Friend Shared ReadOnly Property forms_ter_contacto() As String
        Get
            Return ResourceManager.GetString("forms_ter_contacto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Contacto por Sucursal.
    '''</summary>
    Friend Shared ReadOnly Property forms_ter_contacto_sucursal() As String
        Get
            Return ResourceManager.GetString("forms_ter_contacto_sucursal", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Estado del Tercero.
    '''</summary>
    Friend Shared ReadOnly Property forms_ter_estadoTercero() As String
        Get
            Return ResourceManager.GetString("forms_ter_estadoTercero", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Naturaleza del Tercero.
    '''</summary>
    Friend Shared ReadOnly Property forms_ter_naturalezaTercero() As String
        Get
            Return ResourceManager.GetString("forms_ter_naturalezaTercero", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Sector.
    '''</summary>
    Friend Shared ReadOnly Property forms_ter_sector() As String
        Get
            Return ResourceManager.GetString("forms_ter_sector", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Sucursal del Tercero.
    '''</summary>
    Friend Shared ReadOnly Property forms_ter_sucursal() As String
        Get
            Return ResourceManager.GetString("forms_ter_sucursal", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Sucursal Usuario.
    '''</summary>
    Friend Shared ReadOnly Property forms_ter_sucursal_usuario() As String
        Get
            Return ResourceManager.GetString("forms_ter_sucursal_usuario", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Detalle Tercero.
    '''</summary>
    Friend Shared ReadOnly Property forms_ter_tercero() As String
        Get
            Return ResourceManager.GetString("forms_ter_tercero", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tercero - Usuario.
    '''</summary>
    Friend Shared ReadOnly Property forms_ter_tercero_usuario() As String
        Get
            Return ResourceManager.GetString("forms_ter_tercero_usuario", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Indicadores.
    '''</summary>
    Friend Shared ReadOnly Property paginaPbi() As String
        Get
            Return ResourceManager.GetString("paginaPbi", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Ubicacion de Tecnicos.
    '''</summary>
    Friend Shared ReadOnly Property ubicacionTecnicos() As String
        Get
            Return ResourceManager.GetString("ubicacionTecnicos", resourceCulture)
        End Get
    End Property

    ''' <summary>
    '''   Busca una cadena traducida similar a Opción.
    ''' </summary>
    Friend Shared ReadOnly Property forms_doc_opcion As String
        Get
            Return ResourceManager.GetString("forms_doc_opcion", resourceCulture)
        End Get
    End Property
End Class
End Namespace
