    Public Class Equipo
        ''' <summary>El modelo (cat_catalogo.equipo) lleva horómetro.</summary>
        Public Shared Function f_bol_manejaHorometro(ByVal p_int_idModelo As Integer) As Boolean
            If p_int_idModelo <= 0 Then Return False
            Return f_bol_valor(f_obj_escalar("select manejaHorometro from `cat_catalogo.equipo` where id = @id", "@id", p_int_idModelo))
        End Function
        ''' <summary>El modelo del equipo lleva horómetro: con dos argumentos el id es el de un equipo (los llamados dan True o False).</summary>
        Public Shared Function f_bol_manejaHorometro(ByVal p_int_idEquipo As Integer, ByVal p_bol_2 As Boolean) As Boolean
            Return f_bol_manejaHorometro(f_int_valor(f_obj_escalar("select `id_catalogo.equipo` from equ_equipo where id = @id", "@id", p_int_idEquipo)))
        End Function
        ''' <summary>
        ''' Registra una lectura de horómetro del equipo (equ_trazabilidad) y, si es la más reciente, la deja como lectura
        ''' actual del equipo. Formas de llamado: (equipo, horómetro, fecha, usuario, tipo) o
        ''' (equipo, traza, horómetro, fecha, usuario, tipo, [detalle], [documento], [alquiler], [estado del equipo]): con una
        ''' traza (id mayor que cero) se corrige esa traza en lugar de crear otra; con un estado del equipo, la traza lo lleva y
        ''' el equipo queda en él. Una fecha 1900 o vacía es ahora. Devuelve "" o el error de la validación.
        ''' </summary>
        Public Shared Function f_str_actualizarHorometro(ByVal p_obj_idEquipo As Object, Optional ByVal p_obj_2 As Object = Nothing, Optional ByVal p_obj_3 As Object = Nothing,
                                                         Optional ByVal p_obj_4 As Object = Nothing, Optional ByVal p_obj_5 As Object = Nothing, Optional ByVal p_obj_6 As Object = Nothing,
                                                         Optional ByVal p_str_detalle As String = Nothing, Optional ByVal p_obj_documento As Object = Nothing, Optional ByVal p_int_alquiler As Integer = 0,
                                                         Optional ByVal p_int_idEstadoEquipo As Integer = 0) As String
            Dim l_obj_horometro, l_obj_fecha As Object
            Dim l_int_usuario, l_int_tipo As Integer
            Dim l_int_traza As Integer = 0
            If TypeOf p_obj_3 Is Date Then
                l_obj_horometro = p_obj_2 : l_obj_fecha = p_obj_3 : l_int_usuario = f_int_valor(p_obj_4) : l_int_tipo = f_int_valor(p_obj_5)
            Else
                l_int_traza = f_int_valor(p_obj_2)
                l_obj_horometro = p_obj_3 : l_obj_fecha = p_obj_4 : l_int_usuario = f_int_valor(p_obj_5) : l_int_tipo = f_int_valor(p_obj_6)
            End If
            Dim l_int_equipo As Integer = f_int_valor(p_obj_idEquipo)
            If l_int_equipo <= 0 Then Return ""
            Dim l_dat_fecha As Date = If(l_obj_fecha Is Nothing OrElse IsDBNull(l_obj_fecha) OrElse CDate(l_obj_fecha).Year <= 1900, Now, CDate(l_obj_fecha))
            ' La lectura de la traza que se corrige no cuenta en la validación.
            If l_int_traza > 0 Then f_int_ejecutar("update equ_trazabilidad set active = 0 where id = @t and id_equipo = @e", "@t", l_int_traza, "@e", l_int_equipo)
            Dim l_str_error As String = f_str_horometroValido(l_obj_horometro, l_int_equipo, l_dat_fecha)
            If l_int_traza > 0 Then f_int_ejecutar("update equ_trazabilidad set active = 1 where id = @t and id_equipo = @e", "@t", l_int_traza, "@e", l_int_equipo)
            If l_str_error <> "" Then Return l_str_error
            Dim l_dbl_horometro As Double = CDbl(l_obj_horometro)
            Try
                If p_int_idEstadoEquipo > 0 Then f_int_ejecutar("update equ_equipo set id_estadoEquipo = @est where id = @id", "@est", p_int_idEstadoEquipo, "@id", l_int_equipo)
                If l_int_traza > 0 AndAlso f_int_valor(f_obj_escalar("select count(*) from equ_trazabilidad where id = @t and id_equipo = @e", "@t", l_int_traza, "@e", l_int_equipo)) > 0 Then
                    f_int_ejecutar("update equ_trazabilidad set horometro = @h, fecha_ff = @f, id_estadoEquipo = case when @est > 0 then @est else id_estadoEquipo end, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @t",
                                   "@h", l_dbl_horometro, "@f", l_dat_fecha, "@est", p_int_idEstadoEquipo, "@ahora", Now, "@u", l_int_usuario, "@t", l_int_traza)
                    Dim l_dtt_ultima As DataTable = f_dtt_consultar("select horometro, fecha_ff from equ_trazabilidad where id_equipo = @e and active = 1 and horometro is not null order by fecha_ff desc, id desc limit 1", "@e", l_int_equipo)
                    If l_dtt_ultima.Rows.Count > 0 Then
                        f_int_ejecutar("update equ_equipo set horometroActual = @h, ultimaLectura_fh = @f where id = @id", "@h", CDbl(l_dtt_ultima.Rows(0)(0)), "@f", l_dtt_ultima.Rows(0)(1), "@id", l_int_equipo)
                    End If
                    Return ""
                End If
                Dim l_dtt_equipo As DataTable = f_dtt_consultar("select eid, uid, id_sucursal, id_tercero, id_estadoEquipo, ultimaLectura_fh from equ_equipo where id = @id", "@id", l_int_equipo)
                If l_dtt_equipo.Rows.Count = 0 Then Return "Equipo no existe: " & l_int_equipo
                Dim l_drw As DataRow = l_dtt_equipo.Rows(0)
                f_int_ejecutar("insert into equ_trazabilidad (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_equipo, horometro, fecha_ff," &
                               " id_tipoTrazabilidad, trazabilidad, id_documento, id_alquiler, id_reporteTecnico, id_sucursal, id_tercero, id_estadoEquipo)" &
                               " values (@eid, @uid, 1, @ahora, @ahora, @usuario, @usuario, @equipo, @horometro, @fecha, @tipo, @detalle, @doc, @alq, @rep, @suc, @ter, @est)",
                               "@eid", f_str_valor(l_drw("eid")), "@uid", f_str_valor(l_drw("uid")), "@ahora", Now, "@usuario", l_int_usuario, "@equipo", l_int_equipo,
                               "@horometro", l_dbl_horometro, "@fecha", l_dat_fecha, "@tipo", l_int_tipo, "@detalle", If(p_str_detalle, ""), "@doc", f_int_valor(p_obj_documento),
                               "@alq", p_int_alquiler, "@rep", 0, "@suc", f_int_valor(l_drw("id_sucursal")), "@ter", f_int_valor(l_drw("id_tercero")), "@est", f_int_valor(l_drw("id_estadoEquipo")))
                If IsDBNull(l_drw("ultimaLectura_fh")) OrElse CDate(l_drw("ultimaLectura_fh")) <= l_dat_fecha Then
                    f_int_ejecutar("update equ_equipo set horometroActual = @horometro, ultimaLectura_fh = @fecha, fechaModificacion = @ahora, id_usuario_modifico = @usuario where id = @id",
                                   "@horometro", l_dbl_horometro, "@fecha", l_dat_fecha, "@ahora", Now, "@usuario", l_int_usuario, "@id", l_int_equipo)
                End If
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' La lectura de horómetro del equipo en la fecha es coherente con sus lecturas (equ_trazabilidad): no menor que la
        ''' última anterior ni mayor que la primera posterior. Devuelve "" o el mensaje.
        ''' </summary>
        Public Shared Function f_str_horometroValido(ByVal p_obj_horometro As Object, ByVal p_obj_idEquipo As Object, ByVal p_obj_fecha As Object) As String
            If Not Miscelanea.EsNumero(p_obj_horometro) Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "horometroInvalido")
            Dim l_dbl_horometro As Double = CDbl(p_obj_horometro)
            Dim l_int_equipo As Integer = f_int_valor(p_obj_idEquipo)
            Dim l_dat_fecha As Date = If(p_obj_fecha Is Nothing OrElse IsDBNull(p_obj_fecha), Now, CDate(p_obj_fecha))
            Dim l_obj_anterior As Object = f_obj_escalar("select horometro from equ_trazabilidad where id_equipo = @e and active = 1 and horometro is not null and fecha_ff <= @f order by fecha_ff desc, id desc limit 1",
                                                         "@e", l_int_equipo, "@f", l_dat_fecha)
            If l_obj_anterior IsNot Nothing AndAlso Not IsDBNull(l_obj_anterior) AndAlso l_dbl_horometro < CDbl(l_obj_anterior) Then
                Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "equipo_horometroInical") & " (" & CDbl(l_obj_anterior) & ")"
            End If
            Dim l_obj_posterior As Object = f_obj_escalar("select horometro from equ_trazabilidad where id_equipo = @e and active = 1 and horometro is not null and fecha_ff > @f order by fecha_ff, id limit 1",
                                                          "@e", l_int_equipo, "@f", l_dat_fecha)
            If l_obj_posterior IsNot Nothing AndAlso Not IsDBNull(l_obj_posterior) AndAlso l_dbl_horometro > CDbl(l_obj_posterior) Then
                Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "equipo_horometroFinal") & " (" & CDbl(l_obj_posterior) & ")"
            End If
            Return ""
        End Function
        ''' <summary>
        ''' Guarda un movimiento del equipo: guarda el equipo (lo inserta si es nuevo, id 0), completa la traza con sus datos
        ''' (sucursal, tercero, estado, horómetro, fecha), la inserta y deja en el equipo la sucursal, el tercero y el estado de la traza.
        ''' </summary>
        Public Shared Function f_str_regMovimiento(ByVal p_obj_traza As capadatos.samm_datos.equ_trazabilidad, ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo, ByVal p_obj_uid As Object, ByVal p_str_eid As String) As String
            Dim l_str_resultado As String = If(p_obj_equipo.a_int_id = 0, p_obj_equipo.f_strInsertar(f_str_valor(p_obj_uid), p_str_eid), p_obj_equipo.f_strActualizar())
            If l_str_resultado <> "" Then Return l_str_resultado
            With p_obj_traza
                .a_int_id_equipo = p_obj_equipo.a_int_id
                If .a_int_id_sucursal <= 0 Then .a_int_id_sucursal = p_obj_equipo.a_int_id_sucursal
                If .a_int_id_tercero <= 0 Then .a_int_id_tercero = p_obj_equipo.a_int_id_tercero
                If .a_int_id_estadoEquipo <= 0 Then .a_int_id_estadoEquipo = p_obj_equipo.a_int_id_estadoEquipo
                If .a_dbl_horometro = 0 Then .a_dbl_horometro = p_obj_equipo.a_dbl_horometroActual
                If .a_dat_fecha_ff.Year <= 1900 Then .a_dat_fecha_ff = Now
            End With
            l_str_resultado = p_obj_traza.f_strInsertar(f_str_valor(p_obj_uid), p_str_eid, Nothing)
            If l_str_resultado <> "" Then Return l_str_resultado
            Try
                f_int_ejecutar("update equ_equipo set id_sucursal = @suc, id_tercero = @ter, id_estadoEquipo = @est, fechaModificacion = @ahora where id = @id",
                               "@suc", p_obj_traza.a_int_id_sucursal, "@ter", p_obj_traza.a_int_id_tercero, "@est", p_obj_traza.a_int_id_estadoEquipo, "@ahora", Now, "@id", p_obj_equipo.a_int_id)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Relaciona el documento con su equipo y sucursal (traza EquipoRelacion del documento): la crea o la actualiza; sin
        ''' equipo la inactiva. Formas: (doc, equipo, eid, uid, usuario, sucursal) o (doc, equipo, sucursal, eid, uid, usuario).
        ''' </summary>
        Public Shared Function f_str_actualizarTrazabilidadDocumento(ByVal p_int_idDocumento As Integer, ByVal p_int_idEquipo As Integer, ByVal p_obj_3 As Object, ByVal p_str_4 As String, ByVal p_obj_5 As Object, ByVal p_int_6 As Integer) As String
            Dim l_int_sucursal, l_int_usuario As Integer
            Dim l_str_eid, l_str_uid As String
            If TypeOf p_obj_3 Is Integer Then
                l_int_sucursal = CInt(p_obj_3) : l_str_eid = p_str_4 : l_str_uid = f_str_valor(p_obj_5) : l_int_usuario = p_int_6
            Else
                l_str_eid = f_str_valor(p_obj_3) : l_str_uid = p_str_4 : l_int_usuario = f_int_valor(p_obj_5) : l_int_sucursal = p_int_6
            End If
            Try
                Dim l_int_idTraza As Integer = f_int_valor(f_obj_escalar("select id from equ_trazabilidad where id_documento = @doc and id_tipoTrazabilidad = @tipo and active = 1 order by id",
                                                                         "@doc", p_int_idDocumento, "@tipo", CInt(enu_tipoTrazabilidad.EquipoRelacion)))
                If p_int_idEquipo <= 0 Then
                    If l_int_idTraza > 0 Then f_int_ejecutar("update equ_trazabilidad set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id", "@ahora", Now, "@u", l_int_usuario, "@id", l_int_idTraza)
                    Return ""
                End If
                If l_int_idTraza > 0 Then
                    f_int_ejecutar("update equ_trazabilidad set id_equipo = @e, id_sucursal = @s, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                                   "@e", p_int_idEquipo, "@s", l_int_sucursal, "@ahora", Now, "@u", l_int_usuario, "@id", l_int_idTraza)
                Else
                    f_int_ejecutar("insert into equ_trazabilidad (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_documento, id_equipo, id_sucursal, id_tipoTrazabilidad, fecha_ff)" &
                                   " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @doc, @e, @s, @tipo, @ahora)",
                                   "@eid", l_str_eid, "@uid", l_str_uid, "@ahora", Now, "@u", l_int_usuario, "@doc", p_int_idDocumento, "@e", p_int_idEquipo, "@s", l_int_sucursal, "@tipo", CInt(enu_tipoTrazabilidad.EquipoRelacion))
                End If
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Instala el equipo en la sucursal del tercero: traza de instalación con la fecha, el horómetro y el documento, y el
        ''' equipo queda en esa sucursal, desmontado del equipo en que estaba. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_registrarMovimientoHaciaSucursal(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo, ByVal p_obj_idTercero As Object, ByVal p_obj_idSucursal As Object, ByVal p_int_idDocumento As Integer,
                                                                       ByVal p_obj_fecha As Object, ByVal p_str_detalle As String, ByVal p_int_usuario As Integer, ByVal p_dbl_horometro As Double,
                                                                       ByVal p_int_idAlquiler As Integer, ByVal p_int_idReporte As Integer) As String
            Dim l_obj_traza As New capadatos.samm_datos.equ_trazabilidad(p_int_usuario)
            With l_obj_traza
                .a_int_id_tercero = f_int_valor(p_obj_idTercero)
                .a_int_id_sucursal = f_int_valor(p_obj_idSucursal)
                .a_int_id_documento = p_int_idDocumento
                .a_int_id_reporteTecnico = p_int_idReporte
                .a_dbl_horometro = p_dbl_horometro
                .a_dat_fecha_ff = If(p_obj_fecha Is Nothing OrElse IsDBNull(p_obj_fecha), Now, CDate(p_obj_fecha))
                .a_int_id_tipoTrazabilidad = enu_tipoTrazabilidad.instalación
                .a_str_trazabilidad = If(p_str_detalle, "")
            End With
            p_obj_equipo.a_int_id_equipo = 0
            Dim l_str_resultado As String = f_str_regMovimiento(l_obj_traza, p_obj_equipo, p_obj_equipo.f_str_getUid(), p_obj_equipo.f_str_getEid())
            If l_str_resultado = "" AndAlso p_int_idAlquiler > 0 Then
                f_int_ejecutar("update equ_trazabilidad set id_alquiler = @alq where id = @id", "@alq", p_int_idAlquiler, "@id", l_obj_traza.a_int_id)
            End If
            Return l_str_resultado
        End Function
        ''' <summary>Texto numérico (con punto decimal) normalizado; "0" si no es un número.</summary>
        Public Shared Function f_dbl_stringADouble(ByVal p_str_valor As String) As String
            Dim l_dbl As Double
            If Double.TryParse(If(p_str_valor, "").Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, l_dbl) Then Return l_dbl.ToString(Globalization.CultureInfo.InvariantCulture)
            Return "0"
        End Function
        ''' <summary>
        ''' Variables del equipo agrupadas por sección: los atributos variables (cat_atributo.esVariable) del modelo del equipo,
        ''' cada sección precedida de una fila de título (sin id_atributo). Cada variable trae sus límites (valormaximo,
        ''' valorminimo del modelo o del atributo) y su último valor registrado (ultimovalor, fecha_ff, id); con p_int_idOT solo
        ''' los valores de esa orden de trabajo.
        ''' </summary>
        Public Shared Function f_dtt_variablesAgrupadas(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String, ByVal p_int_usuario As Integer, ByVal p_int_idOT As Integer, ByVal p_int_5 As Integer) As DataTable
            Dim l_dtt_variables As DataTable = f_dtt_consultar("select a.id as id_atributo, a.atributo as cat_atributo_atributo, coalesce(ma.ValorMaximo, a.ValorMaximo) as valormaximo, coalesce(ma.valorMinimo, a.valorMinimo) as valorminimo," &
                " a.id_tipoAtributo as cat_atributo_id_tipoAtributo, a.id_seccionAtributo as cat_atributo_id_seccionAtributo, coalesce(s.seccionAtributo, '') as seccion," &
                " ea.id, ea.equipoAtributo as ultimovalor, ea.fecha_ff, ea.id_opcionAtributo as id_opcionatributo, a.id as id_variable" &
                " from equ_equipo e inner join `cat_catalogo.equipo_atributo` ma on ma.`id_catalogo.equipo` = e.`id_catalogo.equipo` and ma.active = 1" &
                " inner join cat_atributo a on a.id = ma.id_atributo and a.active = 1 and a.esVariable = 1 left join cat_seccionAtributo s on s.id = a.id_seccionAtributo" &
                " left join equ_equipoAtributo ea on ea.id = (select x.id from equ_equipoAtributo x where x.id_equipo = e.id and x.id_atributo = a.id and x.active = 1" &
                "   and (@ot = 0 or x.`id_documento.ot` = @ot) order by x.fecha_ff desc, x.id desc limit 1)" &
                " where e.id = @e order by coalesce(s.orden, 0), coalesce(s.seccionAtributo, ''), ma.orden, a.atributo", "@e", p_int_idEquipo, "@ot", p_int_idOT)
            Return f_dtt_conSecciones(l_dtt_variables)
        End Function
        ' Copia de las variables con una fila de título (sin id_atributo, con el nombre de la sección) antes de cada sección.
        Private Shared Function f_dtt_conSecciones(ByVal p_dtt As DataTable) As DataTable
            Dim l_dtt As DataTable = p_dtt.Clone()
            For Each l_dtc As DataColumn In l_dtt.Columns
                l_dtc.AllowDBNull = True : l_dtc.ReadOnly = False
            Next
            Dim l_str_seccion As String = Nothing
            For Each l_drw As DataRow In p_dtt.Rows
                Dim l_str As String = f_str_valor(l_drw("seccion"))
                If l_str_seccion Is Nothing OrElse l_str <> l_str_seccion Then
                    Dim l_drw_titulo As DataRow = l_dtt.NewRow()
                    l_drw_titulo("cat_atributo_atributo") = l_str
                    l_drw_titulo("seccion") = l_str
                    l_dtt.Rows.Add(l_drw_titulo)
                    l_str_seccion = l_str
                End If
                l_dtt.ImportRow(l_drw)
            Next
            Return l_dtt
        End Function
        ''' <summary>Tercero que presta el servicio al equipo (equ_equipo.id_tercero_servicio); 0 si no tiene.</summary>
        Public Shared Function f_int_terceroServicio(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo) As Integer
            If p_obj_equipo Is Nothing OrElse p_obj_equipo.a_int_id <= 0 Then Return 0
            Return f_int_valor(f_obj_escalar("select id_tercero_servicio from equ_equipo where id = @id", "@id", p_obj_equipo.a_int_id))
        End Function
        ''' <summary>
        ''' El equipo y sus componentes (equipos montados en él, a cualquier nivel, por equ_equipo.id_equipo) con los campos
        ''' dados de view_equ_equipo; con p_int_incluirEquipo = 0 solo los componentes.
        ''' </summary>
        Public Shared Function f_dtt_componentesEquipos(ByVal p_int_idEquipo As Integer, ByVal p_int_incluirEquipo As Integer, ByVal p_str_campos As String) As DataTable
            Dim l_lst_ids As New List(Of Integer) From {p_int_idEquipo}
            Dim l_int_i As Integer = 0
            While l_int_i < l_lst_ids.Count
                For Each l_drw As DataRow In f_dtt_consultar("select id from equ_equipo where id_equipo = @padre and active = 1", "@padre", l_lst_ids(l_int_i)).Rows
                    Dim l_int_hijo As Integer = f_int_valor(l_drw(0))
                    If Not l_lst_ids.Contains(l_int_hijo) Then l_lst_ids.Add(l_int_hijo)
                Next
                l_int_i += 1
            End While
            If p_int_incluirEquipo = 0 Then l_lst_ids.RemoveAt(0)
            If l_lst_ids.Count = 0 Then l_lst_ids.Add(0)
            Dim l_str_campos As String = If(String.IsNullOrWhiteSpace(p_str_campos), "*", p_str_campos)
            Return f_dtt_consultar("select " & l_str_campos & " from view_equ_equipo where id in (" & String.Join(",", l_lst_ids) & ")")
        End Function
        ''' <summary>
        ''' Equipos de la campaña: los equipos activos cuyo modelo lleva el tempario de la campaña (y del tercero de la campaña,
        ''' si tiene). Con p_bol_pendientes, los que aún no tienen orden de trabajo de la campaña (equ_campana_documento.OT); si
        ''' no, los ya atendidos. p_str_idTercero (si se da) filtra por cliente. Columnas id, equipo, equipo_serial, id_tercero,
        ''' id_sucursal, en una tabla equ_equipo (con ese nombre la grilla titula equipo y equipo_serial).
        ''' </summary>
        Public Shared Function f_dtt_equiposCampana(ByVal p_int_idCampana As Integer, ByVal p_bol_pendientes As Boolean, ByVal p_str_eid As String, ByVal p_str_idTercero As String) As DataTable
            Dim l_dtt As DataTable = f_dtt_consultar("select e.id, e.equipo, e.equipo_serial, e.id_tercero, e.id_sucursal from equ_campana ca" &
                " inner join `cat_catalogo.equipo_catalogo.tempario` mt on mt.`id_catalogo.tempario` = ca.`id_catalogo.tempario` and mt.active = 1" &
                " inner join equ_equipo e on e.`id_catalogo.equipo` = mt.`id_catalogo.equipo` and e.active = 1" &
                " where ca.id = @c and (coalesce(ca.id_tercero, 0) = 0 or e.id_tercero = ca.id_tercero) and (@t = 0 or e.id_tercero = @t)" &
                " and (case when exists (select 1 from `equ_campana_documento.OT` co inner join `doc_documento.ot` o on o.id = co.`id_documento.ot`" &
                "   where co.id_campana = ca.id and co.active = 1 and o.id_equipo = e.id) then 0 else 1 end) = @pend order by e.equipo",
                "@c", p_int_idCampana, "@t", f_int_valor(p_str_idTercero), "@pend", If(p_bol_pendientes, 1, 0))
            l_dtt.TableName = "equ_equipo"
            Return l_dtt
        End Function
        ''' <summary>
        ''' El equipo se puede montar en otro: "" si está libre; si no, el nombre del estado que lo impide: EnMontaje (ya está
        ''' montado en otro equipo) o equipoEnAlquiler (tiene un alquiler en curso).
        ''' </summary>
        Public Shared Function f_str_equipoAptoMontar(ByVal p_obj_idEquipo As Object, ByVal p_str_eid As String) As String
            Dim l_int_id As Integer = f_int_valor(p_obj_idEquipo)
            If l_int_id <= 0 Then Return ""
            If f_int_valor(f_obj_escalar("select id_equipo from equ_equipo where id = @id", "@id", l_int_id)) > 0 Then Return enu_estadoEquipo.EnMontaje.ToString
            If New doc_Alquiler().f_int_obtenerAlquilerActualEquipo(l_int_id) > 0 Then Return enu_estadoEquipo.equipoEnAlquiler.ToString
            Return ""
        End Function
        ''' <summary>Alquiler en curso del equipo (id del documento de alquiler); 0 si no está alquilado.</summary>
        Public Shared Function f_int_alquilerDelEquipo(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String) As Integer
            Return New doc_Alquiler().f_int_obtenerAlquilerActualEquipo(p_int_idEquipo)
        End Function
        ''' <summary>
        ''' Nombre del equipo armado con sus campos configurados ([serial][modelo][marca]...): para un equipo (id) con el
        ''' procedimiento dado, "completo" usa el orden recién configurado (sel_equ_CMM_Actualizar) y cualquier otro el general
        ''' (sel_equ_CMM_general); con tres argumentos (serial, modelo, empresa) arma el nombre de un equipo nuevo con ese
        ''' serial y modelo. "" si no hay datos.
        ''' </summary>
        Public Shared Function f_str_CMM(ByVal p_obj_1 As Object, ByVal p_obj_2 As Object, Optional ByVal p_str_eid As String = Nothing) As String
            If p_str_eid IsNot Nothing Then
                Return f_str_valor(f_obj_escalar("select concat(case when coalesce(@s, '') = '' then '' else concat('[', @s, ']') end," &
                    " case when coalesce(c.`catalogo.equipo`, '') = '' then '' else concat('[', c.`catalogo.equipo`, ']') end," &
                    " case when coalesce(m.marca, '') = '' then '' else concat('[', m.marca, ']') end)" &
                    " from `cat_catalogo.equipo` c left join cat_marca m on m.id = c.id_marca where c.id = @m", "@s", f_str_valor(p_obj_1).Trim(), "@m", f_int_valor(p_obj_2)))
            End If
            Dim l_int_equipo As Integer = f_int_valor(p_obj_1)
            If l_int_equipo <= 0 Then Return ""
            Dim l_str_procedimiento As String = If(String.Equals(f_str_valor(p_obj_2), enu_cmm_procedimiento.completo.ToString(), StringComparison.OrdinalIgnoreCase) OrElse f_int_valor(p_obj_2) = enu_cmm_procedimiento.completo,
                                                   "sel_equ_CMM_Actualizar", "sel_equ_CMM_general")
            Dim l_dtt As DataTable = f_dtt_consultar("exec " & l_str_procedimiento & " @id", "@id", l_int_equipo)
            If l_dtt.Rows.Count = 0 Then Return ""
            Return f_str_valor(l_dtt.Rows(0)(0))
        End Function
        ''' <summary>
        ''' Instala (p_bol_instalacion) o traslada el equipo a la sucursal del tercero desde el documento: guarda los datos de
        ''' ubicación que trae el equipo, registra la traza (instalación o traslado) con la fecha, el detalle, el horómetro y el
        ''' documento, deja el equipo en esa sucursal y, si la lectura es la más reciente, la deja como lectura actual.
        ''' Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_registrarInstalacionOTraslado(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo, ByVal p_obj_idTercero As Object, ByVal p_obj_idSucursal As Object, ByVal p_obj_idDocumento As Object,
                                                                   ByVal p_obj_fecha As Object, ByVal p_obj_detalle As Object, ByVal p_int_usuario As Integer, ByVal p_obj_horometro As Object,
                                                                   ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_bol_instalacion As Boolean, ByVal p_bol_12 As Boolean) As String
            If p_obj_equipo Is Nothing OrElse p_obj_equipo.a_int_id <= 0 Then Return ""
            Dim l_dat_fecha As Date = If(p_obj_fecha Is Nothing OrElse IsDBNull(p_obj_fecha) OrElse Not IsDate(p_obj_fecha) OrElse CDate(p_obj_fecha).Year <= 1900, Now, CDate(p_obj_fecha))
            Dim l_dbl_horometro As Double = If(Miscelanea.EsNumero(p_obj_horometro), CDbl(p_obj_horometro), 0)
            Dim l_str_resultado As String = ""
            If l_dbl_horometro > 0 Then l_str_resultado = f_str_horometroValido(l_dbl_horometro, p_obj_equipo.a_int_id, l_dat_fecha)
            If l_str_resultado <> "" Then Return l_str_resultado
            l_str_resultado = p_obj_equipo.f_strActualizar(Nothing)
            If l_str_resultado <> "" Then Return l_str_resultado
            Dim l_obj_traza As New capadatos.samm_datos.equ_trazabilidad(p_int_usuario)
            With l_obj_traza
                .a_int_id_tercero = f_int_valor(p_obj_idTercero)
                .a_int_id_sucursal = f_int_valor(p_obj_idSucursal)
                .a_int_id_documento = f_int_valor(p_obj_idDocumento)
                .a_dbl_horometro = l_dbl_horometro
                .a_dat_fecha_ff = l_dat_fecha
                .a_int_id_tipoTrazabilidad = If(p_bol_instalacion, enu_tipoTrazabilidadOT.Instalacion, enu_tipoTrazabilidadOT.Traslado)
                .a_str_trazabilidad = f_str_valor(p_obj_detalle)
            End With
            l_str_resultado = f_str_regMovimiento(l_obj_traza, p_obj_equipo, If(String.IsNullOrEmpty(p_str_uid), p_obj_equipo.f_str_getUid(), p_str_uid), If(String.IsNullOrEmpty(p_str_eid), p_obj_equipo.f_str_getEid(), p_str_eid))
            If l_str_resultado <> "" OrElse l_dbl_horometro <= 0 Then Return l_str_resultado
            Return f_str_lecturaActual(p_obj_equipo.a_int_id, l_dbl_horometro, l_dat_fecha, p_int_usuario)
        End Function
        ''' <summary>La lectura no es menor que la lectura actual del equipo.</summary>
        Public Shared Function f_bln_esUltimoHorometro(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo, ByVal p_dbl_horometro As Double) As Boolean
            Return p_dbl_horometro >= f_dbl_valorEquipo(p_obj_equipo.a_int_id, "horometroActual")
        End Function
        ''' <summary>Fecha de la última lectura de horómetro del equipo (equ_equipo.ultimaLectura_fh); 1900 si no tiene.</summary>
        Public Shared Function f_dat_fechaUltimaLectura(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String) As Date
            Dim l_obj As Object = f_obj_escalar("select ultimaLectura_fh from equ_equipo where id = @id", "@id", p_int_idEquipo)
            Return If(l_obj Is Nothing OrElse IsDBNull(l_obj), New Date(1900, 1, 1), CDate(l_obj))
        End Function
        ''' <summary>
        ''' Lista de chequeo del equipo: los atributos de la prueba con lo registrado al equipo para la orden de trabajo dada o,
        ''' sin orden (0), su último registro de esa prueba. Las filas con id mayor que cero ya están registradas.
        ''' </summary>
        Public Shared Function f_dtt_variablesChecklist(ByVal p_int_idEquipo As Integer, ByVal p_obj_idOT As Object, ByVal p_str_eid As String, ByVal p_int_idPrueba As Integer, ByVal p_bol_5 As Boolean) As DataTable
            Return f_dtt_checklist(p_int_idPrueba, p_int_idEquipo, f_int_valor(p_obj_idOT))
        End Function
        ''' <summary>
        ''' El equipo está en garantía del distribuidor: el vencimiento no ha pasado y, si lleva horómetro y tiene horas de
        ''' garantía, la lectura actual no las supera.
        ''' </summary>
        Public Shared Function f_bln_enGarantiaDistribuidor(ByVal p_dat_vencimiento As Date, ByVal p_bol_manejaHorometro As Boolean, ByVal p_dbl_horometro As Double, ByVal p_dbl_horasGarantia As Double, ByVal p_str_eid As String) As Boolean
            If p_dat_vencimiento.Year <= 1900 OrElse p_dat_vencimiento.Date < Today Then Return False
            If p_bol_manejaHorometro AndAlso p_dbl_horasGarantia > 0 AndAlso p_dbl_horometro > p_dbl_horasGarantia Then Return False
            Return True
        End Function
        ''' <summary>
        ''' La falla padre elegida es válida para la falla: no es ella misma ni una de sus fallas hijas (a cualquier nivel), lo
        ''' que formaría un ciclo.
        ''' </summary>
        Public Shared Function f_bol_validarAgregadoFallaPadre(ByVal p_int_idPadre As Integer, ByVal p_int_idFalla As Integer, ByVal p_str_eid As String) As Boolean
            If p_int_idPadre <= 0 OrElse p_int_idFalla <= 0 Then Return True
            Dim l_lst As New HashSet(Of Integer)
            Dim l_int_actual As Integer = p_int_idPadre
            While l_int_actual > 0 AndAlso l_lst.Add(l_int_actual)
                If l_int_actual = p_int_idFalla Then Return False
                l_int_actual = f_int_valor(f_obj_escalar("select id_falla from equ_falla where id = @id", "@id", l_int_actual))
            End While
            Return True
        End Function
        ''' <summary>
        ''' Características del equipo: los atributos activos de su modelo (cat_catalogo.equipo_atributo, en su orden) que no
        ''' son variables (las registra la pestaña de variables) con el valor que tiene el equipo (equ_equipoAtributo): id (0 si
        ''' aún no tiene valor), id_atributo, atributo, obligatorio, valor, valorDefecto (nulo: el modelo no da valor por
        ''' defecto), id_opcionatributo, sección, tipo de atributo y unidad.
        ''' </summary>
        Public Shared Function f_dtt_caracteristicas(ByVal p_obj_idEquipo As Object, ByVal p_str_eid As String) As DataTable
            Return f_dtt_consultar("select coalesce(ea.id, 0) as id, a.id as id_atributo, a.atributo, coalesce(a.esObligatorio, 0) as obligatorio, coalesce(ea.equipoAtributo, '') as valor," &
                " cast(null as char) as valorDefecto, ea.id_opcionAtributo as id_opcionatributo," &
                " a.id_seccionAtributo as cat_atributo_id_seccionAtributo, a.id_tipoAtributo as cat_atributo_id_tipoAtributo, u.unidad" &
                " from equ_equipo e inner join `cat_catalogo.equipo_atributo` ma on ma.`id_catalogo.equipo` = e.`id_catalogo.equipo` and ma.active = 1" &
                " inner join cat_atributo a on a.id = ma.id_atributo and a.active = 1 and coalesce(a.esVariable, 0) = 0 left join gen_unidad u on u.id = a.id_unidad" &
                " left join equ_equipoAtributo ea on ea.id = (select max(x.id) from equ_equipoAtributo x where x.id_equipo = e.id and x.id_atributo = a.id and x.active = 1)" &
                " where e.id = @e order by ma.orden, a.atributo", "@e", f_int_valor(p_obj_idEquipo))
        End Function
        ''' <summary>
        ''' Lista de chequeo del equipo en la orden de trabajo: los atributos activos de la prueba en su orden con el valor
        ''' registrado al equipo para esa orden (id nulo y valor "" si aún no se registra); dado el reporte técnico (el quinto valor,
        ''' su id: la pestaña de listas del reporte; False en la de la OT), lo registrado en ese reporte.
        ''' </summary>
        Public Shared Function f_dtt_variablesChecklistEquipo(ByVal p_int_idEquipo As Integer, ByVal p_int_idOT As Integer, ByVal p_str_eid As String, ByVal p_int_idPrueba As Integer, ByVal p_obj_5 As Object) As DataTable
            Return f_dtt_checklist(p_int_idPrueba, p_int_idEquipo, p_int_idOT, f_int_valor(p_obj_5))
        End Function
        ''' <summary>
        ''' Estado (color) del equipo en el alquiler, según su detalle de alquiler activo más reciente: Verde si aún no se
        ''' despacha (reservado), Amarillo si está despachado (alquilado), Anulado_Verde si ya se devolvió o cerró.
        ''' </summary>
        Public Shared Function f_enu_estadoAlquilerEquipo(ByVal p_int_idEquipo As Integer, ByVal p_int_idAlquiler As Integer) As Object
            Dim l_obj As Object = f_obj_escalar("select estadoalquiler from equ_detalleAlquiler where active = 1 and id_equipo = @e and `id_documento.alquiler` = @a order by id desc", "@e", p_int_idEquipo, "@a", p_int_idAlquiler)
            Select Case f_int_valor(l_obj)
                Case enu_estadosAlquiler.Alquilado
                    Return enu_estadosAlquiler.Amarillo
                Case enu_estadosAlquiler.Devuelto, enu_estadosAlquiler.cerrado
                    Return enu_estadosAlquiler.Anulado_Verde
                Case Else
                    Return enu_estadosAlquiler.Verde
            End Select
        End Function
        ''' <summary>
        ''' Documento de salida con que el equipo está en soporte: el de su traza más reciente si es de soporte
        ''' (equ_trazabilidad.esSoporte); 0 si no está en soporte.
        ''' </summary>
        Public Shared Function f_int_equipoEnSoporte(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String) As Integer
            Dim l_dtt As DataTable = f_dtt_consultar("select coalesce(esSoporte, 0) as esSoporte, coalesce(id_documento, 0) as id_documento from equ_trazabilidad where id_equipo = @e and active = 1 order by fecha_ff desc, id desc limit 1", "@e", p_int_idEquipo)
            If l_dtt.Rows.Count = 0 OrElse Not f_bol_valor(l_dtt.Rows(0)("esSoporte")) Then Return 0
            Return f_int_valor(l_dtt.Rows(0)("id_documento"))
        End Function
        ''' <summary>Préstamo abierto del equipo (equ_prestamo_equipo sin devolver); 0 si no está prestado.</summary>
        Public Shared Function f_int_idPrestamo(ByVal p_obj_idEquipo As Object, ByVal p_str_eid As String) As Integer
            Return f_int_valor(f_obj_escalar("select pe.id_prestamo from equ_prestamo_equipo pe inner join equ_prestamo p on p.id = pe.id_prestamo" &
                                             " where pe.id_equipo = @e and pe.active = 1 and p.active = 1 and (pe.fechadevolucion_ff is null or pe.fechadevolucion_ff <= '1900-01-01') order by pe.id desc",
                                             "@e", f_int_valor(p_obj_idEquipo)))
        End Function
        ''' <summary>Siguiente id de equipo (para un serial provisional).</summary>
        Public Shared Function f_int_siguienteID(ByVal p_str_eid As String) As Integer
            Return f_int_valor(f_obj_escalar("select coalesce(max(id), 0) + 1 from equ_equipo")) 
        End Function
        ''' <summary>La última traza del equipo (equ_trazabilidad) o Nothing si no tiene.</summary>
        Public Shared Function f_obj_ultimaTrazabilidad(ByVal p_int_idEquipo As Integer) As Object
            Dim l_int_id As Integer = f_int_valor(f_obj_escalar("select id from equ_trazabilidad where id_equipo = @e and active = 1 order by fecha_ff desc, id desc", "@e", p_int_idEquipo))
            If l_int_id <= 0 Then Return Nothing
            Return New capadatos.samm_datos.equ_trazabilidad(l_int_id, 0)
        End Function
        ''' <summary>Agrega a la lista de campos las columnas de la garantía que le falten.</summary>
        Public Shared Function f_str_columnasCalculargarantia(ByVal p_str_columnas As String) As String
            Dim l_str_columnas As String = If(p_str_columnas, "")
            If l_str_columnas.Trim() = "*" OrElse l_str_columnas.Trim().EndsWith(" *") Then Return l_str_columnas
            Dim l_lst_actuales As New List(Of String)
            For Each l_str In l_str_columnas.Split(","c)
                l_lst_actuales.Add(l_str.Trim().Trim("["c, "]"c).ToLower())
            Next
            For Each l_str_columna As String In c_strV_columnasGarantia
                If Not l_lst_actuales.Contains(l_str_columna.ToLower()) Then l_str_columnas &= If(l_str_columnas.Trim() = "", "", ",") & l_str_columna
            Next
            Return l_str_columnas
        End Function
        ''' <summary>
        ''' Envía el equipo a soporte (préstamo de respaldo) al cliente: crea el documento de salida (primer subtipo activo de
        ''' salida; hijo de la orden de trabajo si se da) con el equipo como ítem, y el equipo pasa a la sucursal del cliente
        ''' con una traza de soporte y la lectura dada. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_generarSoporte(ByVal p_dat_fecha As Date, ByVal p_obj_horometro As Object, ByVal p_int_idEquipo As Integer, ByVal p_int_idSucursal As Integer, ByVal p_int_idTercero As Integer,
                                                    ByVal p_int_idOT As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_str_eidSalida As String, ByVal p_str_eidEstado As String, ByVal p_int_usuario As Integer) As String
            If p_int_idEquipo <= 0 Then Return ""
            If f_int_equipoEnSoporte(p_int_idEquipo, p_str_eid) > 0 Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_etiquetas_equ", "equipoEnSoporte")
            Return f_str_movimientoSoporte(True, p_dat_fecha, p_obj_horometro, p_int_idEquipo, p_int_idSucursal, p_int_idTercero, p_int_idOT, 0, p_str_uid, p_str_eidSalida, p_int_usuario)
        End Function
        ' Documento (salida o entrada) del movimiento de soporte con el equipo como ítem y la traza del equipo hacia la sucursal.
        ' Devuelve "" o el error; p_int_idDocumento queda con el documento creado.
        Private Shared Function f_str_movimientoSoporte(ByVal p_bol_salida As Boolean, ByVal p_dat_fecha As Date, ByVal p_obj_horometro As Object, ByVal p_int_idEquipo As Integer, ByVal p_int_idSucursal As Integer,
                                                        ByVal p_int_idTercero As Integer, ByVal p_int_idPadre As Integer, ByRef p_int_idDocumento As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            Dim l_dat_fecha As Date = If(p_dat_fecha.Year <= 1900, Now, p_dat_fecha)
            Dim l_dbl_horometro As Double = If(Miscelanea.EsNumero(p_obj_horometro), CDbl(p_obj_horometro), 0)
            If l_dbl_horometro > 0 Then
                Dim l_str_error As String = f_str_horometroValido(l_dbl_horometro, p_int_idEquipo, l_dat_fecha)
                If l_str_error <> "" Then Return l_str_error
            End If
            Dim l_int_tipo As Integer = If(p_bol_salida, CInt(enu_tipoDocumento.salida), CInt(enu_tipoDocumento.entrada))
            Dim l_int_subtipo As Integer = f_int_valor(f_obj_escalar("select id from doc_subtipoDocumento where active = 1 and id_tipoDocumento = @t order by id", "@t", l_int_tipo))
            If l_int_subtipo <= 0 Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "seleccionarSubtipo")
            Try
                p_int_idDocumento = doc_Alquiler.f_int_crearDocumento(l_int_subtipo, p_int_idPadre, p_int_idTercero, l_dat_fecha, Nothing, 0, "", If(p_bol_salida, "doc_documento.salida", "doc_documento.entrada"), p_int_usuario, p_str_eid, p_str_uid)
                f_int_ejecutar("update `" & If(p_bol_salida, "doc_documento.salida", "doc_documento.entrada") & "` set id_sucursal = @s where id = @id", "@s", p_int_idSucursal, "@id", p_int_idDocumento)
                f_int_ejecutar("insert into doc_itemDocumento (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_documento, id_catalogo, itemDocumento, cantidadPlaneado, cantidadEjecutado)" &
                               " select @eid, @uid, 1, @ahora, @ahora, @u, @u, @d, `id_catalogo.equipo`, concat(coalesce(equipo, ''), ' ', coalesce(equipo_serial, '')), 1, 1 from equ_equipo where id = @e",
                               "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@d", p_int_idDocumento, "@e", p_int_idEquipo)
                Dim l_obj_equipo As New capadatos.samm_datos.equ_equipo(p_int_idEquipo, p_int_usuario)
                Dim l_obj_traza As New capadatos.samm_datos.equ_trazabilidad(p_int_usuario)
                With l_obj_traza
                    .a_int_id_tercero = p_int_idTercero
                    .a_int_id_sucursal = p_int_idSucursal
                    .a_int_id_documento = p_int_idDocumento
                    .a_dbl_horometro = l_dbl_horometro
                    .a_dat_fecha_ff = l_dat_fecha
                    .a_bol_esSoporte = p_bol_salida
                    .a_int_id_tipoTrazabilidad = enu_tipoTrazabilidad.instalación
                    .a_str_trazabilidad = ""
                End With
                Dim l_str_resultado As String = f_str_regMovimiento(l_obj_traza, l_obj_equipo, l_obj_equipo.f_str_getUid(), l_obj_equipo.f_str_getEid())
                If l_str_resultado = "" AndAlso l_dbl_horometro > 0 Then l_str_resultado = f_str_lecturaActual(p_int_idEquipo, l_dbl_horometro, l_dat_fecha, p_int_usuario)
                Return l_str_resultado
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Registra la lectura de horómetro tomada en la programación de la orden de trabajo: traza de reporte técnico con la
        ''' orden, y el estado del equipo reportado (si se da) queda en el equipo. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_registraHorometro(ByVal p_obj_programacion As capadatos.samm_datos.ort_programacion, ByVal p_int_idEquipo As Integer, ByVal p_str_horometro As String, ByVal p_dat_fecha As Date,
                                                       ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_idEstadoEquipo As Integer) As String
            If p_int_idEquipo <= 0 Then Return ""
            Dim l_int_ot As Integer = 0, l_int_reporte As Integer = 0
            If p_obj_programacion IsNot Nothing Then l_int_ot = p_obj_programacion.a_int_id_documento_ot : l_int_reporte = p_obj_programacion.a_int_id_reporteTecnico
            Dim l_str_resultado As String = f_str_actualizarHorometro(p_int_idEquipo, 0, p_str_horometro, p_dat_fecha, p_int_usuario, CInt(enu_tipoTraza.ReporteTecnico), "", l_int_ot, 0, p_int_idEstadoEquipo)
            If l_str_resultado = "" AndAlso l_int_reporte > 0 Then
                f_int_ejecutar("update equ_trazabilidad set id_reporteTecnico = @r where id = (select t.id from (select max(id) as id from equ_trazabilidad where id_equipo = @e and id_tipoTrazabilidad = @tipo) t)",
                               "@r", l_int_reporte, "@e", p_int_idEquipo, "@tipo", CInt(enu_tipoTraza.ReporteTecnico))
            End If
            Return l_str_resultado
        End Function
        ''' <summary>
        ''' Registra un overhaul del equipo (desde la orden de trabajo o desde el equipo): cierra el ciclo de horómetro en curso
        ''' (equ_cicloHorometro, con su lectura inicial y la del overhaul, y las marcas de proyección, reparación mayor y
        ''' reinicio), guarda el overhaul (equ_overhall) y su traza. Con reinicio, el horómetro del equipo arranca en la nueva
        ''' lectura (traza de reinicio un segundo después); si no, la lectura del overhaul queda como lectura actual.
        ''' Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_registrarOverhall(ByVal p_int_idEquipo As Integer, ByVal p_int_idOT As Integer, ByVal p_obj_afectarProyeccion As Object, ByVal p_obj_reparacionMayor As Object, ByVal p_obj_reiniciar As Object,
                                                       ByVal p_str_horometro As String, ByVal p_obj_nuevoHorometro As Object, ByVal p_dat_fecha As Date, ByVal p_str_observaciones As String, ByVal p_int_usuario As Integer,
                                                       ByVal p_str_uid As String, ByVal p_str_eid As String) As String
            If p_int_idEquipo <= 0 Then Return ""
            If Not Miscelanea.EsNumero(p_str_horometro) Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "horometroInvalido")
            If p_int_idOT > 0 AndAlso f_int_overhallExistente(p_int_idOT, p_str_eid) > 0 Then Return "La orden de trabajo ya tiene un overhaul registrado."
            Dim l_bol_reiniciar As Boolean = f_bol_valor(p_obj_reiniciar)
            Dim l_dbl_horometro As Double = CDbl(p_str_horometro)
            Dim l_dbl_nuevo As Double = -1
            If l_bol_reiniciar Then
                If Not Miscelanea.EsNumero(p_obj_nuevoHorometro) OrElse CDbl(p_obj_nuevoHorometro) < 0 Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "horometroInvalido")
                l_dbl_nuevo = CDbl(p_obj_nuevoHorometro)
            End If
            Dim l_str_resultado As String = f_str_horometroValido(l_dbl_horometro, p_int_idEquipo, p_dat_fecha)
            If l_str_resultado <> "" Then Return l_str_resultado
            Try
                Dim l_dbl_inicial As Double = f_dbl_inicioCicloActual(p_int_idEquipo)
                Dim l_int_nciclo As Integer = f_int_valor(f_obj_escalar("select count(*) from equ_cicloHorometro where id_equipo = @e and active = 1", "@e", p_int_idEquipo)) + 1
                Dim l_int_ciclo As Integer = f_int_insertar("insert into equ_cicloHorometro (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, afectarProyeccion, reiniciarHorometro, reparacionMayor," &
                                                            " cicloHorometro, horometroinicial, horometrofinal, id_equipo, nciclo) values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @proy, @rein, @rep, @obs, @ini, @fin, @e, @n)",
                                                            "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@proy", If(f_bol_valor(p_obj_afectarProyeccion), 1, 0), "@rein", If(l_bol_reiniciar, 1, 0),
                                                            "@rep", If(f_bol_valor(p_obj_reparacionMayor), 1, 0), "@obs", If(p_str_observaciones, ""), "@ini", l_dbl_inicial.ToString(Globalization.CultureInfo.InvariantCulture),
                                                            "@fin", l_dbl_horometro.ToString(Globalization.CultureInfo.InvariantCulture), "@e", p_int_idEquipo, "@n", l_int_nciclo.ToString())
                f_int_ejecutar("insert into equ_overhall (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, fecha_ff, horometro, `id_documento.ot`, id_equipo, overhall)" &
                               " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @f, @h, @ot, @e, @obs)",
                               "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@f", p_dat_fecha, "@h", l_dbl_horometro, "@ot", p_int_idOT, "@e", p_int_idEquipo, "@obs", If(p_str_observaciones, ""))
                s_insertarTrazaCiclo(p_int_idEquipo, l_int_ciclo, p_int_idOT, l_dbl_horometro, p_dat_fecha, If(p_str_observaciones, ""), "", p_int_usuario, p_str_uid, p_str_eid)
                If l_bol_reiniciar Then
                    s_insertarTrazaCiclo(p_int_idEquipo, l_int_ciclo, p_int_idOT, l_dbl_nuevo, p_dat_fecha.AddSeconds(1), If(p_str_observaciones, ""), c_str_trazaReinicio, p_int_usuario, p_str_uid, p_str_eid)
                    f_int_ejecutar("update equ_equipo set horometroActual = @h, ultimaLectura_fh = @f, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                                   "@h", l_dbl_nuevo, "@f", p_dat_fecha.AddSeconds(1), "@ahora", Now, "@u", p_int_usuario, "@id", p_int_idEquipo)
                    Return ""
                End If
                Return f_str_lecturaActual(p_int_idEquipo, l_dbl_horometro, p_dat_fecha, p_int_usuario)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>Código de la traza con que un overhaul reinicia el horómetro (equ_trazabilidad.trazabilidad_codigo).</summary>
        Private Const c_str_trazaReinicio As String = "reinicio"
        ' Lectura con que empezó el ciclo de horómetro en curso: la del reinicio del último ciclo que reinició el horómetro; si
        ' el último ciclo no lo reinició, la lectura inicial de ese ciclo; 0 si no hay ciclos.
        Private Shared Function f_dbl_inicioCicloActual(ByVal p_int_idEquipo As Integer) As Double
            Dim l_dtt As DataTable = f_dtt_consultar("select id, reiniciarHorometro, horometroinicial from equ_cicloHorometro where id_equipo = @e and active = 1 order by id desc limit 1", "@e", p_int_idEquipo)
            If l_dtt.Rows.Count = 0 Then Return 0
            If Not f_bol_valor(l_dtt.Rows(0)("reiniciarHorometro")) Then Return If(Miscelanea.EsNumero(l_dtt.Rows(0)("horometroinicial")), CDbl(l_dtt.Rows(0)("horometroinicial")), 0)
            Dim l_obj As Object = f_obj_escalar("select horometro from equ_trazabilidad where id_cicloHorometro = @c and trazabilidad_codigo = @cod and active = 1 order by id desc",
                                                "@c", f_int_valor(l_dtt.Rows(0)("id")), "@cod", c_str_trazaReinicio)
            Return If(l_obj Is Nothing OrElse IsDBNull(l_obj), 0, CDbl(l_obj))
        End Function
        Private Shared Sub s_insertarTrazaCiclo(ByVal p_int_idEquipo As Integer, ByVal p_int_idCiclo As Integer, ByVal p_int_idOT As Integer, ByVal p_dbl_horometro As Double, ByVal p_dat_fecha As Date,
                                                ByVal p_str_detalle As String, ByVal p_str_codigo As String, ByVal p_int_usuario As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String)
            f_int_ejecutar("insert into equ_trazabilidad (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_equipo, horometro, fecha_ff, id_tipoTrazabilidad, trazabilidad," &
                           " trazabilidad_codigo, id_documento, id_cicloHorometro, id_sucursal, id_tercero, id_estadoEquipo)" &
                           " select @eid, @uid, 1, @ahora, @ahora, @u, @u, id, @h, @f, @tipo, @det, @cod, @ot, @c, id_sucursal, id_tercero, id_estadoEquipo from equ_equipo where id = @e",
                           "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@h", p_dbl_horometro, "@f", p_dat_fecha, "@tipo", CInt(enu_tipoTraza.Overhall), "@det", p_str_detalle,
                           "@cod", p_str_codigo, "@ot", p_int_idOT, "@c", p_int_idCiclo, "@e", p_int_idEquipo)
        End Sub
        ' Deja la lectura como lectura actual del equipo si no hay una lectura posterior. Devuelve "" o el error.
        Private Shared Function f_str_lecturaActual(ByVal p_int_idEquipo As Integer, ByVal p_dbl_horometro As Double, ByVal p_dat_fecha As Date, ByVal p_int_usuario As Integer) As String
            Try
                f_int_ejecutar("update equ_equipo set horometroActual = @h, ultimaLectura_fh = @f, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id and (ultimaLectura_fh is null or ultimaLectura_fh <= @f)",
                               "@h", p_dbl_horometro, "@f", p_dat_fecha, "@ahora", Now, "@u", p_int_usuario, "@id", p_int_idEquipo)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ' Inserta y devuelve el id de la fila nueva (en la misma conexión).
        Friend Shared Function f_int_insertar(ByVal p_str_sql As String, ByVal ParamArray p_objV_parametros() As Object) As Integer
            Return f_int_valor(f_obj_escalar(p_str_sql & "; select LAST_INSERT_ID()", p_objV_parametros))
        End Function
        ''' <summary>Otros equipos activos con el mismo serial: "" si no hay; si no, sus nombres (el llamador antepone serialNoValido).</summary>
        Public Shared Function f_str_validarSerial(ByVal p_int_idEquipo As Integer, ByVal p_str_serial As String, ByVal p_str_eid As String) As String
            If String.IsNullOrWhiteSpace(p_str_serial) Then Return ""
            Dim l_dtt As DataTable = f_dtt_consultar("select equipo from equ_equipo where active = 1 and equipo_serial = @s and id <> @id", "@s", p_str_serial.Trim(), "@id", p_int_idEquipo)
            If l_dtt.Rows.Count = 0 Then Return ""
            Return Miscelanea.f_str_campoToComas(l_dtt, "equipo", ", ")
        End Function
        ''' <summary>
        ''' El equipo está afiliado a un contrato activo vigente hoy (entre fechaInicio_ff y fechaFin_ff).
        ''' Devuelve en p_dtt_contratos las afiliaciones (filas de view_cnt_contratoEquipo, con el nombre del tipo de contrato en tipocontrato).
        ''' </summary>
        Public Shared Function f_bln_enContrato(ByVal p_obj_equipo As Object, ByRef p_dtt_contratos As DataTable) As Boolean
            Dim l_int_idEquipo As Integer = If(p_obj_equipo Is Nothing, 0, f_int_valor(p_obj_equipo.a_int_id))
            p_dtt_contratos = f_dtt_consultar("select v.*, tc.tipoContrato as tipocontrato from view_cnt_contratoEquipo v left join cnt_tipoContrato tc on tc.id = v.id_tipoContrato where id_equipo = @equipo and v.active = 1 and cnt_contrato_active = 1" &
                " and (cnt_contrato_fechaInicio_ff is null or cnt_contrato_fechaInicio_ff <= @hoy) and (cnt_contrato_fechaFin_ff is null or cnt_contrato_fechaFin_ff >= @hoy)",
                "@equipo", l_int_idEquipo, "@hoy", Today)
            Return p_dtt_contratos.Rows.Count > 0
        End Function
        ''' <summary>El equipo está en garantía de fábrica: el vencimiento no ha pasado y la garantía no está cancelada.</summary>
        Public Shared Function f_bln_enGarantiaFabrica(ByVal p_dat_vencimiento As Date, ByVal p_str_cancelada As String) As Boolean
            If p_dat_vencimiento.Year <= 1900 OrElse p_dat_vencimiento.Date < Today Then Return False
            Return Not (p_str_cancelada IsNot Nothing AndAlso (p_str_cancelada = "1" OrElse p_str_cancelada.ToLower() = "true"))
        End Function
        ''' <summary>El equipo está montado en el equipo dado (-1: en cualquier equipo).</summary>
        Public Shared Function f_bol_esComponente(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo, ByVal p_int_idPadre As Integer) As Boolean
            Dim l_int_padre As Integer = f_int_valor(f_obj_escalar("select id_equipo from equ_equipo where id = @id", "@id", p_obj_equipo.a_int_id))
            Return If(p_int_idPadre = -1, l_int_padre > 0, p_int_idPadre > 0 AndAlso l_int_padre = p_int_idPadre)
        End Function
        ''' <summary>Fecha del reporte técnico: el inicio de su primera programación o, si no tiene, su fecha de creación.</summary>
        Public Shared Function f_dat_fechaReporte(ByVal p_int_idReporte As Integer) As Date
            Dim l_obj As Object = f_obj_escalar("select min(desde_fh) from ort_programacion where id_reporteTecnico = @r and active = 1", "@r", p_int_idReporte)
            If l_obj Is Nothing OrElse IsDBNull(l_obj) Then l_obj = f_obj_escalar("select fechaCreacion from ort_reporteTecnico where id = @r", "@r", p_int_idReporte)
            Return If(l_obj Is Nothing OrElse IsDBNull(l_obj), Now, CDate(l_obj))
        End Function
        ''' <summary>Horas acumuladas: la lectura actual más las horas de los ciclos cerrados que reiniciaron el horómetro.</summary>
        Public Shared Function f_dbl_horometroAcumulado(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo) As String
            Dim l_obj As Object = f_obj_escalar("select sum(coalesce(horometrofinal, 0) - coalesce(horometroinicial, 0)) from equ_cicloHorometro where id_equipo = @e and active = 1 and reiniciarHorometro = 1", "@e", p_obj_equipo.a_int_id)
            Dim l_dbl_ciclos As Double = If(l_obj Is Nothing OrElse IsDBNull(l_obj), 0, CDbl(l_obj))
            Return (f_dbl_valorEquipo(p_obj_equipo.a_int_id, "horometroActual") + l_dbl_ciclos).ToString()
        End Function
        ''' <summary>Promedio de uso (horas por día) entre las dos últimas lecturas de horómetro del equipo.</summary>
        Public Shared Function f_dbl_promedioUltimaTraza(ByVal p_obj_idEquipo As Object, ByVal p_str_eid As String) As Double
            Dim l_dtt As DataTable = f_dtt_lecturas(p_obj_idEquipo)
            If l_dtt.Rows.Count < 2 Then Return 0
            Return f_dbl_horasPorDia(l_dtt.Rows(l_dtt.Rows.Count - 2), l_dtt.Rows(l_dtt.Rows.Count - 1))
        End Function
        ''' <summary>Promedio de uso (horas por día) entre la primera y la última lectura de horómetro del equipo.</summary>
        Public Shared Function f_dbl_promedioVida(ByVal p_obj_idEquipo As Object, ByVal p_str_eid As String) As Double
            Dim l_dtt As DataTable = f_dtt_lecturas(p_obj_idEquipo)
            If l_dtt.Rows.Count < 2 Then Return 0
            Return f_dbl_horasPorDia(l_dtt.Rows(0), l_dtt.Rows(l_dtt.Rows.Count - 1))
        End Function
        ''' <summary>Atributos de la lista de chequeo (sin valores de un equipo): ver f_dtt_variablesChecklistEquipo.</summary>
        Public Shared Function f_dtt_atributosCheckList(ByVal p_str_idPrueba As String, ByVal p_str_eid As String, ByVal p_int_3 As Integer, ByVal p_int_4 As Integer, ByVal p_int_5 As Integer,
                                                        ByVal p_obj_6 As Microsoft.VisualBasic.TriState, ByVal p_bol_7 As Boolean) As DataTable
            Return f_dtt_checklist(f_int_valor(p_str_idPrueba), 0, 0)
        End Function
        ' Atributos activos de la prueba de chequeo en su orden (cat_pruebaCheckList_atributo) con el valor registrado al equipo
        ' para la orden de trabajo (o el último del equipo con esa prueba si no se da la orden): id (del valor, nulo si no hay),
        ' id_atributo, atributo, valor ("" si no hay), fechaToma, id_opcionatributo, valorDefecto (también pruebaCheckList_atributo, que lee el reporte del técnico), tipo, sección, obligatorio,
        ' límites y la prueba.
        Private Shared Function f_dtt_checklist(ByVal p_int_idPrueba As Integer, ByVal p_int_idEquipo As Integer, ByVal p_int_idOT As Integer, Optional ByVal p_int_idReporte As Integer = 0) As DataTable
            Return f_dtt_consultar("select ea.id, a.id as id_atributo, a.atributo, a.atributo as cat_atributo_atributo, coalesce(ea.equipoAtributo, '') as valor, ea.fecha_ff as fechaToma," &
                " ea.id_opcionAtributo as id_opcionatributo, coalesce(pa.valorDefecto, '') as valorDefecto, coalesce(pa.valorDefecto, '') as pruebaCheckList_atributo, a.id_tipoAtributo as cat_atributo_id_tipoAtributo, a.id_seccionAtributo as cat_atributo_id_seccionAtributo," &
                " coalesce(a.esObligatorio, 0) as obligatorio, a.ValorMaximo as valormaximo, a.valorMinimo as valorminimo, 0 as esseccion, pa.orden, pa.id_pruebaCheckList as id_pruebachecklist" &
                " from cat_pruebaCheckList_atributo pa inner join cat_atributo a on a.id = pa.id_atributo and a.active = 1" &
                " left join equ_equipoAtributo ea on ea.id = (select x.id from equ_equipoAtributo x where (@r > 0 and x.id_reporteTecnico = @r or @r <= 0 and @e > 0 and x.id_equipo = @e) and x.id_atributo = a.id and x.active = 1" &
                "   and x.id_pruebaCheckList = pa.id_pruebaCheckList and (@r > 0 or @ot = 0 or x.`id_documento.ot` = @ot) order by x.fecha_ff desc, x.id desc limit 1)" &
                " where pa.active = 1 and pa.id_pruebaCheckList = @p order by pa.orden, a.atributo", "@e", p_int_idEquipo, "@ot", p_int_idOT, "@p", p_int_idPrueba, "@r", p_int_idReporte)
        End Function
        ''' <summary>Ciclos de horómetro del equipo (equ_cicloHorometro), en orden.</summary>
        Public Shared Function f_dtt_ciclosHorometro(ByVal p_int_idEquipo As Integer) As DataTable
            Return f_dtt_consultar("select * from equ_cicloHorometro where id_equipo = @e and active = 1 order by nciclo, id", "@e", p_int_idEquipo)
        End Function
        ''' <summary>
        ''' Valores registrados de la variable (0 o menos: de todas) del equipo entre las fechas, agrupados por sección como en
        ''' f_dtt_variablesAgrupadas: cada fila es un registro (id, ultimovalor, fecha_ff) con los límites de la variable.
        ''' </summary>
        Public Shared Function f_dtt_editarVariables(ByVal p_dat_desde As Date, ByVal p_dat_hasta As Date, ByVal p_int_idVariable As Integer, ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String, ByVal p_int_usuario As Integer,
                                                     ByVal p_int_7 As Integer, ByVal p_int_8 As Integer) As DataTable
            Dim l_dtt As DataTable = f_dtt_consultar("select a.id as id_atributo, a.atributo as cat_atributo_atributo, coalesce(ma.ValorMaximo, a.ValorMaximo) as valormaximo, coalesce(ma.valorMinimo, a.valorMinimo) as valorminimo," &
                " a.id_tipoAtributo as cat_atributo_id_tipoAtributo, a.id_seccionAtributo as cat_atributo_id_seccionAtributo, coalesce(s.seccionAtributo, '') as seccion," &
                " ea.id, ea.equipoAtributo as ultimovalor, ea.fecha_ff, ea.id_opcionAtributo as id_opcionatributo, a.id as id_variable" &
                " from equ_equipoAtributo ea inner join cat_atributo a on a.id = ea.id_atributo and a.esVariable = 1 inner join equ_equipo e on e.id = ea.id_equipo" &
                " left join `cat_catalogo.equipo_atributo` ma on ma.`id_catalogo.equipo` = e.`id_catalogo.equipo` and ma.id_atributo = a.id and ma.active = 1" &
                " left join cat_seccionAtributo s on s.id = a.id_seccionAtributo" &
                " where ea.active = 1 and ea.id_equipo = @e and (@v <= 0 or ea.id_atributo = @v) and ea.fecha_ff >= @d and ea.fecha_ff < @h" &
                " order by coalesce(s.orden, 0), coalesce(s.seccionAtributo, ''), a.atributo, ea.fecha_ff desc",
                "@e", p_int_idEquipo, "@v", p_int_idVariable, "@d", p_dat_desde.Date, "@h", If(p_dat_hasta.Year <= 1900, Date.MaxValue.Date, p_dat_hasta.Date.AddDays(1)))
            Return f_dtt_conSecciones(l_dtt)
        End Function
        ''' <summary>
        ''' Movimientos del equipo: las trazas en orden de fecha, agrupadas mientras no cambian la sucursal ni el equipo en que
        ''' está montado. Cada fila: idTraza, trazas (ids), fecha, sucursal y equipo de origen y de destino, documento
        ''' (prefijo-número) e idDocumento; la más reciente primero.
        ''' </summary>
        Public Shared Function f_dtt_movimientoEquipo(ByVal p_int_idEquipo As Integer) As DataTable
            Dim l_dtt_trazas As DataTable = f_dtt_consultar("select t.id, t.fecha_ff, coalesce(t.id_sucursal, 0) as id_sucursal, s.sucursal, coalesce(t.id_equipo_padre, 0) as id_padre, p.equipo as padre," &
                " concat(coalesce(d.prefijo, ''), '-', coalesce(d.documento_numero, '')) as documento, t.id_documento" &
                " from equ_trazabilidad t left join ter_sucursal s on s.id = t.id_sucursal left join equ_equipo p on p.id = t.id_equipo_padre left join doc_documento d on d.id = t.id_documento" &
                " where t.id_equipo = @e and t.active = 1 order by t.fecha_ff, t.id", "@e", p_int_idEquipo)
            Dim l_dtt As New DataTable
            For Each l_str As String In {"idTraza", "trazas", "fecha", "sucursal", "equipo", "sucursalDestino", "equipoDestino", "documento", "idDocumento"}
                l_dtt.Columns.Add(l_str, If(l_str = "fecha", GetType(Date), GetType(String)))
            Next
            Dim l_drw_ultima As DataRow = Nothing
            Dim l_int_suc As Integer = -1, l_int_padre As Integer = -1
            Dim l_str_suc As String = "", l_str_padre As String = ""
            For Each l_drw As DataRow In l_dtt_trazas.Rows
                Dim l_int_s As Integer = f_int_valor(l_drw("id_sucursal")), l_int_p As Integer = f_int_valor(l_drw("id_padre"))
                If l_drw_ultima IsNot Nothing AndAlso l_int_s = l_int_suc AndAlso l_int_p = l_int_padre Then
                    l_drw_ultima("trazas") = CStr(l_drw_ultima("trazas")) & "," & f_str_valor(l_drw("id"))
                    Continue For
                End If
                l_drw_ultima = l_dtt.Rows.Add(f_str_valor(l_drw("id")), f_str_valor(l_drw("id")), l_drw("fecha_ff"), l_str_suc, l_str_padre,
                                              f_str_valor(l_drw("sucursal")), f_str_valor(l_drw("padre")), f_str_valor(l_drw("documento")).Trim("-"c), f_str_valor(l_drw("id_documento")))
                l_int_suc = l_int_s : l_int_padre = l_int_p
                l_str_suc = f_str_valor(l_drw("sucursal")) : l_str_padre = f_str_valor(l_drw("padre"))
            Next
            Dim l_dtt_resultado As DataTable = l_dtt.Clone()
            For l_int_i As Integer = l_dtt.Rows.Count - 1 To 0 Step -1
                l_dtt_resultado.ImportRow(l_dtt.Rows(l_int_i))
            Next
            Return l_dtt_resultado
        End Function
        ''' <summary>Reparaciones mayores (overhauls) del equipo: sus ciclos de horómetro marcados como reparación mayor.</summary>
        Public Shared Function f_dtt_overHaults(ByVal p_int_idEquipo As Integer) As DataTable
            Return f_dtt_consultar("select * from equ_cicloHorometro where id_equipo = @e and active = 1 and reparacionMayor = 1 order by nciclo, id", "@e", p_int_idEquipo)
        End Function
        ''' <summary>Componentes montados en el equipo (todas las columnas de view_equ_equipo y sus horas de instalación como horometro); sistema vacío ("") en los que no tienen sistema.</summary>
        Public Shared Function f_dtt_subEquipos(ByVal p_obj_idEquipo As Object, ByVal p_str_eid As String) As DataTable
            Dim l_dtt As DataTable = f_dtt_componentesEquipos(f_int_valor(p_obj_idEquipo), 0, "*, equipo_horasInstalacion as horometro")
            For Each l_drw As DataRow In l_dtt.Rows
                If IsDBNull(l_drw("sistema")) Then l_drw("sistema") = ""
            Next
            Return l_dtt
        End Function
        ''' <summary>Equipo en el que está montado (equ_equipo.id_equipo); 0 si no está montado.</summary>
        Public Shared Function f_int_idEquipoEnMontaje(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String) As Integer
            Return f_int_valor(f_obj_escalar("select id_equipo from equ_equipo where id = @id", "@id", p_int_idEquipo))
        End Function
        ''' <summary>Hoja de vida del equipo: el reporte de la categoría equ_equipo; 0 si no hay.</summary>
        Public Shared Function f_int_obtener_idReporte(ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As Integer
            Return f_int_reporteXCategoria("equ_equipo")
        End Function
        ''' <summary>Overhaul (equ_overhall) registrado desde la orden de trabajo; 0 si no tiene.</summary>
        Public Shared Function f_int_overhallExistente(ByVal p_int_idOT As Integer, ByVal p_str_eid As String) As Integer
            If p_int_idOT <= 0 Then Return 0
            Return f_int_valor(f_obj_escalar("select id from equ_overhall where `id_documento.ot` = @ot and active = 1 order by id desc", "@ot", p_int_idOT))
        End Function
        ''' <summary>Ciclo de horómetro del overhaul registrado desde la orden de trabajo (por su traza); Nothing si no tiene.</summary>
        Public Shared Function f_obj_overhallExistenteOT(ByVal p_int_idOT As Integer, ByVal p_str_eid As String) As capadatos.samm_datos.equ_cicloHorometro
            If p_int_idOT <= 0 Then Return Nothing
            Dim l_int_ciclo As Integer = f_int_valor(f_obj_escalar("select t.id_cicloHorometro from equ_trazabilidad t inner join equ_cicloHorometro c on c.id = t.id_cicloHorometro" &
                                                                   " where t.id_documento = @ot and t.id_tipoTrazabilidad = @tipo and t.active = 1 and c.active = 1 order by t.id desc",
                                                                   "@ot", p_int_idOT, "@tipo", CInt(enu_tipoTraza.Overhall)))
            If l_int_ciclo <= 0 Then Return Nothing
            Return New capadatos.samm_datos.equ_cicloHorometro(l_int_ciclo, 0)
        End Function
        ''' <summary>
        ''' El componente montado toma los datos de ubicación del equipo padre: tercero, sucursal, zona, ubicación y contacto.
        ''' Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_actualizarDetalleEquipos(ByVal p_int_idEquipo As Integer, ByVal p_int_idPadre As Integer, ByVal p_int_usuario As Integer) As String
            If p_int_idEquipo <= 0 OrElse p_int_idPadre <= 0 Then Return ""
            Try
                f_int_ejecutar("update equ_equipo e inner join equ_equipo p on p.id = @padre set e.id_tercero = p.id_tercero, e.id_sucursal = p.id_sucursal, e.id_zona = p.id_zona, e.ubicacion = p.ubicacion," &
                               " e.nombreContacto = p.nombreContacto, e.telefonoContacto = p.telefonoContacto, e.fechaModificacion = @ahora, e.id_usuario_modifico = @u where e.id = @id",
                               "@padre", p_int_idPadre, "@ahora", Now, "@u", p_int_usuario, "@id", p_int_idEquipo)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Carga las lecturas de horómetro de una hoja (columnas serial, horometro, fecha): cada fila busca el equipo activo por
        ''' serial y registra la lectura. Devuelve el registro (log) con el resultado de cada fila.
        ''' </summary>
        Public Shared Function f_str_actualizarHorometrosMasivo(ByVal p_dtt_lecturas As DataTable, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            Dim l_sbd As New System.Text.StringBuilder
            If p_dtt_lecturas Is Nothing Then Return ""
            Dim l_int_fila As Integer = 1
            For Each l_drw As DataRow In p_dtt_lecturas.Rows
                l_int_fila += 1
                Dim l_str_serial As String = f_str_valor(l_drw("serial")).Trim()
                Dim l_str_resultado As String
                Dim l_obj_fecha As Object = l_drw("fecha")
                If l_str_serial = "" Then
                    l_str_resultado = "Serial vacío"
                ElseIf l_obj_fecha Is Nothing OrElse IsDBNull(l_obj_fecha) OrElse Not IsDate(l_obj_fecha) Then
                    l_str_resultado = "Fecha no válida: " & f_str_valor(l_obj_fecha)
                Else
                    Dim l_int_equipo As Integer = f_int_valor(f_obj_escalar("select id from equ_equipo where active = 1 and equipo_serial = @s order by id", "@s", l_str_serial))
                    If l_int_equipo <= 0 Then
                        l_str_resultado = "Equipo no existe"
                    Else
                        l_str_resultado = f_str_actualizarHorometro(l_int_equipo, l_drw("horometro"), CDate(l_obj_fecha), p_int_usuario, CInt(enu_tipoTrazabilidad.horometro))
                    End If
                End If
                l_sbd.AppendLine(l_int_fila & vbTab & l_str_serial & vbTab & If(l_str_resultado = "", "OK", l_str_resultado))
            Next
            Return l_sbd.ToString()
        End Function
        ''' <summary>
        ''' Con la lectura de horómetro de la traza (al cerrar la orden de trabajo), reprograma las visitas de contrato por
        ''' horómetro aún sin orden de trabajo del equipo (cnt_visitaFija de sus cnt_contratoEquipo): cada una queda en la fecha
        ''' en que, al promedio de uso del equipo (promedioHoras o el de su vida), llega a su horómetro; el cambio de fecha queda
        ''' en cnt_corrimientoVisitaFija. Sin traza o sin promedio no cambia nada. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_ajustarVisitasSegunParametro(ByVal p_obj_traza As Object, ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo, ByVal p_int_usuario As Integer) As String
            If p_obj_traza Is Nothing OrElse p_obj_equipo Is Nothing OrElse p_obj_equipo.a_int_id <= 0 Then Return ""
            Dim l_obj_traza As capadatos.samm_datos.equ_trazabilidad = TryCast(p_obj_traza, capadatos.samm_datos.equ_trazabilidad)
            If l_obj_traza Is Nothing OrElse l_obj_traza.a_int_id <= 0 Then Return ""
            Dim l_dbl_promedio As Double = f_dbl_valorEquipo(p_obj_equipo.a_int_id, "promedioHoras")
            If l_dbl_promedio <= 0 Then l_dbl_promedio = f_dbl_promedioVida(p_obj_equipo.a_int_id, "")
            If l_dbl_promedio <= 0 Then Return ""
            Dim l_dat_lectura As Date = If(l_obj_traza.a_dat_fecha_ff.Year > 1900, l_obj_traza.a_dat_fecha_ff.Date, Today)
            Try
                For Each l_drw As DataRow In f_dtt_consultar("select v.id, v.fecha_ff, v.horometro from cnt_visitaFija v inner join cnt_contratoEquipo ce on ce.id = v.id_contratoEquipo and ce.active = 1" &
                                                             " where ce.id_equipo = @e and v.active = 1 and coalesce(v.`id_documento.ot`, 0) = 0 and coalesce(v.horometro, 0) > 0", "@e", p_obj_equipo.a_int_id).Rows
                    Dim l_dbl_faltan As Double = CDbl(l_drw("horometro")) - l_obj_traza.a_dbl_horometro
                    Dim l_dat_nueva As Date = If(l_dbl_faltan <= 0, l_dat_lectura, l_dat_lectura.AddDays(Math.Ceiling(l_dbl_faltan / l_dbl_promedio)))
                    If Not IsDBNull(l_drw("fecha_ff")) AndAlso CDate(l_drw("fecha_ff")).Date = l_dat_nueva Then Continue For
                    f_int_ejecutar("insert into cnt_corrimientoVisitaFija (eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_visitaFija, fechaOriginal_ff) values (@eid, 1, @ahora, @ahora, @u, @u, @v, @f)",
                                   "@eid", p_obj_equipo.f_str_getEid(), "@ahora", Now, "@u", p_int_usuario, "@v", f_int_valor(l_drw("id")), "@f", l_drw("fecha_ff"))
                    f_int_ejecutar("update cnt_visitaFija set fecha_ff = @f, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @v", "@f", l_dat_nueva, "@ahora", Now, "@u", p_int_usuario, "@v", f_int_valor(l_drw("id")))
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Columnas del equipo que la empresa oculta en la edición de columnas, separadas por coma: gen_config (modulo param,
        ''' config CamposEquipos, la que guarda la pantalla de parámetros) lista los códigos de los campos que se muestran; cada
        ''' código que falta oculta las columnas que quita la pantalla del equipo. Sin la configuración no oculta nada ("").
        ''' </summary>
        Public Shared Function f_str_camposOcultos(ByVal p_str_eid As String) As String
            Return OT.f_str_columnasOcultas("CamposEquipos", p_str_eid, New Dictionary(Of Integer, String()) From {
                {0, {"gen_zona_zona"}}, {1, {"ter_tercero_comprador_tercero"}}, {2, {"ter_tercero_servicio_tercero"}}, {3, {"vencimientoGarantiaFabrica_ff"}},
                {4, {"horasGarantia"}}, {5, {"costo"}}, {6, {"fechaImportacion_ff"}}, {7, {"nombreContacto"}}, {8, {"telefonoContacto"}}, {9, {"observaciones"}}})
        End Function
        ''' <summary>
        ''' Devuelve herramientas del préstamo a la sucursal: cada fila (id del equipo, fecha, horometro) mueve el equipo con una
        ''' traza del préstamo y su lectura, y marca la devolución de su línea; cuando no queda ninguna sin devolver, el préstamo
        ''' queda devuelto (estado 3) en la fecha. Devuelve "" o los errores.
        ''' </summary>
        Public Shared Function f_str_devolver(ByVal p_obj_prestamo As capadatos.samm_datos.equ_prestamo, ByVal p_int_idSucursal As Integer, ByVal p_dtt_horometros As DataTable, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer) As String
            If p_obj_prestamo Is Nothing OrElse p_obj_prestamo.a_int_id <= 0 OrElse p_dtt_horometros Is Nothing Then Return ""
            Dim l_sbd As New System.Text.StringBuilder
            Dim l_dat_ultima As Date = Now
            For Each l_drw As DataRow In p_dtt_horometros.Rows
                Dim l_dat_fecha As Date = If(IsDate(l_drw("fecha")), CDate(l_drw("fecha")), Now)
                Dim l_str_error As String = prestamo.f_str_moverPrestamo(p_obj_prestamo.a_int_id, f_int_valor(l_drw("id")), 0, p_int_idSucursal, l_dat_fecha, l_drw("horometro"), p_int_usuario)
                If l_str_error = "" Then
                    f_int_ejecutar("update equ_prestamo_equipo set fechadevolucion_ff = @f, fechadevolucion_fh = @f, fechaModificacion = @ahora, id_usuario_modifico = @u where id_prestamo = @p and id_equipo = @e and active = 1",
                                   "@f", l_dat_fecha, "@ahora", Now, "@u", p_int_usuario, "@p", p_obj_prestamo.a_int_id, "@e", f_int_valor(l_drw("id")))
                    l_dat_ultima = l_dat_fecha
                Else
                    l_sbd.Append(l_str_error & "<br />")
                End If
            Next
            If f_int_valor(f_obj_escalar("select count(*) from equ_prestamo_equipo where id_prestamo = @p and active = 1 and (fechadevolucion_ff is null or fechadevolucion_ff <= '1900-01-01')", "@p", p_obj_prestamo.a_int_id)) = 0 Then
                f_int_ejecutar("update equ_prestamo set id_estadoPrestamo = 3, fechadevolucion_ff = @f, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @p",
                               "@f", l_dat_ultima, "@ahora", Now, "@u", p_int_usuario, "@p", p_obj_prestamo.a_int_id)
            End If
            Return l_sbd.ToString()
        End Function
        ''' <summary>
        ''' Termina el soporte del equipo: crea el documento de entrada (hijo de la salida del soporte) con el equipo como ítem,
        ''' y el equipo vuelve a la sucursal y al tercero en que estaba antes del soporte, con la lectura dada.
        ''' p_int_idDocumento queda con la entrada. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_devolverSoporte(ByVal p_dat_fecha As Date, ByVal p_obj_horometro As Object, ByVal p_int_idEquipo As Integer, ByRef p_int_idDocumento As Integer, ByVal p_str_uid As String,
                                                     ByVal p_str_eid As String, ByVal p_str_eidEntrada As String, ByVal p_str_eidEstado As String, ByVal p_int_usuario As Integer) As String
            Dim l_int_salida As Integer = f_int_equipoEnSoporte(p_int_idEquipo, p_str_eid)
            If l_int_salida <= 0 Then Return ""
            Dim l_dtt_antes As DataTable = f_dtt_consultar("select coalesce(id_sucursal, 0) as id_sucursal, coalesce(id_tercero, 0) as id_tercero from equ_trazabilidad where id_equipo = @e and active = 1 and coalesce(esSoporte, 0) = 0" &
                                                           " and fecha_ff <= (select max(fecha_ff) from equ_trazabilidad where id_equipo = @e and id_documento = @s and esSoporte = 1) and coalesce(id_documento, 0) <> @s order by fecha_ff desc, id desc limit 1",
                                                           "@e", p_int_idEquipo, "@s", l_int_salida)
            Dim l_int_sucursal As Integer = 0, l_int_tercero As Integer = 0
            If l_dtt_antes.Rows.Count > 0 Then l_int_sucursal = f_int_valor(l_dtt_antes.Rows(0)("id_sucursal")) : l_int_tercero = f_int_valor(l_dtt_antes.Rows(0)("id_tercero"))
            Return f_str_movimientoSoporte(False, p_dat_fecha, p_obj_horometro, p_int_idEquipo, l_int_sucursal, l_int_tercero, l_int_salida, p_int_idDocumento, p_str_uid, p_str_eidEntrada, p_int_usuario)
        End Function
        ''' <summary>
        ''' Duplica el equipo con otro serial: copia sus datos (modelo, tercero, sucursal, ubicación, garantías...) sin lectura de
        ''' horómetro ni montaje. Devuelve el id del equipo nuevo, o el error (serial vacío o ya usado por otro equipo).
        ''' </summary>
        Public Shared Function f_str_duplicarEquipo(ByVal p_int_idEquipo As Integer, ByVal p_str_serial As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If String.IsNullOrWhiteSpace(p_str_serial) Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "serialNoValido")
            Dim l_str_otros As String = f_str_validarSerial(0, p_str_serial, p_str_eid)
            If l_str_otros <> "" Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "serialNoValido") & " " & l_str_otros
            Try
                Dim l_int_id As Integer = f_int_insertar("insert into equ_equipo (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, equipo_serial, `id_catalogo.equipo`, id_tercero, id_sucursal, equipo," &
                    " id_estadoEquipo, id_zona, id_tercero_comprador, nombreContacto, telefonoContacto, ubicacion, id_versionEquipo, fechaPuestaMarcha_fh, id_tercero_servicio, horasGarantia, vencimientoGarantiaDistribuidor_ff," &
                    " promedioHoras, id_sistema, vencimientoGarantiaFabrica_ff, garantiaCancelada, observaciones, costo, id_centroCosto)" &
                    " select @eid, @uid, 1, @ahora, @ahora, @u, @u, @serial, `id_catalogo.equipo`, id_tercero, id_sucursal, equipo, id_estadoEquipo, id_zona, id_tercero_comprador, nombreContacto, telefonoContacto, ubicacion," &
                    " id_versionEquipo, fechaPuestaMarcha_fh, id_tercero_servicio, horasGarantia, vencimientoGarantiaDistribuidor_ff, promedioHoras, id_sistema, vencimientoGarantiaFabrica_ff, garantiaCancelada, observaciones, costo, id_centroCosto" &
                    " from equ_equipo where id = @id",
                    "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@serial", p_str_serial.Trim(), "@id", p_int_idEquipo)
                If l_int_id <= 0 Then Return "Equipo no existe: " & p_int_idEquipo
                Return l_int_id.ToString()
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Al duplicar un equipo, duplica también sus componentes (equipos montados en el de origen, a cualquier nivel): cada
        ''' uno queda montado en la copia de su padre, con el serial del equipo nuevo y un consecutivo ("serial-1", ...).
        ''' Devuelve "" o los errores.
        ''' </summary>
        Public Shared Function f_str_duplicarEquipos(ByVal p_int_idOrigen As Integer, ByVal p_int_idNuevo As Integer, ByVal p_str_serial As String, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_int_idOrigen <= 0 OrElse p_int_idNuevo <= 0 OrElse p_int_idOrigen = p_int_idNuevo Then Return ""
            Dim l_sbd As New System.Text.StringBuilder
            Dim l_int_n As Integer = 0
            Dim l_lst_pendientes As New Queue(Of Integer())
            l_lst_pendientes.Enqueue(New Integer() {p_int_idOrigen, p_int_idNuevo})
            Dim l_lst_vistos As New HashSet(Of Integer) From {p_int_idOrigen}
            While l_lst_pendientes.Count > 0
                Dim l_intV() As Integer = l_lst_pendientes.Dequeue()
                For Each l_drw As DataRow In f_dtt_consultar("select id from equ_equipo where id_equipo = @padre and active = 1 order by id", "@padre", l_intV(0)).Rows
                    Dim l_int_componente As Integer = f_int_valor(l_drw(0))
                    If Not l_lst_vistos.Add(l_int_componente) Then Continue For
                    Dim l_str_serial As String
                    Do
                        l_int_n += 1
                        l_str_serial = If(p_str_serial, "").Trim() & "-" & l_int_n
                    Loop While f_str_validarSerial(0, l_str_serial, p_str_eid) <> ""
                    Dim l_str_resultado As String = f_str_duplicarEquipo(l_int_componente, l_str_serial, p_int_usuario, p_str_eid, p_str_uid)
                    If IsNumeric(l_str_resultado) Then
                        f_int_ejecutar("update equ_equipo set id_equipo = @padre where id = @id", "@padre", l_intV(1), "@id", CInt(l_str_resultado))
                        l_lst_pendientes.Enqueue(New Integer() {l_int_componente, CInt(l_str_resultado)})
                    Else
                        l_sbd.Append(l_str_resultado & "<br />")
                    End If
                Next
            End While
            Return l_sbd.ToString()
        End Function
        ''' <summary>
        ''' Elimina (inactiva) la traza del equipo y deja como lectura actual del equipo la de su traza más reciente con
        ''' horómetro. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_eliminarTraza(ByVal p_int_idTraza As Integer, ByVal p_int_idEquipo As Integer, ByVal p_int_usuario As Integer) As String
            Try
                f_int_ejecutar("update equ_trazabilidad set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @t", "@ahora", Now, "@u", p_int_usuario, "@t", p_int_idTraza)
                Dim l_dtt As DataTable = f_dtt_consultar("select horometro, fecha_ff from equ_trazabilidad where id_equipo = @e and active = 1 and horometro is not null order by fecha_ff desc, id desc", "@e", p_int_idEquipo)
                If l_dtt.Rows.Count > 0 Then
                    f_int_ejecutar("update equ_equipo set horometroActual = @h, ultimaLectura_fh = @f, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @e",
                                   "@h", CDbl(l_dtt.Rows(0)(0)), "@f", l_dtt.Rows(0)(1), "@ahora", Now, "@u", p_int_usuario, "@e", p_int_idEquipo)
                End If
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Monta el equipo (componente) en el equipo padre, en el sistema dado: valida que el montaje no forme un ciclo,
        ''' registra la traza de componente con el padre, su sucursal y tercero, la orden de trabajo, la fecha y la posición
        ''' (la ventana de montaje da por ocupadas las posiciones de las trazas del padre), y deja el componente montado en el
        ''' padre. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_registrarMovimientoHaciaEquipo(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo, ByVal p_int_idPadre As Integer, ByVal p_int_idSistema As Integer, ByVal p_int_idDocumento As Integer,
                                                                    ByVal p_dat_fecha As Date, ByVal p_str_detalle As String, ByVal p_int_usuario As Integer, ByVal p_int_posicion As Integer, ByVal p_int_idReporte As Integer) As String
            If p_obj_equipo Is Nothing OrElse p_obj_equipo.a_int_id <= 0 OrElse p_int_idPadre <= 0 Then Return ""
            If f_str_validarMontaje(p_obj_equipo.a_int_id, p_int_idPadre, "") <> "" Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_etiquetas_equ", "equipoEnMontaje")
            Dim l_dtt_padre As DataTable = f_dtt_consultar("select id_sucursal, id_tercero from equ_equipo where id = @id", "@id", p_int_idPadre)
            If l_dtt_padre.Rows.Count = 0 Then Return "Equipo no existe: " & p_int_idPadre
            Dim l_obj_traza As New capadatos.samm_datos.equ_trazabilidad(p_int_usuario)
            With l_obj_traza
                .a_int_id_equipo_padre = p_int_idPadre
                .a_int_id_posicion = p_int_posicion
                .a_int_id_sucursal = f_int_valor(l_dtt_padre.Rows(0)("id_sucursal"))
                .a_int_id_tercero = f_int_valor(l_dtt_padre.Rows(0)("id_tercero"))
                .a_int_id_documento = p_int_idDocumento
                .a_int_id_reporteTecnico = p_int_idReporte
                .a_dat_fecha_ff = If(p_dat_fecha.Year <= 1900, Now, p_dat_fecha)
                .a_int_id_tipoTrazabilidad = enu_tipoTrazabilidad.TRAZABILIDAD_COMPONENTE_DE_EQUIPO
                .a_str_trazabilidad = If(p_str_detalle, "")
            End With
            Dim l_str_resultado As String = f_str_regMovimiento(l_obj_traza, p_obj_equipo, p_obj_equipo.f_str_getUid(), p_obj_equipo.f_str_getEid())
            If l_str_resultado <> "" Then Return l_str_resultado
            Try
                f_int_ejecutar("update equ_equipo set id_equipo = @padre, id_sistema = case when @sis > 0 then @sis else id_sistema end, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                               "@padre", p_int_idPadre, "@sis", p_int_idSistema, "@ahora", Now, "@u", p_int_usuario, "@id", p_obj_equipo.a_int_id)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Mueve el componente con su equipo padre a la sucursal del tercero: traza de componente (con el padre en que está
        ''' montado) y el componente queda en esa sucursal. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_registrarMovimientoHaciaSucursalComponente(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo, ByVal p_int_idTercero As Integer, ByVal p_int_idSucursal As Integer, ByVal p_int_idDocumento As Integer,
                                                                                ByVal p_dat_fecha As Date, ByVal p_str_detalle As String, ByVal p_int_usuario As Integer, ByVal p_int_idAlquiler As Integer, ByVal p_int_idReporte As Integer) As String
            If p_obj_equipo Is Nothing OrElse p_obj_equipo.a_int_id <= 0 Then Return ""
            Dim l_obj_traza As New capadatos.samm_datos.equ_trazabilidad(p_int_usuario)
            With l_obj_traza
                .a_int_id_tercero = p_int_idTercero
                .a_int_id_sucursal = p_int_idSucursal
                .a_int_id_documento = p_int_idDocumento
                .a_int_id_reporteTecnico = p_int_idReporte
                .a_int_id_equipo_padre = f_int_idEquipoEnMontaje(p_obj_equipo.a_int_id, "")
                .a_dat_fecha_ff = If(p_dat_fecha.Year <= 1900, Now, p_dat_fecha)
                .a_int_id_tipoTrazabilidad = enu_tipoTrazabilidad.TRAZABILIDAD_COMPONENTE_DE_EQUIPO
                .a_str_trazabilidad = If(p_str_detalle, "")
            End With
            Dim l_str_resultado As String = f_str_regMovimiento(l_obj_traza, p_obj_equipo, p_obj_equipo.f_str_getUid(), p_obj_equipo.f_str_getEid())
            If l_str_resultado = "" AndAlso p_int_idAlquiler > 0 Then
                f_int_ejecutar("update equ_trazabilidad set id_alquiler = @alq where id = @id", "@alq", p_int_idAlquiler, "@id", l_obj_traza.a_int_id)
            End If
            Return l_str_resultado
        End Function
        ''' <summary>
        ''' Registra el valor de una variable del equipo en la fecha (equ_equipoAtributo), si es un número dentro de sus límites
        ''' (los del modelo o los del atributo). Devuelve "" o el mensaje con la variable.
        ''' </summary>
        Public Shared Function f_str_regVariables(ByVal p_int_idEquipo As Integer, ByVal p_obj_fecha As Object, ByVal p_str_variable As String, ByVal p_obj_horometro As Object, ByVal p_obj_valor As Object,
                                                  ByVal p_int_idVariable As Integer, ByVal p_int_usuario As Integer, ByVal p_int_idEstado As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String) As String
            If p_int_idEquipo <= 0 OrElse p_int_idVariable <= 0 Then Return ""
            Dim l_str_valor As String = f_str_valor(p_obj_valor).Trim()
            If l_str_valor = "" Then Return ""
            Dim l_dtt As DataTable = f_dtt_consultar("select coalesce(ma.ValorMaximo, a.ValorMaximo) as maximo, coalesce(ma.valorMinimo, a.valorMinimo) as minimo from cat_atributo a inner join equ_equipo e on e.id = @e" &
                                                     " left join `cat_catalogo.equipo_atributo` ma on ma.`id_catalogo.equipo` = e.`id_catalogo.equipo` and ma.id_atributo = a.id and ma.active = 1 where a.id = @a",
                                                     "@e", p_int_idEquipo, "@a", p_int_idVariable)
            If Not Miscelanea.EsNumero(l_str_valor) Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "campoNumero") & ": " & p_str_variable
            If l_dtt.Rows.Count > 0 Then
                Dim l_dbl As Double = CDbl(l_str_valor)
                If (Not IsDBNull(l_dtt.Rows(0)("maximo")) AndAlso l_dbl > CDbl(l_dtt.Rows(0)("maximo"))) OrElse (Not IsDBNull(l_dtt.Rows(0)("minimo")) AndAlso l_dbl < CDbl(l_dtt.Rows(0)("minimo"))) Then
                    Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "variableFueraRango") & ": " & p_str_variable
                End If
            End If
            Try
                f_int_ejecutar("insert into equ_equipoAtributo (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_equipo, id_atributo, equipoAtributo, fecha_ff)" &
                               " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @e, @a, @v, @f)",
                               "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@e", p_int_idEquipo, "@a", p_int_idVariable, "@v", l_str_valor,
                               "@f", If(IsDate(p_obj_fecha), CDate(p_obj_fecha), Now))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Temparios del modelo del equipo (cat_catalogo.equipo_catalogo.tempario activos), ids separados por coma; con
        ''' p_bol_soloProyectables solo los que se proyectan (cat_catalogo.tempario.proyectar). "" si no tiene.
        ''' </summary>
        Public Shared Function f_str_tempariosXEquipo(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String, ByVal p_int_usuario As Integer, ByVal p_bol_soloProyectables As Boolean) As String
            Dim l_dtt As DataTable = f_dtt_consultar("select distinct mt.`id_catalogo.tempario` as id from equ_equipo e inner join `cat_catalogo.equipo_catalogo.tempario` mt on mt.`id_catalogo.equipo` = e.`id_catalogo.equipo` and mt.active = 1" &
                                                     " inner join `cat_catalogo.tempario` t on t.id = mt.`id_catalogo.tempario` and t.active = 1 inner join cat_catalogo c on c.id = t.id and c.active = 1" &
                                                     " where e.id = @e and (@solo = 0 or coalesce(t.proyectar, 0) = 1) order by mt.`id_catalogo.tempario`", "@e", p_int_idEquipo, "@solo", If(p_bol_soloProyectables, 1, 0))
            Return Miscelanea.f_str_campoToComas(l_dtt, "id", ",")
        End Function
        ''' <summary>
        ''' El equipo se puede montar en el equipo padre: no es el mismo ni uno de los equipos en que el padre está montado
        ''' (evita ciclos). Devuelve "" o el nombre del estado que lo impide.
        ''' </summary>
        Public Shared Function f_str_validarMontaje(ByVal p_int_idEquipo As Integer, ByVal p_int_idPadre As Integer, ByVal p_str_eid As String) As String
            If p_int_idEquipo <= 0 OrElse p_int_idPadre <= 0 Then Return ""
            Dim l_lst As New HashSet(Of Integer)
            Dim l_int_actual As Integer = p_int_idPadre
            While l_int_actual > 0 AndAlso l_lst.Add(l_int_actual)
                If l_int_actual = p_int_idEquipo Then Return enu_estadoEquipo.EnMontaje.ToString
                l_int_actual = f_int_valor(f_obj_escalar("select id_equipo from equ_equipo where id = @id", "@id", l_int_actual))
            End While
            Return ""
        End Function
        ''' <summary>Columnas del equipo con que se calcula su garantía.</summary>
        Public Shared ReadOnly c_strV_columnasGarantia As String() = {"vencimientoGarantiaFabrica_ff", "vencimientoGarantiaDistribuidor_ff", "horasGarantia", "horometroActual", "garantiaCancelada"}
        Private Shared Function f_dbl_valorEquipo(ByVal p_int_id As Integer, ByVal p_str_columna As String) As Double
            Dim l_obj As Object = f_obj_escalar("select " & p_str_columna & " from equ_equipo where id = @id", "@id", p_int_id)
            Return If(l_obj Is Nothing OrElse IsDBNull(l_obj), 0, CDbl(l_obj))
        End Function
        ' Horas por día entre dos lecturas (fecha, horómetro); 0 si no hay días entre ellas.
        Private Shared Function f_dbl_horasPorDia(ByVal p_drw_inicial As DataRow, ByVal p_drw_final As DataRow) As Double
            Dim l_dbl_dias As Double = (CDate(p_drw_final("fecha_ff")) - CDate(p_drw_inicial("fecha_ff"))).TotalDays
            If l_dbl_dias <= 0 Then Return 0
            Return (CDbl(p_drw_final("horometro")) - CDbl(p_drw_inicial("horometro"))) / l_dbl_dias
        End Function
        Private Shared Function f_dtt_lecturas(ByVal p_obj_idEquipo As Object) As DataTable
            Return f_dtt_consultar("select fecha_ff, horometro from equ_trazabilidad where id_equipo = @e and active = 1 and horometro is not null and fecha_ff is not null order by fecha_ff, id",
                                   "@e", f_int_valor(p_obj_idEquipo))
        End Function
    End Class
