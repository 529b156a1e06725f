Namespace Resources
    Partial Friend Class res_metadata

        Friend Shared ReadOnly Property doc_pendientedocumento_pendientedocumento() As String
            Get
                Return ResourceManager.GetString("doc_pendientedocumento_pendientedocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_pendientedocumento_pendientedocumento_codigo() As String
            Get
                Return ResourceManager.GetString("doc_pendientedocumento_pendientedocumento_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_pregunta_activa() As String
            Get
                Return ResourceManager.GetString("doc_pregunta_activa", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_pregunta_id_evaluacion() As String
            Get
                Return ResourceManager.GetString("doc_pregunta_id_evaluacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_pregunta_orden() As String
            Get
                Return ResourceManager.GetString("doc_pregunta_orden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_pregunta_pregunta() As String
            Get
                Return ResourceManager.GetString("doc_pregunta_pregunta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_pregunta_pregunta_codigo() As String
            Get
                Return ResourceManager.GetString("doc_pregunta_pregunta_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_pregunta_valor() As String
            Get
                Return ResourceManager.GetString("doc_pregunta_valor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_prioridaddocumento_id_estrategiaprioridad() As String
            Get
                Return ResourceManager.GetString("doc_prioridaddocumento_id_estrategiaprioridad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_prioridaddocumento_id_tipodocumento() As String
            Get
                Return ResourceManager.GetString("doc_prioridaddocumento_id_tipodocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_prioridaddocumento_prioridaddocumento() As String
            Get
                Return ResourceManager.GetString("doc_prioridaddocumento_prioridaddocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_prioridaddocumento_prioridaddocumento_codigo() As String
            Get
                Return ResourceManager.GetString("doc_prioridaddocumento_prioridaddocumento_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_prioridaddocumento_tiemporespuesta() As String
            Get
                Return ResourceManager.GetString("doc_prioridaddocumento_tiemporespuesta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_reporte_tecnico_grupo() As String
            Get
                Return ResourceManager.GetString("doc_reporte_tecnico_grupo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_soporteitemdocumento_costo() As String
            Get
                Return ResourceManager.GetString("doc_soporteitemdocumento_costo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_soporteitemdocumento_duracionejecutada() As String
            Get
                Return ResourceManager.GetString("doc_soporteitemdocumento_duracionejecutada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_soporteitemdocumento_duracionplaneada() As String
            Get
                Return ResourceManager.GetString("doc_soporteitemdocumento_duracionplaneada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_soporteitemdocumento_horasfestivas() As String
            Get
                Return ResourceManager.GetString("doc_soporteitemdocumento_horasfestivas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_soporteitemdocumento_horasnocturnas() As String
            Get
                Return ResourceManager.GetString("doc_soporteitemdocumento_horasnocturnas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_soporteitemdocumento_horasordinales() As String
            Get
                Return ResourceManager.GetString("doc_soporteitemdocumento_horasordinales", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_soporteitemdocumento_id_cargo() As String
            Get
                Return ResourceManager.GetString("doc_soporteitemdocumento_id_cargo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_soporteitemdocumento_id_itemdocumento() As String
            Get
                Return ResourceManager.GetString("doc_soporteitemdocumento_id_itemdocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_soporteitemdocumento_periodo() As String
            Get
                Return ResourceManager.GetString("doc_soporteitemdocumento_periodo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_soporteitemdocumento_soporteitemdocumento() As String
            Get
                Return ResourceManager.GetString("doc_soporteitemdocumento_soporteitemdocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_soporteitemdocumento_soporteitemdocumento_codigo() As String
            Get
                Return ResourceManager.GetString("doc_soporteitemdocumento_soporteitemdocumento_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_soporteitemdocumento_valor() As String
            Get
                Return ResourceManager.GetString("doc_soporteitemdocumento_valor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_ALQsindetalles() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_ALQsindetalles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipoDocumento_archivosAdjuntosApp() As String
            Get
                Return ResourceManager.GetString("doc_subtipoDocumento_archivosAdjuntosApp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_atributo_id_atributo() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_atributo_id_atributo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_atributo_id_subtipodocumento() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_atributo_id_subtipodocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_atributo_orden() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_atributo_orden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_atributo_subtipodocumento_atributo() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_atributo_subtipodocumento_atributo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_atributo_subtipodocumento_atributo_codigo() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_atributo_subtipodocumento_atributo_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipoDocumento_bloquearDespacho() As String
            Get
                Return ResourceManager.GetString("doc_subtipoDocumento_bloquearDespacho", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_cantidadAuxiliar() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_cantidadAuxiliar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_cargar_centrocosto() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_cargar_centrocosto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_cargar_incoterm() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_cargar_incoterm", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_cargar_solicitante() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_cargar_solicitante", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipoDocumento_cerrarSol() As String
            Get
                Return ResourceManager.GetString("doc_subtipoDocumento_cerrarSol", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_consecutivo() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_consecutivo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_cotizacionSinRep() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_cotizacionSinRep", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipoDocumento_ejecDevolucion() As String
            Get
                Return ResourceManager.GetString("doc_subtipoDocumento_ejecDevolucion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_errorTarifas() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_errorTarifas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_id_tipodocumento() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_id_tipodocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipoDocumento_mostrarPendiente() As String
            Get
                Return ResourceManager.GetString("doc_subtipoDocumento_mostrarPendiente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipoDocumento_ot() As String
            Get
                Return ResourceManager.GetString("doc_subtipoDocumento_ot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_prefijo() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_prefijo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_programarplaneadas() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_programarplaneadas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_subtipodocumento() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_subtipodocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_subtipodocumentos() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_subtipodocumentos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_subtipodocumentosOTs() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_subtipodocumentosOTs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_subtipodocumento_codigo() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_subtipodocumento_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipoDocumento_subtipoDocumento_destino() As String
            Get
                Return ResourceManager.GetString("doc_subtipoDocumento_subtipoDocumento_destino", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipoDocumento_subtipoDocumento_origen() As String
            Get
                Return ResourceManager.GetString("doc_subtipoDocumento_subtipoDocumento_origen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipoDocumento_tipoCobro() As String
            Get
                Return ResourceManager.GetString("doc_subtipoDocumento_tipoCobro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_subtipodocumento_urgente() As String
            Get
                Return ResourceManager.GetString("doc_subtipodocumento_urgente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tarea_fechaplaneada_fh() As String
            Get
                Return ResourceManager.GetString("doc_tarea_fechaplaneada_fh", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tarea_id_cargo() As String
            Get
                Return ResourceManager.GetString("doc_tarea_id_cargo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tarea_id_catalogo() As String
            Get
                Return ResourceManager.GetString("doc_tarea_id_catalogo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tarea_id_documento() As String
            Get
                Return ResourceManager.GetString("doc_tarea_id_documento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tarea_porcentajeavance() As String
            Get
                Return ResourceManager.GetString("doc_tarea_porcentajeavance", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tarea_tarea() As String
            Get
                Return ResourceManager.GetString("doc_tarea_tarea", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tarea_tarea_codigo() As String
            Get
                Return ResourceManager.GetString("doc_tarea_tarea_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tipodocumento_essalida() As String
            Get
                Return ResourceManager.GetString("doc_tipodocumento_essalida", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tipodocumento_esurgente() As String
            Get
                Return ResourceManager.GetString("doc_tipodocumento_esurgente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tipodocumento_mostrarbodega() As String
            Get
                Return ResourceManager.GetString("doc_tipodocumento_mostrarbodega", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tipodocumento_mostrarcentrocosto() As String
            Get
                Return ResourceManager.GetString("doc_tipodocumento_mostrarcentrocosto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tipodocumento_mostrarincoterm() As String
            Get
                Return ResourceManager.GetString("doc_tipodocumento_mostrarincoterm", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tipodocumento_puedesermayor() As String
            Get
                Return ResourceManager.GetString("doc_tipodocumento_puedesermayor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tipodocumento_puedesermenor() As String
            Get
                Return ResourceManager.GetString("doc_tipodocumento_puedesermenor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tipodocumento_tipodocumento() As String
            Get
                Return ResourceManager.GetString("doc_tipodocumento_tipodocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tipodocumento_tipodocumento_codigo() As String
            Get
                Return ResourceManager.GetString("doc_tipodocumento_tipodocumento_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equipos_desafiliados() As String
            Get
                Return ResourceManager.GetString("equipos_desafiliados", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_alquiler_afiliar() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_afiliar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_alquiler_alquiler() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_alquiler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_alquiler_alquiler_codigo() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_alquiler_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_alquiler_alquiler_numero() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_alquiler_numero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_alquiler_fechacompromiso_ff() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_fechacompromiso_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_alquiler_fechafin_ff() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_fechafin_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_alquiler_fechalimite_fh() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_fechalimite_fh", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_alquiler_id_documento() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_id_documento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_alquiler_id_documento_ot() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_id_documento_ot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_alquiler_id_subtipodocumento() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_id_subtipodocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_alquiler_id_sucursal() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_id_sucursal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_alquiler_id_tercero() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_id_tercero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_alquiler_observaciones() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_observaciones", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_alquiler_tipofactura() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_tipofactura", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_analisisfalla_active() As String
            Get
                Return ResourceManager.GetString("equ_analisisfalla_active", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_analisisfalla_analisisFalla() As String
            Get
                Return ResourceManager.GetString("equ_analisisfalla_analisisFalla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_analisisfalla_analisisFalla_codigo() As String
            Get
                Return ResourceManager.GetString("equ_analisisfalla_analisisFalla_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_analisisfalla_eid() As String
            Get
                Return ResourceManager.GetString("equ_analisisfalla_eid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_analisisfalla_fechaCreacion() As String
            Get
                Return ResourceManager.GetString("equ_analisisfalla_fechaCreacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_analisisfalla_fechaModificacion() As String
            Get
                Return ResourceManager.GetString("equ_analisisfalla_fechaModificacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_analisisfalla_id() As String
            Get
                Return ResourceManager.GetString("equ_analisisfalla_id", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_analisisfalla_id_catalogo_equipo() As String
            Get
                Return ResourceManager.GetString("equ_analisisfalla_id_catalogo_equipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_analisisfalla_id_falla() As String
            Get
                Return ResourceManager.GetString("equ_analisisfalla_id_falla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_analisisfalla_id_falla_causa() As String
            Get
                Return ResourceManager.GetString("equ_analisisfalla_id_falla_causa", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_analisisfalla_id_falla_efecto() As String
            Get
                Return ResourceManager.GetString("equ_analisisfalla_id_falla_efecto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_analisisfalla_id_falla_solucion() As String
            Get
                Return ResourceManager.GetString("equ_analisisfalla_id_falla_solucion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_analisisfalla_id_usuario_creo() As String
            Get
                Return ResourceManager.GetString("equ_analisisfalla_id_usuario_creo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_analisisfalla_id_usuario_modifico() As String
            Get
                Return ResourceManager.GetString("equ_analisisfalla_id_usuario_modifico", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_analisisfalla_uid() As String
            Get
                Return ResourceManager.GetString("equ_analisisfalla_uid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_campana_activo() As String
            Get
                Return ResourceManager.GetString("equ_campana_activo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_campana_campana() As String
            Get
                Return ResourceManager.GetString("equ_campana_campana", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_campana_campana_codigo() As String
            Get
                Return ResourceManager.GetString("equ_campana_campana_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_campana_detallecampana() As String
            Get
                Return ResourceManager.GetString("equ_campana_detallecampana", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_campana_documento_ot_campana_documento_ot() As String
            Get
                Return ResourceManager.GetString("equ_campana_documento_ot_campana_documento_ot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_campana_documento_ot_id_campana() As String
            Get
                Return ResourceManager.GetString("equ_campana_documento_ot_id_campana", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_campana_documento_ot_id_documento_ot() As String
            Get
                Return ResourceManager.GetString("equ_campana_documento_ot_id_documento_ot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_campana_fechafin_ff() As String
            Get
                Return ResourceManager.GetString("equ_campana_fechafin_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_campana_fechainicio_ff() As String
            Get
                Return ResourceManager.GetString("equ_campana_fechainicio_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_campana_id_catalogo_tempario() As String
            Get
                Return ResourceManager.GetString("equ_campana_id_catalogo_tempario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_campana_id_tercero() As String
            Get
                Return ResourceManager.GetString("equ_campana_id_tercero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_ciclohorometro_afectarproyeccion() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_afectarproyeccion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_ciclohorometro_ciclohorometro() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_ciclohorometro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_ciclohorometro_ciclohorometro_codigo() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_ciclohorometro_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_ciclohorometro_horometrofinal() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_horometrofinal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_ciclohorometro_horometroinicial() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_horometroinicial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_ciclohorometro_id_equipo() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_id_equipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_ciclohorometro_nciclo1() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_nciclo1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_ciclohorometro_reiniciarhorometro() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_reiniciarhorometro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_ciclohorometro_reparacionmayor() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_reparacionmayor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_cantidadalquilada() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_cantidadalquilada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_detallealquiler() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_detallealquiler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_detallealquiler_codigo() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_detallealquiler_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_fechacompromisodevolucion_ff() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_fechacompromisodevolucion_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_fechadespacho_ff() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_fechadespacho_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_fechadevolucion_ff() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_fechadevolucion_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_fechainiciofactura_fh() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_fechainiciofactura_fh", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_fechaultimafactura_fh() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_fechaultimafactura_fh", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_horometro() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_horometro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_id_alquiler() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_id_alquiler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_id_equipo() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_id_equipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_id_sucursal() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_id_sucursal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_id_tercero() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_id_tercero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_valorhora() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_valorhora", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_valorhorastandby() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_valorhorastandby", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_valormes() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_valormes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_valormulta() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_valormulta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallealquiler_valorperiodo() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_valorperiodo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallepagoalquiler_detallepagoalquiler() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_detallepagoalquiler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallepagoalquiler_detallepagoalquiler_codigo() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_detallepagoalquiler_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallepagoalquiler_facturado() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_facturado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallepagoalquiler_fechafin_ff() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_fechafin_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallepagoalquiler_fechainicial_ff() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_fechainicial_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallepagoalquiler_horometro() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_horometro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallepagoalquiler_id_documento() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_id_documento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallepagoalquiler_id_equipo() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_id_equipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallepagoalquiler_id_pagoalquiler() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_id_pagoalquiler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallepagoalquiler_valor() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_valor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_detallepagoalquiler_valormulta() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_valormulta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipoatributo_equipoatributo() As String
            Get
                Return ResourceManager.GetString("equ_equipoatributo_equipoatributo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipoatributo_equipoatributo_codigo() As String
            Get
                Return ResourceManager.GetString("equ_equipoatributo_equipoatributo_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipoatributo_fecha_ff() As String
            Get
                Return ResourceManager.GetString("equ_equipoatributo_fecha_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipoatributo_id_atributo() As String
            Get
                Return ResourceManager.GetString("equ_equipoatributo_id_atributo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipoatributo_id_documento_ot() As String
            Get
                Return ResourceManager.GetString("equ_equipoatributo_id_documento_ot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipoatributo_id_equipo() As String
            Get
                Return ResourceManager.GetString("equ_equipoatributo_id_equipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipoatributo_id_opcionatributo() As String
            Get
                Return ResourceManager.GetString("equ_equipoatributo_id_opcionatributo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipoatributo_id_reportetecnico() As String
            Get
                Return ResourceManager.GetString("equ_equipoatributo_id_reportetecnico", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_centroCosto() As String
            Get
                Return ResourceManager.GetString("equ_equipo_centroCosto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_costo() As String
            Get
                Return ResourceManager.GetString("equ_equipo_costo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_equipo() As String
            Get
                Return ResourceManager.GetString("equ_equipo_equipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_equipo_codigo() As String
            Get
                Return ResourceManager.GetString("equ_equipo_equipo_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_equipo_padre() As String
            Get
                Return ResourceManager.GetString("equ_equipo_equipo_padre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_equipo_serial() As String
            Get
                Return ResourceManager.GetString("equ_equipo_equipo_serial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_equ_equipo_padre() As String
            Get
                Return ResourceManager.GetString("equ_equipo_equ_equipo_padre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_estaactivo() As String
            Get
                Return ResourceManager.GetString("equ_equipo_estaactivo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_fechaimportacion_ff() As String
            Get
                Return ResourceManager.GetString("equ_equipo_fechaimportacion_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_fechapuestamarcha_fh() As String
            Get
                Return ResourceManager.GetString("equ_equipo_fechapuestamarcha_fh", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_garantiacancelada() As String
            Get
                Return ResourceManager.GetString("equ_equipo_garantiacancelada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_horasgarantia() As String
            Get
                Return ResourceManager.GetString("equ_equipo_horasgarantia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_horometroactual() As String
            Get
                Return ResourceManager.GetString("equ_equipo_horometroactual", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_id_catalogo_equipo() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_catalogo_equipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_id_centroCosto() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_centroCosto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_id_equipo() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_equipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_id_estadoequipo() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_estadoequipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_id_sistema() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_sistema", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_id_sucursal() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_sucursal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_id_tercero() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_tercero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_id_tercero_comprador() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_tercero_comprador", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_id_tercero_servicio() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_tercero_servicio", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
