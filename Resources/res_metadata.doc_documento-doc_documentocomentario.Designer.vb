Partial Public Class res_metadata

    Public Shared ReadOnly Property doc_documento_alquiler_alquiler() As String
        Get
            Return ResourceManager.GetString("doc_documento_alquiler_alquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_alquiler_fechafin_ff() As String
        Get
            Return ResourceManager.GetString("doc_documento_alquiler_fechafin_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_alquiler_mesvencido() As String
        Get
            Return ResourceManager.GetString("doc_documento_alquiler_mesvencido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_alquiler_observaciones() As String
        Get
            Return ResourceManager.GetString("doc_documento_alquiler_observaciones", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_alquiler_prioridad() As String
        Get
            Return ResourceManager.GetString("doc_documento_alquiler_prioridad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_catalogo_tempario_documento_catalogo_tempario() As String
        Get
            Return ResourceManager.GetString("doc_documento_catalogo_tempario_documento_catalogo_tempario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_catalogo_tempario_id_catalogo_tempario() As String
        Get
            Return ResourceManager.GetString("doc_documento_catalogo_tempario_id_catalogo_tempario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_catalogo_tempario_id_documento() As String
        Get
            Return ResourceManager.GetString("doc_documento_catalogo_tempario_id_documento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_contacto_cargo() As String
        Get
            Return ResourceManager.GetString("doc_documento_contacto_cargo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_contacto_documento_contacto() As String
        Get
            Return ResourceManager.GetString("doc_documento_contacto_documento_contacto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_contacto_id_contacto() As String
        Get
            Return ResourceManager.GetString("doc_documento_contacto_id_contacto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_contacto_id_documento() As String
        Get
            Return ResourceManager.GetString("doc_documento_contacto_id_documento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_costo() As String
        Get
            Return ResourceManager.GetString("doc_documento_costo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_costoplaneado() As String
        Get
            Return ResourceManager.GetString("doc_documento_costoplaneado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_cargo() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_cargo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_condicion_documento_cotizacion_condicion() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_condicion_documento_cotizacion_condicion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_condicion_documento_cotizacion_condicion_codigo() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_condicion_documento_cotizacion_condicion_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_condicion_id_condicion() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_condicion_id_condicion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_condicion_id_documento_cotizacion() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_condicion_id_documento_cotizacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_condicion_id_opcioncondicion() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_condicion_id_opcioncondicion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_condicion_imprimir() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_condicion_imprimir", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_condiciones() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_condiciones", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_contacto() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_contacto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_documento_cotizacion() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_documento_cotizacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_email() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_email", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_encabezado() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_encabezado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_esaiu() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_esaiu", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_id_equipo() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_id_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_id_sucursal() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_id_sucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_id_usuario_asesor() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_id_usuario_asesor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_notas() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_notas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_procentajea() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_procentajea", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_procentajei() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_procentajei", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_procentajeu() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_procentajeu", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_telefono() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_telefono", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_validez() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_validez", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_valora() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_valora", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_valori() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_valori", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_valoru() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_valoru", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_cotizacion_version() As String
        Get
            Return ResourceManager.GetString("doc_documento_cotizacion_version", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_descuento() As String
        Get
            Return ResourceManager.GetString("doc_documento_descuento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_descuentoplaneado() As String
        Get
            Return ResourceManager.GetString("doc_documento_descuentoplaneado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_doc_documento_padre() As String
        Get
            Return ResourceManager.GetString("doc_documento_doc_documento_padre", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_documento() As String
        Get
            Return ResourceManager.GetString("doc_documento_documento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_documento_codigo() As String
        Get
            Return ResourceManager.GetString("doc_documento_documento_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_documento_numero() As String
        Get
            Return ResourceManager.GetString("doc_documento_documento_numero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_entrada_asunto() As String
        Get
            Return ResourceManager.GetString("doc_documento_entrada_asunto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_entrada_direccionentrega() As String
        Get
            Return ResourceManager.GetString("doc_documento_entrada_direccionentrega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_entrada_documento_entrada() As String
        Get
            Return ResourceManager.GetString("doc_documento_entrada_documento_entrada", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_entrada_esporajuste() As String
        Get
            Return ResourceManager.GetString("doc_documento_entrada_esporajuste", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_entrada_id_sucursal() As String
        Get
            Return ResourceManager.GetString("doc_documento_entrada_id_sucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_entrada_id_tercero_transportador() As String
        Get
            Return ResourceManager.GetString("doc_documento_entrada_id_tercero_transportador", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_entrada_id_usuario_recibe() As String
        Get
            Return ResourceManager.GetString("doc_documento_entrada_id_usuario_recibe", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_entrada_observaciones() As String
        Get
            Return ResourceManager.GetString("doc_documento_entrada_observaciones", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_entrada_solicitante() As String
        Get
            Return ResourceManager.GetString("doc_documento_entrada_solicitante", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_entrada_telefonoentrega() As String
        Get
            Return ResourceManager.GetString("doc_documento_entrada_telefonoentrega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_estadotipodocumento_documento_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_documento_estadotipodocumento_documento_estadotipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_estadotipodocumento_id_documento() As String
        Get
            Return ResourceManager.GetString("doc_documento_estadotipodocumento_id_documento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_estadotipodocumento_id_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_documento_estadotipodocumento_id_estadotipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_estadotipodocumento_id_motivoestado() As String
        Get
            Return ResourceManager.GetString("doc_documento_estadotipodocumento_id_motivoestado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_estadotipodocumento_notas() As String
        Get
            Return ResourceManager.GetString("doc_documento_estadotipodocumento_notas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_evaluacion_documento_evaluacion() As String
        Get
            Return ResourceManager.GetString("doc_documento_evaluacion_documento_evaluacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_evaluacion_fechaencuesta_ff() As String
        Get
            Return ResourceManager.GetString("doc_documento_evaluacion_fechaencuesta_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_evaluacion_id_documento() As String
        Get
            Return ResourceManager.GetString("doc_documento_evaluacion_id_documento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_evaluacion_id_evaluacion() As String
        Get
            Return ResourceManager.GetString("doc_documento_evaluacion_id_evaluacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_evaluacion_personaencuestada() As String
        Get
            Return ResourceManager.GetString("doc_documento_evaluacion_personaencuestada", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_fecha_fh() As String
        Get
            Return ResourceManager.GetString("doc_documento_fecha_fh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_fechacierre_ff() As String
        Get
            Return ResourceManager.GetString("doc_documento_fechacierre_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_fechalimite_fh() As String
        Get
            Return ResourceManager.GetString("doc_documento_fechalimite_fh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_fechasugerida_fh() As String
        Get
            Return ResourceManager.GetString("doc_documento_fechasugerida_fh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_generados() As String
        Get
            Return ResourceManager.GetString("doc_documento_generados", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_horometro() As String
        Get
            Return ResourceManager.GetString("doc_documento_horometro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_id_documento() As String
        Get
            Return ResourceManager.GetString("doc_documento_id_documento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_id_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_documento_id_estadotipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_id_moneda() As String
        Get
            Return ResourceManager.GetString("doc_documento_id_moneda", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_id_motivoestado() As String
        Get
            Return ResourceManager.GetString("doc_documento_id_motivoestado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_id_prioridaddocumento() As String
        Get
            Return ResourceManager.GetString("doc_documento_id_prioridaddocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_id_subtipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_documento_id_subtipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_id_tercero_cliente() As String
        Get
            Return ResourceManager.GetString("doc_documento_id_tercero_cliente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_id_tercero_proveedor() As String
        Get
            Return ResourceManager.GetString("doc_documento_id_tercero_proveedor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_iva() As String
        Get
            Return ResourceManager.GetString("doc_documento_iva", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ivaplaneado() As String
        Get
            Return ResourceManager.GetString("doc_documento_ivaplaneado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_opcionrespuesta_documento_opcionrespuesta() As String
        Get
            Return ResourceManager.GetString("doc_documento_opcionrespuesta_documento_opcionrespuesta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_opcionrespuesta_id_documento() As String
        Get
            Return ResourceManager.GetString("doc_documento_opcionrespuesta_id_documento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_opcionrespuesta_id_opcionrespuesta() As String
        Get
            Return ResourceManager.GetString("doc_documento_opcionrespuesta_id_opcionrespuesta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_opcionrespuesta_id_pregunta() As String
        Get
            Return ResourceManager.GetString("doc_documento_opcionrespuesta_id_pregunta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ordencompra_asunto() As String
        Get
            Return ResourceManager.GetString("doc_documento_ordencompra_asunto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ordencompra_direccionentrega() As String
        Get
            Return ResourceManager.GetString("doc_documento_ordencompra_direccionentrega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ordencompra_documento_ordencompra() As String
        Get
            Return ResourceManager.GetString("doc_documento_ordencompra_documento_ordencompra", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ordencompra_fechapago_ff() As String
        Get
            Return ResourceManager.GetString("doc_documento_ordencompra_fechapago_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ordencompra_id_formapago() As String
        Get
            Return ResourceManager.GetString("doc_documento_ordencompra_id_formapago", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ordenCompra_id_sucursal() As String
        Get
            Return ResourceManager.GetString("doc_documento_ordenCompra_id_sucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ordencompra_observaciones() As String
        Get
            Return ResourceManager.GetString("doc_documento_ordencompra_observaciones", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ordencompra_solicitante() As String
        Get
            Return ResourceManager.GetString("doc_documento_ordencompra_solicitante", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ordencompra_telefonoentrega() As String
        Get
            Return ResourceManager.GetString("doc_documento_ordencompra_telefonoentrega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_cargo() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_cargo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_centrocosto_documento_ot_centrocosto() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_centrocosto_documento_ot_centrocosto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_centrocosto_id_centrocosto() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_centrocosto_id_centrocosto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_centrocosto_id_documento_ot() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_centrocosto_id_documento_ot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_centrocosto_porcentaje() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_centrocosto_porcentaje", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_codigo() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_compromisos() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_compromisos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_contacto() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_contacto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_diagnosticoinicial() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_diagnosticoinicial", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_direccion() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_direccion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_direccionubicacion() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_direccionubicacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_distribuyecentros() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_distribuyecentros", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_documento_ot() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_documento_ot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_duracionestimada() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_duracionestimada", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_email() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_email", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_entaller() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_entaller", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_fax() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_fax", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_fechacompromiso_fh() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_fechacompromiso_fh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_fechagarantia_ff() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_fechagarantia_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_id_contrato() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_id_contrato", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_id_departamentosolicitud() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_id_departamentosolicitud", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_id_equipo() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_id_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_id_motivocancelacion() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_id_motivocancelacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_id_sistema() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_id_sistema", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_id_sucursal() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_id_sucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_id_tiposervicio() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_id_tiposervicio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_id_usuario_coordinador() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_id_usuario_coordinador", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_id_zona() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_id_zona", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_motivoservicio() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_motivoservicio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_porcentajecliente() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_porcentajecliente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_porcentajedistribuidor() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_porcentajedistribuidor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_porcentajefabricante() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_porcentajefabricante", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_pruebachecklist_documento_ot_pruebachecklist() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_pruebachecklist_documento_ot_pruebachecklist", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_pruebachecklist_id_documento_ot() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_pruebachecklist_id_documento_ot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_pruebachecklist_id_pruebachecklist() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_pruebachecklist_id_pruebachecklist", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_reclamacionfabrica() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_reclamacionfabrica", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_recomendaciones() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_recomendaciones", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_seguntempario() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_seguntempario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_telefono() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_telefono", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_trabajos() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_trabajos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_ot_usuario_asignado() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_usuario_asignado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_prefijo() As String
        Get
            Return ResourceManager.GetString("doc_documento_prefijo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_rentabilidad() As String
        Get
            Return ResourceManager.GetString("doc_documento_rentabilidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_requisicion_asunto() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_asunto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_requisicion_direccionentrega() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_direccionentrega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_requisicion_documento_alquiler() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_documento_alquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_requisicion_documento_preliquidacion() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_documento_preliquidacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_requisicion_documento_requisicion() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_documento_requisicion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_requisicion_id_sucursal() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_id_sucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_requisicion_observaciones() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_observaciones", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_requisicion_solicitante() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_solicitante", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_requisicion_telefonoentrega() As String
        Get
            Return ResourceManager.GetString("doc_documento_requisicion_telefonoentrega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_salida_asunto() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_asunto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_salida_direccionentrega() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_direccionentrega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_salida_documento_salida() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_documento_salida", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_salida_id_sucursal() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_id_sucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_salida_id_tercero_transportador() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_id_tercero_transportador", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_salida_id_usuario_recibe() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_id_usuario_recibe", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_salida_observaciones() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_observaciones", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_salida_solicitante() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_solicitante", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_salida_telefonoentrega() As String
        Get
            Return ResourceManager.GetString("doc_documento_salida_telefonoentrega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_solicitud_cargo() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_cargo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_solicitud_direccion() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_direccion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_solicitud_documento_solicitud() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_documento_solicitud", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_solicitud_email() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_email", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_solicitud_fax() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_fax", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_solicitud_id_departamentosolicitud() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_id_departamentosolicitud", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_solicitud_id_equipo() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_id_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_solicitud_id_mediosolicitud() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_id_mediosolicitud", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_solicitud_id_sucursal() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_id_sucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_solicitud_id_zona() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_id_zona", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_solicitud_motivoservicio() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_motivoservicio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_solicitud_solicitante() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_solicitante", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_solicitud_soluciontelefonica() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_soluciontelefonica", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_solicitud_telefono() As String
        Get
            Return ResourceManager.GetString("doc_documento_solicitud_telefono", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_subtotal() As String
        Get
            Return ResourceManager.GetString("doc_documento_subtotal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_subtotalplaneado() As String
        Get
            Return ResourceManager.GetString("doc_documento_subtotalplaneado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_total() As String
        Get
            Return ResourceManager.GetString("doc_documento_total", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_totalplaneado() As String
        Get
            Return ResourceManager.GetString("doc_documento_totalplaneado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_traslado_documento_traslado() As String
        Get
            Return ResourceManager.GetString("doc_documento_traslado_documento_traslado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_traslado_id_bodega_destino() As String
        Get
            Return ResourceManager.GetString("doc_documento_traslado_id_bodega_destino", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_traslado_id_bodega_origen() As String
        Get
            Return ResourceManager.GetString("doc_documento_traslado_id_bodega_origen", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documento_trm() As String
        Get
            Return ResourceManager.GetString("doc_documento_trm", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentoatributo_documentoatributo() As String
        Get
            Return ResourceManager.GetString("doc_documentoatributo_documentoatributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentoatributo_documentoatributo_codigo() As String
        Get
            Return ResourceManager.GetString("doc_documentoatributo_documentoatributo_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentoatributo_id_atributo() As String
        Get
            Return ResourceManager.GetString("doc_documentoatributo_id_atributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentoatributo_id_documento() As String
        Get
            Return ResourceManager.GetString("doc_documentoatributo_id_documento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentoatributo_id_opcionatributo() As String
        Get
            Return ResourceManager.GetString("doc_documentoatributo_id_opcionatributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_cerrada() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_cerrada", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_comentario() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_comentario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_comentario1() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_comentario1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_conrespuesta() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_conrespuesta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_doc_documentocomentario_padre() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_doc_documentocomentario_padre", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_documentocomentario() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_documentocomentario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_documentocomentario_codigo() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_documentocomentario_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_documentocomentario_codigo1() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_documentocomentario_codigo1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_documentocomentario1() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_documentocomentario1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_documentocomentarioTema() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_documentocomentarioTema", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_fecharecordar_fh() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_fecharecordar_fh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_id_documento() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_id_documento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_id_documento1() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_id_documento1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_id_documentocomentario() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_id_documentocomentario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_id_tarea() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_id_tarea", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_id_usuario() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_id_usuario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_modoresponder() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_modoresponder", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_no() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_no", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_Pendiente() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_Pendiente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_pendienteRespuesta() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_pendienteRespuesta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_documentocomentario_recordar() As String
        Get
            Return ResourceManager.GetString("doc_documentocomentario_recordar", resourceCulture)
        End Get
    End Property
End Class
