    Public Class Gasto
        ''' <summary>El gasto tiene líneas de detalle activas (gas_detalleGasto).</summary>
        Public Shared Function f_bol_tieneDetalleGasto(ByVal p_int_idGasto As Integer) As Boolean
            Return f_int_valor(f_obj_escalar("select count(*) from gas_detalleGasto where id_gasto = @g and active = 1", "@g", p_int_idGasto)) > 0
        End Function
        ''' <summary>Legaliza el gasto: el gasto y sus líneas de detalle quedan legalizados. Devuelve "" o el error.</summary>
        Public Shared Function f_str_legalizarGasto(ByVal p_obj_gasto As capadatos.samm_datos.gas_gasto, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            If p_obj_gasto Is Nothing OrElse p_obj_gasto.a_int_id <= 0 Then Return ""
            Try
                f_int_ejecutar("update gas_detalleGasto set legalizado = 1, fechaModificacion = @ahora, id_usuario_modifico = @u where id_gasto = @g and active = 1", "@ahora", Now, "@u", p_int_usuario, "@g", p_obj_gasto.a_int_id)
                f_int_ejecutar("update gas_gasto set legalizado = 1, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @g", "@ahora", Now, "@u", p_int_usuario, "@g", p_obj_gasto.a_int_id)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>Siguiente número de gasto: el mayor número registrado más uno.</summary>
        Public Shared Function f_int_siguenteGasto(ByVal p_str_eid As String) As Integer
            Return f_int_valor(f_obj_escalar("select coalesce(max(numero), 0) + 1 from gas_gasto"))
        End Function
        ''' <summary>
        ''' Lleva el detalle de gasto a las OT a las que está ligado (gas_documento.ot_detalleGasto): en cada OT un ítem del
        ''' catálogo del gasto (código GAS-id del detalle) con la cantidad repartida por igual entre las OT y el valor del gasto
        ''' como costo; las OT que ya no están ligadas pierden su ítem. Totaliza las OT tocadas. Devuelve "" o el error.
        ''' </summary>
        Public Function f_str_ajustarGastosOtsReporte(ByVal p_int_reporte As Integer, ByVal p_int_idDetalle As Integer, ByVal p_int_idGasto As Integer, ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String) As String
            Try
                Dim l_dtt_detalle As DataTable = f_dtt_consultar("select d.id_catalogo, coalesce(d.cantidad, 0) as cantidad, coalesce(d.valor, 0) as valor, d.detalleGasto, c.catalogo from gas_detalleGasto d left join cat_catalogo c on c.id = d.id_catalogo where d.id = @id", "@id", p_int_idDetalle)
                If l_dtt_detalle.Rows.Count = 0 Then Return "Detalle de gasto no válido"
                Dim l_drw As DataRow = l_dtt_detalle.Rows(0)
                Dim l_str_codigo As String = "GAS-" & p_int_idDetalle
                Dim l_dtt_ots As DataTable = f_dtt_consultar("select id, `id_documento.ot` as id_ot from `gas_documento.ot_detalleGasto` where id_detalleGasto = @id and active = 1 and `id_documento.ot` > 0", "@id", p_int_idDetalle)
                Dim l_lst_tocadas As New HashSet(Of Integer)
                ' Ítems de este gasto en OT que ya no están ligadas.
                For Each l_drw_item As DataRow In f_dtt_consultar("select id, id_documento from doc_itemDocumento where itemDocumento_codigo = @c and active = 1", "@c", l_str_codigo).Rows
                    If l_dtt_ots.Select("id_ot = " & f_int_valor(l_drw_item("id_documento"))).Length = 0 Then
                        f_int_ejecutar("update doc_itemDocumento set active = 0, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id", "@ahora", Now, "@u", p_int_usuario, "@id", f_int_valor(l_drw_item("id")))
                        l_lst_tocadas.Add(f_int_valor(l_drw_item("id_documento")))
                    End If
                Next
                For Each l_drw_ot As DataRow In l_dtt_ots.Rows
                    Dim l_int_ot As Integer = f_int_valor(l_drw_ot("id_ot"))
                    Dim l_int_item As Integer = f_int_valor(f_obj_escalar("select id from doc_itemDocumento where id_documento = @d and itemDocumento_codigo = @c and active = 1 order by id", "@d", l_int_ot, "@c", l_str_codigo))
                    Dim l_obj_item As New capadatos.samm_datos.doc_itemDocumento(l_int_item, p_int_usuario)
                    With l_obj_item
                        .a_int_id_documento = l_int_ot
                        .a_int_id_catalogo = f_int_valor(l_drw("id_catalogo"))
                        .a_str_itemDocumento = If(f_str_valor(l_drw("detalleGasto")) <> "", f_str_valor(l_drw("detalleGasto")), f_str_valor(l_drw("catalogo")))
                        .a_str_itemDocumento_codigo = l_str_codigo
                        .a_dbl_cantidadPlaneado = CDbl(l_drw("cantidad")) / l_dtt_ots.Rows.Count
                        .a_dbl_cantidadEjecutado = .a_dbl_cantidadPlaneado
                        .a_dbl_costoPlaneado = CDbl(l_drw("valor"))
                        .a_dbl_costoEjecutado = CDbl(l_drw("valor"))
                    End With
                    Dim l_str_error As String = Documento.f_str_guardarItemDocumento(l_obj_item, True, p_str_uid, p_str_eid, p_int_usuario, False)
                    If l_str_error <> "" Then Return l_str_error
                    f_int_ejecutar("update `gas_documento.ot_detalleGasto` set id_itemDocumento = @i where id = @id", "@i", l_obj_item.a_int_id, "@id", f_int_valor(l_drw_ot("id")))
                    l_lst_tocadas.Add(l_int_ot)
                Next
                For Each l_int_ot As Integer In l_lst_tocadas
                    Dim l_str_error As String = Documento.f_str_totalizarDocumento(l_int_ot, True, p_str_eid, p_int_usuario)
                    If l_str_error <> "" Then Return l_str_error
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Aprueba el adelanto de fondos: el gasto debe tener detalle y no estar aprobado; queda con el usuario que aprobó, su
        ''' valor (suma de cantidad × valor del detalle) y el estado APR de los gastos (tipo de documento 0) si existe. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_aprobarAdelantoDeFondos(ByVal p_obj_gasto As capadatos.samm_datos.gas_gasto, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As String
            If p_obj_gasto Is Nothing OrElse p_obj_gasto.a_int_id <= 0 Then Return "Gasto no válido"
            If Not f_bol_tieneDetalleGasto(p_obj_gasto.a_int_id) Then Return samcore.Aplicacion.ModuloAplicacion.f_str_textoRecurso("res_mensajes", "gastosinDetalle")
            If p_obj_gasto.a_int_id_usuario_aprobo > 0 Then Return "El gasto ya está aprobado"
            p_obj_gasto.a_int_id_usuario_aprobo = p_int_usuario
            p_obj_gasto.a_dbl_valor = f_dbl_totalGasto(p_obj_gasto.a_int_id)
            Dim l_int_aprobado As Integer = Documento.f_int_estadoDocumento("APR", 0)
            If l_int_aprobado > 0 Then p_obj_gasto.a_int_id_estadoTipoDocumento = l_int_aprobado
            Return p_obj_gasto.f_strActualizar(Nothing)
        End Function
        ''' <summary>
        ''' Crea una línea de detalle del gasto (cantidad, valor unitario, catálogo, fecha, texto), la liga a las OT de la lista
        ''' (separadas por coma), la lleva a esas OT (f_str_ajustarGastosOtsReporte) y actualiza el valor del gasto.
        ''' </summary>
        Public Shared Sub s_crearDetalleGasto(ByVal p_int_idGasto As Integer, ByVal p_dbl_cantidad As Double, ByVal p_dbl_valor As Double, ByVal p_int_catalogo As Integer, ByVal p_dat_fecha As Date, ByVal p_str_ots As String, ByVal p_str_detalle As String, ByVal p_int_usuario As Integer, ByVal p_str_eidUsuario As String, ByVal p_str_eid As String)
            Dim l_obj_detalle As New capadatos.samm_datos.gas_detalleGasto(p_int_usuario)
            With l_obj_detalle
                .a_int_id_gasto = p_int_idGasto
                .a_dbl_cantidad = p_dbl_cantidad
                .a_dbl_valor = p_dbl_valor
                .a_int_id_catalogo = p_int_catalogo
                .a_dat_fecha_ff = p_dat_fecha
                .a_str_detalleGasto = p_str_detalle
            End With
            Dim l_str_error As String = l_obj_detalle.f_strInsertar("", p_str_eid, Nothing)
            If l_str_error = "" AndAlso Miscelanea.f_intV_crearLista(p_str_ots).Length > 0 Then
                l_str_error = New capadatos.samm_datos.gas_documento_ot_detalleGasto(p_int_usuario).f_str_actualizarXdetalleGasto(Miscelanea.f_intV_crearLista(p_str_ots), l_obj_detalle.a_int_id, p_str_eid, "")
                If l_str_error = "" Then l_str_error = New Gasto().f_str_ajustarGastosOtsReporte(0, l_obj_detalle.a_int_id, p_int_idGasto, p_int_usuario, p_str_eid, "")
            End If
            If l_str_error <> "" Then Throw New ApplicationException(l_str_error)
            f_int_ejecutar("update gas_gasto set valor = @v, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @g", "@v", f_dbl_totalGasto(p_int_idGasto), "@ahora", Now, "@u", p_int_usuario, "@g", p_int_idGasto)
        End Sub
        ''' <summary>
        ''' Crea un gasto (registro de gastos: tipo REG si existe) del usuario con el texto y la fecha, estado NUE de los gastos (tipo 0)
        ''' y el siguiente número, y una línea de detalle por fila de la tabla (cantidad, valor, idCatalogo, detalleGasto)
        ''' ligada a las OT dadas. Devuelve el id del gasto.
        ''' </summary>
        Public Shared Function s_crearGasto(ByVal p_dtt_detalle As DataTable, ByVal p_str_gasto As String, ByVal p_dat_fecha As Date, ByVal p_str_ots As String, ByVal p_int_usuario As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String) As Integer
            Dim l_obj_gasto As New capadatos.samm_datos.gas_gasto(p_int_usuario)
            With l_obj_gasto
                .a_str_gasto = p_str_gasto
                .a_str_concepto = p_str_gasto
                .a_dat_fecha_ff = p_dat_fecha
                .a_int_id_usuario_solicitante = p_int_usuario
                .a_int_numero = f_int_siguenteGasto(p_str_eid)
                .a_int_id_estadoTipoDocumento = Documento.f_int_estadoDocumento("NUE", 0)
                .a_int_id_tipogasto = f_int_valor(f_obj_escalar("select id from gas_tipoGasto where tipoGasto_codigo = 'REG' and active = 1 order by id"))
                If .a_int_id_tipogasto <= 0 Then .a_int_id_tipogasto = enu_tipoGasto.otroGasto
            End With
            Dim l_str_error As String = l_obj_gasto.f_strInsertar(p_str_uid, p_str_eid, Nothing)
            If l_str_error <> "" Then Throw New ApplicationException(l_str_error)
            If p_dtt_detalle IsNot Nothing Then
                For Each l_drw As DataRow In p_dtt_detalle.Rows
                    s_crearDetalleGasto(l_obj_gasto.a_int_id, f_dbl_numeroGasto(l_drw("cantidad")), f_dbl_numeroGasto(l_drw("valor")), f_int_valor(l_drw("idCatalogo")), p_dat_fecha, p_str_ots,
                                        If(l_drw.Table.Columns.Contains("detalleGasto"), f_str_valor(l_drw("detalleGasto")), ""), p_int_usuario, p_str_eid, p_str_eid)
                Next
            End If
            Return l_obj_gasto.a_int_id
        End Function
        ' Valor del gasto: suma de cantidad × valor de sus líneas activas.
        Private Shared Function f_dbl_totalGasto(ByVal p_int_idGasto As Integer) As Double
            Return f_dbl_numeroGasto(f_obj_escalar("select coalesce(sum(coalesce(cantidad, 0) * coalesce(valor, 0)), 0) from gas_detalleGasto where id_gasto = @g and active = 1", "@g", p_int_idGasto))
        End Function
        Private Shared Function f_dbl_numeroGasto(ByVal p_obj As Object) As Double
            If p_obj Is Nothing OrElse IsDBNull(p_obj) OrElse Not IsNumeric(p_obj) Then Return 0
            Return CDbl(p_obj)
        End Function
    End Class
