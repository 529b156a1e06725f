Namespace Resources

    Partial Friend Class res_metadata

        Friend Shared ReadOnly Property gui_ayuda_gui_ayuda_padre() As String
            Get
                Return ResourceManager.GetString("gui_ayuda_gui_ayuda_padre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_ayuda_id_ayuda() As String
            Get
                Return ResourceManager.GetString("gui_ayuda_id_ayuda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_bloquehome_actualizacion() As String
            Get
                Return ResourceManager.GetString("gui_bloquehome_actualizacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_bloquehome_bloquehome() As String
            Get
                Return ResourceManager.GetString("gui_bloquehome_bloquehome", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_bloquehome_bloquehome_codigo() As String
            Get
                Return ResourceManager.GetString("gui_bloquehome_bloquehome_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_bloquehome_colormodulo() As String
            Get
                Return ResourceManager.GetString("gui_bloquehome_colormodulo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_bloquehome_esgenerico() As String
            Get
                Return ResourceManager.GetString("gui_bloquehome_esgenerico", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_bloquehome_filtro() As String
            Get
                Return ResourceManager.GetString("gui_bloquehome_filtro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_bloquehome_nombrecontrol() As String
            Get
                Return ResourceManager.GetString("gui_bloquehome_nombrecontrol", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_bloquehome_orden() As String
            Get
                Return ResourceManager.GetString("gui_bloquehome_orden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_bloquehome_urlbusqueda() As String
            Get
                Return ResourceManager.GetString("gui_bloquehome_urlbusqueda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_bloquehome_urlnuevo() As String
            Get
                Return ResourceManager.GetString("gui_bloquehome_urlnuevo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_campotexto_campotexto() As String
            Get
                Return ResourceManager.GetString("gui_campotexto_campotexto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_campotexto_campotexto_codigo() As String
            Get
                Return ResourceManager.GetString("gui_campotexto_campotexto_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_campotexto_eshtml() As String
            Get
                Return ResourceManager.GetString("gui_campotexto_eshtml", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_campotexto_id_funcionalidad() As String
            Get
                Return ResourceManager.GetString("gui_campotexto_id_funcionalidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_detallebloquehome_detallebloquehome() As String
            Get
                Return ResourceManager.GetString("gui_detallebloquehome_detallebloquehome", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_detallebloquehome_detallebloquehome_codigo() As String
            Get
                Return ResourceManager.GetString("gui_detallebloquehome_detallebloquehome_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_detallebloquehome_estrategiafecha() As String
            Get
                Return ResourceManager.GetString("gui_detallebloquehome_estrategiafecha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_detallebloquehome_id_bloquehome() As String
            Get
                Return ResourceManager.GetString("gui_detallebloquehome_id_bloquehome", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_detallebloquehome_itemstab() As String
            Get
                Return ResourceManager.GetString("gui_detallebloquehome_itemstab", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_detallebloquehome_orden() As String
            Get
                Return ResourceManager.GetString("gui_detallebloquehome_orden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_detallebloquehome_ordenresultados() As String
            Get
                Return ResourceManager.GetString("gui_detallebloquehome_ordenresultados", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_detallebloquehome_posiciontab() As String
            Get
                Return ResourceManager.GetString("gui_detallebloquehome_posiciontab", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_detallebloquehome_tipobloquehome() As String
            Get
                Return ResourceManager.GetString("gui_detallebloquehome_tipobloquehome", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_detallebloquehome_tipocampo() As String
            Get
                Return ResourceManager.GetString("gui_detallebloquehome_tipocampo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_funcionalidad_esmenu() As String
            Get
                Return ResourceManager.GetString("gui_funcionalidad_esmenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_funcionalidad_esmvc() As String
            Get
                Return ResourceManager.GetString("gui_funcionalidad_esmvc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_funcionalidad_funcionalidad() As String
            Get
                Return ResourceManager.GetString("gui_funcionalidad_funcionalidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_funcionalidad_funcionalidad_codigo() As String
            Get
                Return ResourceManager.GetString("gui_funcionalidad_funcionalidad_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_funcionalidad_gui_funcionalidad_padre() As String
            Get
                Return ResourceManager.GetString("gui_funcionalidad_gui_funcionalidad_padre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_funcionalidad_id_funcionalidad() As String
            Get
                Return ResourceManager.GetString("gui_funcionalidad_id_funcionalidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_funcionalidad_id_tipofuncionalidad() As String
            Get
                Return ResourceManager.GetString("gui_funcionalidad_id_tipofuncionalidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_funcionalidad_nombrecomando() As String
            Get
                Return ResourceManager.GetString("gui_funcionalidad_nombrecomando", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_funcionalidad_nombrecontrol() As String
            Get
                Return ResourceManager.GetString("gui_funcionalidad_nombrecontrol", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_funcionalidad_orden() As String
            Get
                Return ResourceManager.GetString("gui_funcionalidad_orden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_funcionalidad_targeturl() As String
            Get
                Return ResourceManager.GetString("gui_funcionalidad_targeturl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_funcionalidad_tooltip() As String
            Get
                Return ResourceManager.GetString("gui_funcionalidad_tooltip", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_funcionalidad_url() As String
            Get
                Return ResourceManager.GetString("gui_funcionalidad_url", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_funcionalidad_urlformulario() As String
            Get
                Return ResourceManager.GetString("gui_funcionalidad_urlformulario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_funcionalidad_urlimagen() As String
            Get
                Return ResourceManager.GetString("gui_funcionalidad_urlimagen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_textodefecto_id_campotexto() As String
            Get
                Return ResourceManager.GetString("gui_textodefecto_id_campotexto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_textodefecto_texto() As String
            Get
                Return ResourceManager.GetString("gui_textodefecto_texto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_textodefecto_textodefecto() As String
            Get
                Return ResourceManager.GetString("gui_textodefecto_textodefecto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_textodefecto_textodefecto_codigo() As String
            Get
                Return ResourceManager.GetString("gui_textodefecto_textodefecto_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_tipofuncionalidad_tipofuncionalidad() As String
            Get
                Return ResourceManager.GetString("gui_tipofuncionalidad_tipofuncionalidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gui_tipofuncionalidad_tipofuncionalidad_codigo() As String
            Get
                Return ResourceManager.GetString("gui_tipofuncionalidad_tipofuncionalidad_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property hdl_actividades() As String
            Get
                Return ResourceManager.GetString("hdl_actividades", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property horometroActual() As String
            Get
                Return ResourceManager.GetString("horometroActual", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lbl_porcentaje() As String
            Get
                Return ResourceManager.GetString("lbl_porcentaje", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lbl_sinFallas() As String
            Get
                Return ResourceManager.GetString("lbl_sinFallas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lbl_tipoevaluacion() As String
            Get
                Return ResourceManager.GetString("lbl_tipoevaluacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_catalogo_parametro_catalogo_parametro() As String
            Get
                Return ResourceManager.GetString("lic_catalogo_parametro_catalogo_parametro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_catalogo_parametro_id_catalogo() As String
            Get
                Return ResourceManager.GetString("lic_catalogo_parametro_id_catalogo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_catalogo_parametro_id_parametro() As String
            Get
                Return ResourceManager.GetString("lic_catalogo_parametro_id_parametro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_catalogo_parametro_valorxdefecto() As String
            Get
                Return ResourceManager.GetString("lic_catalogo_parametro_valorxdefecto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_licencia_clave() As String
            Get
                Return ResourceManager.GetString("lic_licencia_clave", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_licencia_fechafin_ff() As String
            Get
                Return ResourceManager.GetString("lic_licencia_fechafin_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_licencia_fechainicio_ff() As String
            Get
                Return ResourceManager.GetString("lic_licencia_fechainicio_ff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_licencia_id_catalogo() As String
            Get
                Return ResourceManager.GetString("lic_licencia_id_catalogo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_licencia_id_tercero() As String
            Get
                Return ResourceManager.GetString("lic_licencia_id_tercero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_licencia_licencia() As String
            Get
                Return ResourceManager.GetString("lic_licencia_licencia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_licencia_licencia_codigo() As String
            Get
                Return ResourceManager.GetString("lic_licencia_licencia_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_licencia_parametro_id_licencia() As String
            Get
                Return ResourceManager.GetString("lic_licencia_parametro_id_licencia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_licencia_parametro_id_parametro() As String
            Get
                Return ResourceManager.GetString("lic_licencia_parametro_id_parametro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_licencia_parametro_licencia_parametro() As String
            Get
                Return ResourceManager.GetString("lic_licencia_parametro_licencia_parametro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_licencia_parametro_valor() As String
            Get
                Return ResourceManager.GetString("lic_licencia_parametro_valor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_licencia_serial() As String
            Get
                Return ResourceManager.GetString("lic_licencia_serial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_parametro_descripcion() As String
            Get
                Return ResourceManager.GetString("lic_parametro_descripcion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_parametro_parametro() As String
            Get
                Return ResourceManager.GetString("lic_parametro_parametro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lic_parametro_parametro_codigo() As String
            Get
                Return ResourceManager.GetString("lic_parametro_parametro_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property modo_nuevo() As String
            Get
                Return ResourceManager.GetString("modo_nuevo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_departamentosolicitud_departamentosolicitud() As String
            Get
                Return ResourceManager.GetString("ort_departamentosolicitud_departamentosolicitud", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_departamentosolicitud_departamentosolicitud_codigo() As String
            Get
                Return ResourceManager.GetString("ort_departamentosolicitud_departamentosolicitud_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_departamentosolicitud_recibesolicitudes() As String
            Get
                Return ResourceManager.GetString("ort_departamentosolicitud_recibesolicitudes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_eliminarProgramacion() As String
            Get
                Return ResourceManager.GetString("ort_eliminarProgramacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_filtro() As String
            Get
                Return ResourceManager.GetString("ort_filtro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_historico_programacion_comentario() As String
            Get
                Return ResourceManager.GetString("ort_historico_programacion_comentario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_historico_programacion_fecha_nueva_programacion() As String
            Get
                Return ResourceManager.GetString("ort_historico_programacion_fecha_nueva_programacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_historico_programacion_fecha_programacion() As String
            Get
                Return ResourceManager.GetString("ort_historico_programacion_fecha_programacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_historico_programacion_motivo() As String
            Get
                Return ResourceManager.GetString("ort_historico_programacion_motivo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_historico_programacion_tecnico() As String
            Get
                Return ResourceManager.GetString("ort_historico_programacion_tecnico", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_historico_programacion_usuario_actualizo() As String
            Get
                Return ResourceManager.GetString("ort_historico_programacion_usuario_actualizo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_motivocancelacion_motivocancelacion() As String
            Get
                Return ResourceManager.GetString("ort_motivocancelacion_motivocancelacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_motivocancelacion_motivocancelacion_codigo() As String
            Get
                Return ResourceManager.GetString("ort_motivocancelacion_motivocancelacion_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_motivocancelacion_responsableservicio() As String
            Get
                Return ResourceManager.GetString("ort_motivocancelacion_responsableservicio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_programacion_comentario() As String
            Get
                Return ResourceManager.GetString("ort_programacion_comentario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_programacion_costo() As String
            Get
                Return ResourceManager.GetString("ort_programacion_costo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_programacion_desde_fh() As String
            Get
                Return ResourceManager.GetString("ort_programacion_desde_fh", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_programacion_duracion() As String
            Get
                Return ResourceManager.GetString("ort_programacion_duracion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_programacion_id_catalogo_actividad() As String
            Get
                Return ResourceManager.GetString("ort_programacion_id_catalogo_actividad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_programacion_id_documento_ot() As String
            Get
                Return ResourceManager.GetString("ort_programacion_id_documento_ot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_programacion_id_motivocancelacion() As String
            Get
                Return ResourceManager.GetString("ort_programacion_id_motivocancelacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_programacion_id_programacion() As String
            Get
                Return ResourceManager.GetString("ort_programacion_id_programacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_programacion_id_reportetecnico() As String
            Get
                Return ResourceManager.GetString("ort_programacion_id_reportetecnico", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_programacion_id_soporteitemdocumento() As String
            Get
                Return ResourceManager.GetString("ort_programacion_id_soporteitemdocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_programacion_id_tipoprogramacion() As String
            Get
                Return ResourceManager.GetString("ort_programacion_id_tipoprogramacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_programacion_id_usuario() As String
            Get
                Return ResourceManager.GetString("ort_programacion_id_usuario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_programacion_ort_programacion_padre() As String
            Get
                Return ResourceManager.GetString("ort_programacion_ort_programacion_padre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_programacion_programacion() As String
            Get
                Return ResourceManager.GetString("ort_programacion_programacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_programacion_programacion_codigo() As String
            Get
                Return ResourceManager.GetString("ort_programacion_programacion_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_programcionEliminarProgramacion() As String
            Get
                Return ResourceManager.GetString("ort_programcionEliminarProgramacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_reportetecnico_codigo() As String
            Get
                Return ResourceManager.GetString("ort_reportetecnico_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_reportetecnico_compromisos() As String
            Get
                Return ResourceManager.GetString("ort_reportetecnico_compromisos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_reportetecnico_diagnostico() As String
            Get
                Return ResourceManager.GetString("ort_reportetecnico_diagnostico", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_reportetecnico_falla_id_falla() As String
            Get
                Return ResourceManager.GetString("ort_reportetecnico_falla_id_falla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_reportetecnico_falla_id_reportetecnico() As String
            Get
                Return ResourceManager.GetString("ort_reportetecnico_falla_id_reportetecnico", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_reportetecnico_falla_reportetecnico_falla() As String
            Get
                Return ResourceManager.GetString("ort_reportetecnico_falla_reportetecnico_falla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_reportetecnico_id_documento_ot() As String
            Get
                Return ResourceManager.GetString("ort_reportetecnico_id_documento_ot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_reportetecnico_id_gasto() As String
            Get
                Return ResourceManager.GetString("ort_reportetecnico_id_gasto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_reportetecnico_numero() As String
            Get
                Return ResourceManager.GetString("ort_reportetecnico_numero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_reportetecnico_recomendaciones() As String
            Get
                Return ResourceManager.GetString("ort_reportetecnico_recomendaciones", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_reportetecnico_reportetecnico() As String
            Get
                Return ResourceManager.GetString("ort_reportetecnico_reportetecnico", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_reportetecnico_reportetecnico_codigo() As String
            Get
                Return ResourceManager.GetString("ort_reportetecnico_reportetecnico_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_reportetecnico_trabajos() As String
            Get
                Return ResourceManager.GetString("ort_reportetecnico_trabajos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_tipoprogramacion_tipoprogramacion() As String
            Get
                Return ResourceManager.GetString("ort_tipoprogramacion_tipoprogramacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_tipoprogramacion_tipoprogramacion_codigo() As String
            Get
                Return ResourceManager.GetString("ort_tipoprogramacion_tipoprogramacion_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_vale_id_documento_ot() As String
            Get
                Return ResourceManager.GetString("ort_vale_id_documento_ot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_vale_vale() As String
            Get
                Return ResourceManager.GetString("ort_vale_vale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ort_vale_vale_codigo() As String
            Get
                Return ResourceManager.GetString("ort_vale_vale_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_camporeporte_camporeporte() As String
            Get
                Return ResourceManager.GetString("rep_camporeporte_camporeporte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_camporeporte_camporeporte_codigo() As String
            Get
                Return ResourceManager.GetString("rep_camporeporte_camporeporte_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_camporeporte_esparametro() As String
            Get
                Return ResourceManager.GetString("rep_camporeporte_esparametro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_camporeporte_esserie() As String
            Get
                Return ResourceManager.GetString("rep_camporeporte_esserie", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_camporeporte_id_reporte() As String
            Get
                Return ResourceManager.GetString("rep_camporeporte_id_reporte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_camporeporte_id_tipocamporeporte() As String
            Get
                Return ResourceManager.GetString("rep_camporeporte_id_tipocamporeporte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_camporeporte_parametroTotal() As String
            Get
                Return ResourceManager.GetString("rep_camporeporte_parametroTotal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_camporeporte_tabla() As String
            Get
                Return ResourceManager.GetString("rep_camporeporte_tabla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_camporeporte_valordefecto() As String
            Get
                Return ResourceManager.GetString("rep_camporeporte_valordefecto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_categoria_categoria() As String
            Get
                Return ResourceManager.GetString("rep_categoria_categoria", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_categoria_categoria_codigo() As String
            Get
                Return ResourceManager.GetString("rep_categoria_categoria_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_categoria_id_categoria() As String
            Get
                Return ResourceManager.GetString("rep_categoria_id_categoria", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_categoria_rep_categoria_padre() As String
            Get
                Return ResourceManager.GetString("rep_categoria_rep_categoria_padre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_indicador_cabecera() As String
            Get
                Return ResourceManager.GetString("rep_indicador_cabecera", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_indicador_descripcion() As String
            Get
                Return ResourceManager.GetString("rep_indicador_descripcion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_indicador_id_reporte() As String
            Get
                Return ResourceManager.GetString("rep_indicador_id_reporte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_indicador_indicador() As String
            Get
                Return ResourceManager.GetString("rep_indicador_indicador", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_indicador_indicador_codigo() As String
            Get
                Return ResourceManager.GetString("rep_indicador_indicador_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_indicador_seccion1() As String
            Get
                Return ResourceManager.GetString("rep_indicador_seccion1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_indicador_seccion2() As String
            Get
                Return ResourceManager.GetString("rep_indicador_seccion2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_indicador_seccion3() As String
            Get
                Return ResourceManager.GetString("rep_indicador_seccion3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_indicador_seccion4() As String
            Get
                Return ResourceManager.GetString("rep_indicador_seccion4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_indicador_seccion5() As String
            Get
                Return ResourceManager.GetString("rep_indicador_seccion5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_indicador_seccion6() As String
            Get
                Return ResourceManager.GetString("rep_indicador_seccion6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_indicador_seccion7() As String
            Get
                Return ResourceManager.GetString("rep_indicador_seccion7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_indicador_seccion8() As String
            Get
                Return ResourceManager.GetString("rep_indicador_seccion8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_indicador_titulo() As String
            Get
                Return ResourceManager.GetString("rep_indicador_titulo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_opcionreporte_id_reporte() As String
            Get
                Return ResourceManager.GetString("rep_opcionreporte_id_reporte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_opcionreporte_opcionreporte() As String
            Get
                Return ResourceManager.GetString("rep_opcionreporte_opcionreporte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_opcionreporte_opcionreporte_codigo() As String
            Get
                Return ResourceManager.GetString("rep_opcionreporte_opcionreporte_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_opcionreporte_opcionreporte_defecto() As String
            Get
                Return ResourceManager.GetString("rep_opcionreporte_opcionreporte_defecto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_origendato_duracion() As String
            Get
                Return ResourceManager.GetString("rep_origendato_duracion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_origendato_id_reporte() As String
            Get
                Return ResourceManager.GetString("rep_origendato_id_reporte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_origendato_origendato() As String
            Get
                Return ResourceManager.GetString("rep_origendato_origendato", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_origendato_origendato_codigo() As String
            Get
                Return ResourceManager.GetString("rep_origendato_origendato_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_reporte_categoria_id_categoria() As String
            Get
                Return ResourceManager.GetString("rep_reporte_categoria_id_categoria", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_reporte_categoria_id_reporte() As String
            Get
                Return ResourceManager.GetString("rep_reporte_categoria_id_reporte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_reporte_categoria_reporte_categoria() As String
            Get
                Return ResourceManager.GetString("rep_reporte_categoria_reporte_categoria", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_reporte_esformato() As String
            Get
                Return ResourceManager.GetString("rep_reporte_esformato", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_reporte_id_funcionalidad() As String
            Get
                Return ResourceManager.GetString("rep_reporte_id_funcionalidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_reporte_orden() As String
            Get
                Return ResourceManager.GetString("rep_reporte_orden", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_reporte_reporte() As String
            Get
                Return ResourceManager.GetString("rep_reporte_reporte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_reporte_reporte_codigo() As String
            Get
                Return ResourceManager.GetString("rep_reporte_reporte_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_reporte_tienegraficos() As String
            Get
                Return ResourceManager.GetString("rep_reporte_tienegraficos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_tipocamporeporte_tipocamporeporte() As String
            Get
                Return ResourceManager.GetString("rep_tipocamporeporte_tipocamporeporte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rep_tipocamporeporte_tipocamporeporte_codigo() As String
            Get
                Return ResourceManager.GetString("rep_tipocamporeporte_tipocamporeporte_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_cargo_cargo() As String
            Get
                Return ResourceManager.GetString("seg_cargo_cargo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_cargo_cargo_codigo() As String
            Get
                Return ResourceManager.GetString("seg_cargo_cargo_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_cargo_enviocorreo_cargo_enviocorreo() As String
            Get
                Return ResourceManager.GetString("seg_cargo_enviocorreo_cargo_enviocorreo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_cargo_enviocorreo_id_cargo() As String
            Get
                Return ResourceManager.GetString("seg_cargo_enviocorreo_id_cargo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_cargo_enviocorreo_id_enviocorreo() As String
            Get
                Return ResourceManager.GetString("seg_cargo_enviocorreo_id_enviocorreo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_cargo_esadministrativo() As String
            Get
                Return ResourceManager.GetString("seg_cargo_esadministrativo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_cargo_escomercial() As String
            Get
                Return ResourceManager.GetString("seg_cargo_escomercial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_cargo_escoordinador() As String
            Get
                Return ResourceManager.GetString("seg_cargo_escoordinador", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_cargo_estecnico() As String
            Get
                Return ResourceManager.GetString("seg_cargo_estecnico", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_cargo_valorhora() As String
            Get
                Return ResourceManager.GetString("seg_cargo_valorhora", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_grupo_activo() As String
            Get
                Return ResourceManager.GetString("seg_grupo_activo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_grupo_grupo() As String
            Get
                Return ResourceManager.GetString("seg_grupo_grupo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_grupo_grupo_codigo() As String
            Get
                Return ResourceManager.GetString("seg_grupo_grupo_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_perfil_bloquehome_id_bloquehome() As String
            Get
                Return ResourceManager.GetString("seg_perfil_bloquehome_id_bloquehome", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_perfil_bloquehome_id_perfil() As String
            Get
                Return ResourceManager.GetString("seg_perfil_bloquehome_id_perfil", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_perfil_bloquehome_perfil_bloquehome() As String
            Get
                Return ResourceManager.GetString("seg_perfil_bloquehome_perfil_bloquehome", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_perfil_descripcion() As String
            Get
                Return ResourceManager.GetString("seg_perfil_descripcion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_perfil_funcionalidad_id_funcionalidad() As String
            Get
                Return ResourceManager.GetString("seg_perfil_funcionalidad_id_funcionalidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_perfil_funcionalidad_id_perfil() As String
            Get
                Return ResourceManager.GetString("seg_perfil_funcionalidad_id_perfil", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_perfil_funcionalidad_perfil_funcionalidad() As String
            Get
                Return ResourceManager.GetString("seg_perfil_funcionalidad_perfil_funcionalidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_perfil_mostrarbotones() As String
            Get
                Return ResourceManager.GetString("seg_perfil_mostrarbotones", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_perfil_paracliente() As String
            Get
                Return ResourceManager.GetString("seg_perfil_paracliente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_perfil_paraproveedor() As String
            Get
                Return ResourceManager.GetString("seg_perfil_paraproveedor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_perfil_perfil() As String
            Get
                Return ResourceManager.GetString("seg_perfil_perfil", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_perfil_perfil_codigo() As String
            Get
                Return ResourceManager.GetString("seg_perfil_perfil_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seg_sesion_sesion() As String
            Get
                Return ResourceManager.GetString("seg_sesion_sesion", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
