'''<summary>
'''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
'''</summary>
Partial Public Class res_metadata

    Public Shared ReadOnly Property doc_documentocomentario_recordar1() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_recordar1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_responder() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_responder", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_respuesta() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_respuesta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_si() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_si", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadoTipo_tiempoEjecucion() As String
        Get
            Return ResourceManager.GetString("doc_estadoTipo_tiempoEjecucion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_afectaindicador() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_afectaindicador", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_afectainventario() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_afectainventario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_color() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_color", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_descripcion() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_descripcion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_editadocumento() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_editadocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_estadotipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_estadotipodocumento_codigo() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_estadotipodocumento_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadoTipoDocumento_estadoTipoDocumento_origen() As String
        Get
            Return ResourceManager.GetString("doc_estadoTipoDocumento_estadoTipoDocumento_origen", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadoTipoDocumento_estadoTipoDocumento_resultado() As String
        Get
            Return ResourceManager.GetString("doc_estadoTipoDocumento_estadoTipoDocumento_resultado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_id_tipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_id_tipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_motivosobligatorio() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_motivosobligatorio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_observacionesobligatorio() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_observacionesobligatorio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_orden() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_orden", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_perfil_estadotipodocumento_perfil() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_perfil_estadotipodocumento_perfil", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_perfil_id_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_perfil_id_estadotipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_perfil_id_perfil() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_perfil_id_perfil", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_puederegresar() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_puederegresar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_subtipodocumento_estadotipodocumento_subtipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_subtipodocumento_estadotipodocumento_subtipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_subtipodocumento_id_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_subtipodocumento_id_estadotipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estadotipodocumento_subtipodocumento_id_subtipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_subtipodocumento_id_subtipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_domingofin_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_domingofin_hh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_domingoini_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_domingoini_hh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_estrategiaprioridad() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_estrategiaprioridad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_estrategiaprioridad_codigo() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_estrategiaprioridad_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_festivofin_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_festivofin_hh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_festivoini_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_festivoini_hh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_juevesfin_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_juevesfin_hh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_juevesini_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_juevesini_hh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_lunesfin_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_lunesfin_hh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_lunesini_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_lunesini_hh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_martesfin_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_martesfin_hh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_martesini_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_martesini_hh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_miercolesfin_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_miercolesfin_hh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_miercolesini_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_miercolesini_hh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_sabadofin_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_sabadofin_hh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_sabadoini_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_sabadoini_hh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_viernesfin_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_viernesfin_hh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_estrategiaprioridad_viernesini_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_viernesini_hh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_evaluacion_activa() As String
        Get
            Return ResourceManager.GetString("doc_evaluacion_activa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_evaluacion_evaluacion() As String
        Get
            Return ResourceManager.GetString("doc_evaluacion_evaluacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_evaluacion_evaluacion_codigo() As String
        Get
            Return ResourceManager.GetString("doc_evaluacion_evaluacion_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_evaluacion_id_subtipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_evaluacion_id_subtipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_flujodocumento_flujodocumento() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_flujodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_flujodocumento_flujodocumento_codigo() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_flujodocumento_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_flujodocumento_id_estadotipodocumento_origen() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_id_estadotipodocumento_origen", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_flujodocumento_id_estadotipodocumento_resultado() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_id_estadotipodocumento_resultado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_flujodocumento_id_subtipodocumento_destino() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_id_subtipodocumento_destino", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_flujodocumento_id_subtipodocumento_origen() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_id_subtipodocumento_origen", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_flujodocumento_replicaratributos() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_replicaratributos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_flujodocumento_replicarcomentario() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_replicarcomentario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_flujodocumento_replicaritems() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_replicaritems", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_flujodocumento_replicaritemsactividades() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_replicaritemsactividades", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_flujodocumento_restrictivo() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_restrictivo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_formapago_formapago() As String
        Get
            Return ResourceManager.GetString("doc_formapago_formapago", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_formapago_formapago_codigo() As String
        Get
            Return ResourceManager.GetString("doc_formapago_formapago_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_formapago_formapago_diasPago() As String
        Get
            Return ResourceManager.GetString("doc_formapago_formapago_diasPago", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_formaPago_formaPago_text() As String
        Get
            Return ResourceManager.GetString("doc_formaPago_formaPago_text", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_incoterm_incoterm() As String
        Get
            Return ResourceManager.GetString("doc_incoterm_incoterm", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_incoterm_incoterm_codigo() As String
        Get
            Return ResourceManager.GetString("doc_incoterm_incoterm_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_afectoinventario() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_afectoinventario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_cantidadejecutado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_cantidadejecutado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_cantidadplaneado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_cantidadplaneado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_costear() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_costear", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_costoejecutado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_costoejecutado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_costoplaneado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_costoplaneado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_detalle() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_detalle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_doc_itemdocumento_padre() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_doc_itemdocumento_padre", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_dtoejecutado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_dtoejecutado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_dtoplaneado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_dtoplaneado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_esurgente() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_esurgente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_horasfestivas() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_horasfestivas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_horasgarantia() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_horasgarantia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_horasnocturnas() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_horasnocturnas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_horasordinales() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_horasordinales", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_id_bodega() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_id_bodega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_id_catalogo() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_id_catalogo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_id_centrocosto() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_id_centrocosto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_id_documento() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_id_documento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_id_incoterm() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_id_incoterm", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_id_itemdocumento() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_id_itemdocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_id_itemdocumento_superior() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_id_itemdocumento_superior", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_itemdocumento() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_itemdocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_itemdocumento_codigo() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_itemdocumento_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemDocumento_itemDocumento_superior() As String
        Get
            Return ResourceManager.GetString("doc_itemDocumento_itemDocumento_superior", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_ivaejecutado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_ivaejecutado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_ivaplaneado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_ivaplaneado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_porcdto() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_porcdto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_porcentajecliente() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_porcentajecliente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_porcentajedistribuidor() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_porcentajedistribuidor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_porcentajefabricante() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_porcentajefabricante", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_porciva() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_porciva", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_subtotalejecutado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_subtotalejecutado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_subtotalplaneado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_subtotalplaneado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_totalejecutado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_totalejecutado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_totalplaneado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_totalplaneado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_valorunitarioejecutado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_valorunitarioejecutado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_valorunitarioplaneado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_valorunitarioplaneado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_itemdocumento_vencimientogarantia_ff() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_vencimientogarantia_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_mediosolicitud_mediosolicitud() As String
        Get
            Return ResourceManager.GetString("doc_mediosolicitud_mediosolicitud", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_mediosolicitud_mediosolicitud_codigo() As String
        Get
            Return ResourceManager.GetString("doc_mediosolicitud_mediosolicitud_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_motivoestado_id_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_motivoestado_id_estadotipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_motivoestado_motivoestado() As String
        Get
            Return ResourceManager.GetString("doc_motivoestado_motivoestado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_motivoestado_motivoestado_codigo() As String
        Get
            Return ResourceManager.GetString("doc_motivoestado_motivoestado_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_opcioncondicion_id_condicion() As String
        Get
            Return ResourceManager.GetString("doc_opcioncondicion_id_condicion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_opcioncondicion_opcioncondicion() As String
        Get
            Return ResourceManager.GetString("doc_opcioncondicion_opcioncondicion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_opcioncondicion_opcioncondicion_codigo() As String
        Get
            Return ResourceManager.GetString("doc_opcioncondicion_opcioncondicion_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_opcionrespuesta_activa() As String
        Get
            Return ResourceManager.GetString("doc_opcionrespuesta_activa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_opcionrespuesta_id_pregunta() As String
        Get
            Return ResourceManager.GetString("doc_opcionrespuesta_id_pregunta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_opcionrespuesta_opcionrespuesta() As String
        Get
            Return ResourceManager.GetString("doc_opcionrespuesta_opcionrespuesta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_opcionrespuesta_opcionrespuesta_codigo() As String
        Get
            Return ResourceManager.GetString("doc_opcionrespuesta_opcionrespuesta_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_opcionrespuesta_orden() As String
        Get
            Return ResourceManager.GetString("doc_opcionrespuesta_orden", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_opcionrespuesta_valor() As String
        Get
            Return ResourceManager.GetString("doc_opcionrespuesta_valor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_pendientedocumento_cantidad() As String
        Get
            Return ResourceManager.GetString("doc_pendientedocumento_cantidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_pendientedocumento_id_catalogo() As String
        Get
            Return ResourceManager.GetString("doc_pendientedocumento_id_catalogo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_pendientedocumento_id_documento() As String
        Get
            Return ResourceManager.GetString("doc_pendientedocumento_id_documento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_pendientedocumento_id_reportetecnico() As String
        Get
            Return ResourceManager.GetString("doc_pendientedocumento_id_reportetecnico", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_pendientedocumento_id_tipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_pendientedocumento_id_tipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_pendientedocumento_id_tipopendiente() As String
        Get
            Return ResourceManager.GetString("doc_pendientedocumento_id_tipopendiente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_pendientedocumento_olvidar() As String
        Get
            Return ResourceManager.GetString("doc_pendientedocumento_olvidar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_pendientedocumento_pendientedocumento() As String
        Get
            Return ResourceManager.GetString("doc_pendientedocumento_pendientedocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_pendientedocumento_pendientedocumento_codigo() As String
        Get
            Return ResourceManager.GetString("doc_pendientedocumento_pendientedocumento_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_pregunta_activa() As String
        Get
            Return ResourceManager.GetString("doc_pregunta_activa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_pregunta_id_evaluacion() As String
        Get
            Return ResourceManager.GetString("doc_pregunta_id_evaluacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_pregunta_orden() As String
        Get
            Return ResourceManager.GetString("doc_pregunta_orden", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_pregunta_pregunta() As String
        Get
            Return ResourceManager.GetString("doc_pregunta_pregunta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_pregunta_pregunta_codigo() As String
        Get
            Return ResourceManager.GetString("doc_pregunta_pregunta_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_pregunta_valor() As String
        Get
            Return ResourceManager.GetString("doc_pregunta_valor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_prioridaddocumento_id_estrategiaprioridad() As String
        Get
            Return ResourceManager.GetString("doc_prioridaddocumento_id_estrategiaprioridad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_prioridaddocumento_id_tipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_prioridaddocumento_id_tipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_prioridaddocumento_prioridaddocumento() As String
        Get
            Return ResourceManager.GetString("doc_prioridaddocumento_prioridaddocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_prioridaddocumento_prioridaddocumento_codigo() As String
        Get
            Return ResourceManager.GetString("doc_prioridaddocumento_prioridaddocumento_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_prioridaddocumento_tiemporespuesta() As String
        Get
            Return ResourceManager.GetString("doc_prioridaddocumento_tiemporespuesta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_reporte_tecnico_grupo() As String
        Get
            Return ResourceManager.GetString("doc_reporte_tecnico_grupo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_soporteitemdocumento_costo() As String
        Get
            Return ResourceManager.GetString("doc_soporteitemdocumento_costo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_soporteitemdocumento_duracionejecutada() As String
        Get
            Return ResourceManager.GetString("doc_soporteitemdocumento_duracionejecutada", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_soporteitemdocumento_duracionplaneada() As String
        Get
            Return ResourceManager.GetString("doc_soporteitemdocumento_duracionplaneada", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_soporteitemdocumento_horasfestivas() As String
        Get
            Return ResourceManager.GetString("doc_soporteitemdocumento_horasfestivas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_soporteitemdocumento_horasnocturnas() As String
        Get
            Return ResourceManager.GetString("doc_soporteitemdocumento_horasnocturnas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_soporteitemdocumento_horasordinales() As String
        Get
            Return ResourceManager.GetString("doc_soporteitemdocumento_horasordinales", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_soporteitemdocumento_id_cargo() As String
        Get
            Return ResourceManager.GetString("doc_soporteitemdocumento_id_cargo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_soporteitemdocumento_id_itemdocumento() As String
        Get
            Return ResourceManager.GetString("doc_soporteitemdocumento_id_itemdocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_soporteitemdocumento_periodo() As String
        Get
            Return ResourceManager.GetString("doc_soporteitemdocumento_periodo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_soporteitemdocumento_soporteitemdocumento() As String
        Get
            Return ResourceManager.GetString("doc_soporteitemdocumento_soporteitemdocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_soporteitemdocumento_soporteitemdocumento_codigo() As String
        Get
            Return ResourceManager.GetString("doc_soporteitemdocumento_soporteitemdocumento_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_soporteitemdocumento_valor() As String
        Get
            Return ResourceManager.GetString("doc_soporteitemdocumento_valor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_ALQsindetalles() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_ALQsindetalles", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_atributo_id_atributo() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_atributo_id_atributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_atributo_id_subtipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_atributo_id_subtipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_atributo_orden() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_atributo_orden", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_atributo_subtipodocumento_atributo() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_atributo_subtipodocumento_atributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_atributo_subtipodocumento_atributo_codigo() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_atributo_subtipodocumento_atributo_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipoDocumento_bloquearDespacho() As String
        Get
            Return ResourceManager.GetString("doc_subtipoDocumento_bloquearDespacho", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_cantidadAuxiliar() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_cantidadAuxiliar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_cargar_centrocosto() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_cargar_centrocosto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_cargar_incoterm() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_cargar_incoterm", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_cargar_solicitante() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_cargar_solicitante", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipoDocumento_cerrarSol() As String
        Get
            Return ResourceManager.GetString("doc_subtipoDocumento_cerrarSol", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_consecutivo() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_consecutivo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_cotizacionSinRep() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_cotizacionSinRep", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipoDocumento_ejecDevolucion() As String
        Get
            Return ResourceManager.GetString("doc_subtipoDocumento_ejecDevolucion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_errorTarifas() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_errorTarifas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_id_tipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_id_tipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipoDocumento_mostrarPendiente() As String
        Get
            Return ResourceManager.GetString("doc_subtipoDocumento_mostrarPendiente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipoDocumento_ot() As String
        Get
            Return ResourceManager.GetString("doc_subtipoDocumento_ot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_prefijo() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_prefijo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_programarplaneadas() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_programarplaneadas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_subtipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_subtipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_subtipodocumento_codigo() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_subtipodocumento_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipoDocumento_subtipoDocumento_destino() As String
        Get
            Return ResourceManager.GetString("doc_subtipoDocumento_subtipoDocumento_destino", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipoDocumento_subtipoDocumento_origen() As String
        Get
            Return ResourceManager.GetString("doc_subtipoDocumento_subtipoDocumento_origen", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_subtipodocumentos() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_subtipodocumentos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_subtipodocumentosOTs() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_subtipodocumentosOTs", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipoDocumento_tipoCobro() As String
        Get
            Return ResourceManager.GetString("doc_subtipoDocumento_tipoCobro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_subtipodocumento_urgente() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_urgente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_tarea_fechaplaneada_fh() As String
        Get
            Return ResourceManager.GetString("doc_tarea_fechaplaneada_fh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_tarea_id_cargo() As String
        Get
            Return ResourceManager.GetString("doc_tarea_id_cargo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_tarea_id_catalogo() As String
        Get
            Return ResourceManager.GetString("doc_tarea_id_catalogo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_tarea_id_documento() As String
        Get
            Return ResourceManager.GetString("doc_tarea_id_documento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_tarea_porcentajeavance() As String
        Get
            Return ResourceManager.GetString("doc_tarea_porcentajeavance", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_tarea_tarea() As String
        Get
            Return ResourceManager.GetString("doc_tarea_tarea", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_tarea_tarea_codigo() As String
        Get
            Return ResourceManager.GetString("doc_tarea_tarea_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_tipodocumento_essalida() As String
        Get
            Return ResourceManager.GetString("doc_tipodocumento_essalida", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_tipodocumento_esurgente() As String
        Get
            Return ResourceManager.GetString("doc_tipodocumento_esurgente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_tipodocumento_mostrarbodega() As String
        Get
            Return ResourceManager.GetString("doc_tipodocumento_mostrarbodega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_tipodocumento_mostrarcentrocosto() As String
        Get
            Return ResourceManager.GetString("doc_tipodocumento_mostrarcentrocosto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_tipodocumento_mostrarincoterm() As String
        Get
            Return ResourceManager.GetString("doc_tipodocumento_mostrarincoterm", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_tipodocumento_puedesermayor() As String
        Get
            Return ResourceManager.GetString("doc_tipodocumento_puedesermayor", resourceCulture)
        End Get
    End Property
End Class
