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
        ''' <summary>
        ''' Funcionalidad (formulario) del reporte técnico, de la que cuelgan los textos por defecto de sus campos (trabajos,
        ''' compromisos, recomendaciones) que ofrece el reporte del técnico; 0 si no está.
        ''' </summary>
        Public ReadOnly Property FuncionalidadCodigo As String
            Get
                Return f_int_valor(f_obj_escalar("select id from gui_funcionalidad where id_tipoFuncionalidad = @tipo and nombreControl = 'ort_reporteTecnico' and active = 1 order by id", "@tipo", CInt(enu_tipoFuncionalidad.Formulario))).ToString()
            End Get
        End Property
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
        Public Property doc_tipoDocumento As Object
        ''' <summary>Subtipos de documento asignados a perfiles (seg_perfil_subtipoDocumento), como la clase de capadatos.</summary>
        Public Function f_dttseg_perfil_subtipoDocumentos(ByVal p_str_filtro As String, Optional ByVal p_obj_orden As Object = Nothing, Optional ByVal p_obj_campos As Object = Nothing, Optional ByVal p_str_eid As String = Nothing) As DataTable
            Return capadatos.samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos(p_str_filtro, f_str_valor(p_obj_orden), f_str_valor(p_obj_campos), If(p_str_eid, ""))
        End Function
        ''' <summary>
        ''' Elimina (inactiva) el turno del equipo: sus trazas de inicio y de fin. Devuelve "" o el error.
        ''' </summary>
        Public Function f_str_eliminarTurno(ByVal p_int_idInicio As Integer, ByVal p_int_idFin As Integer, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            Try
                f_int_ejecutar("update equ_trazabilidad set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id in (@i, @f) and id_tipoTrazabilidad in (@ti, @tf)",
                               "@ahora", Now, "@u", p_int_usuario, "@i", p_int_idInicio, "@f", p_int_idFin, "@ti", CInt(enu_tipoTrazabilidad.inicioturno), "@tf", CInt(enu_tipoTrazabilidad.finturno))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Guarda el turno del equipo: la traza de inicio (fecha y horómetro inicial) y la de fin (fecha, horómetro final y
        ''' notas), creándolas o actualizándolas. El horómetro inicial no puede ser menor que la última lectura del equipo antes
        ''' del turno (devuelve la llave horometroInvalido). El equipo queda con la lectura final si es la más reciente.
        ''' Devuelve "" o la llave de res_mensajes / el error.
        ''' </summary>
        Public Function f_str_guardarTurno(ByVal p_int_equipo As Integer, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date, ByVal p_dbl_horometroInicio As Double, ByVal p_dbl_horometroFin As Double, ByVal p_str_notas As String,
                                           ByVal p_int_idInicio As Integer, ByVal p_int_idFin As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
            If p_int_equipo <= 0 Then Return "horometroInvalido"
            If p_dbl_horometroFin < p_dbl_horometroInicio Then Return "horometroMayor"
            Dim l_obj_anterior As Object = f_obj_escalar("select horometro from equ_trazabilidad where id_equipo = @e and active = 1 and horometro is not null and fecha_ff < @f and id not in (@i, @x) order by fecha_ff desc, id desc",
                                                         "@e", p_int_equipo, "@f", p_dat_inicio, "@i", p_int_idInicio, "@x", p_int_idFin)
            If l_obj_anterior IsNot Nothing AndAlso Not IsDBNull(l_obj_anterior) AndAlso p_dbl_horometroInicio < CDbl(l_obj_anterior) Then Return "horometroInvalido"
            Try
                Dim l_int_sucursal As Integer = f_int_valor(f_obj_escalar("select id_sucursal from equ_equipo where id = @e", "@e", p_int_equipo))
                s_guardarTraza(p_int_idInicio, p_int_equipo, l_int_sucursal, enu_tipoTrazabilidad.inicioturno, p_dat_inicio, p_dbl_horometroInicio, "", p_int_usuario, p_str_eid)
                s_guardarTraza(p_int_idFin, p_int_equipo, l_int_sucursal, enu_tipoTrazabilidad.finturno, p_dat_fin, p_dbl_horometroFin, p_str_notas, p_int_usuario, p_str_eid)
                f_int_ejecutar("update equ_equipo set horometroActual = @h, ultimaLectura_fh = @f, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @e and (ultimaLectura_fh is null or ultimaLectura_fh <= @f)",
                               "@h", p_dbl_horometroFin, "@f", p_dat_fin, "@ahora", Now, "@u", p_int_usuario, "@e", p_int_equipo)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ' Crea (id 0) o actualiza una traza de turno del equipo.
        Private Sub s_guardarTraza(ByVal p_int_id As Integer, ByVal p_int_equipo As Integer, ByVal p_int_sucursal As Integer, ByVal p_int_tipo As Integer, ByVal p_dat_fecha As Date, ByVal p_dbl_horometro As Double, ByVal p_str_notas As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String)
            If p_int_id > 0 Then
                f_int_ejecutar("update equ_trazabilidad set fecha_ff = @f, horometro = @h, trazabilidad = @n, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                               "@f", p_dat_fecha, "@h", p_dbl_horometro, "@n", If(p_str_notas, ""), "@ahora", Now, "@u", p_int_usuario, "@id", p_int_id)
            Else
                f_int_ejecutar("insert into equ_trazabilidad (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_equipo, id_sucursal, id_tipoTrazabilidad, fecha_ff, horometro, trazabilidad)" &
                               " values (@eid, '', 1, @ahora, @ahora, @u, @u, @e, @s, @t, @f, @h, @n)",
                               "@eid", p_str_eid, "@ahora", Now, "@u", p_int_usuario, "@e", p_int_equipo, "@s", p_int_sucursal, "@t", p_int_tipo, "@f", p_dat_fecha, "@h", p_dbl_horometro, "@n", If(p_str_notas, ""))
            End If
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
