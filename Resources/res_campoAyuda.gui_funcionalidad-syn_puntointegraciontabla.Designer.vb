Partial Public Class res_campoAyuda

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

    Public Shared ReadOnly Property rep_indicador_seccion4() As String
        Get
            Return ResourceManager.GetString("rep_indicador_seccion4", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_indicador_seccion5() As String
        Get
            Return ResourceManager.GetString("rep_indicador_seccion5", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_indicador_seccion6() As String
        Get
            Return ResourceManager.GetString("rep_indicador_seccion6", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_indicador_seccion7() As String
        Get
            Return ResourceManager.GetString("rep_indicador_seccion7", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_indicador_seccion8() As String
        Get
            Return ResourceManager.GetString("rep_indicador_seccion8", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_indicador_titulo() As String
        Get
            Return ResourceManager.GetString("rep_indicador_titulo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_opcionreporte_id_reporte() As String
        Get
            Return ResourceManager.GetString("rep_opcionreporte_id_reporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_opcionreporte_opcionreporte() As String
        Get
            Return ResourceManager.GetString("rep_opcionreporte_opcionreporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_opcionreporte_opcionreporte_codigo() As String
        Get
            Return ResourceManager.GetString("rep_opcionreporte_opcionreporte_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_opcionreporte_opcionreporte_defecto() As String
        Get
            Return ResourceManager.GetString("rep_opcionreporte_opcionreporte_defecto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_origendato_duracion() As String
        Get
            Return ResourceManager.GetString("rep_origendato_duracion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_origendato_id_reporte() As String
        Get
            Return ResourceManager.GetString("rep_origendato_id_reporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_origendato_origendato() As String
        Get
            Return ResourceManager.GetString("rep_origendato_origendato", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_origendato_origendato_codigo() As String
        Get
            Return ResourceManager.GetString("rep_origendato_origendato_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_reporte_categoria_id_categoria() As String
        Get
            Return ResourceManager.GetString("rep_reporte_categoria_id_categoria", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_reporte_categoria_id_reporte() As String
        Get
            Return ResourceManager.GetString("rep_reporte_categoria_id_reporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_reporte_categoria_reporte_categoria() As String
        Get
            Return ResourceManager.GetString("rep_reporte_categoria_reporte_categoria", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_reporte_esformato() As String
        Get
            Return ResourceManager.GetString("rep_reporte_esformato", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_reporte_esmvc() As String
        Get
            Return ResourceManager.GetString("rep_reporte_esmvc", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_reporte_id_funcionalidad() As String
        Get
            Return ResourceManager.GetString("rep_reporte_id_funcionalidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_reporte_orden() As String
        Get
            Return ResourceManager.GetString("rep_reporte_orden", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_reporte_reporte() As String
        Get
            Return ResourceManager.GetString("rep_reporte_reporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_reporte_reporte_codigo() As String
        Get
            Return ResourceManager.GetString("rep_reporte_reporte_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_reporte_tienegraficos() As String
        Get
            Return ResourceManager.GetString("rep_reporte_tienegraficos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_tipocamporeporte_tipocamporeporte() As String
        Get
            Return ResourceManager.GetString("rep_tipocamporeporte_tipocamporeporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rep_tipocamporeporte_tipocamporeporte_codigo() As String
        Get
            Return ResourceManager.GetString("rep_tipocamporeporte_tipocamporeporte_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_cargo_cargo() As String
        Get
            Return ResourceManager.GetString("seg_cargo_cargo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_cargo_cargo_codigo() As String
        Get
            Return ResourceManager.GetString("seg_cargo_cargo_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_cargo_enviocorreo_cargo_enviocorreo() As String
        Get
            Return ResourceManager.GetString("seg_cargo_enviocorreo_cargo_enviocorreo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_cargo_enviocorreo_id_cargo() As String
        Get
            Return ResourceManager.GetString("seg_cargo_enviocorreo_id_cargo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_cargo_enviocorreo_id_enviocorreo() As String
        Get
            Return ResourceManager.GetString("seg_cargo_enviocorreo_id_enviocorreo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_cargo_esadministrativo() As String
        Get
            Return ResourceManager.GetString("seg_cargo_esadministrativo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_cargo_escomercial() As String
        Get
            Return ResourceManager.GetString("seg_cargo_escomercial", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_cargo_escoordinador() As String
        Get
            Return ResourceManager.GetString("seg_cargo_escoordinador", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_cargo_estecnico() As String
        Get
            Return ResourceManager.GetString("seg_cargo_estecnico", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_cargo_valorhora() As String
        Get
            Return ResourceManager.GetString("seg_cargo_valorhora", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_grupo_activo() As String
        Get
            Return ResourceManager.GetString("seg_grupo_activo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_grupo_grupo() As String
        Get
            Return ResourceManager.GetString("seg_grupo_grupo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_grupo_grupo_codigo() As String
        Get
            Return ResourceManager.GetString("seg_grupo_grupo_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_perfil_bloquehome_id_bloquehome() As String
        Get
            Return ResourceManager.GetString("seg_perfil_bloquehome_id_bloquehome", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_perfil_bloquehome_id_perfil() As String
        Get
            Return ResourceManager.GetString("seg_perfil_bloquehome_id_perfil", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_perfil_bloquehome_perfil_bloquehome() As String
        Get
            Return ResourceManager.GetString("seg_perfil_bloquehome_perfil_bloquehome", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_perfil_descripcion() As String
        Get
            Return ResourceManager.GetString("seg_perfil_descripcion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_perfil_funcionalidad_id_funcionalidad() As String
        Get
            Return ResourceManager.GetString("seg_perfil_funcionalidad_id_funcionalidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_perfil_funcionalidad_id_perfil() As String
        Get
            Return ResourceManager.GetString("seg_perfil_funcionalidad_id_perfil", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_perfil_funcionalidad_perfil_funcionalidad() As String
        Get
            Return ResourceManager.GetString("seg_perfil_funcionalidad_perfil_funcionalidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_perfil_mostrarbotones() As String
        Get
            Return ResourceManager.GetString("seg_perfil_mostrarbotones", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_perfil_paracliente() As String
        Get
            Return ResourceManager.GetString("seg_perfil_paracliente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_perfil_paraproveedor() As String
        Get
            Return ResourceManager.GetString("seg_perfil_paraproveedor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_perfil_perfil() As String
        Get
            Return ResourceManager.GetString("seg_perfil_perfil", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_perfil_perfil_codigo() As String
        Get
            Return ResourceManager.GetString("seg_perfil_perfil_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_sesion_sesion() As String
        Get
            Return ResourceManager.GetString("seg_sesion_sesion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_sesion_sesion_codigo() As String
        Get
            Return ResourceManager.GetString("seg_sesion_sesion_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_accesoactivo() As String
        Get
            Return ResourceManager.GetString("seg_usuario_accesoactivo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_aplicarecargo() As String
        Get
            Return ResourceManager.GetString("seg_usuario_aplicarecargo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_cambiarclave() As String
        Get
            Return ResourceManager.GetString("seg_usuario_cambiarclave", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_catalogo_equipo_id_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("seg_usuario_catalogo_equipo_id_catalogo_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_catalogo_equipo_id_tiposervicio() As String
        Get
            Return ResourceManager.GetString("seg_usuario_catalogo_equipo_id_tiposervicio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_catalogo_equipo_id_usuario() As String
        Get
            Return ResourceManager.GetString("seg_usuario_catalogo_equipo_id_usuario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_catalogo_equipo_usuario_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("seg_usuario_catalogo_equipo_usuario_catalogo_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_clave() As String
        Get
            Return ResourceManager.GetString("seg_usuario_clave", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_costohora() As String
        Get
            Return ResourceManager.GetString("seg_usuario_costohora", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_direccion() As String
        Get
            Return ResourceManager.GetString("seg_usuario_direccion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_email() As String
        Get
            Return ResourceManager.GetString("seg_usuario_email", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_fechaintentofallido_fh() As String
        Get
            Return ResourceManager.GetString("seg_usuario_fechaintentofallido_fh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_fechaultimocambioclave_fh() As String
        Get
            Return ResourceManager.GetString("seg_usuario_fechaultimocambioclave_fh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_fechaultimoingreso_fh() As String
        Get
            Return ResourceManager.GetString("seg_usuario_fechaultimoingreso_fh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_habilitado() As String
        Get
            Return ResourceManager.GetString("seg_usuario_habilitado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_id_cargo() As String
        Get
            Return ResourceManager.GetString("seg_usuario_id_cargo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_id_grupo() As String
        Get
            Return ResourceManager.GetString("seg_usuario_id_grupo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_id_perfil() As String
        Get
            Return ResourceManager.GetString("seg_usuario_id_perfil", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_id_usuario() As String
        Get
            Return ResourceManager.GetString("seg_usuario_id_usuario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_id_zona() As String
        Get
            Return ResourceManager.GetString("seg_usuario_id_zona", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_identificacion() As String
        Get
            Return ResourceManager.GetString("seg_usuario_identificacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_intentosfallidos() As String
        Get
            Return ResourceManager.GetString("seg_usuario_intentosfallidos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_nombre() As String
        Get
            Return ResourceManager.GetString("seg_usuario_nombre", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_numeroingresos() As String
        Get
            Return ResourceManager.GetString("seg_usuario_numeroingresos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_porcentajecomision() As String
        Get
            Return ResourceManager.GetString("seg_usuario_porcentajecomision", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_profesion() As String
        Get
            Return ResourceManager.GetString("seg_usuario_profesion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_sexo() As String
        Get
            Return ResourceManager.GetString("seg_usuario_sexo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_telefono() As String
        Get
            Return ResourceManager.GetString("seg_usuario_telefono", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_usuario() As String
        Get
            Return ResourceManager.GetString("seg_usuario_usuario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_usuario_aprobo() As String
        Get
            Return ResourceManager.GetString("seg_usuario_usuario_aprobo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_usuario_asesor() As String
        Get
            Return ResourceManager.GetString("seg_usuario_usuario_asesor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_usuario_codigo() As String
        Get
            Return ResourceManager.GetString("seg_usuario_usuario_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_usuario_coordinador() As String
        Get
            Return ResourceManager.GetString("seg_usuario_usuario_coordinador", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_usuario_entrego() As String
        Get
            Return ResourceManager.GetString("seg_usuario_usuario_entrego", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_usuario_recibe() As String
        Get
            Return ResourceManager.GetString("seg_usuario_usuario_recibe", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_usuario_solicitante() As String
        Get
            Return ResourceManager.GetString("seg_usuario_usuario_solicitante", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seg_usuario_usuario_tecnico() As String
        Get
            Return ResourceManager.GetString("seg_usuario_usuario_tecnico", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_campointegracion_campoenlace() As String
        Get
            Return ResourceManager.GetString("syn_campointegracion_campoenlace", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_campointegracion_campointegracion() As String
        Get
            Return ResourceManager.GetString("syn_campointegracion_campointegracion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_campointegracion_campointegracion_codigo() As String
        Get
            Return ResourceManager.GetString("syn_campointegracion_campointegracion_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_campointegracion_campolocal() As String
        Get
            Return ResourceManager.GetString("syn_campointegracion_campolocal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_campointegracion_esllave() As String
        Get
            Return ResourceManager.GetString("syn_campointegracion_esllave", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_campointegracion_id_puntointegracion() As String
        Get
            Return ResourceManager.GetString("syn_campointegracion_id_puntointegracion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_campointegracion_longitud() As String
        Get
            Return ResourceManager.GetString("syn_campointegracion_longitud", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_campointegracion_orden() As String
        Get
            Return ResourceManager.GetString("syn_campointegracion_orden", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_campointegracion_tablaauxiliar() As String
        Get
            Return ResourceManager.GetString("syn_campointegracion_tablaauxiliar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_campointegracion_tipodato() As String
        Get
            Return ResourceManager.GetString("syn_campointegracion_tipodato", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_campointegracion_valorxdefecto() As String
        Get
            Return ResourceManager.GetString("syn_campointegracion_valorxdefecto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_puntointegracion_condicion() As String
        Get
            Return ResourceManager.GetString("syn_puntointegracion_condicion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_puntointegracion_estadotipodocumento_id_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("syn_puntointegracion_estadotipodocumento_id_estadotipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_puntointegracion_estadotipodocumento_id_puntointegracion() As String
        Get
            Return ResourceManager.GetString("syn_puntointegracion_estadotipodocumento_id_puntointegracion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_puntointegracion_estadotipodocumento_idrolestado() As String
        Get
            Return ResourceManager.GetString("syn_puntointegracion_estadotipodocumento_idrolestado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_puntointegracion_estadotipodocumento_puntointegracion_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("syn_puntointegracion_estadotipodocumento_puntointegracion_estadotipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_puntointegracion_id_puntointegracion() As String
        Get
            Return ResourceManager.GetString("syn_puntointegracion_id_puntointegracion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_puntointegracion_id_sistemaintegrar() As String
        Get
            Return ResourceManager.GetString("syn_puntointegracion_id_sistemaintegrar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_puntointegracion_metodo() As String
        Get
            Return ResourceManager.GetString("syn_puntointegracion_metodo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_puntointegracion_puntointegracion() As String
        Get
            Return ResourceManager.GetString("syn_puntointegracion_puntointegracion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_puntointegracion_puntointegracion_codigo() As String
        Get
            Return ResourceManager.GetString("syn_puntointegracion_puntointegracion_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_puntointegracion_syn_puntointegracion_padre() As String
        Get
            Return ResourceManager.GetString("syn_puntointegracion_syn_puntointegracion_padre", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_puntointegracion_tablalocal() As String
        Get
            Return ResourceManager.GetString("syn_puntointegracion_tablalocal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_puntointegracion_urlconsumir() As String
        Get
            Return ResourceManager.GetString("syn_puntointegracion_urlconsumir", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_puntointegraciontabla_id_puntointegracion() As String
        Get
            Return ResourceManager.GetString("syn_puntointegraciontabla_id_puntointegracion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_puntointegraciontabla_puntointegraciontabla() As String
        Get
            Return ResourceManager.GetString("syn_puntointegraciontabla_puntointegraciontabla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property syn_puntointegraciontabla_puntointegraciontabla_codigo() As String
        Get
            Return ResourceManager.GetString("syn_puntointegraciontabla_puntointegraciontabla_codigo", resourceCulture)
        End Get
    End Property
End Class
