Namespace Resources
Partial Friend Class res_metadata
    
    Friend Shared ReadOnly Property doc_documento_ot_id_zona() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_id_zona", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_ot_motivoservicio() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_motivoservicio", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_ot_porcentajecliente() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_porcentajecliente", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_ot_porcentajedistribuidor() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_porcentajedistribuidor", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_ot_porcentajefabricante() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_porcentajefabricante", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_ot_pruebachecklist_documento_ot_pruebachecklist() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_pruebachecklist_documento_ot_pruebachecklist", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_ot_pruebachecklist_id_documento_ot() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_pruebachecklist_id_documento_ot", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_ot_pruebachecklist_id_pruebachecklist() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_pruebachecklist_id_pruebachecklist", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_ot_reclamacionfabrica() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_reclamacionfabrica", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_ot_recomendaciones() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_recomendaciones", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_ot_seguntempario() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_seguntempario", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_ot_telefono() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_telefono", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_ot_trabajos() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_trabajos", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_ot_usuario_asignado() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_usuario_asignado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_prefijo() As String
        Get
            Return ResourceManager.GetString("doc_documento_prefijo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_rentabilidad() As String
        Get
            Return ResourceManager.GetString("doc_documento_rentabilidad", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_requisicion_asunto() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_asunto", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_requisicion_direccionentrega() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_direccionentrega", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_requisicion_documento_alquiler() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_documento_alquiler", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_requisicion_documento_preliquidacion() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_documento_preliquidacion", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_requisicion_documento_requisicion() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_documento_requisicion", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_requisicion_id_sucursal() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_id_sucursal", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_requisicion_observaciones() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_observaciones", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_requisicion_solicitante() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_solicitante", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_requisicion_telefonoentrega() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_telefonoentrega", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_salida_asunto() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_asunto", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_salida_direccionentrega() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_direccionentrega", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_salida_documento_salida() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_documento_salida", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_salida_id_sucursal() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_id_sucursal", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_salida_id_tercero_transportador() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_id_tercero_transportador", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_salida_id_usuario_recibe() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_id_usuario_recibe", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_salida_observaciones() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_observaciones", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_salida_solicitante() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_solicitante", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_salida_telefonoentrega() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_telefonoentrega", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_solicitud_cargo() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_cargo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_solicitud_direccion() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_direccion", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_solicitud_documento_solicitud() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_documento_solicitud", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_solicitud_email() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_email", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_solicitud_fax() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_fax", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_solicitud_id_departamentosolicitud() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_id_departamentosolicitud", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_solicitud_id_equipo() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_id_equipo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_solicitud_id_mediosolicitud() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_id_mediosolicitud", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_solicitud_id_sucursal() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_id_sucursal", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_solicitud_id_zona() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_id_zona", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_solicitud_motivoservicio() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_motivoservicio", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_solicitud_solicitante() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_solicitante", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_solicitud_soluciontelefonica() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_soluciontelefonica", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_solicitud_telefono() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_telefono", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_subtotal() As String
        Get
            Return ResourceManager.GetString("doc_documento_subtotal", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_subtotalplaneado() As String
        Get
            Return ResourceManager.GetString("doc_documento_subtotalplaneado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_total() As String
        Get
            Return ResourceManager.GetString("doc_documento_total", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_totalplaneado() As String
        Get
            Return ResourceManager.GetString("doc_documento_totalplaneado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_traslado_documento_traslado() As String
        Get
            Return ResourceManager.GetString("doc_documento_traslado_documento_traslado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_traslado_id_bodega_destino() As String
        Get
            Return ResourceManager.GetString("doc_documento_traslado_id_bodega_destino", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_traslado_id_bodega_origen() As String
        Get
            Return ResourceManager.GetString("doc_documento_traslado_id_bodega_origen", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_documento_trm() As String
        Get
            Return ResourceManager.GetString("doc_documento_trm", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_afectaindicador() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_afectaindicador", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_afectainventario() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_afectainventario", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_color() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_color", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_descripcion() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_descripcion", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_editadocumento() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_editadocumento", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_estadotipodocumento", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_estadotipodocumento_codigo() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_estadotipodocumento_codigo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadoTipoDocumento_estadoTipoDocumento_origen() As String
        Get
            Return ResourceManager.GetString("doc_estadoTipoDocumento_estadoTipoDocumento_origen", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadoTipoDocumento_estadoTipoDocumento_resultado() As String
        Get
            Return ResourceManager.GetString("doc_estadoTipoDocumento_estadoTipoDocumento_resultado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_id_tipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_id_tipodocumento", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_motivosobligatorio() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_motivosobligatorio", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_observacionesobligatorio() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_observacionesobligatorio", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_orden() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_orden", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_perfil_estadotipodocumento_perfil() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_perfil_estadotipodocumento_perfil", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_perfil_id_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_perfil_id_estadotipodocumento", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_perfil_id_perfil() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_perfil_id_perfil", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_puederegresar() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_puederegresar", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_subtipodocumento_estadotipodocumento_subtipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_subtipodocumento_estadotipodocumento_subtipodocumento", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_subtipodocumento_id_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_subtipodocumento_id_estadotipodocumento", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadotipodocumento_subtipodocumento_id_subtipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_estadotipodocumento_subtipodocumento_id_subtipodocumento", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estadoTipo_tiempoEjecucion() As String
        Get
            Return ResourceManager.GetString("doc_estadoTipo_tiempoEjecucion", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_domingofin_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_domingofin_hh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_domingoini_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_domingoini_hh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_estrategiaprioridad() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_estrategiaprioridad", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_estrategiaprioridad_codigo() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_estrategiaprioridad_codigo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_festivofin_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_festivofin_hh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_festivoini_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_festivoini_hh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_juevesfin_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_juevesfin_hh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_juevesini_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_juevesini_hh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_lunesfin_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_lunesfin_hh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_lunesini_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_lunesini_hh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_martesfin_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_martesfin_hh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_martesini_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_martesini_hh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_miercolesfin_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_miercolesfin_hh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_miercolesini_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_miercolesini_hh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_sabadofin_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_sabadofin_hh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_sabadoini_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_sabadoini_hh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_viernesfin_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_viernesfin_hh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_estrategiaprioridad_viernesini_hh() As String
        Get
            Return ResourceManager.GetString("doc_estrategiaprioridad_viernesini_hh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_evaluacion_activa() As String
        Get
            Return ResourceManager.GetString("doc_evaluacion_activa", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_evaluacion_evaluacion() As String
        Get
            Return ResourceManager.GetString("doc_evaluacion_evaluacion", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_evaluacion_evaluacion_codigo() As String
        Get
            Return ResourceManager.GetString("doc_evaluacion_evaluacion_codigo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_evaluacion_id_subtipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_evaluacion_id_subtipodocumento", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_flujodocumento_flujodocumento() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_flujodocumento", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_flujodocumento_flujodocumento_codigo() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_flujodocumento_codigo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_flujodocumento_id_estadotipodocumento_origen() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_id_estadotipodocumento_origen", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_flujodocumento_id_estadotipodocumento_resultado() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_id_estadotipodocumento_resultado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_flujodocumento_id_subtipodocumento_destino() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_id_subtipodocumento_destino", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_flujodocumento_id_subtipodocumento_origen() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_id_subtipodocumento_origen", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_flujodocumento_replicaratributos() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_replicaratributos", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_flujodocumento_replicarcomentario() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_replicarcomentario", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_flujodocumento_replicaritems() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_replicaritems", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_flujodocumento_replicaritemsactividades() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_replicaritemsactividades", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_flujodocumento_restrictivo() As String
        Get
            Return ResourceManager.GetString("doc_flujodocumento_restrictivo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_formapago_formapago() As String
        Get
            Return ResourceManager.GetString("doc_formapago_formapago", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_formapago_formapago_codigo() As String
        Get
            Return ResourceManager.GetString("doc_formapago_formapago_codigo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_formapago_formapago_diasPago() As String
        Get
            Return ResourceManager.GetString("doc_formapago_formapago_diasPago", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_formaPago_formaPago_text() As String
        Get
            Return ResourceManager.GetString("doc_formaPago_formaPago_text", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_incoterm_incoterm() As String
        Get
            Return ResourceManager.GetString("doc_incoterm_incoterm", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_incoterm_incoterm_codigo() As String
        Get
            Return ResourceManager.GetString("doc_incoterm_incoterm_codigo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_afectoinventario() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_afectoinventario", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_cantidadejecutado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_cantidadejecutado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_cantidadplaneado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_cantidadplaneado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_costear() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_costear", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_costoejecutado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_costoejecutado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_costoplaneado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_costoplaneado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_detalle() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_detalle", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_doc_itemdocumento_padre() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_doc_itemdocumento_padre", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_dtoejecutado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_dtoejecutado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_dtoplaneado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_dtoplaneado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_esurgente() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_esurgente", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_horasfestivas() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_horasfestivas", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_horasgarantia() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_horasgarantia", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_horasnocturnas() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_horasnocturnas", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_horasordinales() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_horasordinales", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_id_bodega() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_id_bodega", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_id_catalogo() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_id_catalogo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_id_centrocosto() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_id_centrocosto", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_id_documento() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_id_documento", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_id_incoterm() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_id_incoterm", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_id_itemdocumento() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_id_itemdocumento", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_id_itemdocumento_superior() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_id_itemdocumento_superior", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_itemdocumento() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_itemdocumento", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_itemdocumento_codigo() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_itemdocumento_codigo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemDocumento_itemDocumento_superior() As String
        Get
            Return ResourceManager.GetString("doc_itemDocumento_itemDocumento_superior", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_ivaejecutado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_ivaejecutado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_ivaplaneado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_ivaplaneado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_porcdto() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_porcdto", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_porcentajecliente() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_porcentajecliente", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_porcentajedistribuidor() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_porcentajedistribuidor", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_porcentajefabricante() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_porcentajefabricante", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_porciva() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_porciva", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_subtotalejecutado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_subtotalejecutado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_subtotalplaneado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_subtotalplaneado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_totalejecutado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_totalejecutado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_totalplaneado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_totalplaneado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_valorunitarioejecutado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_valorunitarioejecutado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_valorunitarioplaneado() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_valorunitarioplaneado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_itemdocumento_vencimientogarantia_ff() As String
        Get
            Return ResourceManager.GetString("doc_itemdocumento_vencimientogarantia_ff", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_mediosolicitud_mediosolicitud() As String
        Get
            Return ResourceManager.GetString("doc_mediosolicitud_mediosolicitud", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_mediosolicitud_mediosolicitud_codigo() As String
        Get
            Return ResourceManager.GetString("doc_mediosolicitud_mediosolicitud_codigo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_motivoestado_id_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_motivoestado_id_estadotipodocumento", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_motivoestado_motivoestado() As String
        Get
            Return ResourceManager.GetString("doc_motivoestado_motivoestado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_motivoestado_motivoestado_codigo() As String
        Get
            Return ResourceManager.GetString("doc_motivoestado_motivoestado_codigo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_opcioncondicion_id_condicion() As String
        Get
            Return ResourceManager.GetString("doc_opcioncondicion_id_condicion", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_opcioncondicion_opcioncondicion() As String
        Get
            Return ResourceManager.GetString("doc_opcioncondicion_opcioncondicion", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_opcioncondicion_opcioncondicion_codigo() As String
        Get
            Return ResourceManager.GetString("doc_opcioncondicion_opcioncondicion_codigo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_opcionrespuesta_activa() As String
        Get
            Return ResourceManager.GetString("doc_opcionrespuesta_activa", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_opcionrespuesta_id_pregunta() As String
        Get
            Return ResourceManager.GetString("doc_opcionrespuesta_id_pregunta", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_opcionrespuesta_opcionrespuesta() As String
        Get
            Return ResourceManager.GetString("doc_opcionrespuesta_opcionrespuesta", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_opcionrespuesta_opcionrespuesta_codigo() As String
        Get
            Return ResourceManager.GetString("doc_opcionrespuesta_opcionrespuesta_codigo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_opcionrespuesta_orden() As String
        Get
            Return ResourceManager.GetString("doc_opcionrespuesta_orden", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_opcionrespuesta_valor() As String
        Get
            Return ResourceManager.GetString("doc_opcionrespuesta_valor", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_orde_mensaje() As String
        Get
            Return ResourceManager.GetString("doc_orde_mensaje", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_pendientedocumento_cantidad() As String
        Get
            Return ResourceManager.GetString("doc_pendientedocumento_cantidad", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_pendientedocumento_id_catalogo() As String
        Get
            Return ResourceManager.GetString("doc_pendientedocumento_id_catalogo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_pendientedocumento_id_documento() As String
        Get
            Return ResourceManager.GetString("doc_pendientedocumento_id_documento", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_pendientedocumento_id_reportetecnico() As String
        Get
            Return ResourceManager.GetString("doc_pendientedocumento_id_reportetecnico", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_pendientedocumento_id_tipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_pendientedocumento_id_tipodocumento", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_pendientedocumento_id_tipopendiente() As String
        Get
            Return ResourceManager.GetString("doc_pendientedocumento_id_tipopendiente", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property doc_pendientedocumento_olvidar() As String
        Get
            Return ResourceManager.GetString("doc_pendientedocumento_olvidar", resourceCulture)
        End Get
    End Property
End Class
End Namespace
