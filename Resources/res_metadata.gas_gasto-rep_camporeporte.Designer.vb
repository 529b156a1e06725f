Partial Public Class res_metadata

    Public Shared ReadOnly Property gas_gasto_id_usuario_solicitante() As String
        Get
            Return ResourceManager.GetString("gas_gasto_id_usuario_solicitante", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_gasto_numero() As String
        Get
            Return ResourceManager.GetString("gas_gasto_numero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_gasto_valor() As String
        Get
            Return ResourceManager.GetString("gas_gasto_valor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_tipogasto_tipogasto() As String
        Get
            Return ResourceManager.GetString("gas_tipogasto_tipogasto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_tipogasto_tipogasto_codigo() As String
        Get
            Return ResourceManager.GetString("gas_tipogasto_tipogasto_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_accesossamm_accesossamm() As String
        Get
            Return ResourceManager.GetString("gen_accesossamm_accesossamm", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_accesossamm_accesossamm_codigo() As String
        Get
            Return ResourceManager.GetString("gen_accesossamm_accesossamm_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_accesossamm_direccionip() As String
        Get
            Return ResourceManager.GetString("gen_accesossamm_direccionip", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_accesossamm_edita() As String
        Get
            Return ResourceManager.GetString("gen_accesossamm_edita", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_accesossamm_eshijo() As String
        Get
            Return ResourceManager.GetString("gen_accesossamm_eshijo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_accesossamm_essalida() As String
        Get
            Return ResourceManager.GetString("gen_accesossamm_essalida", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_bodega_bodega() As String
        Get
            Return ResourceManager.GetString("gen_bodega_bodega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_bodega_bodega_codigo() As String
        Get
            Return ResourceManager.GetString("gen_bodega_bodega_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_bodega_bodega_destino() As String
        Get
            Return ResourceManager.GetString("gen_bodega_bodega_destino", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_bodega_bodega_origen() As String
        Get
            Return ResourceManager.GetString("gen_bodega_bodega_origen", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_bodega_id_sucursal() As String
        Get
            Return ResourceManager.GetString("gen_bodega_id_sucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_bodega_salidas_en_rojo() As String
        Get
            Return ResourceManager.GetString("gen_bodega_salidas_en_rojo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_bodega_salidasenrojo() As String
        Get
            Return ResourceManager.GetString("gen_bodega_salidasenrojo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_bodega_usalocalizacion() As String
        Get
            Return ResourceManager.GetString("gen_bodega_usalocalizacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_config_config() As String
        Get
            Return ResourceManager.GetString("gen_config_config", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_config_config_codigo() As String
        Get
            Return ResourceManager.GetString("gen_config_config_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_config_descripcion() As String
        Get
            Return ResourceManager.GetString("gen_config_descripcion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_config_modulo() As String
        Get
            Return ResourceManager.GetString("gen_config_modulo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_config_valor() As String
        Get
            Return ResourceManager.GetString("gen_config_valor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_diafestivo_diafestivo() As String
        Get
            Return ResourceManager.GetString("gen_diafestivo_diafestivo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_diafestivo_diafestivo_codigo() As String
        Get
            Return ResourceManager.GetString("gen_diafestivo_diafestivo_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_diafestivo_fecha_ff() As String
        Get
            Return ResourceManager.GetString("gen_diafestivo_fecha_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_eliminar_preferencia() As String
        Get
            Return ResourceManager.GetString("gen_eliminar_preferencia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_empresa_codigo() As String
        Get
            Return ResourceManager.GetString("gen_empresa_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_empresa_costoadministrativomes() As String
        Get
            Return ResourceManager.GetString("gen_empresa_costoadministrativomes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_empresa_empresa() As String
        Get
            Return ResourceManager.GetString("gen_empresa_empresa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_empresa_empresa_codigo() As String
        Get
            Return ResourceManager.GetString("gen_empresa_empresa_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_empresa_gen_empresa_padre() As String
        Get
            Return ResourceManager.GetString("gen_empresa_gen_empresa_padre", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_empresa_id_empresa() As String
        Get
            Return ResourceManager.GetString("gen_empresa_id_empresa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_envioCorreo_correoAdicional() As String
        Get
            Return ResourceManager.GetString("gen_envioCorreo_correoAdicional", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_enviocorreo_enviocorreo() As String
        Get
            Return ResourceManager.GetString("gen_enviocorreo_enviocorreo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_enviocorreo_enviocorreo_cantidadCorreos() As String
        Get
            Return ResourceManager.GetString("gen_enviocorreo_enviocorreo_cantidadCorreos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_enviocorreo_enviocorreo_cantidadReintento() As String
        Get
            Return ResourceManager.GetString("gen_enviocorreo_enviocorreo_cantidadReintento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_enviocorreo_enviocorreo_codigo() As String
        Get
            Return ResourceManager.GetString("gen_enviocorreo_enviocorreo_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_enviocorreo_enviocorreo_plantilla() As String
        Get
            Return ResourceManager.GetString("gen_enviocorreo_enviocorreo_plantilla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_enviocorreo_enviocorreo_tiempoXcorreos() As String
        Get
            Return ResourceManager.GetString("gen_enviocorreo_enviocorreo_tiempoXcorreos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_enviocorreo_estrategia() As String
        Get
            Return ResourceManager.GetString("gen_enviocorreo_estrategia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_enviocorreo_id_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("gen_enviocorreo_id_estadotipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_enviocorreo_id_reporte() As String
        Get
            Return ResourceManager.GetString("gen_enviocorreo_id_reporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_enviocorreo_id_subtipodocumento() As String
        Get
            Return ResourceManager.GetString("gen_enviocorreo_id_subtipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_envioCorreo_inicioEnvioMasivo() As String
        Get
            Return ResourceManager.GetString("gen_envioCorreo_inicioEnvioMasivo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_envioCorreo_plantillaAdjunto() As String
        Get
            Return ResourceManager.GetString("gen_envioCorreo_plantillaAdjunto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_envioCorreo_reintentoEnvioMasivo() As String
        Get
            Return ResourceManager.GetString("gen_envioCorreo_reintentoEnvioMasivo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_enviocorreo_tabla() As String
        Get
            Return ResourceManager.GetString("gen_enviocorreo_tabla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_familia_familia() As String
        Get
            Return ResourceManager.GetString("gen_familia_familia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_familia_familia_codigo() As String
        Get
            Return ResourceManager.GetString("gen_familia_familia_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_familia_gen_familia_padre() As String
        Get
            Return ResourceManager.GetString("gen_familia_gen_familia_padre", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_familia_id_familia() As String
        Get
            Return ResourceManager.GetString("gen_familia_id_familia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_impuesto_impuesto() As String
        Get
            Return ResourceManager.GetString("gen_impuesto_impuesto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_impuesto_impuesto_codigo() As String
        Get
            Return ResourceManager.GetString("gen_impuesto_impuesto_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_impuesto_valor() As String
        Get
            Return ResourceManager.GetString("gen_impuesto_valor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_localizacion_existencia() As String
        Get
            Return ResourceManager.GetString("gen_localizacion_existencia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_localizacion_existenciamaxima() As String
        Get
            Return ResourceManager.GetString("gen_localizacion_existenciamaxima", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_localizacion_itemdocumento_cantidad() As String
        Get
            Return ResourceManager.GetString("gen_localizacion_itemdocumento_cantidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_localizacion_itemdocumento_id_itemdocumento() As String
        Get
            Return ResourceManager.GetString("gen_localizacion_itemdocumento_id_itemdocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_localizacion_itemdocumento_id_localizacion() As String
        Get
            Return ResourceManager.GetString("gen_localizacion_itemdocumento_id_localizacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_localizacion_itemdocumento_localizacion_itemdocumento() As String
        Get
            Return ResourceManager.GetString("gen_localizacion_itemdocumento_localizacion_itemdocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_localizacion_localizacion() As String
        Get
            Return ResourceManager.GetString("gen_localizacion_localizacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_localizacion_localizacion_codigo() As String
        Get
            Return ResourceManager.GetString("gen_localizacion_localizacion_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_moneda_abreviatura() As String
        Get
            Return ResourceManager.GetString("gen_moneda_abreviatura", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_moneda_cambio() As String
        Get
            Return ResourceManager.GetString("gen_moneda_cambio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_moneda_moneda() As String
        Get
            Return ResourceManager.GetString("gen_moneda_moneda", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_moneda_moneda_codigo() As String
        Get
            Return ResourceManager.GetString("gen_moneda_moneda_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_presupuestoempresa_fechafin_ff() As String
        Get
            Return ResourceManager.GetString("gen_presupuestoempresa_fechafin_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_presupuestoempresa_fechainicio_ff() As String
        Get
            Return ResourceManager.GetString("gen_presupuestoempresa_fechainicio_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_presupuestoempresa_id_empresa() As String
        Get
            Return ResourceManager.GetString("gen_presupuestoempresa_id_empresa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_presupuestoempresa_presupuestoempresa() As String
        Get
            Return ResourceManager.GetString("gen_presupuestoempresa_presupuestoempresa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_presupuestoempresa_presupuestoempresa_codigo() As String
        Get
            Return ResourceManager.GetString("gen_presupuestoempresa_presupuestoempresa_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_presupuestoempresa_valor() As String
        Get
            Return ResourceManager.GetString("gen_presupuestoempresa_valor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_tipoarchivo_tipoarchivo() As String
        Get
            Return ResourceManager.GetString("gen_tipoarchivo_tipoarchivo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_tipoarchivo_tipoarchivo_codigo() As String
        Get
            Return ResourceManager.GetString("gen_tipoarchivo_tipoarchivo_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_tiposervicio_diasgarantia() As String
        Get
            Return ResourceManager.GetString("gen_tiposervicio_diasgarantia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_tiposervicio_tienegarantia() As String
        Get
            Return ResourceManager.GetString("gen_tiposervicio_tienegarantia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_tiposervicio_tiposervicio() As String
        Get
            Return ResourceManager.GetString("gen_tiposervicio_tiposervicio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_tiposervicio_tiposervicio_codigo() As String
        Get
            Return ResourceManager.GetString("gen_tiposervicio_tiposervicio_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_tiposervicio_tiposerviciosOT() As String
        Get
            Return ResourceManager.GetString("gen_tiposervicio_tiposerviciosOT", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_unidad_unidad() As String
        Get
            Return ResourceManager.GetString("gen_unidad_unidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_unidad_unidad_codigo() As String
        Get
            Return ResourceManager.GetString("gen_unidad_unidad_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_zona_codigoexterno() As String
        Get
            Return ResourceManager.GetString("gen_zona_codigoexterno", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_zona_gen_zona_padre() As String
        Get
            Return ResourceManager.GetString("gen_zona_gen_zona_padre", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_zona_id_zona() As String
        Get
            Return ResourceManager.GetString("gen_zona_id_zona", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_zona_nivel() As String
        Get
            Return ResourceManager.GetString("gen_zona_nivel", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_zona_tiempodesplazamiento() As String
        Get
            Return ResourceManager.GetString("gen_zona_tiempodesplazamiento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_zona_zona() As String
        Get
            Return ResourceManager.GetString("gen_zona_zona", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_zona_zona_codigo() As String
        Get
            Return ResourceManager.GetString("gen_zona_zona_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_ayuda_ayuda() As String
        Get
            Return ResourceManager.GetString("gui_ayuda_ayuda", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_ayuda_ayuda_codigo() As String
        Get
            Return ResourceManager.GetString("gui_ayuda_ayuda_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_ayuda_gui_ayuda_padre() As String
        Get
            Return ResourceManager.GetString("gui_ayuda_gui_ayuda_padre", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_ayuda_id_ayuda() As String
        Get
            Return ResourceManager.GetString("gui_ayuda_id_ayuda", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_bloquehome_actualizacion() As String
        Get
            Return ResourceManager.GetString("gui_bloquehome_actualizacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_bloquehome_bloquehome() As String
        Get
            Return ResourceManager.GetString("gui_bloquehome_bloquehome", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_bloquehome_bloquehome_codigo() As String
        Get
            Return ResourceManager.GetString("gui_bloquehome_bloquehome_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_bloquehome_colormodulo() As String
        Get
            Return ResourceManager.GetString("gui_bloquehome_colormodulo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_bloquehome_esgenerico() As String
        Get
            Return ResourceManager.GetString("gui_bloquehome_esgenerico", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_bloquehome_filtro() As String
        Get
            Return ResourceManager.GetString("gui_bloquehome_filtro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_bloquehome_nombrecontrol() As String
        Get
            Return ResourceManager.GetString("gui_bloquehome_nombrecontrol", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_bloquehome_orden() As String
        Get
            Return ResourceManager.GetString("gui_bloquehome_orden", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_bloquehome_urlbusqueda() As String
        Get
            Return ResourceManager.GetString("gui_bloquehome_urlbusqueda", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_bloquehome_urlnuevo() As String
        Get
            Return ResourceManager.GetString("gui_bloquehome_urlnuevo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_campotexto_campotexto() As String
        Get
            Return ResourceManager.GetString("gui_campotexto_campotexto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_campotexto_campotexto_codigo() As String
        Get
            Return ResourceManager.GetString("gui_campotexto_campotexto_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_campotexto_eshtml() As String
        Get
            Return ResourceManager.GetString("gui_campotexto_eshtml", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_campotexto_id_funcionalidad() As String
        Get
            Return ResourceManager.GetString("gui_campotexto_id_funcionalidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_detallebloquehome_detallebloquehome() As String
        Get
            Return ResourceManager.GetString("gui_detallebloquehome_detallebloquehome", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_detallebloquehome_detallebloquehome_codigo() As String
        Get
            Return ResourceManager.GetString("gui_detallebloquehome_detallebloquehome_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_detallebloquehome_estrategiafecha() As String
        Get
            Return ResourceManager.GetString("gui_detallebloquehome_estrategiafecha", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_detallebloquehome_id_bloquehome() As String
        Get
            Return ResourceManager.GetString("gui_detallebloquehome_id_bloquehome", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_detallebloquehome_itemstab() As String
        Get
            Return ResourceManager.GetString("gui_detallebloquehome_itemstab", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_detallebloquehome_orden() As String
        Get
            Return ResourceManager.GetString("gui_detallebloquehome_orden", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_detallebloquehome_ordenresultados() As String
        Get
            Return ResourceManager.GetString("gui_detallebloquehome_ordenresultados", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_detallebloquehome_posiciontab() As String
        Get
            Return ResourceManager.GetString("gui_detallebloquehome_posiciontab", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_detallebloquehome_tipobloquehome() As String
        Get
            Return ResourceManager.GetString("gui_detallebloquehome_tipobloquehome", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_detallebloquehome_tipocampo() As String
        Get
            Return ResourceManager.GetString("gui_detallebloquehome_tipocampo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_funcionalidad_esmenu() As String
        Get
            Return ResourceManager.GetString("gui_funcionalidad_esmenu", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_funcionalidad_esmvc() As String
        Get
            Return ResourceManager.GetString("gui_funcionalidad_esmvc", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_funcionalidad_funcionalidad() As String
        Get
            Return ResourceManager.GetString("gui_funcionalidad_funcionalidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_funcionalidad_funcionalidad_codigo() As String
        Get
            Return ResourceManager.GetString("gui_funcionalidad_funcionalidad_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_funcionalidad_gui_funcionalidad_padre() As String
        Get
            Return ResourceManager.GetString("gui_funcionalidad_gui_funcionalidad_padre", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_funcionalidad_id_funcionalidad() As String
        Get
            Return ResourceManager.GetString("gui_funcionalidad_id_funcionalidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_funcionalidad_id_tipofuncionalidad() As String
        Get
            Return ResourceManager.GetString("gui_funcionalidad_id_tipofuncionalidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_funcionalidad_nombrecomando() As String
        Get
            Return ResourceManager.GetString("gui_funcionalidad_nombrecomando", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_funcionalidad_nombrecontrol() As String
        Get
            Return ResourceManager.GetString("gui_funcionalidad_nombrecontrol", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_funcionalidad_orden() As String
        Get
            Return ResourceManager.GetString("gui_funcionalidad_orden", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_funcionalidad_targeturl() As String
        Get
            Return ResourceManager.GetString("gui_funcionalidad_targeturl", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_funcionalidad_tooltip() As String
        Get
            Return ResourceManager.GetString("gui_funcionalidad_tooltip", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_funcionalidad_url() As String
        Get
            Return ResourceManager.GetString("gui_funcionalidad_url", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_funcionalidad_urlformulario() As String
        Get
            Return ResourceManager.GetString("gui_funcionalidad_urlformulario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_funcionalidad_urlimagen() As String
        Get
            Return ResourceManager.GetString("gui_funcionalidad_urlimagen", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_textodefecto_id_campotexto() As String
        Get
            Return ResourceManager.GetString("gui_textodefecto_id_campotexto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_textodefecto_texto() As String
        Get
            Return ResourceManager.GetString("gui_textodefecto_texto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_textodefecto_textodefecto() As String
        Get
            Return ResourceManager.GetString("gui_textodefecto_textodefecto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_textodefecto_textodefecto_codigo() As String
        Get
            Return ResourceManager.GetString("gui_textodefecto_textodefecto_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_tipofuncionalidad_tipofuncionalidad() As String
        Get
            Return ResourceManager.GetString("gui_tipofuncionalidad_tipofuncionalidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gui_tipofuncionalidad_tipofuncionalidad_codigo() As String
        Get
            Return ResourceManager.GetString("gui_tipofuncionalidad_tipofuncionalidad_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property hdl_actividades() As String
        Get
            Return ResourceManager.GetString("hdl_actividades", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property horometroActual() As String
        Get
            Return ResourceManager.GetString("horometroActual", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lbl_porcentaje() As String
        Get
            Return ResourceManager.GetString("lbl_porcentaje", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lbl_sinFallas() As String
        Get
            Return ResourceManager.GetString("lbl_sinFallas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lbl_tipoevaluacion() As String
        Get
            Return ResourceManager.GetString("lbl_tipoevaluacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_catalogo_parametro_catalogo_parametro() As String
        Get
            Return ResourceManager.GetString("lic_catalogo_parametro_catalogo_parametro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_catalogo_parametro_id_catalogo() As String
        Get
            Return ResourceManager.GetString("lic_catalogo_parametro_id_catalogo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_catalogo_parametro_id_parametro() As String
        Get
            Return ResourceManager.GetString("lic_catalogo_parametro_id_parametro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_catalogo_parametro_valorxdefecto() As String
        Get
            Return ResourceManager.GetString("lic_catalogo_parametro_valorxdefecto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_licencia_clave() As String
        Get
            Return ResourceManager.GetString("lic_licencia_clave", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_licencia_fechafin_ff() As String
        Get
            Return ResourceManager.GetString("lic_licencia_fechafin_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_licencia_fechainicio_ff() As String
        Get
            Return ResourceManager.GetString("lic_licencia_fechainicio_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_licencia_id_catalogo() As String
        Get
            Return ResourceManager.GetString("lic_licencia_id_catalogo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_licencia_id_tercero() As String
        Get
            Return ResourceManager.GetString("lic_licencia_id_tercero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_licencia_licencia() As String
        Get
            Return ResourceManager.GetString("lic_licencia_licencia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_licencia_licencia_codigo() As String
        Get
            Return ResourceManager.GetString("lic_licencia_licencia_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_licencia_parametro_id_licencia() As String
        Get
            Return ResourceManager.GetString("lic_licencia_parametro_id_licencia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_licencia_parametro_id_parametro() As String
        Get
            Return ResourceManager.GetString("lic_licencia_parametro_id_parametro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_licencia_parametro_licencia_parametro() As String
        Get
            Return ResourceManager.GetString("lic_licencia_parametro_licencia_parametro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_licencia_parametro_valor() As String
        Get
            Return ResourceManager.GetString("lic_licencia_parametro_valor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_licencia_serial() As String
        Get
            Return ResourceManager.GetString("lic_licencia_serial", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_parametro_descripcion() As String
        Get
            Return ResourceManager.GetString("lic_parametro_descripcion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_parametro_parametro() As String
        Get
            Return ResourceManager.GetString("lic_parametro_parametro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property lic_parametro_parametro_codigo() As String
        Get
            Return ResourceManager.GetString("lic_parametro_parametro_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property modo_nuevo() As String
        Get
            Return ResourceManager.GetString("modo_nuevo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_departamentosolicitud_departamentosolicitud() As String
        Get
            Return ResourceManager.GetString("ort_departamentosolicitud_departamentosolicitud", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_departamentosolicitud_departamentosolicitud_codigo() As String
        Get
            Return ResourceManager.GetString("ort_departamentosolicitud_departamentosolicitud_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_departamentosolicitud_recibesolicitudes() As String
        Get
            Return ResourceManager.GetString("ort_departamentosolicitud_recibesolicitudes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_eliminarProgramacion() As String
        Get
            Return ResourceManager.GetString("ort_eliminarProgramacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_filtro() As String
        Get
            Return ResourceManager.GetString("ort_filtro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_motivocancelacion_motivocancelacion() As String
        Get
            Return ResourceManager.GetString("ort_motivocancelacion_motivocancelacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_motivocancelacion_motivocancelacion_codigo() As String
        Get
            Return ResourceManager.GetString("ort_motivocancelacion_motivocancelacion_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_motivocancelacion_responsableservicio() As String
        Get
            Return ResourceManager.GetString("ort_motivocancelacion_responsableservicio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_programacion_comentario() As String
        Get
            Return ResourceManager.GetString("ort_programacion_comentario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_programacion_costo() As String
        Get
            Return ResourceManager.GetString("ort_programacion_costo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_programacion_desde_fh() As String
        Get
            Return ResourceManager.GetString("ort_programacion_desde_fh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_programacion_duracion() As String
        Get
            Return ResourceManager.GetString("ort_programacion_duracion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_programacion_id_catalogo_actividad() As String
        Get
            Return ResourceManager.GetString("ort_programacion_id_catalogo_actividad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_programacion_id_documento_ot() As String
        Get
            Return ResourceManager.GetString("ort_programacion_id_documento_ot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_programacion_id_motivocancelacion() As String
        Get
            Return ResourceManager.GetString("ort_programacion_id_motivocancelacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_programacion_id_programacion() As String
        Get
            Return ResourceManager.GetString("ort_programacion_id_programacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_programacion_id_reportetecnico() As String
        Get
            Return ResourceManager.GetString("ort_programacion_id_reportetecnico", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_programacion_id_soporteitemdocumento() As String
        Get
            Return ResourceManager.GetString("ort_programacion_id_soporteitemdocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_programacion_id_tipoprogramacion() As String
        Get
            Return ResourceManager.GetString("ort_programacion_id_tipoprogramacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_programacion_id_usuario() As String
        Get
            Return ResourceManager.GetString("ort_programacion_id_usuario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_programacion_ort_programacion_padre() As String
        Get
            Return ResourceManager.GetString("ort_programacion_ort_programacion_padre", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_programacion_programacion() As String
        Get
            Return ResourceManager.GetString("ort_programacion_programacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_programacion_programacion_codigo() As String
        Get
            Return ResourceManager.GetString("ort_programacion_programacion_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_programcionEliminarProgramacion() As String
        Get
            Return ResourceManager.GetString("ort_programcionEliminarProgramacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_reportetecnico_codigo() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_reportetecnico_compromisos() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_compromisos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_reportetecnico_diagnostico() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_diagnostico", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_reportetecnico_falla_id_falla() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_falla_id_falla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_reportetecnico_falla_id_reportetecnico() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_falla_id_reportetecnico", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_reportetecnico_falla_reportetecnico_falla() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_falla_reportetecnico_falla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_reportetecnico_id_documento_ot() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_id_documento_ot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_reportetecnico_id_gasto() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_id_gasto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_reportetecnico_numero() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_numero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_reportetecnico_recomendaciones() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_recomendaciones", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_reportetecnico_reportetecnico() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_reportetecnico", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_reportetecnico_reportetecnico_codigo() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_reportetecnico_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_reportetecnico_trabajos() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_trabajos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_tipoprogramacion_tipoprogramacion() As String
        Get
            Return ResourceManager.GetString("ort_tipoprogramacion_tipoprogramacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_tipoprogramacion_tipoprogramacion_codigo() As String
        Get
            Return ResourceManager.GetString("ort_tipoprogramacion_tipoprogramacion_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_vale_id_documento_ot() As String
        Get
            Return ResourceManager.GetString("ort_vale_id_documento_ot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_vale_vale() As String
        Get
            Return ResourceManager.GetString("ort_vale_vale", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ort_vale_vale_codigo() As String
        Get
            Return ResourceManager.GetString("ort_vale_vale_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_camporeporte_camporeporte() As String
        Get
            Return ResourceManager.GetString("rep_camporeporte_camporeporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_camporeporte_camporeporte_codigo() As String
        Get
            Return ResourceManager.GetString("rep_camporeporte_camporeporte_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_camporeporte_esparametro() As String
        Get
            Return ResourceManager.GetString("rep_camporeporte_esparametro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_camporeporte_esserie() As String
        Get
            Return ResourceManager.GetString("rep_camporeporte_esserie", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_camporeporte_id_reporte() As String
        Get
            Return ResourceManager.GetString("rep_camporeporte_id_reporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_camporeporte_id_tipocamporeporte() As String
        Get
            Return ResourceManager.GetString("rep_camporeporte_id_tipocamporeporte", resourceCulture)
        End Get
    End Property
End Class
