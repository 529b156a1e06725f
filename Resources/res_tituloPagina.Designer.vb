Option Strict On
Option Explicit On



'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Public Class res_tituloPagina

    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Friend Sub New()
        MyBase.New()
    End Sub

    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_tituloPagina", GetType(res_tituloPagina).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            resourceCulture = value
        End Set
    End Property

    Public Shared ReadOnly Property ayuda() As String
        Get
            Return ResourceManager.GetString("ayuda", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cambioestadoMasivoDocumentos() As String
        Get
            Return ResourceManager.GetString("cambioestadoMasivoDocumentos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cierreMasivoDocumentos() As String
        Get
            Return ResourceManager.GetString("cierreMasivoDocumentos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cierreMasivoOT() As String
        Get
            Return ResourceManager.GetString("cierreMasivoOT", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property firmarReporte() As String
        Get
            Return ResourceManager.GetString("firmarReporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_alq_afiliar() As String
        Get
            Return ResourceManager.GetString("forms_alq_afiliar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_alq_afiliarEquipos() As String
        Get
            Return ResourceManager.GetString("forms_alq_afiliarEquipos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_alq_configuracion() As String
        Get
            Return ResourceManager.GetString("forms_alq_configuracion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_alq_despacho() As String
        Get
            Return ResourceManager.GetString("forms_alq_despacho", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_alq_despachoagil() As String
        Get
            Return ResourceManager.GetString("forms_alq_despachoagil", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_alq_detalletarifas() As String
        Get
            Return ResourceManager.GetString("forms_alq_detalletarifas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_alq_devolucion() As String
        Get
            Return ResourceManager.GetString("forms_alq_devolucion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_alq_devolverEquipos() As String
        Get
            Return ResourceManager.GetString("forms_alq_devolverEquipos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_alq_liquidacion() As String
        Get
            Return ResourceManager.GetString("forms_alq_liquidacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_alq_liquidacionmasiva() As String
        Get
            Return ResourceManager.GetString("forms_alq_liquidacionmasiva", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_alq_produccion() As String
        Get
            Return ResourceManager.GetString("forms_alq_produccion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_atributo() As String
        Get
            Return ResourceManager.GetString("forms_cat_atributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_catalogo() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_catalogo_actividad() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_actividad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_catalogo_bodega() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_bodega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_catalogo_equipo_atributo() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_equipo_atributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_catalogo_equipo_catalogo_tempario() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_equipo_catalogo_tempario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_catalogo_equipo_pruebaCheckList() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_equipo_pruebaCheckList", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_catalogo_listaPrecio() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_listaPrecio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_catalogo_otro() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_otro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_catalogo_producto() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_producto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_catalogo_repuesto() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_repuesto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_catalogo_tempario() As String
        Get
            Return ResourceManager.GetString("forms_cat_catalogo_tempario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_consultarPrecio() As String
        Get
            Return ResourceManager.GetString("forms_cat_consultarPrecio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_detalleRepuesto() As String
        Get
            Return ResourceManager.GetString("forms_cat_detalleRepuesto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_detalleTempario() As String
        Get
            Return ResourceManager.GetString("forms_cat_detalleTempario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_dimension() As String
        Get
            Return ResourceManager.GetString("forms_cat_dimension", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_listaPrecio() As String
        Get
            Return ResourceManager.GetString("forms_cat_listaPrecio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_marca() As String
        Get
            Return ResourceManager.GetString("forms_cat_marca", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_pruebaCheckList() As String
        Get
            Return ResourceManager.GetString("forms_cat_pruebaCheckList", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_pruebaCheckList_atributo() As String
        Get
            Return ResourceManager.GetString("forms_cat_pruebaCheckList_atributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_reemplazo() As String
        Get
            Return ResourceManager.GetString("forms_cat_reemplazo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_reemplazo_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("forms_cat_reemplazo_catalogo_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_seccionAtributo() As String
        Get
            Return ResourceManager.GetString("forms_cat_seccionAtributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_sistema() As String
        Get
            Return ResourceManager.GetString("forms_cat_sistema", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_sistema_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("forms_cat_sistema_catalogo_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_soporteActividad() As String
        Get
            Return ResourceManager.GetString("forms_cat_soporteActividad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_subtipoCatalogo() As String
        Get
            Return ResourceManager.GetString("forms_cat_subtipoCatalogo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_supercedido() As String
        Get
            Return ResourceManager.GetString("forms_cat_supercedido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_tarifa() As String
        Get
            Return ResourceManager.GetString("forms_cat_tarifa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_tarifaRango() As String
        Get
            Return ResourceManager.GetString("forms_cat_tarifaRango", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_tipoCatalogo() As String
        Get
            Return ResourceManager.GetString("forms_cat_tipoCatalogo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_tipoCatalogo_listaPrecio() As String
        Get
            Return ResourceManager.GetString("forms_cat_tipoCatalogo_listaPrecio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_tipoReemplazo() As String
        Get
            Return ResourceManager.GetString("forms_cat_tipoReemplazo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_usoSeccionAtributo() As String
        Get
            Return ResourceManager.GetString("forms_cat_usoSeccionAtributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_versionEquipo() As String
        Get
            Return ResourceManager.GetString("forms_cat_versionEquipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cat_versionEquipo_detalleTempario() As String
        Get
            Return ResourceManager.GetString("forms_cat_versionEquipo_detalleTempario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cnt_contrato() As String
        Get
            Return ResourceManager.GetString("forms_cnt_contrato", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cnt_contrato_catalogo() As String
        Get
            Return ResourceManager.GetString("forms_cnt_contrato_catalogo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cnt_contrato_sucursal() As String
        Get
            Return ResourceManager.GetString("forms_cnt_contrato_sucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cnt_contrato_tipoServicio() As String
        Get
            Return ResourceManager.GetString("forms_cnt_contrato_tipoServicio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cnt_contrato_zona() As String
        Get
            Return ResourceManager.GetString("forms_cnt_contrato_zona", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cnt_contratoDetalleVisita() As String
        Get
            Return ResourceManager.GetString("forms_cnt_contratoDetalleVisita", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cnt_contratoEquipo() As String
        Get
            Return ResourceManager.GetString("forms_cnt_contratoEquipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cnt_corrimientoVisitaFija() As String
        Get
            Return ResourceManager.GetString("forms_cnt_corrimientoVisitaFija", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cnt_cronogramaMantenimiento() As String
        Get
            Return ResourceManager.GetString("forms_cnt_cronogramaMantenimiento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cnt_pagosContrato() As String
        Get
            Return ResourceManager.GetString("forms_cnt_pagosContrato", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cnt_periodoContrato() As String
        Get
            Return ResourceManager.GetString("forms_cnt_periodoContrato", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cnt_tiempoRespuesta() As String
        Get
            Return ResourceManager.GetString("forms_cnt_tiempoRespuesta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cnt_tipoContrato() As String
        Get
            Return ResourceManager.GetString("forms_cnt_tipoContrato", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cnt_visitaFija() As String
        Get
            Return ResourceManager.GetString("forms_cnt_visitaFija", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cnt_visitaFija_catalogo() As String
        Get
            Return ResourceManager.GetString("forms_cnt_visitaFija_catalogo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_cnt_visitConsulta() As String
        Get
            Return ResourceManager.GetString("forms_cnt_visitConsulta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_com_comision() As String
        Get
            Return ResourceManager.GetString("forms_com_comision", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_dis_estadoEvento() As String
        Get
            Return ResourceManager.GetString("forms_dis_estadoEvento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_dis_evento() As String
        Get
            Return ResourceManager.GetString("forms_dis_evento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_dis_evento_catalogo() As String
        Get
            Return ResourceManager.GetString("forms_dis_evento_catalogo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_dis_metodoDeteccion() As String
        Get
            Return ResourceManager.GetString("forms_dis_metodoDeteccion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_dis_motivoEvento() As String
        Get
            Return ResourceManager.GetString("forms_dis_motivoEvento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_dis_obra() As String
        Get
            Return ResourceManager.GetString("forms_dis_obra", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_dis_obra_catalogo() As String
        Get
            Return ResourceManager.GetString("forms_dis_obra_catalogo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_dis_obra_equipo() As String
        Get
            Return ResourceManager.GetString("forms_dis_obra_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_centroCosto() As String
        Get
            Return ResourceManager.GetString("forms_doc_centroCosto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_condicion() As String
        Get
            Return ResourceManager.GetString("forms_doc_condicion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_consecutivos() As String
        Get
            Return ResourceManager.GetString("forms_doc_consecutivos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_costeo() As String
        Get
            Return ResourceManager.GetString("forms_doc_costeo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_alquiler() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_alquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_catalogo_tempario() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_catalogo_tempario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_contacto() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_contacto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_cotizacion() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_cotizacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_cotizacion_condicion() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_cotizacion_condicion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_entrada() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_entrada", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_estadoTipoDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_estadoTipoDocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_evaluacion() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_evaluacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_gasto() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_gasto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_opcionRespuesta() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_opcionRespuesta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_ordenCompra() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_ordenCompra", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_ot() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_ot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_ot_centroCosto() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_ot_centroCosto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_ot_pruebaCheckList() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_ot_pruebaCheckList", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_requisicion() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_requisicion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_salida() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_salida", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_solicitud() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_solicitud", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documento_traslado() As String
        Get
            Return ResourceManager.GetString("forms_doc_documento_traslado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documentoAtributo() As String
        Get
            Return ResourceManager.GetString("forms_doc_documentoAtributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_documentoComentario() As String
        Get
            Return ResourceManager.GetString("forms_doc_documentoComentario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_estadoTipoDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_estadoTipoDocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_estadoTipoDocumento_subtipoDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_estadoTipoDocumento_subtipoDocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_estrategiaPrioridad() As String
        Get
            Return ResourceManager.GetString("forms_doc_estrategiaPrioridad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_evaluacion() As String
        Get
            Return ResourceManager.GetString("forms_doc_evaluacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_flujoDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_flujoDocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_formaPago() As String
        Get
            Return ResourceManager.GetString("forms_doc_formaPago", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_incentivos() As String
        Get
            Return ResourceManager.GetString("forms_doc_incentivos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_incoterm() As String
        Get
            Return ResourceManager.GetString("forms_doc_incoterm", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_itemDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_itemDocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_localizacion() As String
        Get
            Return ResourceManager.GetString("forms_doc_localizacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_localizaciones() As String
        Get
            Return ResourceManager.GetString("forms_doc_localizaciones", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_medioSolicitud() As String
        Get
            Return ResourceManager.GetString("forms_doc_medioSolicitud", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_motivoestado() As String
        Get
            Return ResourceManager.GetString("forms_doc_motivoestado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_opcionCondicion() As String
        Get
            Return ResourceManager.GetString("forms_doc_opcionCondicion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_opcionRespuesta() As String
        Get
            Return ResourceManager.GetString("forms_doc_opcionRespuesta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_pendienteDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_pendienteDocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_pregunta() As String
        Get
            Return ResourceManager.GetString("forms_doc_pregunta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_prioridadDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_prioridadDocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_quienpaga() As String
        Get
            Return ResourceManager.GetString("forms_doc_quienpaga", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_soporteItemDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_soporteItemDocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_subtipoDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_subtipoDocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_subtipoDocumento_atributo() As String
        Get
            Return ResourceManager.GetString("forms_doc_subtipoDocumento_atributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_tipoDocumento() As String
        Get
            Return ResourceManager.GetString("forms_doc_tipoDocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_doc_tipoPendiente() As String
        Get
            Return ResourceManager.GetString("forms_doc_tipoPendiente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_alquiler() As String
        Get
            Return ResourceManager.GetString("forms_equ_alquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_analisisFalla() As String
        Get
            Return ResourceManager.GetString("forms_equ_analisisFalla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_campana() As String
        Get
            Return ResourceManager.GetString("forms_equ_campana", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_campana_documento_OT() As String
        Get
            Return ResourceManager.GetString("forms_equ_campana_documento_OT", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_detalleAlquiler() As String
        Get
            Return ResourceManager.GetString("forms_equ_detalleAlquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_detallePagoAlquiler() As String
        Get
            Return ResourceManager.GetString("forms_equ_detallePagoAlquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_equipo() As String
        Get
            Return ResourceManager.GetString("forms_equ_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_equipoAtributo() As String
        Get
            Return ResourceManager.GetString("forms_equ_equipoAtributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_estadoEquipo() As String
        Get
            Return ResourceManager.GetString("forms_equ_estadoEquipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_estadoPrestamo() As String
        Get
            Return ResourceManager.GetString("forms_equ_estadoPrestamo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_falla() As String
        Get
            Return ResourceManager.GetString("forms_equ_falla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_falla_causa() As String
        Get
            Return ResourceManager.GetString("forms_equ_falla_causa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_familia_falla() As String
        Get
            Return ResourceManager.GetString("forms_equ_familia_falla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_hojavida() As String
        Get
            Return ResourceManager.GetString("forms_equ_hojavida", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_horometro() As String
        Get
            Return ResourceManager.GetString("forms_equ_horometro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_opcionAtributo() As String
        Get
            Return ResourceManager.GetString("forms_equ_opcionAtributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_overhall() As String
        Get
            Return ResourceManager.GetString("forms_equ_overhall", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_pagoAlquiler() As String
        Get
            Return ResourceManager.GetString("forms_equ_pagoAlquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_prestamo() As String
        Get
            Return ResourceManager.GetString("forms_equ_prestamo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_prestamo_equipo() As String
        Get
            Return ResourceManager.GetString("forms_equ_prestamo_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_tipoAtributo() As String
        Get
            Return ResourceManager.GetString("forms_equ_tipoAtributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_tipoFalla() As String
        Get
            Return ResourceManager.GetString("forms_equ_tipoFalla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_equ_trazabilidad() As String
        Get
            Return ResourceManager.GetString("forms_equ_trazabilidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gas_detalleGasto() As String
        Get
            Return ResourceManager.GetString("forms_gas_detalleGasto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gas_documento_ot_detalleGasto() As String
        Get
            Return ResourceManager.GetString("forms_gas_documento_ot_detalleGasto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gas_gasto() As String
        Get
            Return ResourceManager.GetString("forms_gas_gasto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gas_registroGastos() As String
        Get
            Return ResourceManager.GetString("forms_gas_registroGastos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gas_tipoGasto() As String
        Get
            Return ResourceManager.GetString("forms_gas_tipoGasto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gen_accesosSamm() As String
        Get
            Return ResourceManager.GetString("forms_gen_accesosSamm", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gen_auditoria() As String
        Get
            Return ResourceManager.GetString("forms_gen_auditoria", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gen_bodega() As String
        Get
            Return ResourceManager.GetString("forms_gen_bodega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gen_config() As String
        Get
            Return ResourceManager.GetString("forms_gen_config", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gen_diaFestivo() As String
        Get
            Return ResourceManager.GetString("forms_gen_diaFestivo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gen_empresa() As String
        Get
            Return ResourceManager.GetString("forms_gen_empresa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gen_envioCorreo() As String
        Get
            Return ResourceManager.GetString("forms_gen_envioCorreo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gen_familia() As String
        Get
            Return ResourceManager.GetString("forms_gen_familia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gen_impuesto() As String
        Get
            Return ResourceManager.GetString("forms_gen_impuesto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gen_moneda() As String
        Get
            Return ResourceManager.GetString("forms_gen_moneda", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gen_presupuestoEmpresa() As String
        Get
            Return ResourceManager.GetString("forms_gen_presupuestoEmpresa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gen_registroEnvio() As String
        Get
            Return ResourceManager.GetString("forms_gen_registroEnvio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gen_tipoArchivo() As String
        Get
            Return ResourceManager.GetString("forms_gen_tipoArchivo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gen_tipoServicio() As String
        Get
            Return ResourceManager.GetString("forms_gen_tipoServicio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gen_unidad() As String
        Get
            Return ResourceManager.GetString("forms_gen_unidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gen_zona() As String
        Get
            Return ResourceManager.GetString("forms_gen_zona", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_general_cambiarclave() As String
        Get
            Return ResourceManager.GetString("forms_general_cambiarclave", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_general_enviarmail() As String
        Get
            Return ResourceManager.GetString("forms_general_enviarmail", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_general_formNuevo_archivos() As String
        Get
            Return ResourceManager.GetString("forms_general_formNuevo_archivos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_general_formNuevo_columnas() As String
        Get
            Return ResourceManager.GetString("forms_general_formNuevo_columnas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_general_formNuevo_importacion() As String
        Get
            Return ResourceManager.GetString("forms_general_formNuevo_importacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_general_formNuevo_impresion() As String
        Get
            Return ResourceManager.GetString("forms_general_formNuevo_impresion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_general_formNuevo_nuevo() As String
        Get
            Return ResourceManager.GetString("forms_general_formNuevo_nuevo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gui_ayuda() As String
        Get
            Return ResourceManager.GetString("forms_gui_ayuda", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gui_bloqueHome() As String
        Get
            Return ResourceManager.GetString("forms_gui_bloqueHome", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gui_campoTexto() As String
        Get
            Return ResourceManager.GetString("forms_gui_campoTexto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gui_detalleBloqueHome() As String
        Get
            Return ResourceManager.GetString("forms_gui_detalleBloqueHome", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gui_funcionalidad() As String
        Get
            Return ResourceManager.GetString("forms_gui_funcionalidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gui_textoDefecto() As String
        Get
            Return ResourceManager.GetString("forms_gui_textoDefecto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_gui_tipoFuncionalidad() As String
        Get
            Return ResourceManager.GetString("forms_gui_tipoFuncionalidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_lic_licencia() As String
        Get
            Return ResourceManager.GetString("forms_lic_licencia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_lic_parametro() As String
        Get
            Return ResourceManager.GetString("forms_lic_parametro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_mvc_asistenteCompras() As String
        Get
            Return ResourceManager.GetString("forms_mvc_asistenteCompras", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_mvc_maestros() As String
        Get
            Return ResourceManager.GetString("forms_mvc_maestros", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_mvc_sincronizador() As String
        Get
            Return ResourceManager.GetString("forms_mvc_sincronizador", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_mvc_titulo() As String
        Get
            Return ResourceManager.GetString("forms_mvc_titulo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ort_calendario() As String
        Get
            Return ResourceManager.GetString("forms_ort_calendario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ort_departamentoSolicitud() As String
        Get
            Return ResourceManager.GetString("forms_ort_departamentoSolicitud", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ort_motivoCancelacion() As String
        Get
            Return ResourceManager.GetString("forms_ort_motivoCancelacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ort_noDisponibilidad() As String
        Get
            Return ResourceManager.GetString("forms_ort_noDisponibilidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ort_programacion() As String
        Get
            Return ResourceManager.GetString("forms_ort_programacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ort_reporteTecnico() As String
        Get
            Return ResourceManager.GetString("forms_ort_reporteTecnico", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ort_reporteTecnico_falla() As String
        Get
            Return ResourceManager.GetString("forms_ort_reporteTecnico_falla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ort_tipoProgramacion() As String
        Get
            Return ResourceManager.GetString("forms_ort_tipoProgramacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ort_vale() As String
        Get
            Return ResourceManager.GetString("forms_ort_vale", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_rep_campoReporte() As String
        Get
            Return ResourceManager.GetString("forms_rep_campoReporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_rep_categoria() As String
        Get
            Return ResourceManager.GetString("forms_rep_categoria", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_rep_indicador() As String
        Get
            Return ResourceManager.GetString("forms_rep_indicador", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_rep_opcionReporte() As String
        Get
            Return ResourceManager.GetString("forms_rep_opcionReporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_rep_origenDato() As String
        Get
            Return ResourceManager.GetString("forms_rep_origenDato", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_rep_reporte() As String
        Get
            Return ResourceManager.GetString("forms_rep_reporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_rep_reporte_categoria() As String
        Get
            Return ResourceManager.GetString("forms_rep_reporte_categoria", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_rep_tipoCampoReporte() As String
        Get
            Return ResourceManager.GetString("forms_rep_tipoCampoReporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_sadmin_keys() As String
        Get
            Return ResourceManager.GetString("forms_sadmin_keys", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_seg_cargo() As String
        Get
            Return ResourceManager.GetString("forms_seg_cargo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_seg_cargo_envioCorreo() As String
        Get
            Return ResourceManager.GetString("forms_seg_cargo_envioCorreo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_seg_grupo() As String
        Get
            Return ResourceManager.GetString("forms_seg_grupo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_seg_perfil() As String
        Get
            Return ResourceManager.GetString("forms_seg_perfil", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_seg_perfil_bloqueHome() As String
        Get
            Return ResourceManager.GetString("forms_seg_perfil_bloqueHome", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_seg_perfil_funcionalidad() As String
        Get
            Return ResourceManager.GetString("forms_seg_perfil_funcionalidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_seg_sesion() As String
        Get
            Return ResourceManager.GetString("forms_seg_sesion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_seg_usuario() As String
        Get
            Return ResourceManager.GetString("forms_seg_usuario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_seg_usuario_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("forms_seg_usuario_catalogo_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_syn_campo() As String
        Get
            Return ResourceManager.GetString("forms_syn_campo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_syn_estado() As String
        Get
            Return ResourceManager.GetString("forms_syn_estado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_syn_punto() As String
        Get
            Return ResourceManager.GetString("forms_syn_punto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_syn_sistema() As String
        Get
            Return ResourceManager.GetString("forms_syn_sistema", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_tax_nivelTax() As String
        Get
            Return ResourceManager.GetString("forms_tax_nivelTax", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ter_cargoContacto() As String
        Get
            Return ResourceManager.GetString("forms_ter_cargoContacto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ter_contacto() As String
        Get
            Return ResourceManager.GetString("forms_ter_contacto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ter_contacto_sucursal() As String
        Get
            Return ResourceManager.GetString("forms_ter_contacto_sucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ter_estadoTercero() As String
        Get
            Return ResourceManager.GetString("forms_ter_estadoTercero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ter_naturalezaTercero() As String
        Get
            Return ResourceManager.GetString("forms_ter_naturalezaTercero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ter_sector() As String
        Get
            Return ResourceManager.GetString("forms_ter_sector", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ter_sucursal() As String
        Get
            Return ResourceManager.GetString("forms_ter_sucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ter_sucursal_usuario() As String
        Get
            Return ResourceManager.GetString("forms_ter_sucursal_usuario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ter_tercero() As String
        Get
            Return ResourceManager.GetString("forms_ter_tercero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property forms_ter_tercero_usuario() As String
        Get
            Return ResourceManager.GetString("forms_ter_tercero_usuario", resourceCulture)
        End Get
    End Property
End Class
