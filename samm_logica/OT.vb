    Public Class OT
        ''' <summary>
        ''' Quién paga la OT según sus porcentajes: el cliente si tiene porcentajeCliente (o si ningún porcentaje está
        ''' repartido), el distribuidor si tiene porcentajeDistribuidor, otro (el fabricante) si tiene porcentajeFabricante.
        ''' </summary>
        Public Shared Function f_bol_quienPagaCliDisFab(ByVal p_obj_ot As capadatos.samm_datos.doc_documento_ot, ByVal p_enu_tipo As samm_logica.enu_tipoPreliquidacion, ByVal p_str_eid As String) As Boolean
            If p_obj_ot Is Nothing Then Return False
            Dim l_bol_sinReparto As Boolean = p_obj_ot.a_dbl_porcentajeCliente <= 0 AndAlso p_obj_ot.a_dbl_porcentajeDistribuidor <= 0 AndAlso p_obj_ot.a_dbl_porcentajeFabricante <= 0
            Select Case p_enu_tipo
                Case enu_tipoPreliquidacion.Cliente : Return p_obj_ot.a_dbl_porcentajeCliente > 0 OrElse l_bol_sinReparto
                Case enu_tipoPreliquidacion.Distribuidor : Return p_obj_ot.a_dbl_porcentajeDistribuidor > 0
                Case Else : Return p_obj_ot.a_dbl_porcentajeFabricante > 0
            End Select
        End Function
        ''' <summary>
        ''' Reglas de cierre de la OT, como llaves de res_mensajes separadas por "|". Con p_bol_bloqueantes las que impiden
        ''' cerrar: ya cerrada (documentocerrado), documentos hijos abiertos (documentosHijosAbiertos), programaciones sin
        ''' reporte ni cancelación (programacionesPendientes). Sin él, las informativas: ítems sin ejecutar completos
        ''' (itemsNoValidos) y ninguna actividad ejecutada (no_horas_reportasdas_ot). "" si no hay nada.
        ''' </summary>
        Public Shared Function f_str_permitirCierreOT(ByVal p_obj_ot As capadatos.samm_datos.doc_documento_ot, ByVal p_str_eidEquipo As String, ByVal p_str_eidFlujo As String, ByVal p_str_eid As String, ByVal p_bol_bloqueantes As Boolean) As String
            If p_obj_ot Is Nothing OrElse p_obj_ot.a_int_id <= 0 Then Return If(p_bol_bloqueantes, "otSinSeleccionar|", "")
            Dim l_str As String = ""
            If p_bol_bloqueantes Then
                Dim l_str_codigo As String = f_str_valor(f_obj_escalar("select e.estadoTipoDocumento_codigo from doc_documento d inner join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento where d.id = @d", "@d", p_obj_ot.a_int_id))
                If l_str_codigo.ToUpperInvariant() = "CER" OrElse l_str_codigo.ToUpperInvariant() = "CAN" Then l_str &= "documentocerrado|"
                If f_int_valor(f_obj_escalar("select count(*) from doc_documento d left join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento" &
                                             " where d.id_documento = @id and d.active = 1 and coalesce(e.estadoTipoDocumento_codigo, '') not in ('CAN', 'CER')", "@id", p_obj_ot.a_int_id)) > 0 Then l_str &= "documentosHijosAbiertos|"
                If f_int_valor(f_obj_escalar("select count(*) from ort_programacion where `id_documento.ot` = @id and active = 1 and coalesce(id_reporteTecnico, 0) = 0 and coalesce(id_motivoCancelacion, 0) = 0", "@id", p_obj_ot.a_int_id)) > 0 Then l_str &= "programacionesPendientes|"
            Else
                If f_dtt_itemsOTValidos(p_obj_ot).Rows.Count > 0 Then l_str &= "itemsNoValidos|"
                If f_int_valor(f_obj_escalar("select count(*) from doc_itemDocumento i inner join cat_catalogo c on c.id = i.id_catalogo where i.id_documento = @id and i.active = 1 and c.id_tipoCatalogo = @t and coalesce(i.cantidadEjecutado, 0) > 0",
                                             "@id", p_obj_ot.a_int_id, "@t", CInt(enu_tipoCatalogo.actividad))) = 0 Then l_str &= "no_horas_reportasdas_ot|"
            End If
            Return l_str
        End Function
        ''' <summary>Nombre de la OT armado con serial, equipo, sucursal y cliente: "[serial][equipo][sucursal][cliente]" (omite los vacíos).</summary>
        Public Shared Function f_str_CMMOT(ByVal p_str_serial As String, ByVal p_str_equipo As String, ByVal p_obj_sucursal As Object, ByVal p_obj_cliente As Object) As String
            Dim l_str As String = ""
            For Each l_obj As Object In {p_str_serial, p_str_equipo, p_obj_sucursal, p_obj_cliente}
                Dim l_str_valor As String = f_str_valor(l_obj).Trim()
                If l_str_valor <> "" Then l_str &= "[" & l_str_valor & "]"
            Next
            Return l_str
        End Function
        ''' <summary>
        ''' Fecha de garantía de la OT: la de cierre (u hoy) más los días de garantía mayores entre las actividades ejecutadas;
        ''' Date.MinValue si ninguna da garantía.
        ''' </summary>
        Public Shared Function f_dat_fechaGarantia(ByVal p_obj_ot As capadatos.samm_datos.doc_documento_ot) As Date
            If p_obj_ot Is Nothing OrElse p_obj_ot.a_int_id <= 0 Then Return Date.MinValue
            Dim l_int_dias As Integer = f_int_valor(f_obj_escalar("select max(a.dias_garantia) from doc_itemDocumento i inner join `cat_catalogo.actividad` a on a.id = i.id_catalogo" &
                                                                  " where i.id_documento = @id and i.active = 1 and coalesce(i.cantidadEjecutado, 0) > 0", "@id", p_obj_ot.a_int_id))
            If l_int_dias <= 0 Then Return Date.MinValue
            Dim l_dat_base As Date = If(p_obj_ot.a_dat_fechaCierre_ff.Year > 1900, p_obj_ot.a_dat_fechaCierre_ff.Date, Today)
            Return l_dat_base.AddDays(l_int_dias)
        End Function
        ''' <summary>Ítems activos de la OT que no están ejecutados completos (cantidadEjecutado, cantidadPlaneado, itemdocumento).</summary>
        Public Shared Function f_dtt_itemsOTValidos(ByVal p_obj_ot As capadatos.samm_datos.doc_documento_ot) As DataTable
            Return f_dtt_consultar("select id, itemDocumento as itemdocumento, coalesce(cantidadEjecutado, 0) as cantidadEjecutado, coalesce(cantidadPlaneado, 0) as cantidadPlaneado from doc_itemDocumento" &
                                   " where id_documento = @id and active = 1 and coalesce(cantidadEjecutado, 0) < coalesce(cantidadPlaneado, 0) order by id", "@id", If(p_obj_ot Is Nothing, 0, p_obj_ot.a_int_id))
        End Function
        ''' <summary>
        ''' Equipos de soporte entregados a la OT: cada equipo ligado a un ítem de una salida hija de la OT, con su salida y la
        ''' entrada hija de la OT que lo devolvió después (-1 si aún no se devolvió).
        ''' </summary>
        Public Shared Function f_dtt_soportes(ByVal p_obj_ot As capadatos.samm_datos.doc_documento_ot) As DataTable
            Return f_dtt_consultar("select ei.id_equipo, e.equipo, e.equipo_serial, s.id as id_documentosalida, concat(coalesce(s.prefijo, ''), '-', coalesce(s.documento_numero, 0)) as salida," &
                                   " coalesce((select min(en.id) from doc_documento en inner join doc_itemDocumento ie on ie.id_documento = en.id and ie.active = 1" &
                                   " inner join equ_equipo_itemDocumento ee on ee.id_itemDocumento = ie.id and ee.active = 1" &
                                   " where en.id_documento = @ot and en.active = 1 and en.id_tipoDocumento = @entrada and ee.id_equipo = ei.id_equipo and en.id > s.id), -1) as id_documentoentrada" &
                                   " from doc_documento s inner join doc_itemDocumento i on i.id_documento = s.id and i.active = 1" &
                                   " inner join equ_equipo_itemDocumento ei on ei.id_itemDocumento = i.id and ei.active = 1 left join equ_equipo e on e.id = ei.id_equipo" &
                                   " where s.id_documento = @ot and s.active = 1 and s.id_tipoDocumento = @salida order by s.id, ei.id_equipo",
                                   "@ot", If(p_obj_ot Is Nothing, 0, p_obj_ot.a_int_id), "@entrada", CInt(enu_tipoDocumento.entrada), "@salida", CInt(enu_tipoDocumento.salida))
        End Function
        ''' <summary>Trazas del equipo de la orden de trabajo registradas con la orden (instalaciones y traslados; no las de fallas), la más reciente primero.</summary>
        Public Shared Function f_dtt_trasladosOT(ByVal p_obj_ot As capadatos.samm_datos.doc_documento_ot) As DataTable
            Return f_dtt_consultar("select t.*, s.sucursal from equ_trazabilidad t left join ter_sucursal s on s.id = t.id_sucursal where t.id_documento = @d and t.active = 1 and t.id_tipoTrazabilidad <> @rel and coalesce(t.id_evento, 0) = 0 order by t.fecha_ff desc, t.id desc",
                                   "@d", p_obj_ot.a_int_id, "@rel", CInt(enu_tipoTrazabilidad.EquipoRelacion))
        End Function
        ''' <summary>La traza con la lectura de horómetro registrada con la orden de trabajo (la más reciente) o Nothing.</summary>
        Public Shared Function f_obj_trazaHorometro(ByVal p_obj_ot As capadatos.samm_datos.doc_documento_ot) As Object
            Dim l_int_id As Integer = f_int_valor(f_obj_escalar("select id from equ_trazabilidad where id_documento = @d and active = 1 and horometro is not null order by fecha_ff desc, id desc", "@d", p_obj_ot.a_int_id))
            If l_int_id <= 0 Then Return Nothing
            Return New capadatos.samm_datos.equ_trazabilidad(l_int_id, 0)
        End Function
        ''' <summary>
        ''' Columnas de la OT que la empresa oculta, separadas por coma. gen_config (modulo param, config CamposOT) guarda los
        ''' códigos de enu_gen_config de los campos que se muestran (la pantalla de parámetros los marca); cada código que no está
        ''' en la lista oculta sus columnas, las mismas que quita la pantalla de la OT. Sin la configuración no oculta nada ("").
        ''' </summary>
        Public Shared Function f_str_camposOcultos(ByVal p_str_eid As String) As String
            Return f_str_columnasOcultas("CamposOT", p_str_eid, New Dictionary(Of Integer, String()) From {
                {enu_gen_config.Cargo_Ocultar, {"cargo"}},
                {enu_gen_config.Cod_Zona_Ocultar, {"gen_zona_zona_codigo", "gen_zona_zona"}},
                {enu_gen_config.Comp_Servicio_Ocultar, {"fechaCompromiso_fh"}},
                {enu_gen_config.Contacto_Ocultar, {"ter_sucursal_contacto"}},
                {enu_gen_config.Depto_Ocultar, {"ort_departamentoSolicitud_departamentoSolicitud", "ort_departamentoSolicitud_departamentoSolicitud_codigo"}},
                {enu_gen_config.Direccion_Ocultar, {"ter_sucursal_Direccion"}},
                {enu_gen_config.email_Ocultar, {"email", "ter_sucursal_Email"}},
                {enu_gen_config.EnTaller_Ocultar, {"enTaller"}},
                {enu_gen_config.estado_Ocultar, {"doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo"}},
                {enu_gen_config.Fax_Ocultar, {"fax"}},
                {enu_gen_config.Fecha_Sugerida_Ocultar, {"doc_documento_ot_fechaSugerida_fh"}},
                {enu_gen_config.Recla_Fabrica, {"reclamacionFabrica"}},
                {enu_gen_config.Telefono_Ocultar, {"ter_sucursal_telefono", "telefono"}}})
        End Function
        ''' <summary>
        ''' Columnas ocultas según la configuración de campos visibles (gen_config modulo param): las de cada código que no está
        ''' en la lista guardada, separadas por coma; "" si la empresa no tiene la configuración.
        ''' </summary>
        Friend Shared Function f_str_columnasOcultas(ByVal p_str_config As String, ByVal p_str_eid As String, ByVal p_dic_columnas As Dictionary(Of Integer, String())) As String
            Dim l_dtt As DataTable = f_dtt_consultar("select valor from gen_config where modulo = 'param' and config = @c and eid = @eid order by id", "@c", p_str_config, "@eid", If(p_str_eid, ""))
            If l_dtt.Rows.Count = 0 Then Return ""
            Dim l_lst_visibles As New HashSet(Of String)(f_str_valor(l_dtt.Rows(0)("valor")).Split(","c).Select(Function(p_str) p_str.Trim()))
            Dim l_lst_ocultas As New List(Of String)
            For Each l_kvp As KeyValuePair(Of Integer, String()) In p_dic_columnas
                If Not l_lst_visibles.Contains(l_kvp.Key.ToString()) Then l_lst_ocultas.AddRange(l_kvp.Value)
            Next
            Return String.Join(",", l_lst_ocultas)
        End Function
        ''' <summary>
        ''' Cierra la OT: si las reglas bloqueantes lo permiten, la pasa al estado CER de las OT (fecha de cierre hoy) y, si se
        ''' pide preliquidación con un subtipo, crea la preliquidación hija de la OT (para el tercero elegido: cliente,
        ''' distribuidor u otro; si no, el cliente de la OT) aplicando el flujo de la OT hacia ese subtipo (réplica de ítems).
        ''' Devuelve "" o el error (llaves de res_mensajes separadas por "|" si una regla lo impide).
        ''' </summary>
        Public Shared Function f_str_cerrarOT(ByVal p_obj_ot As capadatos.samm_datos.doc_documento_ot, ByVal p_int_quienPaga As Integer, ByVal p_bol_agruparCentros As Boolean, ByVal p_int_tercero As Integer, ByVal p_int_terceroDistribuidor As Integer, ByVal p_int_usuario As Integer,
                                              ByVal p_str_eid As String, ByVal p_str_eidFlujo As String, ByVal p_str_eidConfig As String, ByVal p_str_eidEstado As String, ByVal p_str_uid As String, ByVal p_bol_generarPreliquidacion As Boolean, ByVal p_strV_reportes As String(), ByVal p_int_subtipoPreliquidacion As Integer) As String
            Dim l_str_reglas As String = f_str_permitirCierreOT(p_obj_ot, p_str_eid, p_str_eidFlujo, p_str_eid, True)
            If l_str_reglas <> "" Then Return l_str_reglas
            Dim l_int_cerrado As Integer = Documento.f_int_estadoDocumento("CER", CInt(enu_tipoDocumento.ot))
            If l_int_cerrado <= 0 Then Return "No hay estado cerrado (CER) para las órdenes de trabajo"
            Dim l_obj_logica As New Documento()
            Dim l_obj_pre As capadatos.samm_datos.doc_documento = Nothing
            If p_bol_generarPreliquidacion AndAlso p_int_subtipoPreliquidacion > 0 Then
                ' La preliquidación se crea antes del cierre: el flujo sale del estado actual de la OT.
                l_obj_pre = New capadatos.samm_datos.doc_documento(0, p_int_usuario)
                Select Case p_int_quienPaga
                    Case enu_tipoPreliquidacion.Distribuidor : l_obj_pre.a_int_id_tercero_cliente = p_int_terceroDistribuidor
                    Case enu_tipoPreliquidacion.Otro : l_obj_pre.a_int_id_tercero_cliente = p_int_tercero
                End Select
                Dim l_str_error As String = Documento.f_str_crearDocumentoDesdeFlujo(l_obj_pre, p_obj_ot, p_int_subtipoPreliquidacion, p_int_usuario, p_str_eid, p_str_uid)
                If l_str_error <> "" Then Return l_str_error
            End If
            Dim l_obj_ot As New capadatos.samm_datos.doc_documento(p_obj_ot.a_int_id, p_int_usuario)
            Dim l_str_resultado As String = l_obj_logica.f_str_cambiarEstadoDocumento(l_obj_ot, l_int_cerrado, p_str_eid, p_str_uid, p_int_usuario, p_str_eid, p_str_eidEstado, "", Today)
            If l_str_resultado <> "" AndAlso l_obj_pre IsNot Nothing AndAlso l_obj_pre.a_int_id > 0 Then
                ' La OT no se cerró: la preliquidación creada se anula.
                l_obj_pre.a_bol_active = False
                l_obj_pre.f_strActivar(Nothing)
            End If
            Return l_str_resultado
        End Function
    End Class
