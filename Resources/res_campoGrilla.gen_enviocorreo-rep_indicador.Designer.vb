Option Strict On
Option Explicit On


Partial Public Class res_campoGrilla

    Public Shared ReadOnly Property gen_enviocorreo_enviocorreo() As String
        Get
            Return ResourceManager.GetString("gen_enviocorreo_enviocorreo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_enviocorreo_enviocorreo_codigo() As String
        Get
            Return ResourceManager.GetString("gen_enviocorreo_enviocorreo_codigo", resourceCulture)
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

    Public Shared ReadOnly Property gen_envioCorreo_plantillaAdjunto() As String
        Get
            Return ResourceManager.GetString("gen_envioCorreo_plantillaAdjunto", resourceCulture)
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

    Public Shared ReadOnly Property gen_registroenvio_emailfaltante() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_emailfaltante", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_estado() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_estado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_gen_enviocorreo_cantidadmensajes() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_gen_enviocorreo_cantidadmensajes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_gen_enviocorreo_correoadicional() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_gen_enviocorreo_correoadicional", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_gen_enviocorreo_enviocorreo() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_gen_enviocorreo_enviocorreo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_gen_enviocorreo_enviocorreo_codigo() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_gen_enviocorreo_enviocorreo_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_gen_enviocorreo_estrategia() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_gen_enviocorreo_estrategia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_gen_enviocorreo_id_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_gen_enviocorreo_id_estadotipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_gen_enviocorreo_id_reporte() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_gen_enviocorreo_id_reporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_gen_enviocorreo_id_subtipodocumento() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_gen_enviocorreo_id_subtipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_gen_enviocorreo_plantillaadjunto() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_gen_enviocorreo_plantillaadjunto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_gen_enviocorreo_tabla() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_gen_enviocorreo_tabla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_gen_enviocorreo_tiempo_por_mensajes() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_gen_enviocorreo_tiempo_por_mensajes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_gen_registroenvio_id_enviocorreo() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_gen_registroenvio_id_enviocorreo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_id_enviocorreo() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_id_enviocorreo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_id_registroenvio() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_id_registroenvio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_idenviocorreo() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_idenviocorreo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_multiempresa() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_multiempresa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_padre_id_enviocorreo() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_padre_id_enviocorreo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_padre_id_registroenvio() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_padre_id_registroenvio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_padre_registroenvio() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_padre_registroenvio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_padre_registroenvio_codigo() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_padre_registroenvio_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_padre_reintentar() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_padre_reintentar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_padre_tabla() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_padre_tabla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_registroenvio() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_registroenvio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_registroenvio_codigo() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_registroenvio_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_reintentar() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_reintentar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gen_registroenvio_tabla() As String
        Get
            Return ResourceManager.GetString("gen_registroenvio_tabla", resourceCulture)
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

    Public Shared ReadOnly Property iddoc_ot() As String
        Get
            Return ResourceManager.GetString("iddoc_ot", resourceCulture)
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

    Public Shared ReadOnly Property ort_canalatencion() As String
        Get
            Return ResourceManager.GetString("ort_canalatencion", resourceCulture)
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

    Public Shared ReadOnly Property ort_programacion_hasta_h() As String
        Get
            Return ResourceManager.GetString("ort_programacion_hasta_h", resourceCulture)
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

    Public Shared ReadOnly Property ort_programacion_numeroReportes() As String
        Get
            Return ResourceManager.GetString("ort_programacion_numeroReportes", resourceCulture)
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

    Public Shared ReadOnly Property ort_reportetecnico_compromisos() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_compromisos", resourceCulture)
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

    Public Shared ReadOnly Property ort_tipoprogramacion_UsuarioAsiganado() As String
        Get
            Return ResourceManager.GetString("ort_tipoprogramacion_UsuarioAsiganado", resourceCulture)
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

    Public Shared ReadOnly Property rep_camporeporte_parametroTotal() As String
        Get
            Return ResourceManager.GetString("rep_camporeporte_parametroTotal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_camporeporte_tabla() As String
        Get
            Return ResourceManager.GetString("rep_camporeporte_tabla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_camporeporte_valordefecto() As String
        Get
            Return ResourceManager.GetString("rep_camporeporte_valordefecto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_categoria_categoria() As String
        Get
            Return ResourceManager.GetString("rep_categoria_categoria", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_categoria_categoria_codigo() As String
        Get
            Return ResourceManager.GetString("rep_categoria_categoria_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_categoria_id_categoria() As String
        Get
            Return ResourceManager.GetString("rep_categoria_id_categoria", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_categoria_rep_categoria_padre() As String
        Get
            Return ResourceManager.GetString("rep_categoria_rep_categoria_padre", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_indicador_cabecera() As String
        Get
            Return ResourceManager.GetString("rep_indicador_cabecera", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_indicador_descripcion() As String
        Get
            Return ResourceManager.GetString("rep_indicador_descripcion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_indicador_id_reporte() As String
        Get
            Return ResourceManager.GetString("rep_indicador_id_reporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_indicador_indicador() As String
        Get
            Return ResourceManager.GetString("rep_indicador_indicador", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_indicador_indicador_codigo() As String
        Get
            Return ResourceManager.GetString("rep_indicador_indicador_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_indicador_seccion1() As String
        Get
            Return ResourceManager.GetString("rep_indicador_seccion1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_indicador_seccion2() As String
        Get
            Return ResourceManager.GetString("rep_indicador_seccion2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_indicador_seccion3() As String
        Get
            Return ResourceManager.GetString("rep_indicador_seccion3", resourceCulture)
        End Get
    End Property
End Class
