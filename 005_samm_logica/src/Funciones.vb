    Public Module Funciones
        ''' <summary>Ver Miscelanea.f_str_campoToComas.</summary>
        Public Function f_str_campoToComas(ByVal p_dtt_datos As DataTable, ByVal p_str_campo As String, Optional ByVal p_str_separador As String = ",") As String
            Return Miscelanea.f_str_campoToComas(p_dtt_datos, p_str_campo, p_str_separador)
        End Function
        ''' <summary>Ver Aplicacion.f_bol_tablaMultiempresa.</summary>
        Public Function f_bol_tablaMultiempresa(ByVal p_str_tabla As String) As Boolean
            Return Aplicacion.f_bol_tablaMultiempresa(p_str_tabla)
        End Function
        ''' <summary>Ver Miscelanea.EsNumero.</summary>
        Public Function EsNumero(ByVal p_str_valor As String) As Boolean
            Return Miscelanea.EsNumero(p_str_valor)
        End Function
        ''' <summary>Ver Aplicacion.f_str_topBusquedas.</summary>
        Public Function f_str_topBusquedas(ByVal p_str_filtro As String, ByVal p_int_numRegistros As Integer) As String
            Return Aplicacion.f_str_topBusquedas(p_str_filtro, p_int_numRegistros)
        End Function
        ''' <summary>Estado del formulario al crear un registro.</summary>
        Public ReadOnly Property COM_str_ESTADO_NUEVO As samm_logica.enu_estadoFormulario
            Get
                Return enu_estadoFormulario.Nuevo
            End Get
        End Property
        ''' <summary>Ver Aplicacion.f_bln_registroPorDefecto.</summary>
        Public Function f_bln_registroPorDefecto(ByVal p_obj_uid As Object) As Boolean
            Return Aplicacion.f_bln_registroPorDefecto(p_obj_uid)
        End Function
        ''' <summary>Ver Aplicacion.f_str_version.</summary>
        Public Function f_str_version() As String
            Return Aplicacion.f_str_version()
        End Function
        Public Property FuncionalidadCodigo As String
        Public Property idioma As Object
        ''' <summary>Estado del formulario al buscar.</summary>
        Public ReadOnly Property COM_str_ESTADO_BUSQUEDA As samm_logica.enu_estadoFormulario
            Get
                Return enu_estadoFormulario.Busqueda
            End Get
        End Property
        ''' <summary>Estado del formulario al editar.</summary>
        Public ReadOnly Property COM_str_ESTADO_EDICION As samm_logica.enu_estadoFormulario
            Get
                Return enu_estadoFormulario.Edicion
            End Get
        End Property
        ''' <summary>Ver Aplicacion.f_bol_usuarioHijo.</summary>
        Public Function f_bol_usuarioHijo(ByVal p_int_idUsuario As Integer) As Boolean
            Return Aplicacion.f_bol_usuarioHijo(p_int_idUsuario)
        End Function
        ''' <summary>Ver Miscelanea.f_str_espacios.</summary>
        Public Function f_str_espacios(ByVal p_int_cantidad As Integer) As String
            Return Miscelanea.f_str_espacios(p_int_cantidad)
        End Function
        ''' <summary>Ver Aplicacion.f_str_parametroGeneral.</summary>
        Public Function f_str_parametroGeneral(ByVal p_str_config As String, ByVal p_str_modulo As String, ByVal p_str_eid As String) As String
            Return Aplicacion.f_str_parametroGeneral(p_str_config, p_str_modulo, p_str_eid)
        End Function
        Public Property MasterPageFile As String
        Public Sub s_cargardatosProveedor()
            Throw New NotImplementedException("s_cargardatosProveedor: no está implementada en esta versión de samm_logica.")
        End Sub
        Public Property doc_tipoDocumento As Object
        ''' <summary>Subtipos de documento asignados a perfiles (seg_perfil_subtipoDocumento), como la clase de capadatos.</summary>
        Public Function f_dttseg_perfil_subtipoDocumentos(ByVal p_str_filtro As String, Optional ByVal p_obj_orden As Object = Nothing, Optional ByVal p_obj_campos As Object = Nothing, Optional ByVal p_str_eid As String = Nothing) As DataTable
            Return capadatos.samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos(p_str_filtro, f_str_valor(p_obj_orden), f_str_valor(p_obj_campos), If(p_str_eid, ""))
        End Function
        Public Function f_str_eliminarTurno(p_int_1 As Integer, p_int_2 As Integer, p_str_3 As String, p_int_4 As Integer) As String
            Throw New NotImplementedException("f_str_eliminarTurno: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_str_guardarTurno(p_int_1 As Integer, p_dat_2 As Date, p_dat_3 As Date, p_dbl_4 As Double, p_dbl_5 As Double, p_str_6 As String, p_int_7 As Integer, p_int_8 As Integer, p_int_9 As Integer, p_str_10 As String) As String
            Throw New NotImplementedException("f_str_guardarTurno: no está implementada en esta versión de samm_logica.")
        End Function
        Public Sub s_bus_terceroCliente(p_obj_1 As capadatos.samm_datos.ter_tercero)
            Throw New NotImplementedException("s_bus_terceroCliente: no está implementada en esta versión de samm_logica.")
        End Sub
        Public Sub s_reportarAtencion(p_int_1 As Integer)
            Throw New NotImplementedException("s_reportarAtencion: no está implementada en esta versión de samm_logica.")
        End Sub
        ''' <summary>Ver Miscelanea.f_str_plural.</summary>
        Public Function f_str_plural(ByVal p_str_palabra As String) As String
            Return Miscelanea.f_str_plural(p_str_palabra)
        End Function
        ''' <summary>Ver Documento.f_str_guardarItemDocumento.</summary>
        Public Function f_str_guardarItemDocumento(ByVal p_obj_item As capadatos.samm_datos.doc_itemDocumento, ByVal p_bol_calcular As Boolean, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_int_usuario As Integer, Optional ByVal p_bol_totalizar As Boolean = True, Optional ByVal p_int_idEstado As Integer = 0, Optional ByVal p_str_observacion As String = "") As String
            Return Documento.f_str_guardarItemDocumento(p_obj_item, p_bol_calcular, p_str_uid, p_str_eid, p_int_usuario, p_bol_totalizar, p_int_idEstado, p_str_observacion)
        End Function
        ''' <summary>Ver Equipo.f_bln_enContrato.</summary>
        Public Function f_bln_enContrato(ByVal p_obj_equipo As Object, ByRef p_dtt_contratos As DataTable) As Boolean
            Return Equipo.f_bln_enContrato(p_obj_equipo, p_dtt_contratos)
        End Function
        ''' <summary>Equipos afiliados al contrato (cnt_contratoEquipo activos).</summary>
        Public Function f_int_numEquiposContrato(ByVal p_int_idContrato As Integer, ByVal p_str_eid As String) As Integer
            Return f_int_valor(f_obj_escalar("select count(*) from cnt_contratoEquipo where id_contrato = @c and active = 1", "@c", p_int_idContrato))
        End Function
    End Module
