Option Strict On
Option Explicit On



Partial Public Class res_campoGrilla
    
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
    
    Public Shared ReadOnly Property equ_ciclohorometro_nciclo() As String
        Get
            Return ResourceManager.GetString("equ_ciclohorometro_nciclo", resourceCulture)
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
    
    Public Shared ReadOnly Property equ_detallealquiler_cantidaddevuelta() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_cantidaddevuelta", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property equ_detallealquiler_cantidadsolicitada() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_cantidadsolicitada", resourceCulture)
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
    
    Public Shared ReadOnly Property equ_detallealquiler_estadoalquiler() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_estadoalquiler", resourceCulture)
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
    
    Public Shared ReadOnly Property equ_detallealquiler_fechadespachoesperado_ff() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_fechadespachoesperado_ff", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property equ_detallealquiler_fechadespachot_ff() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_fechadespachot_ff", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property equ_detallealquiler_fechadevolucion_ff() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_fechadevolucion_ff", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property equ_detallealquiler_fechadevolucionesperado_ff() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_fechadevolucionesperado_ff", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property equ_detallealquiler_fechadevoluciont_ff() As String
        Get
            Return ResourceManager.GetString("equ_detallealquiler_fechadevoluciont_ff", resourceCulture)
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
    
    Public Shared ReadOnly Property equ_detallepagoalquiler_horometro() As String
        Get
            Return ResourceManager.GetString("equ_detallepagoalquiler_horometro", resourceCulture)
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
    
    Public Shared ReadOnly Property equ_equipo_equipo_horasInstalacion() As String
        Get
            Return ResourceManager.GetString("equ_equipo_equipo_horasInstalacion", resourceCulture)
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
    
    Public Shared ReadOnly Property equ_falla_padre_falla() As String
        Get
            Return ResourceManager.GetString("equ_falla_padre_falla", resourceCulture)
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
    
    Public Shared ReadOnly Property equ_prestamo_equipo_fechadevolucion_fh() As String
        Get
            Return ResourceManager.GetString("equ_prestamo_equipo_fechadevolucion_fh", resourceCulture)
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
    
    Public Shared ReadOnly Property gen_detalleregistroenvio_detalleregistroenvio() As String
        Get
            Return ResourceManager.GetString("gen_detalleregistroenvio_detalleregistroenvio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_detalleregistroenvio_detalleregistroenvio_codigo() As String
        Get
            Return ResourceManager.GetString("gen_detalleregistroenvio_detalleregistroenvio_codigo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_detalleregistroenvio_email() As String
        Get
            Return ResourceManager.GetString("gen_detalleregistroenvio_email", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_detalleregistroenvio_enviado() As String
        Get
            Return ResourceManager.GetString("gen_detalleregistroenvio_enviado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_detalleregistroenvio_enviar() As String
        Get
            Return ResourceManager.GetString("gen_detalleregistroenvio_enviar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_detalleregistroenvio_gen_registroenvio() As String
        Get
            Return ResourceManager.GetString("gen_detalleregistroenvio_gen_registroenvio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_detalleregistroenvio_gen_registroenvio_codigo() As String
        Get
            Return ResourceManager.GetString("gen_detalleregistroenvio_gen_registroenvio_codigo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_detalleregistroenvio_gen_registroenvio_id_enviocorreo() As String
        Get
            Return ResourceManager.GetString("gen_detalleregistroenvio_gen_registroenvio_id_enviocorreo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_detalleregistroenvio_gen_registroenvio_id_registroenvio() As String
        Get
            Return ResourceManager.GetString("gen_detalleregistroenvio_gen_registroenvio_id_registroenvio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_detalleregistroenvio_gen_registroenvio_reintentar() As String
        Get
            Return ResourceManager.GetString("gen_detalleregistroenvio_gen_registroenvio_reintentar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_detalleregistroenvio_gen_registroenvio_tabla() As String
        Get
            Return ResourceManager.GetString("gen_detalleregistroenvio_gen_registroenvio_tabla", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_detalleregistroenvio_id_registroenvio() As String
        Get
            Return ResourceManager.GetString("gen_detalleregistroenvio_id_registroenvio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_detalleregistroenvio_idobjeto() As String
        Get
            Return ResourceManager.GetString("gen_detalleregistroenvio_idobjeto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_detalleregistroenvio_multiempresa() As String
        Get
            Return ResourceManager.GetString("gen_detalleregistroenvio_multiempresa", resourceCulture)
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
    
End Class
