    Public Class Alquiler
        ''' <summary>
        ''' Factura un periodo de un equipo alquilado en el documento (preliquidación): ítem del modelo del equipo, cantidad 1,
        ''' con el valor dado y el periodo, el stand-by y la lectura en su detalle; el ítem queda ligado a la línea del alquiler
        ''' (alq_detallealquiler_itemdocumento) y al detalle de pago. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_insertarSerialADocumento(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo, ByVal p_int_idDocumento As Integer, ByVal p_dbl_valor As Double, ByVal p_obj_detallePago As capadatos.samm_datos.equ_detallePagoAlquiler,
                                                              ByVal p_str_texto As String, ByVal p_dbl_idPeriodo As Double, ByVal p_int_idDetalle As Integer, ByVal p_dbl_standBy As Double, ByVal p_dbl_horometro As Double,
                                                              ByVal p_dbl_valorPeriodo As Double, ByVal p_dat_ultimaFactura As Date, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_obj_equipo Is Nothing OrElse p_int_idDocumento <= 0 Then Return ""
            Dim l_str_detalle As String = ""
            If p_obj_detallePago IsNot Nothing AndAlso p_obj_detallePago.a_dat_fechaFin_ff.Year > 1900 Then
                l_str_detalle = If(p_obj_detallePago.a_dat_fechaInicial_ff.Year > 1900, p_obj_detallePago.a_dat_fechaInicial_ff, p_dat_ultimaFactura).ToShortDateString() & " - " & p_obj_detallePago.a_dat_fechaFin_ff.ToShortDateString()
            End If
            If p_dbl_standBy > 0 Then l_str_detalle &= " Stand-by: " & p_dbl_standBy
            If p_dbl_horometro > 0 Then l_str_detalle &= " " & samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_etiquetas", "horometro") & ": " & p_dbl_horometro
            Dim l_obj_item As New capadatos.samm_datos.doc_itemDocumento(p_int_usuario)
            With l_obj_item
                .a_int_id_documento = p_int_idDocumento
                .a_int_id_catalogo = p_obj_equipo.a_int_id_catalogo_equipo
                .a_str_itemDocumento = (If(p_str_texto, "") & p_obj_equipo.a_str_equipo & " " & p_obj_equipo.a_str_equipo_serial).Trim()
                .a_str_detalle = l_str_detalle.Trim()
                .a_dbl_cantidadPlaneado = 1
                .a_dbl_valorUnitarioPlaneado = p_dbl_valor
                .a_int_id_itemDocumento = CInt(p_dbl_idPeriodo)
            End With
            Dim l_str_resultado As String = Documento.f_str_guardarItemDocumento(l_obj_item, True, p_str_uid, p_str_eid, p_int_usuario, False)
            If l_str_resultado <> "" Then Return l_str_resultado
            Return f_str_ligarItemAlquiler(l_obj_item.a_int_id, p_int_idDetalle, p_obj_detallePago, p_int_idDocumento, p_int_usuario, p_str_eid, p_str_uid)
        End Function
        ' Liga el ítem facturado a la línea del alquiler y al detalle de pago (si se dan). Devuelve "" o el error.
        Friend Shared Function f_str_ligarItemAlquiler(ByVal p_int_idItem As Integer, ByVal p_int_idDetalle As Integer, ByVal p_obj_detallePago As capadatos.samm_datos.equ_detallePagoAlquiler, ByVal p_int_idDocumento As Integer,
                                                      ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Try
                If p_int_idDetalle > 0 Then
                    f_int_ejecutar("insert into alq_detallealquiler_itemdocumento (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_detallealquiler, id_itemdocumento)" &
                                   " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @d, @i)", "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@d", p_int_idDetalle, "@i", p_int_idItem)
                End If
                If p_obj_detallePago IsNot Nothing AndAlso p_obj_detallePago.a_int_id > 0 Then
                    f_int_ejecutar("update equ_detallePagoAlquiler set id_itemDocumento = @i, id_documento = @d, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id",
                                   "@i", p_int_idItem, "@d", p_int_idDocumento, "@ahora", Now, "@u", p_int_usuario, "@id", p_obj_detallePago.a_int_id)
                    p_obj_detallePago.a_int_id_itemDocumento = p_int_idItem
                End If
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>El mensaje dado (con salto de línea) si la fecha final es anterior a la inicial; "" si el rango es válido.</summary>
        Public Shared Function f_compararFechasInicioFin(ByVal p_obj_inicio As Object, ByVal p_dat_fin As Date, ByVal p_str_mensaje As String) As String
            If p_obj_inicio Is Nothing OrElse IsDBNull(p_obj_inicio) OrElse Not IsDate(p_obj_inicio) Then Return ""
            If p_dat_fin < CDate(p_obj_inicio) Then Return p_str_mensaje & "<br />"
            Return ""
        End Function
        ''' <summary>
        ''' Factura un elemento del alquiler (repuesto u otro) en la preliquidación: ítem nuevo con el catálogo, el texto, la
        ''' cantidad (cantidadPlaneado) y el valor del ítem dado, que queda como su origen. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_insertarElementoADocumento(ByVal p_obj_item As capadatos.samm_datos.doc_itemDocumento, ByVal p_int_idDocumento As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            If p_obj_item Is Nothing OrElse p_int_idDocumento <= 0 Then Return ""
            Dim l_obj_nuevo As New capadatos.samm_datos.doc_itemDocumento(p_int_usuario)
            With l_obj_nuevo
                .a_int_id_documento = p_int_idDocumento
                .a_int_id_catalogo = p_obj_item.a_int_id_catalogo
                .a_str_itemDocumento = p_obj_item.a_str_itemDocumento
                .a_str_detalle = p_obj_item.a_str_detalle
                .a_dbl_cantidadPlaneado = p_obj_item.a_dbl_cantidadPlaneado
                .a_dbl_valorUnitarioPlaneado = p_obj_item.a_dbl_valorUnitarioPlaneado
                .a_dbl_porcdto = p_obj_item.a_dbl_porcdto
                .a_dbl_porciva = p_obj_item.a_dbl_porciva
                .a_int_id_itemDocumento = p_obj_item.a_int_id
            End With
            Return Documento.f_str_guardarItemDocumento(l_obj_nuevo, True, p_str_uid, p_str_eid, p_int_usuario, False)
        End Function
        ''' <summary>
        ''' Días de stand-by del equipo en el periodo: días distintos, entre las fechas (inclusive), en que empieza un evento
        ''' activo del equipo que detiene su producción (dis_evento.afectaProduccion).
        ''' </summary>
        Public Shared Function f_int_diasStandByXEquipo(ByVal p_obj_idEquipo As Object, ByVal p_obj_desde As Object, ByVal p_obj_hasta As Object, ByVal p_str_eid As String) As Integer
            If Not IsDate(p_obj_desde) OrElse Not IsDate(p_obj_hasta) Then Return 0
            Return f_int_valor(f_obj_escalar("select count(distinct cast(fechaHoraInicio_ff as date)) from dis_evento where active = 1 and id_equipo = @e and afectaProduccion = 1 and fechaHoraInicio_ff >= @d and fechaHoraInicio_ff < @h",
                                             "@e", f_int_valor(p_obj_idEquipo), "@d", CDate(p_obj_desde).Date, "@h", CDate(p_obj_hasta).Date.AddDays(1)))
        End Function
        ''' <summary>
        ''' Crea el alquiler al aprobar la cotización: documento del subtipo de alquiler, hijo de la cotización, con su cliente,
        ''' la prioridad, las fechas de despacho y de cierre de la cotización (si no tiene cierre, la fecha de compromiso) y su
        ''' fila en doc_documento.alquiler (mes vencido, fecha de compromiso, cliente, notas y, con preliquidación, el subtipo
        ''' de preliquidación). Con p_bol_comentario las notas quedan como comentario del alquiler. Devuelve el id del alquiler,
        ''' o "" si no se pudo crear.
        ''' </summary>
        Public Shared Function f_str_crearAlquiler(ByVal p_str_preliquidacion As String, ByVal p_str_subtipoPRE As String, ByVal p_int_estadoCotizacion As Integer, ByVal p_dat_fechaCompromiso As Date,
                                                   ByVal p_int_subtipoAlquiler As Integer, ByVal p_int_mesVencido As Integer, ByVal p_int_idCotizacion As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String,
                                                   ByVal p_str_uid As String, ByVal p_obj_cotizacion As capadatos.samm_datos.doc_documento_cotizacion, ByVal p_int_prioridad As Integer, ByVal p_bol_comentario As Boolean,
                                                   ByVal p_bol_14 As Boolean, ByVal p_str_notas As String) As String
            Dim l_dtt_cot As DataTable = f_dtt_consultar("select id_tercero_cliente, fechaSugerida_fh, fechaCierre_ff from doc_documento where id = @id", "@id", p_int_idCotizacion)
            If l_dtt_cot.Rows.Count = 0 Then Return ""
            Dim l_drw As DataRow = l_dtt_cot.Rows(0)
            Dim l_obj_cierre As Object = If(IsDBNull(l_drw("fechaCierre_ff")), CObj(p_dat_fechaCompromiso), l_drw("fechaCierre_ff"))
            Dim l_obj_sugerida As Object = If(IsDBNull(l_drw("fechaSugerida_fh")), CObj(Now), l_drw("fechaSugerida_fh"))
            Dim l_int_cliente As Integer = f_int_valor(l_drw("id_tercero_cliente"))
            Dim l_int_id As Integer = doc_Alquiler.f_int_crearDocumento(p_int_subtipoAlquiler, p_int_idCotizacion, l_int_cliente, l_obj_sugerida, l_obj_cierre, p_int_prioridad, "", "doc_documento.alquiler", p_int_usuario, p_str_eid, p_str_uid)
            If l_int_id <= 0 Then Return ""
            f_int_ejecutar("update `doc_documento.alquiler` set mesVencido = @mes, fechacompromiso_ff = @comp, fechaFin_ff = @cierre, id_cliente = @cliente, prioridad = @prioridad, observaciones = @notas, tipofacturacion = @pre where id = @id",
                           "@mes", If(p_int_mesVencido = 1, 1, 0), "@comp", p_dat_fechaCompromiso, "@cierre", l_obj_cierre, "@cliente", l_int_cliente, "@prioridad", p_int_prioridad.ToString(), "@notas", If(p_str_notas, ""),
                           "@pre", If(p_str_preliquidacion = "1" AndAlso f_int_valor(p_str_subtipoPRE) > 0, f_int_valor(p_str_subtipoPRE).ToString(), ""), "@id", l_int_id)
            If p_bol_comentario AndAlso Not String.IsNullOrWhiteSpace(p_str_notas) Then
                f_int_ejecutar("insert into doc_documentoComentario (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_documento, id_usuario, id_usuarioOriginal, documentoComentario, fechaOrden, fechaOriginal)" &
                               " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @d, @u, @u, @notas, @ahora, @ahora)",
                               "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@d", l_int_id, "@notas", p_str_notas)
            End If
            Return l_int_id.ToString()
        End Function
    End Class
