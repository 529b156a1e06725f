'''<summary>
'''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
'''</summary>
Partial Public Class res_metadata

    Public Shared ReadOnly Property doc_tipodocumento_puedesermenor() As String
        Get
            Return ResourceManager.GetString("doc_tipodocumento_puedesermenor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_tipodocumento_tipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_tipodocumento_tipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property doc_tipodocumento_tipodocumento_codigo() As String
        Get
            Return ResourceManager.GetString("doc_tipodocumento_tipodocumento_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_alquiler_afiliar() As String
        Get
            Return ResourceManager.GetString("equ_alquiler_afiliar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_alquiler_alquiler() As String
        Get
            Return ResourceManager.GetString("equ_alquiler_alquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_alquiler_alquiler_codigo() As String
        Get
            Return ResourceManager.GetString("equ_alquiler_alquiler_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_alquiler_alquiler_numero() As String
        Get
            Return ResourceManager.GetString("equ_alquiler_alquiler_numero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_alquiler_fechacompromiso_ff() As String
        Get
            Return ResourceManager.GetString("equ_alquiler_fechacompromiso_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_alquiler_fechafin_ff() As String
        Get
            Return ResourceManager.GetString("equ_alquiler_fechafin_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_alquiler_fechalimite_fh() As String
        Get
            Return ResourceManager.GetString("equ_alquiler_fechalimite_fh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_alquiler_id_documento() As String
        Get
            Return ResourceManager.GetString("equ_alquiler_id_documento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_alquiler_id_documento_ot() As String
        Get
            Return ResourceManager.GetString("equ_alquiler_id_documento_ot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_alquiler_id_subtipodocumento() As String
        Get
            Return ResourceManager.GetString("equ_alquiler_id_subtipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_alquiler_id_sucursal() As String
        Get
            Return ResourceManager.GetString("equ_alquiler_id_sucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_alquiler_id_tercero() As String
        Get
            Return ResourceManager.GetString("equ_alquiler_id_tercero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_alquiler_observaciones() As String
        Get
            Return ResourceManager.GetString("equ_alquiler_observaciones", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_alquiler_tipofactura() As String
        Get
            Return ResourceManager.GetString("equ_alquiler_tipofactura", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_analisisfalla_active() As String
        Get
            Return ResourceManager.GetString("equ_analisisfalla_active", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_analisisfalla_analisisFalla() As String
        Get
            Return ResourceManager.GetString("equ_analisisfalla_analisisFalla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_analisisfalla_analisisFalla_codigo() As String
        Get
            Return ResourceManager.GetString("equ_analisisfalla_analisisFalla_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_analisisfalla_eid() As String
        Get
            Return ResourceManager.GetString("equ_analisisfalla_eid", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_analisisfalla_fechaCreacion() As String
        Get
            Return ResourceManager.GetString("equ_analisisfalla_fechaCreacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_analisisfalla_fechaModificacion() As String
        Get
            Return ResourceManager.GetString("equ_analisisfalla_fechaModificacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_analisisfalla_id() As String
        Get
            Return ResourceManager.GetString("equ_analisisfalla_id", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_analisisfalla_id_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("equ_analisisfalla_id_catalogo_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_analisisfalla_id_falla() As String
        Get
            Return ResourceManager.GetString("equ_analisisfalla_id_falla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_analisisfalla_id_falla_causa() As String
        Get
            Return ResourceManager.GetString("equ_analisisfalla_id_falla_causa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_analisisfalla_id_falla_efecto() As String
        Get
            Return ResourceManager.GetString("equ_analisisfalla_id_falla_efecto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_analisisfalla_id_falla_solucion() As String
        Get
            Return ResourceManager.GetString("equ_analisisfalla_id_falla_solucion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_analisisfalla_id_usuario_creo() As String
        Get
            Return ResourceManager.GetString("equ_analisisfalla_id_usuario_creo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_analisisfalla_id_usuario_modifico() As String
        Get
            Return ResourceManager.GetString("equ_analisisfalla_id_usuario_modifico", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_analisisfalla_uid() As String
        Get
            Return ResourceManager.GetString("equ_analisisfalla_uid", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_campana_activo() As String
        Get
            Return ResourceManager.GetString("equ_campana_activo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_campana_campana() As String
        Get
            Return ResourceManager.GetString("equ_campana_campana", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_campana_campana_codigo() As String
        Get
            Return ResourceManager.GetString("equ_campana_campana_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_campana_detallecampana() As String
        Get
            Return ResourceManager.GetString("equ_campana_detallecampana", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_campana_documento_ot_campana_documento_ot() As String
        Get
            Return ResourceManager.GetString("equ_campana_documento_ot_campana_documento_ot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_campana_documento_ot_id_campana() As String
        Get
            Return ResourceManager.GetString("equ_campana_documento_ot_id_campana", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_campana_documento_ot_id_documento_ot() As String
        Get
            Return ResourceManager.GetString("equ_campana_documento_ot_id_documento_ot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_campana_fechafin_ff() As String
        Get
            Return ResourceManager.GetString("equ_campana_fechafin_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_campana_fechainicio_ff() As String
        Get
            Return ResourceManager.GetString("equ_campana_fechainicio_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_campana_id_catalogo_tempario() As String
        Get
            Return ResourceManager.GetString("equ_campana_id_catalogo_tempario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_campana_id_tercero() As String
        Get
            Return ResourceManager.GetString("equ_campana_id_tercero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_ciclohorometro_afectarproyeccion() As String
        Get
            Return ResourceManager.GetString("equ_ciclohorometro_afectarproyeccion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_ciclohorometro_ciclohorometro() As String
        Get
            Return ResourceManager.GetString("equ_ciclohorometro_ciclohorometro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_ciclohorometro_ciclohorometro_codigo() As String
        Get
            Return ResourceManager.GetString("equ_ciclohorometro_ciclohorometro_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_ciclohorometro_horometrofinal() As String
        Get
            Return ResourceManager.GetString("equ_ciclohorometro_horometrofinal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_ciclohorometro_horometroinicial() As String
        Get
            Return ResourceManager.GetString("equ_ciclohorometro_horometroinicial", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_ciclohorometro_id_equipo() As String
        Get
            Return ResourceManager.GetString("equ_ciclohorometro_id_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_ciclohorometro_nciclo1() As String
        Get
            Return ResourceManager.GetString("equ_ciclohorometro_nciclo1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_ciclohorometro_reiniciarhorometro() As String
        Get
            Return ResourceManager.GetString("equ_ciclohorometro_reiniciarhorometro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_ciclohorometro_reparacionmayor() As String
        Get
            Return ResourceManager.GetString("equ_ciclohorometro_reparacionmayor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_cantidadalquilada() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_cantidadalquilada", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_detallealquiler() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_detallealquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_detallealquiler_codigo() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_detallealquiler_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_fechacompromisodevolucion_ff() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_fechacompromisodevolucion_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_fechadespacho_ff() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_fechadespacho_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_fechadevolucion_ff() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_fechadevolucion_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_fechainiciofactura_fh() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_fechainiciofactura_fh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_fechaultimafactura_fh() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_fechaultimafactura_fh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_horometro() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_horometro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_id_alquiler() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_id_alquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_id_equipo() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_id_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_id_sucursal() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_id_sucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_id_tercero() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_id_tercero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_valorhora() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_valorhora", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_valorhorastandby() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_valorhorastandby", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_valormes() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_valormes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_valormulta() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_valormulta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallealquiler_valorperiodo() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_valorperiodo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallepagoalquiler_detallepagoalquiler() As String
        Get
            Return ResourceManager.GetString("equ_detallepagoalquiler_detallepagoalquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallepagoalquiler_detallepagoalquiler_codigo() As String
        Get
            Return ResourceManager.GetString("equ_detallepagoalquiler_detallepagoalquiler_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallepagoalquiler_facturado() As String
        Get
            Return ResourceManager.GetString("equ_detallepagoalquiler_facturado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallepagoalquiler_fechafin_ff() As String
        Get
            Return ResourceManager.GetString("equ_detallepagoalquiler_fechafin_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallepagoalquiler_fechainicial_ff() As String
        Get
            Return ResourceManager.GetString("equ_detallepagoalquiler_fechainicial_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallepagoalquiler_horometro() As String
        Get
            Return ResourceManager.GetString("equ_detallepagoalquiler_horometro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallepagoalquiler_id_documento() As String
        Get
            Return ResourceManager.GetString("equ_detallepagoalquiler_id_documento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallepagoalquiler_id_equipo() As String
        Get
            Return ResourceManager.GetString("equ_detallepagoalquiler_id_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallepagoalquiler_id_pagoalquiler() As String
        Get
            Return ResourceManager.GetString("equ_detallepagoalquiler_id_pagoalquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallepagoalquiler_valor() As String
        Get
            Return ResourceManager.GetString("equ_detallepagoalquiler_valor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_detallepagoalquiler_valormulta() As String
        Get
            Return ResourceManager.GetString("equ_detallepagoalquiler_valormulta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_centroCosto() As String
        Get
            Return ResourceManager.GetString("equ_equipo_centroCosto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_costo() As String
        Get
            Return ResourceManager.GetString("equ_equipo_costo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_equ_equipo_padre() As String
        Get
            Return ResourceManager.GetString("equ_equipo_equ_equipo_padre", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_equipo() As String
        Get
            Return ResourceManager.GetString("equ_equipo_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_equipo_codigo() As String
        Get
            Return ResourceManager.GetString("equ_equipo_equipo_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_equipo_padre() As String
        Get
            Return ResourceManager.GetString("equ_equipo_equipo_padre", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_equipo_serial() As String
        Get
            Return ResourceManager.GetString("equ_equipo_equipo_serial", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_estaactivo() As String
        Get
            Return ResourceManager.GetString("equ_equipo_estaactivo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_fechaimportacion_ff() As String
        Get
            Return ResourceManager.GetString("equ_equipo_fechaimportacion_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_fechapuestamarcha_fh() As String
        Get
            Return ResourceManager.GetString("equ_equipo_fechapuestamarcha_fh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_garantiacancelada() As String
        Get
            Return ResourceManager.GetString("equ_equipo_garantiacancelada", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_horasgarantia() As String
        Get
            Return ResourceManager.GetString("equ_equipo_horasgarantia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_horometroactual() As String
        Get
            Return ResourceManager.GetString("equ_equipo_horometroactual", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_id_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("equ_equipo_id_catalogo_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_id_centroCosto() As String
        Get
            Return ResourceManager.GetString("equ_equipo_id_centroCosto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_id_equipo() As String
        Get
            Return ResourceManager.GetString("equ_equipo_id_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_id_estadoequipo() As String
        Get
            Return ResourceManager.GetString("equ_equipo_id_estadoequipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_id_sistema() As String
        Get
            Return ResourceManager.GetString("equ_equipo_id_sistema", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_id_sucursal() As String
        Get
            Return ResourceManager.GetString("equ_equipo_id_sucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_id_tercero() As String
        Get
            Return ResourceManager.GetString("equ_equipo_id_tercero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_id_tercero_comprador() As String
        Get
            Return ResourceManager.GetString("equ_equipo_id_tercero_comprador", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_id_tercero_servicio() As String
        Get
            Return ResourceManager.GetString("equ_equipo_id_tercero_servicio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_id_versionequipo() As String
        Get
            Return ResourceManager.GetString("equ_equipo_id_versionequipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_id_zona() As String
        Get
            Return ResourceManager.GetString("equ_equipo_id_zona", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_nombrecontacto() As String
        Get
            Return ResourceManager.GetString("equ_equipo_nombrecontacto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_observaciones() As String
        Get
            Return ResourceManager.GetString("equ_equipo_observaciones", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_promediohoras() As String
        Get
            Return ResourceManager.GetString("equ_equipo_promediohoras", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_soporte() As String
        Get
            Return ResourceManager.GetString("equ_equipo_soporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_telefonocontacto() As String
        Get
            Return ResourceManager.GetString("equ_equipo_telefonocontacto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_ubicacion() As String
        Get
            Return ResourceManager.GetString("equ_equipo_ubicacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_ultimalectura_fh() As String
        Get
            Return ResourceManager.GetString("equ_equipo_ultimalectura_fh", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_vencimientogarantiadistribuidor_ff() As String
        Get
            Return ResourceManager.GetString("equ_equipo_vencimientogarantiadistribuidor_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipo_vencimientogarantiafabrica_ff() As String
        Get
            Return ResourceManager.GetString("equ_equipo_vencimientogarantiafabrica_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipoatributo_equipoatributo() As String
        Get
            Return ResourceManager.GetString("equ_equipoatributo_equipoatributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipoatributo_equipoatributo_codigo() As String
        Get
            Return ResourceManager.GetString("equ_equipoatributo_equipoatributo_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipoatributo_fecha_ff() As String
        Get
            Return ResourceManager.GetString("equ_equipoatributo_fecha_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipoatributo_id_atributo() As String
        Get
            Return ResourceManager.GetString("equ_equipoatributo_id_atributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipoatributo_id_documento_ot() As String
        Get
            Return ResourceManager.GetString("equ_equipoatributo_id_documento_ot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipoatributo_id_equipo() As String
        Get
            Return ResourceManager.GetString("equ_equipoatributo_id_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipoatributo_id_opcionatributo() As String
        Get
            Return ResourceManager.GetString("equ_equipoatributo_id_opcionatributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_equipoatributo_id_reportetecnico() As String
        Get
            Return ResourceManager.GetString("equ_equipoatributo_id_reportetecnico", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_estadoequipo_activo() As String
        Get
            Return ResourceManager.GetString("equ_estadoequipo_activo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_estadoequipo_estadoequipo() As String
        Get
            Return ResourceManager.GetString("equ_estadoequipo_estadoequipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_estadoequipo_estadoequipo_codigo() As String
        Get
            Return ResourceManager.GetString("equ_estadoequipo_estadoequipo_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_estadoprestamo_estadoprestamo() As String
        Get
            Return ResourceManager.GetString("equ_estadoprestamo_estadoprestamo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_estadoprestamo_estadoprestamo_codigo() As String
        Get
            Return ResourceManager.GetString("equ_estadoprestamo_estadoprestamo_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_falla_falla() As String
        Get
            Return ResourceManager.GetString("equ_falla_falla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_falla_falla_codigo() As String
        Get
            Return ResourceManager.GetString("equ_falla_falla_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_falla_id_falla() As String
        Get
            Return ResourceManager.GetString("equ_falla_id_falla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_falla_id_tipofalla() As String
        Get
            Return ResourceManager.GetString("equ_falla_id_tipofalla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_falla_procedimiento() As String
        Get
            Return ResourceManager.GetString("equ_falla_procedimiento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_familia_falla_familia_falla() As String
        Get
            Return ResourceManager.GetString("equ_familia_falla_familia_falla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_familia_falla_id_falla() As String
        Get
            Return ResourceManager.GetString("equ_familia_falla_id_falla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_familia_falla_id_familia() As String
        Get
            Return ResourceManager.GetString("equ_familia_falla_id_familia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_horometro_asociado() As String
        Get
            Return ResourceManager.GetString("equ_horometro_asociado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_opcionatributo_id_atributo() As String
        Get
            Return ResourceManager.GetString("equ_opcionatributo_id_atributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_opcionatributo_opcionatributo() As String
        Get
            Return ResourceManager.GetString("equ_opcionatributo_opcionatributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_opcionatributo_opcionatributo_codigo() As String
        Get
            Return ResourceManager.GetString("equ_opcionatributo_opcionatributo_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_opcionatributo_orden() As String
        Get
            Return ResourceManager.GetString("equ_opcionatributo_orden", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_overhall_fecha_ff() As String
        Get
            Return ResourceManager.GetString("equ_overhall_fecha_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_overhall_horometro() As String
        Get
            Return ResourceManager.GetString("equ_overhall_horometro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_overhall_id_documento_ot() As String
        Get
            Return ResourceManager.GetString("equ_overhall_id_documento_ot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_overhall_id_equipo() As String
        Get
            Return ResourceManager.GetString("equ_overhall_id_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_overhall_overhall() As String
        Get
            Return ResourceManager.GetString("equ_overhall_overhall", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_overhall_overhall_codigo() As String
        Get
            Return ResourceManager.GetString("equ_overhall_overhall_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_pagoalquiler_fecha_factura_ff() As String
        Get
            Return ResourceManager.GetString("equ_pagoalquiler_fecha_factura_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_pagoalquiler_fechaesperadapago_ff() As String
        Get
            Return ResourceManager.GetString("equ_pagoalquiler_fechaesperadapago_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_pagoalquiler_id_alquiler() As String
        Get
            Return ResourceManager.GetString("equ_pagoalquiler_id_alquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_pagoalquiler_numerofactura() As String
        Get
            Return ResourceManager.GetString("equ_pagoalquiler_numerofactura", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_pagoalquiler_pagoalquiler() As String
        Get
            Return ResourceManager.GetString("equ_pagoalquiler_pagoalquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_pagoalquiler_pagoalquiler_codigo() As String
        Get
            Return ResourceManager.GetString("equ_pagoalquiler_pagoalquiler_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_pagoalquiler_valorfacturado() As String
        Get
            Return ResourceManager.GetString("equ_pagoalquiler_valorfacturado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_pagoalquiler_valorporcobrar() As String
        Get
            Return ResourceManager.GetString("equ_pagoalquiler_valorporcobrar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_prestamo_equipo_fechadevolucion_ff() As String
        Get
            Return ResourceManager.GetString("equ_prestamo_equipo_fechadevolucion_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_prestamo_equipo_id_equipo() As String
        Get
            Return ResourceManager.GetString("equ_prestamo_equipo_id_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_prestamo_equipo_id_prestamo() As String
        Get
            Return ResourceManager.GetString("equ_prestamo_equipo_id_prestamo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_prestamo_equipo_prestamo_equipo() As String
        Get
            Return ResourceManager.GetString("equ_prestamo_equipo_prestamo_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_prestamo_fechacompromiso_ff() As String
        Get
            Return ResourceManager.GetString("equ_prestamo_fechacompromiso_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_prestamo_fechadevolucion_ff() As String
        Get
            Return ResourceManager.GetString("equ_prestamo_fechadevolucion_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_prestamo_fechaprestamo_ff() As String
        Get
            Return ResourceManager.GetString("equ_prestamo_fechaprestamo_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_prestamo_id_estadoprestamo() As String
        Get
            Return ResourceManager.GetString("equ_prestamo_id_estadoprestamo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_prestamo_id_usuario_entrego() As String
        Get
            Return ResourceManager.GetString("equ_prestamo_id_usuario_entrego", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_prestamo_notas() As String
        Get
            Return ResourceManager.GetString("equ_prestamo_notas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_prestamo_prestamo() As String
        Get
            Return ResourceManager.GetString("equ_prestamo_prestamo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_prestamo_prestamo_codigo() As String
        Get
            Return ResourceManager.GetString("equ_prestamo_prestamo_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_tipoatributo_prefijocontrol() As String
        Get
            Return ResourceManager.GetString("equ_tipoatributo_prefijocontrol", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_tipoatributo_tipoatributo() As String
        Get
            Return ResourceManager.GetString("equ_tipoatributo_tipoatributo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_tipoatributo_tipoatributo_codigo() As String
        Get
            Return ResourceManager.GetString("equ_tipoatributo_tipoatributo_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_tipofalla_tipofalla() As String
        Get
            Return ResourceManager.GetString("equ_tipofalla_tipofalla", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_tipofalla_tipofalla_codigo() As String
        Get
            Return ResourceManager.GetString("equ_tipofalla_tipofalla_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_trazabilidad_essoporte() As String
        Get
            Return ResourceManager.GetString("equ_trazabilidad_essoporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_trazabilidad_fecha_ff() As String
        Get
            Return ResourceManager.GetString("equ_trazabilidad_fecha_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_trazabilidad_horometro() As String
        Get
            Return ResourceManager.GetString("equ_trazabilidad_horometro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_trazabilidad_id_alquiler() As String
        Get
            Return ResourceManager.GetString("equ_trazabilidad_id_alquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_trazabilidad_id_equipo() As String
        Get
            Return ResourceManager.GetString("equ_trazabilidad_id_equipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_trazabilidad_id_equipo_padre() As String
        Get
            Return ResourceManager.GetString("equ_trazabilidad_id_equipo_padre", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_trazabilidad_id_evento() As String
        Get
            Return ResourceManager.GetString("equ_trazabilidad_id_evento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_trazabilidad_id_prestamo() As String
        Get
            Return ResourceManager.GetString("equ_trazabilidad_id_prestamo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_trazabilidad_id_reportetecnico() As String
        Get
            Return ResourceManager.GetString("equ_trazabilidad_id_reportetecnico", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_trazabilidad_id_sucursal() As String
        Get
            Return ResourceManager.GetString("equ_trazabilidad_id_sucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_trazabilidad_id_tercero() As String
        Get
            Return ResourceManager.GetString("equ_trazabilidad_id_tercero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_trazabilidad_trazabilidad() As String
        Get
            Return ResourceManager.GetString("equ_trazabilidad_trazabilidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equ_trazabilidad_trazabilidad_codigo() As String
        Get
            Return ResourceManager.GetString("equ_trazabilidad_trazabilidad_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equipos_desafiliados() As String
        Get
            Return ResourceManager.GetString("equipos_desafiliados", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fecha_compromiso() As String
        Get
            Return ResourceManager.GetString("fecha_compromiso", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechaEntrega() As String
        Get
            Return ResourceManager.GetString("fechaEntrega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_detallegasto_cantidad() As String
        Get
            Return ResourceManager.GetString("gas_detallegasto_cantidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_detallegasto_detallegasto() As String
        Get
            Return ResourceManager.GetString("gas_detallegasto_detallegasto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_detallegasto_detallegasto_codigo() As String
        Get
            Return ResourceManager.GetString("gas_detallegasto_detallegasto_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_detallegasto_fecha_ff() As String
        Get
            Return ResourceManager.GetString("gas_detallegasto_fecha_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_detallegasto_id_catalogo() As String
        Get
            Return ResourceManager.GetString("gas_detallegasto_id_catalogo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_detallegasto_id_gasto() As String
        Get
            Return ResourceManager.GetString("gas_detallegasto_id_gasto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_detallegasto_valor() As String
        Get
            Return ResourceManager.GetString("gas_detallegasto_valor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_documento_ot_detallegasto_documento_ot_detallegasto() As String
        Get
            Return ResourceManager.GetString("gas_documento_ot_detallegasto_documento_ot_detallegasto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_documento_ot_detallegasto_id_detallegasto() As String
        Get
            Return ResourceManager.GetString("gas_documento_ot_detallegasto_id_detallegasto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_documento_ot_detallegasto_id_documento_ot() As String
        Get
            Return ResourceManager.GetString("gas_documento_ot_detallegasto_id_documento_ot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_documento_ot_detallegasto_id_itemdocumento() As String
        Get
            Return ResourceManager.GetString("gas_documento_ot_detallegasto_id_itemdocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_gasto_concepto() As String
        Get
            Return ResourceManager.GetString("gas_gasto_concepto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_gasto_consignado() As String
        Get
            Return ResourceManager.GetString("gas_gasto_consignado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_gasto_dias() As String
        Get
            Return ResourceManager.GetString("gas_gasto_dias", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_gasto_fecha_ff() As String
        Get
            Return ResourceManager.GetString("gas_gasto_fecha_ff", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_gasto_gasto() As String
        Get
            Return ResourceManager.GetString("gas_gasto_gasto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_gasto_gasto_codigo() As String
        Get
            Return ResourceManager.GetString("gas_gasto_gasto_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_gasto_id_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("gas_gasto_id_estadotipodocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_gasto_id_tipogasto() As String
        Get
            Return ResourceManager.GetString("gas_gasto_id_tipogasto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_gasto_id_usuario_aprobo() As String
        Get
            Return ResourceManager.GetString("gas_gasto_id_usuario_aprobo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gas_gasto_id_usuario_asignado() As String
        Get
            Return ResourceManager.GetString("gas_gasto_id_usuario_asignado", resourceCulture)
        End Get
    End Property
End Class
