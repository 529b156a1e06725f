Imports System.Data.Common

' Miembros propios de las clases de documentos (fuera del patrón de tabla).
Namespace samm_datos

    Partial Public Class doc_documento

        ''' <summary>Tipos de documento (id de doc_tipoDocumento).</summary>
        Public Enum enu_tipoDocumento
            Solicitud = 1
            Ot = 2
            Requisicion = 3
            Cotizacion = 4
            Entrada = 5
            Salida = 6
            OrdenCompra = 7
            Traslado = 8
            Alquiler = 9
            Gasto = 11
        End Enum

        ''' <summary>Un documento nuevo sin número toma el siguiente de su subtipo.</summary>
        Protected Overrides Sub s_antesDeInsertar(p_trx As DbTransaction)
            If a_int_documento_numero <= 0 AndAlso a_int_id_subtipoDocumento > 0 Then a_int_documento_numero = f_int_siguienteNumero(a_int_id_subtipoDocumento, p_trx)
        End Sub

        ''' <summary>
        ''' Siguiente número del subtipo: su consecutivo (el próximo a usar), nunca menor que el mayor número usado + 1; el
        ''' consecutivo queda en el siguiente.
        ''' </summary>
        Public Shared Function f_int_siguienteNumero(p_int_subtipo As Integer, Optional p_trx As DbTransaction = Nothing) As Integer
            Dim l_obj_consecutivo As Object = f_obj_escalar("SELECT consecutivo FROM doc_subtipoDocumento WHERE id=@p_id", p_int_subtipo)
            Dim l_obj_maximo As Object = f_obj_escalar("SELECT MAX(documento_numero) FROM doc_documento WHERE id_subtipoDocumento=@p_id", p_int_subtipo)
            Dim l_int_numero As Integer = Math.Max(Math.Max(If(IsDBNull(l_obj_consecutivo) OrElse l_obj_consecutivo Is Nothing, 0, CInt(l_obj_consecutivo)),
                                                            If(IsDBNull(l_obj_maximo) OrElse l_obj_maximo Is Nothing, 0, CInt(l_obj_maximo)) + 1), 1)
            f_int_ejecutarParametros(p_trx, "UPDATE doc_subtipoDocumento SET consecutivo=@p_c WHERE id=@p_id", "@p_c", l_int_numero + 1, "@p_id", p_int_subtipo)
            Return l_int_numero
        End Function

        ''' <summary>Documentos descendientes (por id_documento, en todos los niveles) de un documento: columna id.</summary>
        Public Shared Function f_dtt_documentoshijos(p_int_id As Integer) As DataTable
            Dim l_dtt As DataTable = f_dtt_consultaParametros("SELECT id FROM doc_documento WHERE id_documento=@p_id AND active=1", "@p_id", p_int_id)
            Dim l_int_i As Integer = 0
            While l_int_i < l_dtt.Rows.Count
                Dim l_dtt_hijos As DataTable = f_dtt_consultaParametros("SELECT id FROM doc_documento WHERE id_documento=@p_id AND active=1", "@p_id", l_dtt.Rows(l_int_i)("id"))
                For Each l_dtr As DataRow In l_dtt_hijos.Rows
                    If l_dtt.Select("id=" & CInt(l_dtr("id"))).Length = 0 Then l_dtt.ImportRow(l_dtr)
                Next
                l_int_i += 1
            End While
            Return l_dtt
        End Function

        ''' <summary>Resumen de un documento por secciones (ventana, titulo, dato).</summary>
        Public Shared Function f_dtt_resumenDocumento(p_int_id As Integer, p_str_eid As String) As DataTable
            Dim l_dtt As DataTable = f_dtt_resumenVacio()
            Dim l_dtt_doc As DataTable = f_dtt_consultaParametros("SELECT * FROM view_doc_documento WHERE id=@p_id", "@p_id", p_int_id)
            If l_dtt_doc.Rows.Count = 0 Then Return l_dtt
            Dim l_dtr As DataRow = l_dtt_doc.Rows(0)
            s_agregarResumen(l_dtt, "documento", "documento_codigo", l_dtr("documento_codigo"))
            s_agregarResumen(l_dtt, "documento", "doc_estadoTipoDocumento_estadoTipoDocumento", l_dtr("doc_estadoTipoDocumento_estadoTipoDocumento"))
            s_agregarResumen(l_dtt, "documento", "fecha_fh", l_dtr("fecha_fh"))
            s_agregarResumen(l_dtt, "documento", "ter_tercero_cliente_tercero", l_dtr("ter_tercero_cliente_tercero"))
            s_agregarResumen(l_dtt, "items", "cantidadItems", f_obj_escalar("SELECT COUNT(*) FROM doc_itemDocumento WHERE id_documento=@p_id AND active=1", p_int_id))
            s_agregarResumen(l_dtt, "items", "total", f_obj_escalar("SELECT COALESCE(SUM(totalPlaneado),0) FROM doc_itemDocumento WHERE id_documento=@p_id AND active=1", p_int_id))
            s_agregarResumen(l_dtt, "seguimiento", "comentarios", f_obj_escalar("SELECT COUNT(*) FROM doc_documentoComentario WHERE id_documento=@p_id AND active=1", p_int_id))
            s_agregarResumen(l_dtt, "seguimiento", "documentosHijos", f_obj_escalar("SELECT COUNT(*) FROM doc_documento WHERE id_documento=@p_id AND active=1", p_int_id))
            Return l_dtt
        End Function

    End Class

    Partial Public Class doc_documento_ot

        ''' <summary>Horas programadas (suma de duracion de las programaciones activas) de la OT, como texto.</summary>
        Public Shared Function f_str_duracionOT(p_int_id As Integer) As String
            Dim l_obj As Object = f_obj_escalar("SELECT COALESCE(SUM(duracion),0) FROM ort_programacion WHERE [id_documento.ot]=@p_id AND active=1", p_int_id)
            Return CDbl(l_obj).ToString("0.##")
        End Function

        ''' <summary>Tercero fabricante de la marca del modelo del equipo de la OT (0 si no hay).</summary>
        Public Function f_int_RetornaFabricante(p_int_idOT As Integer) As Integer
            Dim l_obj As Object = f_obj_escalar("SELECT m.id_tercero_fabricante FROM [doc_documento.ot] o INNER JOIN equ_equipo e ON e.id=o.id_equipo " &
                                                "INNER JOIN [cat_catalogo.equipo] c ON c.id=e.[id_catalogo.equipo] INNER JOIN cat_marca m ON m.id=c.id_marca WHERE o.id=@p_id", p_int_idOT)
            If l_obj Is Nothing OrElse IsDBNull(l_obj) Then Return 0
            Return CInt(l_obj)
        End Function

        ''' <summary>Condición " and id_zona in (...)" con las zonas dadas y sus hijas (por prefijo de zona_codigo).</summary>
        Public Shared Function f_str_consultaZonasHijas(p_str_listaZonas As String) As String
            Dim l_str_ids As String = ""
            For Each l_str As String In p_str_listaZonas.Split(","c)
                If IsNumeric(l_str.Trim()) Then l_str_ids &= If(l_str_ids = "", "", ",") & CInt(l_str.Trim())
            Next
            If l_str_ids = "" Then Return ""
            Return " and id_zona in (select z.id from gen_zona z inner join gen_zona p on z.zona_codigo like concat(p.zona_codigo, '%') where p.id in (" & l_str_ids & "))"
        End Function

    End Class

    Partial Public Class doc_documento_alquiler

        ''' <summary>Ítems adicionales del alquiler (ni equipos ni de una línea de alquiler o de una tarifa), para despacharlos con él.</summary>
        Public Shared Function f_dtt_obtenerAdicionalesDespacho(p_int_idAlquiler As Integer) As DataTable
            Return f_dtt_consultaParametros("SELECT i.id, i.id_catalogo, c.catalogo, c.catalogo_codigo, i.cantidadPlaneado, i.cantidadEjecutado, i.detalle FROM doc_itemDocumento i " &
                                            "INNER JOIN cat_catalogo c ON c.id=i.id_catalogo WHERE i.id_documento=@p_id AND i.active=1 " &
                                            "AND NOT EXISTS (SELECT 1 FROM alq_detallealquiler_itemdocumento x WHERE x.active=1 AND x.id_itemdocumento=i.id) " &
                                            "AND NOT EXISTS (SELECT 1 FROM alq_tarifa t WHERE t.active=1 AND t.id_itemdocumento=i.id) " &
                                            "AND i.id_catalogo NOT IN (SELECT id FROM [cat_catalogo.equipo]) ORDER BY i.id", "@p_id", p_int_idAlquiler)
        End Function

        ''' <summary>Líneas liquidadas de un adicional (catálogo) del alquiler cuyo periodo empieza entre las dos fechas.</summary>
        Public Shared Function f_dtt_detalleLiquidacionAdicionales(p_int_idAlquiler As Integer, p_int_idCatalogo As Integer, p_dat_desde As Date, p_dat_hasta As Date) As DataTable
            Return f_dtt_consultaParametros("SELECT l.* FROM alq_detalleLiquidacion l INNER JOIN doc_itemDocumento i ON i.id=l.id_itemDocumento " &
                                            "WHERE l.active=1 AND i.id_documento=@p_alq AND i.id_catalogo=@p_cat AND l.fechaInicio_fh>=@p_desde AND l.fechaInicio_fh<=@p_hasta",
                                            "@p_alq", p_int_idAlquiler, "@p_cat", p_int_idCatalogo, "@p_desde", p_dat_desde, "@p_hasta", p_dat_hasta)
        End Function

        ''' <summary>Guarda en el subtipo de documento si ejecuta la devolución.</summary>
        Public Shared Function f_str_actualizarEjecutaDevolucion(p_int_idSubtipo As Integer, p_str_valor As String) As String
            Try
                f_int_ejecutarParametros(Nothing, "UPDATE doc_subtipoDocumento SET ejecutaDevolucion=@p_v, fechaModificacion=NOW() WHERE id=@p_id",
                                         "@p_v", If(IsNumeric(p_str_valor), CInt(p_str_valor) <> 0, CBool(p_str_valor)), "@p_id", p_int_idSubtipo)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

    End Class

    Partial Public Class doc_itemDocumento

        Private Const c_str_genealogia As String = "SELECT i.id, i.id_documento, i.id_itemDocumento, CONCAT(COALESCE(d.prefijo,''), '-', COALESCE(d.documento_numero,0)) AS documento " &
                                                   "FROM doc_itemDocumento i INNER JOIN doc_documento d ON d.id=i.id_documento WHERE "

        ''' <summary>El ítem y sus antecesores (el ítem del que salió, por id_itemDocumento, hasta el primero).</summary>
        Public Shared Function f_dtt_obtenerGenealogiaItemDocumento_asc(p_int_id As Integer, p_str_eid As String, p_int_usuario As Integer) As DataTable
            Dim l_dtt As DataTable = f_dtt_consultaParametros(c_str_genealogia & "i.id=@p_id", "@p_id", p_int_id)
            Dim l_int_i As Integer = 0
            While l_int_i < l_dtt.Rows.Count AndAlso l_int_i < 1000
                Dim l_obj_padre As Object = l_dtt.Rows(l_int_i)("id_itemDocumento")
                l_int_i += 1
                If IsDBNull(l_obj_padre) OrElse CInt(l_obj_padre) = 0 OrElse l_dtt.Select("id=" & CInt(l_obj_padre)).Length > 0 Then Continue While
                l_dtt.Merge(f_dtt_consultaParametros(c_str_genealogia & "i.id=@p_id", "@p_id", CInt(l_obj_padre)))
            End While
            Return l_dtt
        End Function

        ''' <summary>El ítem y sus descendientes (ítems creados a partir de él, en todos los niveles).</summary>
        Public Shared Function f_dtt_obtenerGenealogiaItemDocumento_desc(p_int_id As Integer, p_str_eid As String, p_int_usuario As Integer) As DataTable
            Dim l_dtt As DataTable = f_dtt_consultaParametros(c_str_genealogia & "i.id=@p_id", "@p_id", p_int_id)
            Dim l_int_i As Integer = 0
            While l_int_i < l_dtt.Rows.Count AndAlso l_int_i < 1000
                Dim l_dtt_hijos As DataTable = f_dtt_consultaParametros(c_str_genealogia & "i.id_itemDocumento=@p_id AND i.active=1", "@p_id", l_dtt.Rows(l_int_i)("id"))
                For Each l_dtr As DataRow In l_dtt_hijos.Rows
                    If l_dtt.Select("id=" & CInt(l_dtr("id"))).Length = 0 Then l_dtt.ImportRow(l_dtr)
                Next
                l_int_i += 1
            End While
            Return l_dtt
        End Function

        ''' <summary>Historia del ítem: una fila con la columna Resumen (HTML) con los documentos de los que viene; sin filas si no tiene.</summary>
        Public Shared Function f_dtt_HistoricoDocumento(p_int_id As Integer) As DataTable
            Dim l_dtt_gen As DataTable = f_dtt_obtenerGenealogiaItemDocumento_asc(p_int_id, "", 0)
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("Resumen", GetType(String))
            If l_dtt_gen.Rows.Count <= 1 Then Return l_dtt
            Dim l_sb As New System.Text.StringBuilder("<ul>")
            For l_int_i As Integer = l_dtt_gen.Rows.Count - 1 To 1 Step -1
                l_sb.Append("<li>").Append(System.Net.WebUtility.HtmlEncode(CStr(l_dtt_gen.Rows(l_int_i)("documento")))).Append("</li>")
            Next
            l_sb.Append("</ul>")
            l_dtt.Rows.Add(l_sb.ToString())
            Return l_dtt
        End Function

        ''' <summary>Marca con la opción dada los ítems (lista de id separada por comas) del documento.</summary>
        Public Shared Function f_str_aplicarOpcion(p_int_idDocumento As Object, p_str_items As String, p_str_idOpcion As String, p_str_uid As String, p_str_eid As String, p_int_usuario As Integer) As String
            Try
                For Each l_str As String In p_str_items.Split(","c)
                    If Not IsNumeric(l_str.Trim()) Then Continue For
                    f_int_ejecutarParametros(Nothing, "UPDATE doc_itemDocumento SET id_opcion=@p_opcion, fechaModificacion=NOW(), id_usuario_modifico=@p_usuario WHERE id=@p_id AND id_documento=@p_doc",
                                                        "@p_opcion", CInt(Val(p_str_idOpcion)), "@p_usuario", p_int_usuario, "@p_id", CInt(l_str.Trim()), "@p_doc", CInt(p_int_idDocumento))
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>Texto que da la rutina de edición del ítem (configurable por cliente); "" si no existe.</summary>
        Public Shared Function f_str_ejecutarEdicionItemDocumento(p_int_id As Integer, p_str_rutina As String, p_str_parametros As String, p_int_usuario As Integer) As String
            Return f_str_ejecutarRutina(p_str_rutina, p_int_id, p_int_usuario)
        End Function

        ''' <summary>Texto que da la rutina de resumen de los ítems de un documento; "" si no existe.</summary>
        Public Shared Function f_str_ejecutarResumenItemDocumento(p_str_idDocumento As String, p_str_rutina As String, p_str_parametros As String, p_int_usuario As Integer) As String
            Return f_str_ejecutarRutina(p_str_rutina, p_str_idDocumento, p_int_usuario)
        End Function

    End Class

    Partial Public Class doc_documentoComentario

        ''' <summary>Comentarios (recordatorios) abiertos de un documento que cumplen el filtro.</summary>
        Public Shared Function f_dtt_recordatoriosXItems(p_int_idDocumento As Integer, p_str_filtro As String, p_int_usuario As Integer) As DataTable
            Return f_dtt_consultar(str_vista, "id_documento=" & p_int_idDocumento & If(String.IsNullOrWhiteSpace(p_str_filtro), "", " and " & p_str_filtro), "fechaRecordar_fh desc", "", "")
        End Function

        ''' <summary>Recordatorios que cumplen un filtro.</summary>
        ''' <summary>
        ''' Hilos de los comentarios dados (documentoComentario.aspx pasa la lista de ids "-1,5,9": los comentarios y sus
        ''' comentarios padre): los comentarios de la lista y sus respuestas.
        ''' </summary>
        Public Shared Function f_dtt_recordatoriosXFiltro(p_str_filtro As String) As DataTable
            Dim l_str_ids As String = System.Text.RegularExpressions.Regex.Replace(If(p_str_filtro, ""), "[^0-9,\-]", "").Trim(","c)
            If l_str_ids = "" Then l_str_ids = "-1"
            Return f_dtt_consultar(str_vista, "id in (" & l_str_ids & ") or id_documentoComentario in (" & l_str_ids & ")", "fechaRecordar_fh desc", "", "")
        End Function

        ''' <summary>
        ''' Recordatorios del usuario en cuatro filas (columna cantidad), en el orden que leen los menús: vencidos, totales,
        ''' preguntas sin respuesta y preguntas con respuesta. Cada conteo es el de la lista que abre su enlace
        ''' (documentoComentario.aspx): abiertos del usuario (vencidos: con fecha de recordar pasada) y preguntas abiertas
        ''' que el usuario hizo a otro usuario (sin respuesta: con fecha de recordar pasada).
        ''' </summary>
        Public Shared Function f_dtt_totalComentarios(p_int_usuario As Integer) As DataTable
            Dim l_str_propios As String = " FROM doc_documentoComentario WHERE active=1 AND cerrada=0 AND id_usuario=@p_u"
            Dim l_str_preguntas As String = " FROM doc_documentoComentario WHERE active=1 AND cerrada=0 AND id_usuarioOriginal=@p_u AND id_usuario<>@p_u AND id_usuario>0"
            Return f_dtt_consultaParametros("SELECT orden, cantidad FROM (" &
                                            "SELECT 0 AS orden, COUNT(*) AS cantidad" & l_str_propios & " AND fechaRecordar_fh<@p_ahora UNION ALL " &
                                            "SELECT 1, COUNT(*)" & l_str_propios & " UNION ALL " &
                                            "SELECT 2, COUNT(*)" & l_str_preguntas & " AND fechaRecordar_fh<@p_ahora UNION ALL " &
                                            "SELECT 3, COUNT(*)" & l_str_preguntas & ") r ORDER BY orden", "@p_u", p_int_usuario, "@p_ahora", Now)
        End Function

        ''' <summary>Recordatorios agrupados por documento (id, cantidad); con p_bol_pendientes solo los no cerrados.</summary>
        Public Shared Function f_dtt_recordatorios(p_bol_pendientes As Boolean, p_str_filtro As String) As DataTable
            Return f_dtt_consultar(str_vista, "recordar=1" & If(p_bol_pendientes, " and cerrada=0", "") & If(String.IsNullOrWhiteSpace(p_str_filtro), "", " and " & p_str_filtro) & ") group by (id_documento",
                                   "id_documento", "id_documento as id, count(*) as cantidad, min(fechaRecordar_fh) as min, count(*) as total", "")
        End Function

        ''' <summary>
        ''' Comentarios del usuario (para él o hechos por él), uno por fila como los lee la bandeja (documentoComentario.aspx):
        ''' id del comentario, comentario, detalle, id_tercero, id_documentoComentario (padre, 0 en la raíz), conRespuesta,
        ''' cerrada, relevante, id_usuario, id_usuarioOriginal, fechaRecordar_fh, fechaCreacion, seg_usuario_nombre (quien lo
        ''' escribió); cantidadComentarios (la bandeja la lee de la primera fila) cuenta los comentarios principales; id_documentoOrden ordena por documento, el más reciente primero.
        ''' </summary>
        Public Shared Function f_dtt_recordatoriosXtabla(p_str_filtro As String, p_int_usuario As Integer) As DataTable
            Return f_dtt_consultaParametros("SELECT c.id, c.comentario, d.documento AS detalle, d.id_tercero_cliente AS id_tercero, " &
                                            "COUNT(CASE WHEN COALESCE(c.id_documentoComentario, 0)=0 THEN 1 END) OVER () AS cantidadComentarios, " &
                                            "c.id_documento AS id_documentoOrden, COALESCE(c.id_documentoComentario, 0) AS id_documentoComentario, " &
                                            "c.conRespuesta, c.cerrada, c.relevante, c.id_usuario, c.id_usuarioOriginal, c.fechaRecordar_fh, c.fechaCreacion, " &
                                            "(SELECT u.nombre FROM seg_usuario u WHERE u.id=c.id_usuarioOriginal) AS seg_usuario_nombre " &
                                            "FROM (SELECT * FROM view_doc_documentoComentario WHERE active=1 AND (id_usuario=@p_u OR id_usuarioOriginal=@p_u)" &
                                            If(String.IsNullOrWhiteSpace(p_str_filtro), "", " AND (" & p_str_filtro & ")") & ") c INNER JOIN doc_documento d ON d.id=c.id_documento" &
                                            " ORDER BY c.id_documento DESC, c.id", "@p_u", p_int_usuario)
        End Function

    End Class

    Partial Public Class doc_documento_estadoTipoDocumento
        ''' <summary>Usuario que hizo el último cambio de la fila.</summary>
        Public Function f_int_getIdUsuarioModifico() As Integer
            Return a_int_idUsuarioModificoRegistro
        End Function
    End Class

    Partial Public Class doc_estadoTipoDocumento
        ''' <summary>Envíos de correo configurados para este estado.</summary>
        Public Function f_dtt_envioCorreos(p_str_filtro As String) As DataTable
            Return f_dtt_consultar("view_gen_envioCorreo", "active=1 and id_estadoTipoDocumento=" & a_int_id & If(String.IsNullOrWhiteSpace(p_str_filtro), "", " and " & p_str_filtro), "", "", "")
        End Function
    End Class

    Partial Public Class doc_estadoTipoDocumento_subtipoDocumento
        ''' <summary>Guarda las transiciones de estado (origen -> destino) permitidas en un subtipo; reemplaza las que tenía.</summary>
        Public Function f_str_guardarAsignacion(p_int_idSubtipo As Integer, p_arl_transiciones As ArrayList, p_str_eid As String, p_str_uid As String) As String
            Dim l_lst As New List(Of Object())
            For Each l_obj As Object In p_arl_transiciones
                Dim l_ent As DictionaryEntry = CType(l_obj, DictionaryEntry)
                l_lst.Add(New Object() {CInt(l_ent.Key), CInt(l_ent.Value)})
            Next
            Return f_str_reemplazarRelacion("id_subtipodocumento", p_int_idSubtipo, New String() {"id_estadotipodocumento", "id_estadotipodocumento_destino"}, l_lst, p_str_eid, p_str_uid)
        End Function
    End Class

    Partial Public Class doc_tipoDocumento
        Public Const ot As Integer = 2
        Public Const cotizacion As Integer = 4
        Public Const contrato As Integer = 16
        Public Const visita As Integer = 31
        Public Const incidente As Integer = 47
        Public Const proyecto As Integer = 48
        Public Const pedido As Integer = 49
        Public Const garantia As Integer = 50
        Public Const itinerario As Integer = 51
        Public Const generico As Integer = 52
    End Class

    Partial Public Class doc_condicion
        ''' <summary>Condiciones activas, una fila por condición (id, condicion, textoLibre): la pestaña de condiciones de la cotización.</summary>
        Public Shared Function f_dttListadoc_condiciones(p_str_eid As String) As DataTable
            Dim l_str_sql As String = "SELECT c.id, c.condicion, c.textoLibre FROM doc_condicion c WHERE c.active=1"
            If String.IsNullOrEmpty(p_str_eid) Then Return f_dtt_consultaParametros(l_str_sql & " ORDER BY c.condicion")
            Return f_dtt_consultaParametros(l_str_sql & " AND c.eid=@p_eid ORDER BY c.condicion", "@p_eid", p_str_eid)
        End Function
    End Class

End Namespace
