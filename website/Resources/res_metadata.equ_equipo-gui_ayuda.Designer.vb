Namespace Resources

    Partial Friend Class res_metadata

        Friend Shared ReadOnly Property equ_equipo_id_versionequipo() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_versionequipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_id_zona() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_zona", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_nombrecontacto() As String
            Get
                Return ResourceManager.GetString("equ_equipo_nombrecontacto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_observaciones() As String
            Get
                Return ResourceManager.GetString("equ_equipo_observaciones", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_promediohoras() As String
            Get
                Return ResourceManager.GetString("equ_equipo_promediohoras", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_soporte() As String
            Get
                Return ResourceManager.GetString("equ_equipo_soporte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_telefonocontacto() As String
            Get
                Return ResourceManager.GetString("equ_equipo_telefonocontacto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_ubicacion() As String
            Get
                Return ResourceManager.GetString("equ_equipo_ubicacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_ultimalectura_fh() As String
            Get
                Return ResourceManager.GetString("equ_equipo_ultimalectura_fh", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_vencimientogarantiadistribuidor_ff() As String
            Get
                Return ResourceManager.GetString("equ_equipo_vencimientogarantiadistribuidor_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_vencimientogarantiafabrica_ff() As String
            Get
                Return ResourceManager.GetString("equ_equipo_vencimientogarantiafabrica_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_estadoequipo_activo() As String
            Get
                Return ResourceManager.GetString("equ_estadoequipo_activo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_estadoequipo_estadoequipo() As String
            Get
                Return ResourceManager.GetString("equ_estadoequipo_estadoequipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_estadoequipo_estadoequipo_codigo() As String
            Get
                Return ResourceManager.GetString("equ_estadoequipo_estadoequipo_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_estadoprestamo_estadoprestamo() As String
            Get
                Return ResourceManager.GetString("equ_estadoprestamo_estadoprestamo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_estadoprestamo_estadoprestamo_codigo() As String
            Get
                Return ResourceManager.GetString("equ_estadoprestamo_estadoprestamo_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_falla_falla() As String
            Get
                Return ResourceManager.GetString("equ_falla_falla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_falla_falla_codigo() As String
            Get
                Return ResourceManager.GetString("equ_falla_falla_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_falla_id_falla() As String
            Get
                Return ResourceManager.GetString("equ_falla_id_falla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_falla_id_tipofalla() As String
            Get
                Return ResourceManager.GetString("equ_falla_id_tipofalla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_falla_procedimiento() As String
            Get
                Return ResourceManager.GetString("equ_falla_procedimiento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_familia_falla_familia_falla() As String
            Get
                Return ResourceManager.GetString("equ_familia_falla_familia_falla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_familia_falla_id_falla() As String
            Get
                Return ResourceManager.GetString("equ_familia_falla_id_falla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_familia_falla_id_familia() As String
            Get
                Return ResourceManager.GetString("equ_familia_falla_id_familia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_horometro_asociado() As String
            Get
                Return ResourceManager.GetString("equ_horometro_asociado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_opcionatributo_id_atributo() As String
            Get
                Return ResourceManager.GetString("equ_opcionatributo_id_atributo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_opcionatributo_opcionatributo() As String
            Get
                Return ResourceManager.GetString("equ_opcionatributo_opcionatributo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_opcionatributo_opcionatributo_codigo() As String
            Get
                Return ResourceManager.GetString("equ_opcionatributo_opcionatributo_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_opcionatributo_orden() As String
            Get
                Return ResourceManager.GetString("equ_opcionatributo_orden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_overhall_fecha_ff() As String
            Get
                Return ResourceManager.GetString("equ_overhall_fecha_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_overhall_horometro() As String
            Get
                Return ResourceManager.GetString("equ_overhall_horometro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_overhall_id_documento_ot() As String
            Get
                Return ResourceManager.GetString("equ_overhall_id_documento_ot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_overhall_id_equipo() As String
            Get
                Return ResourceManager.GetString("equ_overhall_id_equipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_overhall_overhall() As String
            Get
                Return ResourceManager.GetString("equ_overhall_overhall", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_overhall_overhall_codigo() As String
            Get
                Return ResourceManager.GetString("equ_overhall_overhall_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_pagoalquiler_fechaesperadapago_ff() As String
            Get
                Return ResourceManager.GetString("equ_pagoalquiler_fechaesperadapago_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_pagoalquiler_fecha_factura_ff() As String
            Get
                Return ResourceManager.GetString("equ_pagoalquiler_fecha_factura_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_pagoalquiler_id_alquiler() As String
            Get
                Return ResourceManager.GetString("equ_pagoalquiler_id_alquiler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_pagoalquiler_numerofactura() As String
            Get
                Return ResourceManager.GetString("equ_pagoalquiler_numerofactura", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_pagoalquiler_pagoalquiler() As String
            Get
                Return ResourceManager.GetString("equ_pagoalquiler_pagoalquiler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_pagoalquiler_pagoalquiler_codigo() As String
            Get
                Return ResourceManager.GetString("equ_pagoalquiler_pagoalquiler_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_pagoalquiler_valorfacturado() As String
            Get
                Return ResourceManager.GetString("equ_pagoalquiler_valorfacturado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_pagoalquiler_valorporcobrar() As String
            Get
                Return ResourceManager.GetString("equ_pagoalquiler_valorporcobrar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_prestamo_equipo_fechadevolucion_ff() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_equipo_fechadevolucion_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_prestamo_equipo_id_equipo() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_equipo_id_equipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_prestamo_equipo_id_prestamo() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_equipo_id_prestamo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_prestamo_equipo_prestamo_equipo() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_equipo_prestamo_equipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_prestamo_fechacompromiso_ff() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_fechacompromiso_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_prestamo_fechadevolucion_ff() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_fechadevolucion_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_prestamo_fechaprestamo_ff() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_fechaprestamo_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_prestamo_id_estadoprestamo() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_id_estadoprestamo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_prestamo_id_usuario_entrego() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_id_usuario_entrego", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_prestamo_notas() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_notas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_prestamo_prestamo() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_prestamo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_prestamo_prestamo_codigo() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_prestamo_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_tipoatributo_prefijocontrol() As String
            Get
                Return ResourceManager.GetString("equ_tipoatributo_prefijocontrol", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_tipoatributo_tipoatributo() As String
            Get
                Return ResourceManager.GetString("equ_tipoatributo_tipoatributo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_tipoatributo_tipoatributo_codigo() As String
            Get
                Return ResourceManager.GetString("equ_tipoatributo_tipoatributo_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_tipofalla_tipofalla() As String
            Get
                Return ResourceManager.GetString("equ_tipofalla_tipofalla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_tipofalla_tipofalla_codigo() As String
            Get
                Return ResourceManager.GetString("equ_tipofalla_tipofalla_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_trazabilidad_essoporte() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_essoporte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_trazabilidad_fecha_ff() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_fecha_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_trazabilidad_horometro() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_horometro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_trazabilidad_id_alquiler() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_id_alquiler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_trazabilidad_id_equipo() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_id_equipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_trazabilidad_id_equipo_padre() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_id_equipo_padre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_trazabilidad_id_evento() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_id_evento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_trazabilidad_id_prestamo() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_id_prestamo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_trazabilidad_id_reportetecnico() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_id_reportetecnico", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_trazabilidad_id_sucursal() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_id_sucursal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_trazabilidad_id_tercero() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_id_tercero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_trazabilidad_trazabilidad() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_trazabilidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_trazabilidad_trazabilidad_codigo() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_trazabilidad_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fechaEntrega() As String
            Get
                Return ResourceManager.GetString("fechaEntrega", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fecha_compromiso() As String
            Get
                Return ResourceManager.GetString("fecha_compromiso", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_detallegasto_cantidad() As String
            Get
                Return ResourceManager.GetString("gas_detallegasto_cantidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_detallegasto_detallegasto() As String
            Get
                Return ResourceManager.GetString("gas_detallegasto_detallegasto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_detallegasto_detallegasto_codigo() As String
            Get
                Return ResourceManager.GetString("gas_detallegasto_detallegasto_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_detallegasto_fecha_ff() As String
            Get
                Return ResourceManager.GetString("gas_detallegasto_fecha_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_detallegasto_id_catalogo() As String
            Get
                Return ResourceManager.GetString("gas_detallegasto_id_catalogo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_detallegasto_id_gasto() As String
            Get
                Return ResourceManager.GetString("gas_detallegasto_id_gasto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_detallegasto_valor() As String
            Get
                Return ResourceManager.GetString("gas_detallegasto_valor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_documento_ot_detallegasto_documento_ot_detallegasto() As String
            Get
                Return ResourceManager.GetString("gas_documento_ot_detallegasto_documento_ot_detallegasto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_documento_ot_detallegasto_id_detallegasto() As String
            Get
                Return ResourceManager.GetString("gas_documento_ot_detallegasto_id_detallegasto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_documento_ot_detallegasto_id_documento_ot() As String
            Get
                Return ResourceManager.GetString("gas_documento_ot_detallegasto_id_documento_ot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_documento_ot_detallegasto_id_itemdocumento() As String
            Get
                Return ResourceManager.GetString("gas_documento_ot_detallegasto_id_itemdocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_gasto_concepto() As String
            Get
                Return ResourceManager.GetString("gas_gasto_concepto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_gasto_consignado() As String
            Get
                Return ResourceManager.GetString("gas_gasto_consignado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_gasto_dias() As String
            Get
                Return ResourceManager.GetString("gas_gasto_dias", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_gasto_fecha_ff() As String
            Get
                Return ResourceManager.GetString("gas_gasto_fecha_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_gasto_gasto() As String
            Get
                Return ResourceManager.GetString("gas_gasto_gasto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_gasto_gasto_codigo() As String
            Get
                Return ResourceManager.GetString("gas_gasto_gasto_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_gasto_id_estadotipodocumento() As String
            Get
                Return ResourceManager.GetString("gas_gasto_id_estadotipodocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_gasto_id_tipogasto() As String
            Get
                Return ResourceManager.GetString("gas_gasto_id_tipogasto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_gasto_id_usuario_aprobo() As String
            Get
                Return ResourceManager.GetString("gas_gasto_id_usuario_aprobo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_gasto_id_usuario_asignado() As String
            Get
                Return ResourceManager.GetString("gas_gasto_id_usuario_asignado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_gasto_id_usuario_solicitante() As String
            Get
                Return ResourceManager.GetString("gas_gasto_id_usuario_solicitante", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_gasto_numero() As String
            Get
                Return ResourceManager.GetString("gas_gasto_numero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_gasto_valor() As String
            Get
                Return ResourceManager.GetString("gas_gasto_valor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_tipogasto_tipogasto() As String
            Get
                Return ResourceManager.GetString("gas_tipogasto_tipogasto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gas_tipogasto_tipogasto_codigo() As String
            Get
                Return ResourceManager.GetString("gas_tipogasto_tipogasto_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_accesossamm_accesossamm() As String
            Get
                Return ResourceManager.GetString("gen_accesossamm_accesossamm", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_accesossamm_accesossamm_codigo() As String
            Get
                Return ResourceManager.GetString("gen_accesossamm_accesossamm_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_accesossamm_direccionip() As String
            Get
                Return ResourceManager.GetString("gen_accesossamm_direccionip", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_accesossamm_edita() As String
            Get
                Return ResourceManager.GetString("gen_accesossamm_edita", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_accesossamm_eshijo() As String
            Get
                Return ResourceManager.GetString("gen_accesossamm_eshijo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_accesossamm_essalida() As String
            Get
                Return ResourceManager.GetString("gen_accesossamm_essalida", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_bodega_bodega() As String
            Get
                Return ResourceManager.GetString("gen_bodega_bodega", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_bodega_bodega_codigo() As String
            Get
                Return ResourceManager.GetString("gen_bodega_bodega_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_bodega_bodega_destino() As String
            Get
                Return ResourceManager.GetString("gen_bodega_bodega_destino", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_bodega_bodega_origen() As String
            Get
                Return ResourceManager.GetString("gen_bodega_bodega_origen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_bodega_id_sucursal() As String
            Get
                Return ResourceManager.GetString("gen_bodega_id_sucursal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_bodega_salidasenrojo() As String
            Get
                Return ResourceManager.GetString("gen_bodega_salidasenrojo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_bodega_salidas_en_rojo() As String
            Get
                Return ResourceManager.GetString("gen_bodega_salidas_en_rojo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_bodega_usalocalizacion() As String
            Get
                Return ResourceManager.GetString("gen_bodega_usalocalizacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_config_config() As String
            Get
                Return ResourceManager.GetString("gen_config_config", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_config_config_codigo() As String
            Get
                Return ResourceManager.GetString("gen_config_config_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_config_descripcion() As String
            Get
                Return ResourceManager.GetString("gen_config_descripcion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_config_modulo() As String
            Get
                Return ResourceManager.GetString("gen_config_modulo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_config_valor() As String
            Get
                Return ResourceManager.GetString("gen_config_valor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_diafestivo_diafestivo() As String
            Get
                Return ResourceManager.GetString("gen_diafestivo_diafestivo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_diafestivo_diafestivo_codigo() As String
            Get
                Return ResourceManager.GetString("gen_diafestivo_diafestivo_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_diafestivo_fecha_ff() As String
            Get
                Return ResourceManager.GetString("gen_diafestivo_fecha_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_eliminar_preferencia() As String
            Get
                Return ResourceManager.GetString("gen_eliminar_preferencia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_empresa_codigo() As String
            Get
                Return ResourceManager.GetString("gen_empresa_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_empresa_costoadministrativomes() As String
            Get
                Return ResourceManager.GetString("gen_empresa_costoadministrativomes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_empresa_empresa() As String
            Get
                Return ResourceManager.GetString("gen_empresa_empresa", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_empresa_empresa_codigo() As String
            Get
                Return ResourceManager.GetString("gen_empresa_empresa_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_empresa_gen_empresa_padre() As String
            Get
                Return ResourceManager.GetString("gen_empresa_gen_empresa_padre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_empresa_id_empresa() As String
            Get
                Return ResourceManager.GetString("gen_empresa_id_empresa", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_encuesta() As String
            Get
                Return ResourceManager.GetString("gen_encuesta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_envioCorreo_correoAdicional() As String
            Get
                Return ResourceManager.GetString("gen_envioCorreo_correoAdicional", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_enviocorreo_enviocorreo() As String
            Get
                Return ResourceManager.GetString("gen_enviocorreo_enviocorreo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_enviocorreo_enviocorreo_adjuntarArchivo() As String
            Get
                Return ResourceManager.GetString("gen_enviocorreo_enviocorreo_adjuntarArchivo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_enviocorreo_enviocorreo_cantidadCorreos() As String
            Get
                Return ResourceManager.GetString("gen_enviocorreo_enviocorreo_cantidadCorreos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_enviocorreo_enviocorreo_cantidadReintento() As String
            Get
                Return ResourceManager.GetString("gen_enviocorreo_enviocorreo_cantidadReintento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_enviocorreo_enviocorreo_codigo() As String
            Get
                Return ResourceManager.GetString("gen_enviocorreo_enviocorreo_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_enviocorreo_enviocorreo_plantilla() As String
            Get
                Return ResourceManager.GetString("gen_enviocorreo_enviocorreo_plantilla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_enviocorreo_enviocorreo_tiempoXcorreos() As String
            Get
                Return ResourceManager.GetString("gen_enviocorreo_enviocorreo_tiempoXcorreos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_enviocorreo_estrategia() As String
            Get
                Return ResourceManager.GetString("gen_enviocorreo_estrategia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_enviocorreo_id_estadotipodocumento() As String
            Get
                Return ResourceManager.GetString("gen_enviocorreo_id_estadotipodocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_enviocorreo_id_reporte() As String
            Get
                Return ResourceManager.GetString("gen_enviocorreo_id_reporte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_enviocorreo_id_subtipodocumento() As String
            Get
                Return ResourceManager.GetString("gen_enviocorreo_id_subtipodocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_envioCorreo_inicioEnvioMasivo() As String
            Get
                Return ResourceManager.GetString("gen_envioCorreo_inicioEnvioMasivo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_envioCorreo_plantillaAdjunto() As String
            Get
                Return ResourceManager.GetString("gen_envioCorreo_plantillaAdjunto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_envioCorreo_reintentoEnvioMasivo() As String
            Get
                Return ResourceManager.GetString("gen_envioCorreo_reintentoEnvioMasivo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_enviocorreo_tabla() As String
            Get
                Return ResourceManager.GetString("gen_enviocorreo_tabla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_familia_familia() As String
            Get
                Return ResourceManager.GetString("gen_familia_familia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_familia_familia_codigo() As String
            Get
                Return ResourceManager.GetString("gen_familia_familia_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_familia_gen_familia_padre() As String
            Get
                Return ResourceManager.GetString("gen_familia_gen_familia_padre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_familia_id_familia() As String
            Get
                Return ResourceManager.GetString("gen_familia_id_familia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_impuesto_impuesto() As String
            Get
                Return ResourceManager.GetString("gen_impuesto_impuesto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_impuesto_impuesto_codigo() As String
            Get
                Return ResourceManager.GetString("gen_impuesto_impuesto_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_impuesto_valor() As String
            Get
                Return ResourceManager.GetString("gen_impuesto_valor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_localizacion_existencia() As String
            Get
                Return ResourceManager.GetString("gen_localizacion_existencia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_localizacion_existenciamaxima() As String
            Get
                Return ResourceManager.GetString("gen_localizacion_existenciamaxima", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_localizacion_itemdocumento_cantidad() As String
            Get
                Return ResourceManager.GetString("gen_localizacion_itemdocumento_cantidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_localizacion_itemdocumento_id_itemdocumento() As String
            Get
                Return ResourceManager.GetString("gen_localizacion_itemdocumento_id_itemdocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_localizacion_itemdocumento_id_localizacion() As String
            Get
                Return ResourceManager.GetString("gen_localizacion_itemdocumento_id_localizacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_localizacion_itemdocumento_localizacion_itemdocumento() As String
            Get
                Return ResourceManager.GetString("gen_localizacion_itemdocumento_localizacion_itemdocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_localizacion_localizacion() As String
            Get
                Return ResourceManager.GetString("gen_localizacion_localizacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_localizacion_localizacion_codigo() As String
            Get
                Return ResourceManager.GetString("gen_localizacion_localizacion_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_moneda_abreviatura() As String
            Get
                Return ResourceManager.GetString("gen_moneda_abreviatura", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_moneda_cambio() As String
            Get
                Return ResourceManager.GetString("gen_moneda_cambio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_moneda_moneda() As String
            Get
                Return ResourceManager.GetString("gen_moneda_moneda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_moneda_moneda_codigo() As String
            Get
                Return ResourceManager.GetString("gen_moneda_moneda_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_presupuestoempresa_fechafin_ff() As String
            Get
                Return ResourceManager.GetString("gen_presupuestoempresa_fechafin_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_presupuestoempresa_fechainicio_ff() As String
            Get
                Return ResourceManager.GetString("gen_presupuestoempresa_fechainicio_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_presupuestoempresa_id_empresa() As String
            Get
                Return ResourceManager.GetString("gen_presupuestoempresa_id_empresa", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_presupuestoempresa_presupuestoempresa() As String
            Get
                Return ResourceManager.GetString("gen_presupuestoempresa_presupuestoempresa", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_presupuestoempresa_presupuestoempresa_codigo() As String
            Get
                Return ResourceManager.GetString("gen_presupuestoempresa_presupuestoempresa_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_presupuestoempresa_valor() As String
            Get
                Return ResourceManager.GetString("gen_presupuestoempresa_valor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_tipoarchivo_tipoarchivo() As String
            Get
                Return ResourceManager.GetString("gen_tipoarchivo_tipoarchivo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_tipoarchivo_tipoarchivo_codigo() As String
            Get
                Return ResourceManager.GetString("gen_tipoarchivo_tipoarchivo_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_tiposervicio_diasgarantia() As String
            Get
                Return ResourceManager.GetString("gen_tiposervicio_diasgarantia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_tiposervicio_tienegarantia() As String
            Get
                Return ResourceManager.GetString("gen_tiposervicio_tienegarantia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_tiposervicio_tiposervicio() As String
            Get
                Return ResourceManager.GetString("gen_tiposervicio_tiposervicio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_tiposervicio_tiposerviciosOT() As String
            Get
                Return ResourceManager.GetString("gen_tiposervicio_tiposerviciosOT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_tiposervicio_tiposervicio_codigo() As String
            Get
                Return ResourceManager.GetString("gen_tiposervicio_tiposervicio_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_unidad_unidad() As String
            Get
                Return ResourceManager.GetString("gen_unidad_unidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_unidad_unidad_codigo() As String
            Get
                Return ResourceManager.GetString("gen_unidad_unidad_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_zona_codigoexterno() As String
            Get
                Return ResourceManager.GetString("gen_zona_codigoexterno", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_zona_gen_zona_padre() As String
            Get
                Return ResourceManager.GetString("gen_zona_gen_zona_padre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_zona_id_zona() As String
            Get
                Return ResourceManager.GetString("gen_zona_id_zona", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_zona_nivel() As String
            Get
                Return ResourceManager.GetString("gen_zona_nivel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_zona_tiempodesplazamiento() As String
            Get
                Return ResourceManager.GetString("gen_zona_tiempodesplazamiento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_zona_zona() As String
            Get
                Return ResourceManager.GetString("gen_zona_zona", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gen_zona_zona_codigo() As String
            Get
                Return ResourceManager.GetString("gen_zona_zona_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_ayuda_ayuda() As String
            Get
                Return ResourceManager.GetString("gui_ayuda_ayuda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_ayuda_ayuda_codigo() As String
            Get
                Return ResourceManager.GetString("gui_ayuda_ayuda_codigo", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
