Partial Public Class res_metadata
    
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
    
    Public Shared ReadOnly Property sugeridos_tab_tectico() As String
        Get
            Return ResourceManager.GetString("sugeridos_tab_tectico", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property sugeridos_tab_tipoDocumento() As String
        Get
            Return ResourceManager.GetString("sugeridos_tab_tipoDocumento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property sugeridos_tiposDocumento() As String
        Get
            Return ResourceManager.GetString("sugeridos_tiposDocumento", resourceCulture)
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
    
    Public Shared ReadOnly Property syn_puntointegraciontabla_tabla() As String
        Get
            Return ResourceManager.GetString("syn_puntointegraciontabla_tabla", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property syn_sistemaintegrar_clave() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_clave", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property syn_sistemaintegrar_estructuraresponseautenticar() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_estructuraresponseautenticar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property syn_sistemaintegrar_id_tipoautenticacion() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_id_tipoautenticacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property syn_sistemaintegrar_metodoautenticar() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_metodoautenticar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property syn_sistemaintegrar_sistemaintegrar() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_sistemaintegrar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property syn_sistemaintegrar_sistemaintegrar_codigo() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_sistemaintegrar_codigo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property syn_sistemaintegrar_token() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_token", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property syn_sistemaintegrar_urlautenticar() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_urlautenticar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property syn_sistemaintegrar_usuario() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_usuario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property syn_tipoautenticacion_tipoautenticacion() As String
        Get
            Return ResourceManager.GetString("syn_tipoautenticacion_tipoautenticacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property syn_tipoautenticacion_tipoautenticacion_codigo() As String
        Get
            Return ResourceManager.GetString("syn_tipoautenticacion_tipoautenticacion_codigo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tax_nivelTax_columnaPrincipal() As String
        Get
            Return ResourceManager.GetString("tax_nivelTax_columnaPrincipal", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tax_nivelTax_esEquipo() As String
        Get
            Return ResourceManager.GetString("tax_nivelTax_esEquipo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tax_nivelTax_filtro() As String
        Get
            Return ResourceManager.GetString("tax_nivelTax_filtro", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tax_nivelTax_id_nivelTax() As String
        Get
            Return ResourceManager.GetString("tax_nivelTax_id_nivelTax", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tax_nivelTax_nivelTax() As String
        Get
            Return ResourceManager.GetString("tax_nivelTax_nivelTax", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tax_nivelTax_nivelTax_codigo() As String
        Get
            Return ResourceManager.GetString("tax_nivelTax_nivelTax_codigo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tax_nivelTax_tabla() As String
        Get
            Return ResourceManager.GetString("tax_nivelTax_tabla", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tax_tabla() As String
        Get
            Return ResourceManager.GetString("tax_tabla", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tax_tablaColumna() As String
        Get
            Return ResourceManager.GetString("tax_tablaColumna", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tax_tablaFiltro() As String
        Get
            Return ResourceManager.GetString("tax_tablaFiltro", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_cargocontacto_cargocontacto() As String
        Get
            Return ResourceManager.GetString("ter_cargocontacto_cargocontacto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_cargocontacto_cargocontacto_codigo() As String
        Get
            Return ResourceManager.GetString("ter_cargocontacto_cargocontacto_codigo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_comprador_comprador() As String
        Get
            Return ResourceManager.GetString("ter_comprador_comprador", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_contacto_accesoactivo() As String
        Get
            Return ResourceManager.GetString("ter_contacto_accesoactivo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_contacto_cargo() As String
        Get
            Return ResourceManager.GetString("ter_contacto_cargo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_contacto_cargocontacto() As String
        Get
            Return ResourceManager.GetString("ter_contacto_cargocontacto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_contacto_contacto() As String
        Get
            Return ResourceManager.GetString("ter_contacto_contacto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_contacto_contacto_codigo() As String
        Get
            Return ResourceManager.GetString("ter_contacto_contacto_codigo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_contacto_direccion() As String
        Get
            Return ResourceManager.GetString("ter_contacto_direccion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_contacto_email() As String
        Get
            Return ResourceManager.GetString("ter_contacto_email", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_contacto_fax() As String
        Get
            Return ResourceManager.GetString("ter_contacto_fax", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_contacto_id_cargocontacto() As String
        Get
            Return ResourceManager.GetString("ter_contacto_id_cargocontacto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_contacto_id_tercero() As String
        Get
            Return ResourceManager.GetString("ter_contacto_id_tercero", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_contacto_id_usuario() As String
        Get
            Return ResourceManager.GetString("ter_contacto_id_usuario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_contacto_sucursal_contacto_sucursal() As String
        Get
            Return ResourceManager.GetString("ter_contacto_sucursal_contacto_sucursal", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_contacto_sucursal_id_contacto() As String
        Get
            Return ResourceManager.GetString("ter_contacto_sucursal_id_contacto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_contacto_sucursal_id_sucursal() As String
        Get
            Return ResourceManager.GetString("ter_contacto_sucursal_id_sucursal", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_contacto_telefono() As String
        Get
            Return ResourceManager.GetString("ter_contacto_telefono", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_contacto_telefonomovil() As String
        Get
            Return ResourceManager.GetString("ter_contacto_telefonomovil", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_estadotercero_estadotercero() As String
        Get
            Return ResourceManager.GetString("ter_estadotercero_estadotercero", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_estadotercero_estadotercero_codigo() As String
        Get
            Return ResourceManager.GetString("ter_estadotercero_estadotercero_codigo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_msgError() As String
        Get
            Return ResourceManager.GetString("ter_msgError", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_naturalezatercero_naturalezatercero() As String
        Get
            Return ResourceManager.GetString("ter_naturalezatercero_naturalezatercero", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_naturalezatercero_naturalezatercero_codigo() As String
        Get
            Return ResourceManager.GetString("ter_naturalezatercero_naturalezatercero_codigo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sector_sector() As String
        Get
            Return ResourceManager.GetString("ter_sector_sector", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sector_sector_codigo() As String
        Get
            Return ResourceManager.GetString("ter_sector_sector_codigo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_codigorecursiva() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_codigorecursiva", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_contacto() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_contacto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_direccion() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_direccion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_email() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_email", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_fax() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_fax", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_id_estadotercero() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_id_estadotercero", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_id_listaprecio() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_id_listaprecio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_id_tercero() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_id_tercero", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_id_usuario_asesor() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_id_usuario_asesor", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_id_usuario_tecnico() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_id_usuario_tecnico", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_id_zona() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_id_zona", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_numero_equipos() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_numero_equipos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_paraalquiler() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_paraalquiler", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_parasoporte() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_parasoporte", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_paraventa() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_paraventa", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_sucursal() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_sucursal", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_sucursal_codigo() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_sucursal_codigo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_sucursal_padre() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_sucursal_padre", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_telefono() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_telefono", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_usuario_id_sucursal() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_usuario_id_sucursal", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_usuario_id_usuario() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_usuario_id_usuario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_usuario_sucursal_usuario() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_usuario_sucursal_usuario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursalEquipo() As String
        Get
            Return ResourceManager.GetString("ter_sucursalEquipo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_tercero_clasificacion() As String
        Get
            Return ResourceManager.GetString("ter_tercero_clasificacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_tercero_contacto() As String
        Get
            Return ResourceManager.GetString("ter_tercero_contacto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_tercero_direccion() As String
        Get
            Return ResourceManager.GetString("ter_tercero_direccion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_tercero_email() As String
        Get
            Return ResourceManager.GetString("ter_tercero_email", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_tercero_equipo() As String
        Get
            Return ResourceManager.GetString("ter_tercero_equipo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_tercero_escliente() As String
        Get
            Return ResourceManager.GetString("ter_tercero_escliente", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_tercero_esempresapropia() As String
        Get
            Return ResourceManager.GetString("ter_tercero_esempresapropia", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_tercero_esfabricante() As String
        Get
            Return ResourceManager.GetString("ter_tercero_esfabricante", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_tercero_esProspecto() As String
        Get
            Return ResourceManager.GetString("ter_tercero_esProspecto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_tercero_esproveedor() As String
        Get
            Return ResourceManager.GetString("ter_tercero_esproveedor", resourceCulture)
        End Get
    End Property
End Class
