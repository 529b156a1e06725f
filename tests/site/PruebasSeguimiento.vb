Imports System.Data.Common
Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Xunit

Namespace sitio_pruebas.seguimiento

    ''' <summary>
    ''' Ayudas de las pruebas de seguimiento y servicio técnico: SQL parametrizado sobre la base de pruebas,
    ''' métodos de página (POST JSON) y redirecciones sin seguirlas, con las cookies de la sesión de ClienteSitio.
    ''' </summary>
    Friend Module AyudaSeguimiento

        ''' <summary>Ejecuta la sentencia con los parámetros (nombre, valor, nombre, valor...) y devuelve el primer valor.</summary>
        Friend Function f_obj_sql(ByVal p_str_sql As String, ByVal ParamArray p_objV_parametros As Object()) As Object
            Dim l_obj_bd As Database = DatabaseFactory.CreateDatabase("samm2008")
            Dim l_obj_comando As DbCommand = l_obj_bd.GetSqlStringCommand(p_str_sql)
            For l_int_i As Integer = 0 To p_objV_parametros.Length - 2 Step 2
                Dim l_obj_valor As Object = p_objV_parametros(l_int_i + 1)
                l_obj_bd.AddInParameter(l_obj_comando, CStr(p_objV_parametros(l_int_i)), f_dbt_tipo(l_obj_valor), l_obj_valor)
            Next
            Return l_obj_bd.ExecuteScalar(l_obj_comando)
        End Function

        ''' <summary>Inserta una fila (sentencia insert con parámetros) y devuelve su id.</summary>
        Friend Function f_int_insertar(ByVal p_str_insert As String, ByVal ParamArray p_objV_parametros As Object()) As Integer
            Return CInt(f_obj_sql(p_str_insert & "; select last_insert_id()", p_objV_parametros))
        End Function

        Private Function f_dbt_tipo(ByVal p_obj_valor As Object) As DbType
            If TypeOf p_obj_valor Is Integer Then Return DbType.Int32
            If TypeOf p_obj_valor Is Date Then Return DbType.DateTime
            If TypeOf p_obj_valor Is Double Then Return DbType.Double
            If TypeOf p_obj_valor Is Boolean Then Return DbType.Boolean
            Return DbType.String
        End Function

        ''' <summary>Pide la página sin seguir la redirección; devuelve el destino (Location) o "".</summary>
        Friend Function f_str_destinoRedireccion(ByVal p_obj_cliente As ClienteSitio, ByVal p_str_ruta As String) As String
            Using l_obj_manejador As New HttpClientHandler() With {.CookieContainer = p_obj_cliente.a_obj_cookies, .AllowAutoRedirect = False}
                Using l_obj_http As New HttpClient(l_obj_manejador)
                    Dim l_obj_respuesta As HttpResponseMessage = l_obj_http.GetAsync(ClienteSitio.SITIO & p_str_ruta).Result
                    Return If(l_obj_respuesta.Headers.Location Is Nothing, "", l_obj_respuesta.Headers.Location.ToString())
                End Using
            End Using
        End Function

        ''' <summary>Cliente con la sesión del administrador (ticket.aspx).</summary>
        Friend Function f_obj_clienteAdmin() As ClienteSitio
            Dim l_obj As New ClienteSitio()
            Assert.StartsWith("ok|1|", l_obj.f_str_crearTicket())
            Return l_obj
        End Function

        ''' <summary>Documento mínimo del tipo dado (y subtipo si se da), creado por el administrador; devuelve su id.</summary>
        Friend Function f_int_documento(ByVal p_int_tipo As Integer, Optional ByVal p_int_subtipo As Integer = 0, Optional ByVal p_int_estado As Integer = 0) As Integer
            Return f_int_insertar("insert into doc_documento(eid, uid, active, fechaCreacion, id_usuario_creo, id_tipoDocumento, id_subtipoDocumento, id_estadoTipoDocumento, documento_numero, fecha_fh)" &
                                  " values ('01', '', 1, now(), 1, @tipo, @subtipo, @estado, floor(rand() * 100000), now())",
                                  "@tipo", p_int_tipo, "@subtipo", p_int_subtipo, "@estado", p_int_estado)
        End Function

        ''' <summary>Subtipo de documento del tipo dado con un código único; devuelve su id.</summary>
        Friend Function f_int_subtipo(ByVal p_int_tipo As Integer, Optional ByVal p_bol_cargarSolicitante As Boolean = False) As Integer
            Return f_int_insertar("insert into doc_subtipoDocumento(eid, uid, active, fechaCreacion, id_usuario_creo, id_tipoDocumento, subtipoDocumento, subtipoDocumento_codigo, prefijo, cargarSolicitante)" &
                                  " values ('01', '', 1, now(), 1, @tipo, @nombre, @nombre, 'PR', @cargar)",
                                  "@tipo", p_int_tipo, "@nombre", "prueba " & Guid.NewGuid().ToString("N").Substring(0, 8), "@cargar", If(p_bol_cargarSolicitante, 1, 0))
        End Function

        ''' <summary>Estado del tipo de documento con el orden dado; devuelve su id.</summary>
        Friend Function f_int_estado(ByVal p_int_tipo As Integer, ByVal p_str_nombre As String, ByVal p_int_orden As Integer) As Integer
            Return f_int_insertar("insert into doc_estadoTipoDocumento(eid, uid, active, fechaCreacion, id_usuario_creo, id_tipoDocumento, estadoTipoDocumento, estadoTipoDocumento_codigo, orden, editaDocumento)" &
                                  " values ('01', '', 1, now(), 1, @tipo, @nombre, @nombre, @orden, 1)",
                                  "@tipo", p_int_tipo, "@nombre", p_str_nombre, "@orden", p_int_orden)
        End Function

        ''' <summary>OT mínima (doc_documento + doc_documento.ot) en estado 0; devuelve su id.</summary>
        Friend Function f_int_ot(Optional ByVal p_int_subtipo As Integer = 0, Optional ByVal p_int_estado As Integer = 0) As Integer
            Dim l_int_id As Integer = f_int_documento(2, p_int_subtipo, p_int_estado)
            f_obj_sql("insert into `doc_documento.ot`(id, eid, uid, active, distribuyeCentros) values (@id, '01', '', 1, 1)", "@id", l_int_id)
            Return l_int_id
        End Function

        ''' <summary>Estado de código dado del tipo (el primero por orden, como lo busca la aplicación); lo crea si no hay.</summary>
        Friend Function f_int_estadoCodigo(ByVal p_int_tipo As Integer, ByVal p_str_codigo As String) As Integer
            Dim l_obj_id As Object = f_obj_sql("select id from doc_estadoTipoDocumento where estadoTipoDocumento_codigo = @c and id_tipoDocumento = @t and active = 1 order by orden, id limit 1", "@c", p_str_codigo, "@t", p_int_tipo)
            If l_obj_id IsNot Nothing AndAlso Not IsDBNull(l_obj_id) Then Return CInt(l_obj_id)
            Return f_int_insertar("insert into doc_estadoTipoDocumento(eid, uid, active, fechaCreacion, id_usuario_creo, id_tipoDocumento, estadoTipoDocumento, estadoTipoDocumento_codigo, orden, editaDocumento)" &
                                  " values ('01', '', 1, now(), 1, @t, @c, @c, 90, 1)", "@t", p_int_tipo, "@c", p_str_codigo)
        End Function

        ''' <summary>Flujo de documentos desde el subtipo y estado dados (0: cualquiera) al estado resultado, que replica ítems y actividades según lo ejecutado; devuelve su id.</summary>
        Friend Function f_int_flujo(ByVal p_int_subtipoOrigen As Integer, Optional ByVal p_int_estadoResultado As Integer = 0, Optional ByVal p_int_estadoOrigen As Integer = 0) As Integer
            Return f_int_insertar("insert into doc_flujoDocumento(eid, uid, active, fechaCreacion, id_usuario_creo, flujoDocumento, id_subtipoDocumento_origen, id_estadoTipoDocumento_origen," &
                                  " id_estadoTipoDocumento_resultado, id_subtipoDocumento_destino, replicarItems, replicarItemsActividades) values ('01', '', 1, now(), 1, 'flujo prueba', @s, @eo, @er, 0, 1, 1)",
                                  "@s", p_int_subtipoOrigen, "@eo", p_int_estadoOrigen, "@er", p_int_estadoResultado)
        End Function

        ''' <summary>Ítem del documento sobre un catálogo nuevo del tipo dado (2 = repuesto); devuelve su id.</summary>
        Friend Function f_int_item(ByVal p_int_documento As Integer, ByVal p_dbl_cantidad As Double, ByVal p_dbl_total As Double, Optional ByVal p_int_tipoCatalogo As Integer = 2) As Integer
            Dim l_int_catalogo As Integer = f_int_insertar("insert into cat_catalogo(eid, uid, active, fechaCreacion, id_usuario_creo, catalogo, catalogo_codigo, id_tipoCatalogo)" &
                                                           " values ('01', '', 1, now(), 1, 'catalogo prueba', @cod, @tipo)", "@cod", "CP" & Guid.NewGuid().ToString("N").Substring(0, 8), "@tipo", p_int_tipoCatalogo)
            Return f_int_insertar("insert into doc_itemDocumento(eid, uid, active, fechaCreacion, id_usuario_creo, id_documento, id_catalogo, itemDocumento, id_itemDocumento_superior," &
                                  " cantidadPlaneado, cantidadEjecutado, totalPlaneado, totalEjecutado, porcentajeCliente, porcentajeDistribuidor, porcentajeFabricante)" &
                                  " values ('01', '', 1, now(), 1, @doc, @cat, 'item prueba', 0, @cant, @cant, @total, @total, 100, 0, 0)",
                                  "@doc", p_int_documento, "@cat", l_int_catalogo, "@cant", p_dbl_cantidad, "@total", p_dbl_total)
        End Function

        ''' <summary>Nombre (name) del primer control del html cuyo name termina en el sufijo dado.</summary>
        Friend Function f_str_nombreControl(ByVal p_str_html As String, ByVal p_str_sufijo As String) As String
            Dim l_obj_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(p_str_html, "name=""([^""]*" & Text.RegularExpressions.Regex.Escape(p_str_sufijo) & ")""")
            Assert.True(l_obj_m.Success, "no está el control " & p_str_sufijo)
            Return l_obj_m.Groups(1).Value
        End Function

        ''' <summary>
        ''' Las búsquedas en árbol (busquedaAvanzada: equipo, sucursal, zona) leen el superior con CInt. La aplicación escribe 0
        ''' cuando no hay superior, pero las filas que otras pruebas insertan con SQL lo dejan nulo: se dejan como las escribe la aplicación.
        ''' </summary>
        Friend Sub s_superioresSinNulos()
            For Each l_str_tabla As String In {"equ_equipo|id_equipo", "ter_sucursal|id_sucursal", "gen_zona|id_zona"}
                f_obj_sql("update " & l_str_tabla.Split("|"c)(0) & " set " & l_str_tabla.Split("|"c)(1) & " = 0 where " & l_str_tabla.Split("|"c)(1) & " is null")
            Next
        End Sub

        ''' <summary>Parámetro (gen_config) que la aplicación lee sin valor por defecto; se crea con el valor dado si la base no lo tiene.</summary>
        Friend Sub s_configSiFalta(ByVal p_str_modulo As String, ByVal p_str_config As String, ByVal p_str_valor As String)
            If CLng(f_obj_sql("select count(*) from gen_config where modulo = @m and config = @c", "@m", p_str_modulo, "@c", p_str_config)) = 0 Then
                f_obj_sql("insert into gen_config(eid, uid, active, fechaCreacion, id_usuario_creo, config, modulo, valor, config_codigo) values ('01', '', 1, now(), 1, @c, @m, @v, @c)",
                          "@m", p_str_modulo, "@c", p_str_config, "@v", p_str_valor)
            End If
        End Sub

    End Module

    ''' <summary>
    ''' Seguimiento de documentos en el sitio en marcha: abrir un documento por id, avisos y métodos de página
    ''' comunes de FormularioASPX (siguiente aviso, fecha límite, solicitante, comentarios), quién paga, incentivos,
    ''' localizaciones, cambio de estado de un documento y cambio masivo de estado, cierre masivo de documentos y de OTs,
    ''' y la encuesta pública del cliente.
    ''' </summary>
    Public Class PruebasSeguimiento

        Private Const PAGINA As String = "/forms/doc/cambioEstadoMasivoDocumentos.aspx"

        <Fact>
        Public Sub AbrirDocumentoPorId_LlevaALaPantallaDeSuTipo()
            Dim l_int_ot As Integer = f_int_documento(2)
            Dim l_int_entrada As Integer = f_int_documento(5)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Assert.EndsWith("/forms/doc/doc_documento_ot.aspx?id=" & l_int_ot, f_str_destinoRedireccion(l_obj, "/forms/doc/doc_documento.aspx?id=" & l_int_ot))
                Assert.EndsWith("/forms/doc/doc_documento_entrada.aspx?id=" & l_int_entrada, f_str_destinoRedireccion(l_obj, "/forms/doc/doc_documento.aspx?id=" & l_int_entrada))
            End Using
        End Sub

        <Fact>
        Public Sub CalcularID_DevuelveElAvisoVencidoDelUsuario()
            Dim l_int_doc As Integer = f_int_documento(2)
            Dim l_int_aviso As Integer = f_int_insertar("insert into doc_documentoComentario(eid, uid, active, fechaCreacion, id_usuario_creo, id_usuario, id_documento, cerrada, recordar, fechaRecordar_fh, comentario)" &
                                                        " values ('01', '', 1, now(), 1, 1, @doc, 0, 1, @fecha, 'aviso de prueba')", "@doc", l_int_doc, "@fecha", New Date(2000, 1, 1))
            Try
                Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                    Assert.Equal("{""d"":""" & l_int_aviso & """}", l_obj.f_str_metodoPagina(PAGINA & "/s_calcularID", "{}"))
                    ' cerrar la ventana de comentarios y quitar la página de los avisos no cambian el siguiente aviso
                    Assert.Equal("{""d"":null}", l_obj.f_str_metodoPagina(PAGINA & "/cpComentario", "{""p_str_pagina"":""1""}"))
                    Assert.Equal("{""d"":null}", l_obj.f_str_metodoPagina(PAGINA & "/s_desactivarPagina", "{""p_int_pagina"":1}"))
                    Assert.Equal("{""d"":""" & l_int_aviso & """}", l_obj.f_str_metodoPagina(PAGINA & "/s_calcularID", "{}"))
                    ' el aviso cerrado ya no se devuelve
                    f_obj_sql("update doc_documentoComentario set cerrada = 1 where id = @id", "@id", l_int_aviso)
                    Assert.NotEqual("{""d"":""" & l_int_aviso & """}", l_obj.f_str_metodoPagina(PAGINA & "/s_calcularID", "{}"))
                End Using
            Finally
                f_obj_sql("update doc_documentoComentario set active = 0 where id = @id", "@id", l_int_aviso)
            End Try
        End Sub

        ''' <summary>La bandeja de comentarios (documentoComentario.aspx, desde el menú) lista el recordatorio abierto del usuario con su
        ''' texto; su botón Más muestra la respuesta.</summary>
        <Fact>
        Public Sub BandejaDeComentarios_ListaElRecordatorioDelUsuario()
            Dim l_str_texto As String = "recordatorio " & Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_str_respuesta As String = "respuesta " & Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_str_insert As String = "insert into doc_documentoComentario(eid, uid, active, fechaCreacion, id_usuario_creo, id_usuario, id_usuarioOriginal, id_documento, id_documentoComentario, cerrada, recordar, relevante, conRespuesta, finalizado, fechaRecordar_fh, comentario)" &
                                         " values ('01', '', 1, now(), 1, 1, 1, @doc, @padre, 0, 1, 1, 0, 0, @fecha, @texto)"
            Dim l_int_doc As Integer = f_int_documento(2)
            Dim l_int_aviso As Integer = f_int_insertar(l_str_insert, "@doc", l_int_doc, "@padre", 0, "@fecha", Now.AddDays(1), "@texto", l_str_texto)
            Dim l_int_respuesta As Integer = f_int_insertar(l_str_insert, "@doc", l_int_doc, "@padre", l_int_aviso, "@fecha", Now.AddDays(1), "@texto", l_str_respuesta)
            Try
                Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                    Dim l_str_html As String = l_obj.f_str_get("/forms/doc/documentoComentario.aspx")
                    Assert.Equal("/forms/doc/documentoComentario.aspx", l_obj.f_str_rutaFinal())
                    Assert.Contains(l_str_texto, l_str_html)
                    ' una sola columna por hilo: ni el html de detalle ni las demás columnas de la consulta
                    Assert.DoesNotContain(">detalle</th>", l_str_html)
                    ' el botón Más de la fila del recordatorio (el último antes de su texto)
                    Dim l_obj_m As RegularExpressions.Match = RegularExpressions.Regex.Match(l_str_html.Substring(0, l_str_html.IndexOf(l_str_texto)), "name=""([^""]*\$bti_mas)""", RegularExpressions.RegexOptions.RightToLeft)
                    Assert.True(l_obj_m.Success, "sin el botón Más")
                    l_str_html = l_obj.f_str_post("/forms/doc/documentoComentario.aspx", l_str_html, New Dictionary(Of String, String) From {{l_obj_m.Groups(1).Value & ".x", "5"}, {l_obj_m.Groups(1).Value & ".y", "5"}})
                    Assert.Equal("/forms/doc/documentoComentario.aspx", l_obj.f_str_rutaFinal())
                    Assert.Contains(l_str_respuesta, l_str_html)
                End Using
            Finally
                f_obj_sql("update doc_documentoComentario set active = 0 where id in (@id, @r)", "@id", l_int_aviso, "@r", l_int_respuesta)
            End Try
        End Sub

        ''' <summary>Hilo de una OT nueva: el comentario del administrador a otro usuario y la pregunta de ese usuario al administrador,
        ''' sin respuesta; devuelve {otro usuario, documento, comentario, pregunta}.</summary>
        Private Shared Function f_intV_hilo(ByVal p_str_comentario As String, ByVal p_str_pregunta As String) As Integer()
            Dim l_int_otro As Integer = f_int_insertar("insert into seg_usuario (eid, active, usuario, nombre, id_perfil, habilitado, accesoActivo, cambiarClave) values ('01', 1, @u, @u, 1, 1, 1, 0)",
                                                       "@u", "otro" & Guid.NewGuid().ToString("N").Substring(0, 8))
            Dim l_int_doc As Integer = f_int_documento(2)
            Dim l_str_insert As String = "insert into doc_documentoComentario(eid, uid, active, fechaCreacion, id_usuario_creo, id_usuario, id_usuarioOriginal, id_documento, id_documentoComentario, cerrada, recordar, relevante, conRespuesta, finalizado, fechaRecordar_fh, fechaOriginal, fechaOrden, comentario, documentoComentario)" &
                                         " values ('01', '', 1, now(), @de, @para, @de, @doc, @padre, 0, 1, 1, @resp, 0, @fecha, now(), now(), @texto, 'Tema')"
            Dim l_int_raiz As Integer = f_int_insertar(l_str_insert, "@de", 1, "@para", l_int_otro, "@doc", l_int_doc, "@padre", 0, "@resp", 1, "@fecha", Now.AddDays(1), "@texto", p_str_comentario)
            Dim l_int_pregunta As Integer = f_int_insertar(l_str_insert, "@de", l_int_otro, "@para", 1, "@doc", l_int_doc, "@padre", l_int_raiz, "@resp", 0, "@fecha", Now.AddDays(1), "@texto", p_str_pregunta)
            Return {l_int_otro, l_int_doc, l_int_raiz, l_int_pregunta}
        End Function

        ''' <summary>El botón Responder de un comentario abre formNuevo.aspx?nc=doc_responderConversacion&amp;d=id: la ventana guarda la
        ''' respuesta en el hilo del comentario (que queda con respuesta) y no guarda una respuesta vacía.</summary>
        <Fact>
        Public Sub VentanaResponder_GuardaLaRespuestaEnElHiloDelComentario()
            Dim l_intV As Integer() = f_intV_hilo("filtro del compresor", "¿qué referencia?")
            Dim l_str_respuesta As String = "respuesta " & Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_str_ruta As String = "/forms/general/formNuevo.aspx?nc=doc_responderConversacion&d=" & l_intV(3)
            Const FRM As String = "ctl00$cph_general$doc_responderConversacion$"
            Try
                Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                    Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                    Assert.Contains(FRM & "imbGuardar", l_str_html)
                    ' Pendiente: No (la instalación no usa recordatorios), y guardar sin escribir la respuesta
                    l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", FRM & "rbl_recordar$1"}, {FRM & "rbl_recordar", "0"}})
                    Dim l_dic As New Dictionary(Of String, String) From {
                        {FRM & "rbl_recordar", "0"}, {FRM & "chb_relevante", "on"}, {FRM & "txt_comentarioRespuesta$txt_texto", ""},
                        {FRM & "fec_fecha_recordatorio$txt_fecha", Format(Today.AddDays(1), "dd/MM/yyyy")}, {FRM & "fec_fecha_recordatorio$txt_hora", "08:00"},
                        {FRM & "imbGuardar.x", "1"}, {FRM & "imbGuardar.y", "1"}}
                    l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, l_dic)
                    Assert.Contains(ClienteSitio.f_str_textoRecurso("res_etiquetas_doc", "doc_comentario_res"), l_str_html)
                    Assert.Equal(1L, CLng(f_obj_sql("select count(*) from doc_documentoComentario where active = 1 and id_documentoComentario = @r", "@r", l_intV(2))))
                    l_dic(FRM & "txt_comentarioRespuesta$txt_texto") = l_str_respuesta
                    l_obj.f_str_post(l_str_ruta, l_str_html, l_dic)
                End Using
                Assert.Equal(1L, CLng(f_obj_sql("select count(*) from doc_documentoComentario where active = 1 and id_documentoComentario = @r and comentario = @t", "@r", l_intV(2), "@t", l_str_respuesta)))
                Assert.Equal(1, CInt(f_obj_sql("select conRespuesta from doc_documentoComentario where id = @id", "@id", l_intV(3))))
            Finally
                f_obj_sql("update doc_documentoComentario set active = 0 where id_documento = @d; update seg_usuario set active = 0 where id = @u", "@d", l_intV(1), "@u", l_intV(0))
            End Try
        End Sub

        ''' <summary>En la ventana Responder, Pendiente No (tras Sí) sobre un hilo con el recordatorio sin finalizar de otro
        ''' usuario muestra la casilla Finalizar; guardar la respuesta pone al día la fecha de orden del hilo y no la de una respuesta
        ''' borrada.</summary>
        <Fact>
        Public Sub VentanaResponder_MuestraFinalizarYOrdenaElHiloSinLasBorradas()
            Dim l_intV As Integer() = f_intV_hilo("aceite del motor", "¿cuántos litros?")
            Dim l_dat_antes As New Date(2000, 1, 1)
            Dim l_int_borrada As Integer = f_int_insertar("insert into doc_documentoComentario(eid, uid, active, fechaCreacion, id_usuario_creo, id_usuario, id_documento, id_documentoComentario, cerrada, recordar, fechaOrden, comentario)" &
                                                          " values ('01', '', 0, now(), 1, 1, @doc, @padre, 1, 0, @fecha, 'borrada')", "@doc", l_intV(1), "@padre", l_intV(2), "@fecha", l_dat_antes)
            f_obj_sql("update doc_documentoComentario set fechaOrden = @fecha where id = @id", "@fecha", l_dat_antes, "@id", l_intV(2))
            Dim l_str_ruta As String = "/forms/general/formNuevo.aspx?nc=doc_responderConversacion&d=" & l_intV(3)
            Const FRM As String = "ctl00$cph_general$doc_responderConversacion$"
            Try
                Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                    Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                    For Each l_str_valor As String In {"0", "1", "0"}
                        l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", FRM & "rbl_recordar$" & (1 - CInt(l_str_valor))}, {FRM & "rbl_recordar", l_str_valor}})
                    Next
                    Assert.Contains("name=""" & FRM & "chb_finalizar""", l_str_html)
                    l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                        {FRM & "rbl_recordar", "0"}, {FRM & "chb_relevante", "on"}, {FRM & "txt_comentarioRespuesta$txt_texto", "cuatro litros"},
                        {FRM & "fec_fecha_recordatorio$txt_fecha", Format(Today.AddDays(1), "dd/MM/yyyy")}, {FRM & "fec_fecha_recordatorio$txt_hora", "08:00"},
                        {FRM & "imbGuardar.x", "1"}, {FRM & "imbGuardar.y", "1"}})
                End Using
                Assert.Equal(1L, CLng(f_obj_sql("select count(*) from doc_documentoComentario where active = 1 and id_documentoComentario = @r and comentario = 'cuatro litros'", "@r", l_intV(2))))
                Assert.True(CDate(f_obj_sql("select fechaOrden from doc_documentoComentario where id = @id", "@id", l_intV(2))) > l_dat_antes)
                Assert.Equal(l_dat_antes, CDate(f_obj_sql("select fechaOrden from doc_documentoComentario where id = @id", "@id", l_int_borrada)))
            Finally
                f_obj_sql("update doc_documentoComentario set active = 0 where id_documento = @d; update seg_usuario set active = 0 where id = @u", "@d", l_intV(1), "@u", l_intV(0))
            End Try
        End Sub

        ''' <summary>En la bandeja de comentarios, la respuesta rápida a la pregunta de otro usuario (Más en su hilo, texto, Responder)
        ''' escribe una fila, dirigida a ese usuario; vacía no escribe nada.</summary>
        <Fact>
        Public Sub BandejaDeComentarios_RespuestaRapidaEscribeUnaFilaParaElOtroUsuario()
            Dim l_str_comentario As String = "comentario " & Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_str_pregunta As String = "pregunta " & Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_intV As Integer() = f_intV_hilo(l_str_comentario, l_str_pregunta)
            Dim l_str_respuesta As String = "respuesta " & Guid.NewGuid().ToString("N").Substring(0, 8)
            Const RUTA As String = "/forms/doc/documentoComentario.aspx"
            Try
                Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                    Dim l_str_html As String = l_obj.f_str_get(RUTA)
                    ' Más en la fila del comentario del hilo (el último botón Más antes de su texto)
                    Dim l_obj_m As RegularExpressions.Match = RegularExpressions.Regex.Match(l_str_html.Substring(0, l_str_html.IndexOf(l_str_comentario)), "name=""([^""]*\$bti_mas)""", RegularExpressions.RegexOptions.RightToLeft)
                    Assert.True(l_obj_m.Success, "sin el botón Más")
                    l_str_html = l_obj.f_str_post(RUTA, l_str_html, New Dictionary(Of String, String) From {{l_obj_m.Groups(1).Value & ".x", "5"}, {l_obj_m.Groups(1).Value & ".y", "5"}})
                    For Each l_str_texto As String In {"", l_str_respuesta}
                        ' la fila de la pregunta: su caja de respuesta rápida y su botón, que envía el formulario una vez (solo el botón:
                        ' el ImageButton de Mono también lo enviaba desde su clic, clientSubmit en true, y la respuesta se escribía dos veces)
                        Dim l_str_fila As String = f_str_nombreControl(l_str_html.Substring(l_str_html.IndexOf(l_str_pregunta)), "$txt_rapido").Replace("txt_rapido", "")
                        Dim l_str_boton As String = RegularExpressions.Regex.Match(l_str_html, "<input[^>]*name=""" & RegularExpressions.Regex.Escape(l_str_fila & "imb_respuestaRapida") & """[^>]*>").Value
                        Assert.NotEqual("", l_str_boton)
                        Assert.DoesNotMatch("WebForm_DoPostback\(([^,]*,){6}true", WebUtility.HtmlDecode(l_str_boton))
                        l_str_html = l_obj.f_str_post(RUTA, l_str_html, New Dictionary(Of String, String) From {
                            {l_str_fila & "txt_rapido", l_str_texto}, {l_str_fila & "imb_respuestaRapida.x", "5"}, {l_str_fila & "imb_respuestaRapida.y", "5"}})
                        Assert.Equal(If(l_str_texto = "", 0L, 1L), CLng(f_obj_sql("select count(*) from doc_documentoComentario where active = 1 and id_documentoComentario = @r and id_usuario_creo = 1", "@r", l_intV(2))))
                    Next
                End Using
                Assert.Equal(l_intV(0), CInt(f_obj_sql("select id_usuario from doc_documentoComentario where active = 1 and id_documentoComentario = @r and comentario = @t", "@r", l_intV(2), "@t", l_str_respuesta)))
            Finally
                f_obj_sql("update doc_documentoComentario set active = 0 where id_documento = @d; update seg_usuario set active = 0 where id = @u", "@d", l_intV(1), "@u", l_intV(0))
            End Try
        End Sub

        ''' <summary>La pestaña Comentarios de una OT (inc_comentarios) lista el comentario del documento; un clic en su fila lo
        ''' elige: Editar abre ese comentario y Eliminar lo borra.</summary>
        <Fact>
        Public Sub PestanaComentarios_ListaElComentarioDelDocumentoYLaFilaLoElige()
            Dim l_int_doc As Integer = f_int_documento(2)
            Dim l_str_texto As String = "comentario " & Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_int_comentario As Integer = f_int_insertar("insert into doc_documentoComentario(eid, uid, active, fechaCreacion, id_usuario_creo, id_usuario, id_usuarioOriginal, id_documento, id_documentoComentario, cerrada, recordar, relevante, conRespuesta, finalizado, fechaRecordar_fh, fechaOriginal, fechaOrden, comentario, documentoComentario)" &
                      " values ('01', '', 1, now(), 1, 1, 1, @doc, 0, 0, 1, 1, 0, 0, @fecha, now(), now(), @texto, 'Tema')", "@doc", l_int_doc, "@fecha", Now.AddDays(1), "@texto", l_str_texto)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_ruta As String = "/forms/doc/doc_documento_ot.aspx?id=" & l_int_doc
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_obj_m As RegularExpressions.Match = RegularExpressions.Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_inc_comentarios)&#39;")
                Assert.True(l_obj_m.Success, "sin la pestaña de comentarios")
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", ""}})
                Assert.Equal("/forms/doc/doc_documento_ot.aspx", l_obj.f_str_rutaFinal())
                Assert.Contains(l_str_texto, l_str_html)
                ' el comentario sin historial no muestra botón de historial (ni los del hilo padre), ni columnas de la consulta
                Assert.DoesNotContain("imb_detallehistorico", l_str_html)
                Assert.DoesNotContain(">id_usuario</th>", l_str_html)
                ' la celda del texto del comentario elige la fila (Select$ de gri_motivos; los botones de la fila van en las 4 últimas columnas)
                l_obj_m = RegularExpressions.Regex.Match(l_str_html.Substring(0, l_str_html.IndexOf(l_str_texto)), "<td onclick=""javascript:__doPostBack\(&#39;([^&]*\$gri_motivos)&#39;,&#39;(Select\$\d+)&#39;\)"">[^<]*<span[^>]*>$")
                Assert.True(l_obj_m.Success, "la celda del comentario no elige la fila")
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", l_obj_m.Groups(2).Value}})
                Assert.Matches("<input [^>]*\$bti_editar""[^>]*onclick=""[^""]*popup_ventanaNuevo\(&#39;doc_documentoComentario&#39;[^""]*&amp;id=" & l_int_comentario & "&#39;", l_str_html)
                Dim l_str_eliminar As String = f_str_nombreControl(l_str_html, "$bti_eliminar")
                l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{l_str_eliminar & ".x", "5"}, {l_str_eliminar & ".y", "5"}})
                Assert.Equal(0L, CLng(f_obj_sql("select active from doc_documentoComentario where id = @c", "@c", l_int_comentario)))
            End Using

            ' un usuario cuyo nombre lleva apóstrofo abre la OT: el script de inicio (reporte masivo) lleva su nombre escapado
            Dim l_str_usuario As String = "usr" & Guid.NewGuid().ToString("N").Substring(0, 8)
            f_obj_sql("create temporary table t_usr select * from seg_usuario where usuario = 'admin'; update t_usr set id = @id, usuario = @u, usuario_codigo = @u, nombre = @n, email = concat(@u, '@prueba.local');" &
                      " insert into seg_usuario select * from t_usr; drop temporary table t_usr", "@id", CInt(f_obj_sql("select max(id) from seg_usuario")) + 1, "@u", l_str_usuario, "@n", "D'Angelo " & l_str_usuario)
            Try
                Using l_obj As New ClienteSitio()
                    Assert.StartsWith("ok|", l_obj.f_str_get("/forms/publica/ticket.aspx?u=" & l_str_usuario & "&p=admin"))
                    Assert.Contains("urlUsuario='D\u0027Angelo " & l_str_usuario & "';", l_obj.f_str_get("/forms/doc/doc_documento_ot.aspx?id=" & l_int_doc))
                End Using
            Finally
                f_obj_sql("delete from seg_usuario where usuario = @u", "@u", l_str_usuario)
            End Try
        End Sub

        ''' <summary>Cada página de documentos muestra sus pestañas con las dos filas del documento: dos comentarios, dos documentos
        ''' hijos, los dos en el resumen, dos tareas y (salvo el alquiler, que no la abre) los dos atributos de su subtipo con su valor.</summary>
        <Fact>
        Public Sub PestanasDeLosDocumentos_MuestranLasDosFilasDeCadaUna()
            Dim l_int_seccion As Integer = f_int_insertar("insert into cat_seccionAtributo(eid, uid, active, seccionAtributo) values ('01', '', 1, 'Llegada')")
            Dim l_intV_atributos As Integer() = {1, 2}.Select(Function(i) f_int_insertar("insert into cat_atributo(eid, uid, active, atributo, id_seccionAtributo, id_tipoAtributo) values ('01', '', 1, @a, @s, 6)",
                                                                                          "@a", "atributo " & i, "@s", l_int_seccion)).ToArray()
            For Each l_str_pagina As String In {"1|doc_documento_solicitud|solicitud", "2|doc_documento_ot|ot", "3|doc_documento_requisicion|requisicion", "4|doc_documento_cotizacion|cotizacion",
                                                "5|doc_documento_entrada|entrada", "6|doc_documento_salida|salida", "7|doc_documento_ordenCompra|ordencompra", "8|doc_documento_traslado|traslado",
                                                "9|doc_documento_alquiler|alquiler", "11|doc_doc_documento_gasto|gasto"}
                Dim l_strV As String() = l_str_pagina.Split("|"c)
                Dim l_int_subtipo As Integer = f_int_subtipo(CInt(l_strV(0)))
                Dim l_int_doc As Integer = f_int_documento(CInt(l_strV(0)), l_int_subtipo)
                f_obj_sql("insert into `doc_documento." & l_strV(2) & "`(id, eid, uid, active) values (@d, '01', '', 1); update doc_documento set trm = 0 where id = @d", "@d", l_int_doc)
                Dim l_str_unico As String = Guid.NewGuid().ToString("N").Substring(0, 8)
                Dim l_intV_hijos As New List(Of Integer)
                For l_int_i As Integer = 1 To 2
                    f_obj_sql("insert into doc_documentoComentario(eid, uid, active, fechaCreacion, id_usuario_creo, id_usuario, id_usuarioOriginal, id_documento, id_documentoComentario, cerrada, recordar, relevante, conRespuesta, finalizado, fechaRecordar_fh, fechaOriginal, fechaOrden, comentario, documentoComentario)" &
                              " values ('01', '', 1, now(), 1, 1, 1, @doc, 0, 0, 1, 1, 0, 0, now() + interval 1 day, now(), now(), @texto, 'Tema')", "@doc", l_int_doc, "@texto", "comentario " & l_int_i & l_str_unico)
                    l_intV_hijos.Add(f_int_documento(3, f_int_subtipo(3)))
                    f_obj_sql("update doc_documento set id_documento = @p where id = @h", "@p", l_int_doc, "@h", l_intV_hijos.Last())
                    f_obj_sql("insert into doc_tarea(eid, uid, active, id_documento, tarea, porcentajeAvance) values ('01', '', 1, @d, @t, 50)", "@d", l_int_doc, "@t", "tarea " & l_int_i & l_str_unico)
                    f_obj_sql("insert into doc_subtipoDocumento_atributo(eid, uid, active, orden, id_atributo, id_subtipodocumento) values ('01', '', 1, @i, @a, @s);" &
                              " insert into doc_documentoAtributo(eid, uid, active, id_documento, id_atributo, documentoAtributo) values ('01', '', 1, @d, @a, @v)",
                              "@i", l_int_i, "@a", l_intV_atributos(l_int_i - 1), "@s", l_int_subtipo, "@d", l_int_doc, "@v", "valor " & l_int_i & l_str_unico)
                Next
                f_obj_sql("insert into doc_tarea(eid, uid, active, id_documento, tarea, porcentajeAvance) values ('01', '', 0, @d, @t, 50)", "@d", l_int_doc, "@t", "tarea borrada" & l_str_unico)
                Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                    Dim l_str_ruta As String = "/forms/doc/" & l_strV(1) & ".aspx?id=" & l_int_doc
                    Dim l_str_html As String = sitio_pruebas.maestros.PruebasPestanas.f_str_abrirPestana(l_obj, l_str_ruta, "inc_comentarios")
                    Assert.True(l_str_html.Contains("comentario 1" & l_str_unico) AndAlso l_str_html.Contains("comentario 2" & l_str_unico), l_strV(1) & ": sin sus comentarios")
                    l_str_html = sitio_pruebas.maestros.PruebasPestanas.f_str_abrirPestana(l_obj, l_str_ruta, "inc_subDocumentos")
                    Assert.True(l_intV_hijos.All(Function(h) l_str_html.Contains(".aspx?id=" & h & """")), l_strV(1) & ": sin sus documentos hijos")
                    Assert.Matches("<td>comentarios</td><td>2</td>[\s\S]*<td>documentosHijos</td><td>2</td>", sitio_pruebas.maestros.PruebasPestanas.f_str_abrirPestana(l_obj, l_str_ruta, "inc_resumenDocumento"))
                    l_str_html = sitio_pruebas.maestros.PruebasPestanas.f_str_abrirPestana(l_obj, l_str_ruta, "inc_tareas")
                    Assert.True(l_str_html.Contains("tarea 1" & l_str_unico) AndAlso l_str_html.Contains("tarea 2" & l_str_unico), l_strV(1) & ": sin sus tareas")
                    Assert.False(l_str_html.Contains("tarea borrada" & l_str_unico), l_strV(1) & ": lista la tarea eliminada")
                    If l_strV(2) = "alquiler" Then Continue For
                    l_str_html = sitio_pruebas.maestros.PruebasPestanas.f_str_abrirPestana(l_obj, l_str_ruta, "inc_datosEquipo")
                    Assert.True(l_str_html.Contains("value=""valor 1" & l_str_unico & """") AndAlso l_str_html.Contains("value=""valor 2" & l_str_unico & """"), l_strV(1) & ": sin sus atributos")
                End Using
            Next
        End Sub

        ''' <summary>La pestaña Subdocumentos de una solicitud lista sus dos OT con su número, código y fecha, no el número del
        ''' contrato de la OT ni el código y la fecha de la solicitud.</summary>
        <Fact>
        Public Sub PestanaSubdocumentos_SolicitudConDosOTs_ListaSuNumeroCodigoYFecha()
            Dim l_int_solicitud As Integer = f_int_documento(1, f_int_subtipo(1))
            Dim l_int_contrato As Integer = f_int_insertar("insert into cnt_contrato(eid, uid, active, contrato, numero) values ('01', '', 1, 'contrato de la OT', 99)")
            Dim l_str_unico As String = Guid.NewGuid().ToString("N").Substring(0, 8)
            For l_int_i As Integer = 1 To 2
                f_obj_sql("update doc_documento set id_documento = @s, prefijo = 'OS', documento_numero = @i, documento_codigo = @c, fecha_fh = @f where id = @o; update `doc_documento.ot` set id_contrato = @k where id = @o",
                          "@s", l_int_solicitud, "@i", l_int_i, "@c", "codigo " & l_int_i & l_str_unico, "@f", New Date(2026, 3, l_int_i, 8, 0, 0), "@o", f_int_ot(f_int_subtipo(2)), "@k", l_int_contrato)
            Next
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = sitio_pruebas.maestros.PruebasPestanas.f_str_abrirPestana(l_obj, "/forms/doc/doc_documento_solicitud.aspx?id=" & l_int_solicitud, "inc_subDocumentos")
                For l_int_i As Integer = 1 To 2
                    Assert.Matches(">OS-" & l_int_i & "</a>[\s\S]*?codigo " & l_int_i & l_str_unico & "[\s\S]*?0" & l_int_i & "/03/2026 08:00", l_str_html)
                Next
            End Using
        End Sub
        ''' <summary>La pestaña Trabajos de una OT y la de su solicitud listan los dos reportes técnicos de la OT.</summary>
        <Fact>
        Public Sub PestanasTrabajos_OTYSuSolicitud_ListanLosDosReportes()
            Dim l_int_solicitud As Integer = f_int_documento(1)
            Dim l_int_ot As Integer = f_int_ot()
            f_obj_sql("update doc_documento set id_documento = @s where id = @o", "@s", l_int_solicitud, "@o", l_int_ot)
            Dim l_strV_trabajos As String() = {"cambio de rodamientos " & l_int_ot, "ajuste de correa " & l_int_ot}
            For Each l_str_trabajo As String In l_strV_trabajos
                Dim l_int_reporte As Integer = f_int_insertar("insert into ort_reporteTecnico(eid, uid, active, reporteTecnico_codigo, trabajos, `id_documento.ot`) values ('01', '', 1, 'RT', @t, @o)", "@t", l_str_trabajo, "@o", l_int_ot)
                f_obj_sql("insert into ort_programacion(eid, uid, active, `id_documento.ot`, id_usuario, desde_fh, duracion, id_reporteTecnico, id_tipoProgramacion) values ('01', '', 1, @o, 1, now(), 1.5, @r, 6)", "@o", l_int_ot, "@r", l_int_reporte)
            Next
            Dim l_int_borrado As Integer = f_int_insertar("insert into ort_reporteTecnico(eid, uid, active, reporteTecnico_codigo, trabajos, `id_documento.ot`) values ('01', '', 0, 'RT', @t, @o)", "@t", "reporte borrado " & l_int_ot, "@o", l_int_ot)
            f_obj_sql("insert into ort_programacion(eid, uid, active, `id_documento.ot`, id_usuario, desde_fh, duracion, id_reporteTecnico, id_tipoProgramacion) values ('01', '', 0, @o, 1, now(), 1.5, @r, 6)", "@o", l_int_ot, "@r", l_int_borrado)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                For Each l_str_pestana As String In {"doc_documento_ot.aspx?id=" & l_int_ot & "|inc_trabajosOt", "doc_documento_solicitud.aspx?id=" & l_int_solicitud & "|inc_trabajosSol"}
                    Dim l_str_html As String = sitio_pruebas.maestros.PruebasPestanas.f_str_abrirPestana(l_obj, "/forms/doc/" & l_str_pestana.Split("|"c)(0), l_str_pestana.Split("|"c)(1))
                    Dim l_str_grilla As String = RegularExpressions.Regex.Match(l_str_html, "grd_trabajos"".*?</table>", RegularExpressions.RegexOptions.Singleline).Value
                    Assert.True(l_strV_trabajos.All(Function(t) l_str_grilla.Contains(t)), l_str_pestana & ": sin sus reportes")
                    Assert.DoesNotContain("reporte borrado " & l_int_ot, l_str_grilla)
                    Assert.Contains("Administrador", l_str_grilla)
                Next
            End Using
        End Sub

        ''' <summary>La pestaña Condiciones de una cotización muestra sus dos condiciones guardadas: la opción elegida y el texto libre.</summary>
        <Fact>
        Public Sub PestanaCondiciones_MuestraLasDosCondicionesDeLaCotizacion()
            Dim l_int_cotizacion As Integer = f_int_documento(4)
            f_obj_sql("insert into `doc_documento.cotizacion`(id, eid, uid, active) values (@d, '01', '', 1)", "@d", l_int_cotizacion)
            Dim l_str_unico As String = Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_int_pago As Integer = f_int_insertar("insert into doc_condicion(eid, uid, active, condicion, textoLibre) values ('01', '', 1, @c, 0)", "@c", "pago " & l_str_unico)
            Dim l_int_opcion As Integer = f_int_insertar("insert into doc_opcionCondicion(eid, uid, active, id_condicion, opcionCondicion) values ('01', '', 1, @c, @o)", "@c", l_int_pago, "@o", "30 dias " & l_str_unico)
            Dim l_int_garantia As Integer = f_int_insertar("insert into doc_condicion(eid, uid, active, condicion, textoLibre) values ('01', '', 1, @c, 1)", "@c", "garantia " & l_str_unico)
            f_obj_sql("insert into `doc_documento.cotizacion_condicion`(eid, uid, active, `id_documento.cotizacion`, id_condicion, id_opcionCondicion, `documento.cotizacion_condicion`, imprimir)" &
                      " values ('01', '', 1, @d, @p, @o, '', 1), ('01', '', 1, @d, @g, 0, @t, 0)", "@d", l_int_cotizacion, "@p", l_int_pago, "@o", l_int_opcion, "@g", l_int_garantia, "@t", "12 meses " & l_str_unico)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = sitio_pruebas.maestros.PruebasPestanas.f_str_abrirPestana(l_obj, "/forms/doc/doc_documento_cotizacion.aspx?id=" & l_int_cotizacion, "inc_condiciones")
                Assert.Matches("<option selected=""selected"" value=""" & l_int_opcion & """>30 dias " & l_str_unico, l_str_html)
                Assert.Contains("value=""12 meses " & l_str_unico & """", l_str_html)
            End Using
        End Sub

        ''' <summary>La pestaña Detalle del documento de gasto lista sus dos líneas de gasto.</summary>
        <Fact>
        Public Sub PestanaDetalleGasto_ListaLasDosLineasDelDocumento()
            Dim l_int_gasto As Integer = f_int_documento(11)
            f_obj_sql("insert into `doc_documento.gasto`(id, eid, uid, active) values (@d, '01', '', 1)", "@d", l_int_gasto)
            Dim l_strV_lineas As String() = {"almuerzo " & l_int_gasto, "peaje " & l_int_gasto}
            For Each l_str_linea As String In l_strV_lineas
                f_obj_sql("insert into gas_detalleGasto(eid, uid, active, `id_documento.gasto`, detalleGasto, valor, cantidad, fecha_ff) values ('01', '', 1, @d, @l, 9000, 1, now())", "@d", l_int_gasto, "@l", l_str_linea)
            Next
            f_obj_sql("insert into gas_detalleGasto(eid, uid, active, `id_documento.gasto`, detalleGasto, valor, cantidad, fecha_ff) values ('01', '', 0, @d, @l, 9000, 1, now())", "@d", l_int_gasto, "@l", "multa " & l_int_gasto)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = sitio_pruebas.maestros.PruebasPestanas.f_str_abrirPestana(l_obj, "/forms/doc/doc_doc_documento_gasto.aspx?id=" & l_int_gasto, "inc_detalleGasto")
                Assert.True(l_strV_lineas.All(Function(l) l_str_html.Contains(">" & l & "</td>")), "sin las líneas del gasto")
                Assert.DoesNotContain(">multa " & l_int_gasto & "</td>", l_str_html)
            End Using
        End Sub

        ''' <summary>La página de tipos de documento muestra en sus pestañas Estados, Motivos y Prioridades los dos de cada uno del tipo
        ''' (no el motivo ni la prioridad eliminados); la de encuestas, en Preguntas, las dos preguntas de la encuesta.</summary>
        <Fact>
        Public Sub PestanasTipoDocumentoYEncuesta_MuestranSusDosFilas()
            Dim l_str_unico As String = Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_int_tipo As Integer = f_int_insertar("insert into doc_tipoDocumento(eid, uid, active, tipoDocumento, tipoDocumento_codigo) values ('01', '', 1, @t, @t)", "@t", "tipo " & l_str_unico)
            Dim l_int_evaluacion As Integer = f_int_insertar("insert into doc_evaluacion(eid, uid, active, evaluacion) values ('01', '', 1, @e)", "@e", "encuesta " & l_str_unico)
            For l_int_i As Integer = 1 To 2
                Dim l_int_estado As Integer = f_int_estado(l_int_tipo, "estado " & l_int_i & l_str_unico, l_int_i)
                f_obj_sql("insert into doc_motivoestado(eid, uid, active, motivoEstado, id_estadoTipoDocumento) values ('01', '', 1, @m, @e);" &
                          " insert into doc_prioridadDocumento(eid, uid, active, prioridadDocumento, id_tipoDocumento, tiempoRespuesta) values ('01', '', 1, @p, @t, 4);" &
                          " insert into doc_pregunta(eid, uid, active, pregunta, id_evaluacion, orden, activa, valor) values ('01', '', 1, @q, @v, @i, 1, 50)",
                          "@m", "motivo " & l_int_i & l_str_unico, "@e", l_int_estado, "@p", "prioridad " & l_int_i & l_str_unico, "@t", l_int_tipo, "@q", "pregunta " & l_int_i & l_str_unico, "@v", l_int_evaluacion, "@i", l_int_i)
            Next
            f_obj_sql("insert into doc_prioridadDocumento(eid, uid, active, prioridadDocumento, id_tipoDocumento, tiempoRespuesta) values ('01', '', 0, @p, @t, 4);" &
                      " insert into doc_motivoestado(eid, uid, active, motivoEstado, id_estadoTipoDocumento) values ('01', '', 0, @m, (select max(id) from doc_estadoTipoDocumento where id_tipoDocumento = @t))",
                      "@p", "prioridad borrada" & l_str_unico, "@m", "motivo borrada" & l_str_unico, "@t", l_int_tipo)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                For Each l_str_pestana As String In {"doc_tipoDocumento|" & l_int_tipo & "|inc_estadoTipoDocumento|estado", "doc_tipoDocumento|" & l_int_tipo & "|inc_motivoCambioEstado|motivo",
                                                     "doc_tipoDocumento|" & l_int_tipo & "|inc_prioridadTipoDocumento|prioridad", "doc_evaluacion|" & l_int_evaluacion & "|inc_preguntas|pregunta"}
                    Dim l_strV As String() = l_str_pestana.Split("|"c)
                    Dim l_str_html As String = sitio_pruebas.maestros.PruebasPestanas.f_str_abrirPestana(l_obj, "/forms/doc/" & l_strV(0) & ".aspx?id=" & l_strV(1), l_strV(2))
                    Assert.True(l_str_html.Contains(l_strV(3) & " 1" & l_str_unico) AndAlso l_str_html.Contains(l_strV(3) & " 2" & l_str_unico), l_strV(2) & ": sin sus dos filas")
                    Assert.False(l_str_html.Contains(l_strV(3) & " borrada" & l_str_unico), l_strV(2) & ": lista la fila eliminada")
                Next
            End Using
        End Sub

        ''' <summary>La ventana de comentarios de la pestaña (formNuevo nc=doc_documentoComentario) en la instalación sin recordatorios:
        ''' Nuevo muestra Guardar (fuera de la fila de usuarios, que oculta) y guarda el comentario del documento (rbl_opcionRecordar 0,
        ''' "no"); Editar el comentario del administrador a otro usuario, de recordatorio vencido, muestra Guardar, deja vacía la
        ''' fecha oculta del recordatorio (la que pide desde mañana) y guarda el texto nuevo.</summary>
        <Fact>
        Public Sub VentanaComentario_SinRecordatorios_GuardaElNuevoYEditaElDeOtroUsuario()
            Dim l_int_doc As Integer = f_int_documento(2)
            Dim l_str_texto As String = "nuevo " & Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_str_ruta As String = "/forms/general/formNuevo.aspx?nc=doc_documentoComentario&d=" & l_int_doc
            Const FRM As String = "ctl00$cph_general$doc_documentoComentario$", GUARDAR As String = "ctl00_cph_general_doc_documentoComentario_imbGuardar"
            Dim l_int_otro As Integer = f_int_insertar("insert into seg_usuario (eid, active, usuario, nombre, id_perfil, habilitado, accesoActivo, cambiarClave) values ('01', 1, @u, @u, 1, 1, 1, 0)",
                                                       "@u", "otro" & Guid.NewGuid().ToString("N").Substring(0, 8))
            Dim l_int_comentario As Integer = f_int_insertar("insert into doc_documentoComentario(eid, uid, active, fechaCreacion, id_usuario_creo, id_usuario, id_usuarioOriginal, id_documento, id_documentoComentario, cerrada, recordar, relevante, conRespuesta, finalizado, fechaRecordar_fh, fechaOriginal, fechaOrden, comentario, documentoComentario)" &
                      " values ('01', '', 1, now(), 1, @otro, 1, @doc, 0, 0, 1, 1, 0, 0, @fecha, now(), now(), 'revisar la bomba', 'Tema')", "@otro", l_int_otro, "@doc", l_int_doc, "@fecha", Now.AddDays(-2))
            Try
                Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                    Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                    Assert.True(ClienteSitio.f_bol_visible(l_str_html, GUARDAR), "Guardar oculto en el comentario nuevo")
                    l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                        {FRM & "txt_documentoComentario", "Tema"}, {FRM & "txt_comentario$txt_texto", l_str_texto}, {FRM & "imbGuardar.x", "1"}, {FRM & "imbGuardar.y", "1"}})
                    Dim l_str_editar As String = "/forms/general/formNuevo.aspx?nc=doc_documentoComentario&id=" & l_int_comentario
                    l_str_html = l_obj.f_str_get(l_str_editar)
                    Assert.True(ClienteSitio.f_bol_visible(l_str_html, GUARDAR), "Guardar oculto en el comentario a otro usuario")
                    Assert.DoesNotMatch("<input(?=[^>]*fec_fecha_recordatorio\$txt_fecha"")[^>]*value=""\d", l_str_html)
                    l_obj.f_str_post(l_str_editar, l_str_html, New Dictionary(Of String, String) From {
                        {FRM & "txt_documentoComentario", "Tema"}, {FRM & "txt_comentario$txt_texto", "revisar la bomba y el filtro"}, {FRM & "imbGuardar.x", "1"}, {FRM & "imbGuardar.y", "1"}})
                End Using
                Assert.Equal(1L, CLng(f_obj_sql("select count(*) from doc_documentoComentario where active = 1 and id_documento = @d and comentario = @t", "@d", l_int_doc, "@t", l_str_texto)))
                Assert.Equal("revisar la bomba y el filtro", CStr(f_obj_sql("select comentario from doc_documentoComentario where id = @id", "@id", l_int_comentario)))
            Finally
                f_obj_sql("update seg_usuario set active = 0 where id = @u", "@u", l_int_otro)
            End Try
        End Sub

        ''' <summary>En la pestaña Comentarios de la OT, el historial de un comentario lista sus dos respuestas no relevantes
        ''' (una cerrada sin recordatorio, otra abierta); el botón relevante de una la saca del hilo (queda sin padre) y del historial.</summary>
        <Fact>
        Public Sub PestanaComentarios_HistorialRelevante_SacaLaRespuestaDelHilo()
            Dim l_int_doc As Integer = f_int_documento(2)
            Dim l_strV As String() = {"cerrada " & Guid.NewGuid().ToString("N").Substring(0, 8), "abierta " & Guid.NewGuid().ToString("N").Substring(0, 8)}
            Dim l_str_insert As String = "insert into doc_documentoComentario(eid, uid, active, fechaCreacion, id_usuario_creo, id_usuario, id_usuarioOriginal, id_documento, id_documentoComentario, cerrada, recordar, relevante, conRespuesta, finalizado, fechaRecordar_fh, fechaOriginal, fechaOrden, comentario, documentoComentario)" &
                                         " values ('01', '', 1, now() - interval @m minute, 1, 1, 1, @doc, @padre, @c, @r, @rel, 0, 0, now() + interval 1 day, now(), now(), @texto, 'Tema')"
            Dim l_int_raiz As Integer = f_int_insertar(l_str_insert, "@m", 90, "@doc", l_int_doc, "@padre", 0, "@c", 0, "@r", 1, "@rel", 1, "@texto", "raíz")
            Dim l_int_cerrada As Integer = f_int_insertar(l_str_insert, "@m", 60, "@doc", l_int_doc, "@padre", l_int_raiz, "@c", 1, "@r", 0, "@rel", 0, "@texto", l_strV(0))
            f_int_insertar(l_str_insert, "@m", 30, "@doc", l_int_doc, "@padre", l_int_raiz, "@c", 0, "@r", 1, "@rel", 0, "@texto", l_strV(1))
            Try
                Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                    Dim l_str_ruta As String = "/forms/doc/doc_documento_ot.aspx?id=" & l_int_doc
                    Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                    Dim l_obj_m As RegularExpressions.Match = RegularExpressions.Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_inc_comentarios)&#39;")
                    l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", ""}})
                    Dim l_str_boton As String = f_str_nombreControl(l_str_html, "$imb_detallehistorico")
                    l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{l_str_boton & ".x", "5"}, {l_str_boton & ".y", "5"}})
                    Assert.Contains(l_strV(0), l_str_html)
                    Assert.Contains(l_strV(1), l_str_html)
                    l_str_boton = f_str_nombreControl(l_str_html.Substring(l_str_html.IndexOf(l_strV(0))), "$imb_relevante")
                    l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{l_str_boton & ".x", "5"}, {l_str_boton & ".y", "5"}})
                    Dim l_str_historial As String = RegularExpressions.Regex.Match(l_str_html, "grd_historico"".*?</table>", RegularExpressions.RegexOptions.Singleline).Value
                    Assert.DoesNotContain(l_strV(0), l_str_historial)
                    Assert.Contains(l_strV(1), l_str_historial)
                End Using
                Assert.Equal(0, CInt(f_obj_sql("select id_documentoComentario from doc_documentoComentario where id = @id", "@id", l_int_cerrada)))
            Finally
                f_obj_sql("update doc_documentoComentario set active = 0 where id_documento = @d", "@d", l_int_doc)
            End Try
        End Sub

        ''' <summary>Con recordatorios (documentos/doc_usar_recordatorios 1), en la ventana Nuevo de la pestaña de comentarios
        ''' se eligen dos usuarios a recordar y se quita uno con el botón de su fila: el comentario se guarda para el que queda.</summary>
        <Fact>
        Public Sub VentanaNuevoComentario_ConRecordatorios_QuitarUnUsuarioNoLoRecuerda()
            Dim l_int_doc As Integer = f_int_documento(2)
            Dim l_str_texto As String = "recordar " & Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_intV As New List(Of Integer)
            For l_int_i As Integer = 1 To 2
                l_intV.Add(f_int_insertar("insert into seg_usuario (eid, active, usuario, nombre, id_perfil, habilitado, accesoActivo, cambiarClave) values ('01', 1, @u, @u, 1, 1, 1, 0)", "@u", "tec" & l_int_i & Guid.NewGuid().ToString("N").Substring(0, 8)))
            Next
            Dim l_str_ruta As String = "/forms/general/formNuevo.aspx?nc=doc_documentoComentario&d=" & l_int_doc
            Const FRM As String = "ctl00$cph_general$doc_documentoComentario$"
            f_obj_sql("update gen_config set valor = '1' where modulo = 'documentos' and config = 'doc_usar_recordatorios'")
            Try
                Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                    Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                    l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", FRM & "rbl_recordar$0"}, {FRM & "rbl_recordar", "1"}})
                    For Each l_int_u As Integer In l_intV
                        l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", FRM & "drp_tecnicos"}, {FRM & "rbl_recordar", "1"}, {FRM & "drp_tecnicos", CStr(l_int_u)}})
                    Next
                    ' el botón de la fila del primer usuario elegido (celdas: botón, nombre, id)
                    Dim l_str_boton As String = RegularExpressions.Regex.Match(l_str_html, "name=""([^""]*grd_tecnicos\$ctl\d+\$imb_eliminar)""[^>]*></td><td>[^<]*</td><td>" & l_intV(0) & "<").Groups(1).Value
                    Assert.NotEqual("", l_str_boton)
                    l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{FRM & "rbl_recordar", "1"}, {l_str_boton & ".x", "1"}, {l_str_boton & ".y", "1"}})
                    l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                        {FRM & "rbl_recordar", "1"}, {FRM & "txt_documentoComentario", "Tema"}, {FRM & "txt_comentario$txt_texto", l_str_texto},
                        {FRM & "fec_fecha_recordatorio$txt_fecha", Format(Today.AddDays(1), "dd/MM/yyyy")}, {FRM & "fec_fecha_recordatorio$txt_hora", "08:00"},
                        {FRM & "imbGuardar.x", "1"}, {FRM & "imbGuardar.y", "1"}})
                End Using
                Assert.Equal(0L, CLng(f_obj_sql("select count(*) from doc_documentoComentario where active = 1 and comentario = @t and id_usuario = @u", "@t", l_str_texto, "@u", l_intV(0))))
                Assert.Equal(1L, CLng(f_obj_sql("select count(*) from doc_documentoComentario where active = 1 and comentario = @t and id_usuario = @u", "@t", l_str_texto, "@u", l_intV(1))))
            Finally
                f_obj_sql("update gen_config set valor = '0' where modulo = 'documentos' and config = 'doc_usar_recordatorios'")
                f_obj_sql("update doc_documentoComentario set active = 0 where id_documento = @d; update seg_usuario set active = 0 where id in (@u1, @u2)", "@d", l_int_doc, "@u1", l_intV(0), "@u2", l_intV(1))
            End Try
        End Sub

        ''' <summary>Sin hilos de conversación (documentos/UsarHilosConversacion False) la pestaña Comentarios de la OT y la del
        ''' documento de gasto es la de comentarios anteriores (inc_comentariosAnt), que lista el comentario del documento.</summary>
        <Fact>
        Public Sub PestanaComentariosAnteriores_ListaElComentarioDelDocumento()
            f_obj_sql("update gen_config set valor = @v where modulo = 'documentos' and config = 'UsarHilosConversacion'", "@v", "False")
            Try
                For Each l_str_pagina As String In {"2|doc_documento_ot", "11|doc_doc_documento_gasto"}
                    Dim l_int_doc As Integer = f_int_documento(CInt(l_str_pagina.Split("|"c)(0)))
                    If l_str_pagina.StartsWith("11|") Then f_obj_sql("insert into `doc_documento.gasto`(id, eid, uid, active) values (@d, '01', '', 1)", "@d", l_int_doc)
                    Dim l_str_texto As String = "anterior " & Guid.NewGuid().ToString("N").Substring(0, 8)
                    f_obj_sql("insert into doc_documentoComentario(eid, uid, active, fechaCreacion, id_usuario_creo, id_usuario, id_usuarioOriginal, id_documento, id_documentoComentario, cerrada, recordar, relevante, conRespuesta, finalizado, fechaRecordar_fh, fechaOriginal, fechaOrden, comentario, documentoComentario)" &
                              " values ('01', '', 1, now(), 1, 1, 1, @doc, 0, 0, 1, 1, 0, 0, @fecha, now(), now(), @texto, 'Tema')", "@doc", l_int_doc, "@fecha", Now.AddDays(1), "@texto", l_str_texto)
                    Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                        Dim l_str_ruta As String = "/forms/doc/" & l_str_pagina.Split("|"c)(1) & ".aspx?id=" & l_int_doc
                        Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                        Dim l_obj_m As RegularExpressions.Match = RegularExpressions.Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_inc_comentarios)&#39;")
                        Assert.True(l_obj_m.Success, "sin la pestaña de comentarios")
                        l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", ""}})
                        Assert.Equal(l_str_ruta.Split("?"c)(0), l_obj.f_str_rutaFinal())
                        Assert.Contains("inc_comentariosAnt_gri_motivos", l_str_html)
                        Assert.Contains(l_str_texto, l_str_html)
                        ' el comentario sin historial no muestra botón de historial (ni los del hilo padre)
                        Assert.DoesNotContain("imb_detallehistorico", l_str_html)
                    End Using
                Next
            Finally
                f_obj_sql("update gen_config set valor = @v where modulo = 'documentos' and config = 'UsarHilosConversacion'", "@v", "True")
            End Try
        End Sub

        ''' <summary>La ventana de tarea nueva filtra el porcentaje de avance (un entero que el guardar convierte) a
        ''' cifras, y guarda la tarea con el avance escrito.</summary>
        <Fact>
        Public Sub VentanaTarea_PorcentajeAvanceSoloAdmiteCifrasYGuarda()
            Const RUTA As String = "/forms/general/formNuevo.aspx?nc=doc_tarea"
            Const FORM As String = "ctl00$cph_general$doc_tarea$"
            Dim l_str_tarea As String = "tarea " & Guid.NewGuid().ToString("N").Substring(0, 8)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                Assert.Contains("txt_porcentajeAvance"");if(!t||t.__ajxFiltro)return;t.__ajxFiltro=1;var tipo=2,", l_str_html)
                sitio_pruebas.maestros.FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, FORM & "imbGuardar",
                    New Dictionary(Of String, String) From {{FORM & "txt_tarea", l_str_tarea}, {FORM & "txt_porcentajeAvance", "45"}})
            End Using
            Assert.Equal(45L, CLng(f_obj_sql("select porcentajeAvance from doc_tarea where tarea = @t", "@t", l_str_tarea)))
        End Sub

        ''' <summary>En la pestaña Comentarios de una OT, "Comentarios padre" lista el documento padre con sus comentarios.</summary>
        <Fact>
        Public Sub PestanaComentarios_ComentariosPadreListaLosDelDocumentoPadre()
            Dim l_int_padre As Integer = f_int_documento(1)
            Dim l_int_doc As Integer = f_int_documento(2)
            f_obj_sql("update doc_documento set id_documento = @p where id = @d", "@p", l_int_padre, "@d", l_int_doc)
            Dim l_str_texto As String = "padre " & Guid.NewGuid().ToString("N").Substring(0, 8)
            f_obj_sql("insert into doc_documentoComentario(eid, uid, active, fechaCreacion, id_usuario_creo, id_usuario, id_usuarioOriginal, id_documento, id_documentoComentario, cerrada, recordar, relevante, conRespuesta, finalizado, fechaRecordar_fh, fechaOriginal, fechaOrden, comentario, documentoComentario)" &
                      " values ('01', '', 1, now(), 1, 1, 1, @doc, 0, 0, 1, 1, 0, 0, @fecha, now(), now(), @texto, 'Tema')", "@doc", l_int_padre, "@fecha", Now.AddDays(1), "@texto", l_str_texto)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_ruta As String = "/forms/doc/doc_documento_ot.aspx?id=" & l_int_doc
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                For Each l_str_enlace As String In {"lnk_inc_comentarios", "lnk_comentarioPadre"}
                    Dim l_obj_m As RegularExpressions.Match = RegularExpressions.Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$" & l_str_enlace & ")&#39;")
                    Assert.True(l_obj_m.Success, "sin " & l_str_enlace)
                    l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", ""}})
                    Assert.Equal("/forms/doc/doc_documento_ot.aspx", l_obj.f_str_rutaFinal())
                Next
                Assert.Contains(l_str_texto, l_str_html)
            End Using
        End Sub

        ''' <summary>En la pestaña Componentes de un equipo (inc_subequipos), elegir un componente deja el botón Editar abriendo ese equipo.</summary>
        <Fact>
        Public Sub PestanaComponentes_ElegirUnComponenteLoAbreParaEditar()
            Dim l_int_equipo As Integer = f_int_insertar("insert into equ_equipo(eid, uid, active, fechaCreacion, id_usuario_creo, id_equipo, equipo) values ('01', '', 1, now(), 1, 0, 'compresor')")
            Dim l_int_componente As Integer = f_int_insertar("insert into equ_equipo(eid, uid, active, fechaCreacion, id_usuario_creo, id_equipo, equipo) values ('01', '', 1, now(), 1, @p, 'motor')", "@p", l_int_equipo)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_ruta As String = "/forms/equ/equ_equipo.aspx?id=" & l_int_equipo
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_obj_m As RegularExpressions.Match = RegularExpressions.Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_inc_subequipos)&#39;")
                Assert.True(l_obj_m.Success, "sin la pestaña de componentes")
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", ""}})
                ' la fila del componente (la primera es el título de su sistema)
                l_obj_m = RegularExpressions.Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$grdEquipos)&#39;,&#39;(Select\$\d+)&#39;")
                Assert.True(l_obj_m.Success, "sin componentes para elegir")
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", l_obj_m.Groups(2).Value}})
                Assert.Contains("equ_equipo.aspx?t=11&amp;id=" & l_int_componente & "&#39;", l_str_html)
            End Using
        End Sub

        <Fact>
        Public Sub CalcularFecha_SumaElTiempoDeRespuestaDeLaPrioridad()
            Dim l_int_prioridad As Integer = f_int_insertar("insert into doc_prioridadDocumento(eid, uid, active, fechaCreacion, id_usuario_creo, prioridadDocumento, tiempoRespuesta)" &
                                                            " values ('01', '', 1, now(), 1, 'prueba', 5)")
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Assert.Equal("{""d"":""15/12/2026-13:00""}", l_obj.f_str_metodoPagina(PAGINA & "/s_calcularfecha", "{""p_str_fechaEst"":""15/12/2026 08:00-" & l_int_prioridad & "-0""}"))
            End Using
        End Sub

        <Fact>
        Public Sub CalcularFecha_ElContratoDelEquipoMandaSobreLaPrioridad()
            Dim l_int_prioridad As Integer = f_int_insertar("insert into doc_prioridadDocumento(eid, uid, active, fechaCreacion, id_usuario_creo, prioridadDocumento, tiempoRespuesta)" &
                                                            " values ('01', '', 1, now(), 1, 'prueba', 5)")
            Dim l_int_equipo As Integer = f_int_insertar("insert into equ_equipo(eid, uid, active, fechaCreacion, id_usuario_creo, id_equipo) values ('01', '', 1, now(), 1, 0)")
            Dim l_int_contrato As Integer = f_int_insertar("insert into cnt_contrato(eid, uid, active, fechaCreacion, id_usuario_creo) values ('01', '', 1, now(), 1)")
            f_int_insertar("insert into cnt_contratoEquipo(eid, uid, active, fechaCreacion, id_usuario_creo, id_contrato, id_equipo) values ('01', '', 1, now(), 1, @c, @e)", "@c", l_int_contrato, "@e", l_int_equipo)
            f_int_insertar("insert into cnt_tiempoRespuesta(eid, uid, active, fechaCreacion, id_usuario_creo, id_contrato, id_prioridadDocumento, tiempoLimite) values ('01', '', 1, now(), 1, @c, @p, 2)",
                           "@c", l_int_contrato, "@p", l_int_prioridad)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Assert.Equal("{""d"":""15/12/2026-10:00""}", l_obj.f_str_metodoPagina(PAGINA & "/s_calcularfecha", "{""p_str_fechaEst"":""15/12/2026 08:00-" & l_int_prioridad & "-" & l_int_equipo & """}"))
            End Using
        End Sub

        <Fact>
        Public Sub CargarSolicitante_DevuelveElCreadorSoloSiElSubtipoLoPide()
            Dim l_int_conSolicitante As Integer = f_int_subtipo(1, True)
            Dim l_int_sinSolicitante As Integer = f_int_subtipo(1, False)
            Dim l_int_doc As Integer = f_int_documento(1, l_int_conSolicitante)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Assert.Equal("{""d"":""Administrador|Administrador|admin@localhost""}", l_obj.f_str_metodoPagina(PAGINA & "/s_cargarSolicitante",
                    "{""p_int_idDocumento"":" & l_int_doc & ",""p_int_subtipoDocumento"":" & l_int_conSolicitante & ",""p_int_idUsuario"":1,""p_str_eid"":""01""}"))
                Assert.Equal("{""d"":""||""}", l_obj.f_str_metodoPagina(PAGINA & "/s_cargarSolicitante",
                    "{""p_int_idDocumento"":" & l_int_doc & ",""p_int_subtipoDocumento"":" & l_int_sinSolicitante & ",""p_int_idUsuario"":1,""p_str_eid"":""01""}"))
            End Using
        End Sub

        <Fact>
        Public Sub QuienPaga_ItemPorItemEnPorcentaje_GuardaElRepartoDelItem()
            Dim l_int_subtipo As Integer = f_int_subtipo(2)
            f_int_flujo(l_int_subtipo)
            Dim l_int_ot As Integer = f_int_ot(l_int_subtipo)
            Dim l_int_item As Integer = f_int_item(l_int_ot, 1, 1000)
            Dim l_str_ruta As String = "/forms/doc/quienPaga.aspx?d=" & l_int_ot
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.Equal("/forms/doc/quienPaga.aspx", l_obj.f_str_rutaFinal())
                ' se elige ítem por ítem y porcentaje (cada opción hace su postback)
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_general$rbl_porcentajeOrValor$0"}, {"ctl00$cph_general$rbl_totales", "1"}, {"ctl00$cph_general$rbl_porcentajeOrValor", "1"}})
                Dim l_str_fila As String = f_str_nombreControl(l_str_html, "$txt_cliente").Replace("$txt_cliente", "$")
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"ctl00$cph_general$rbl_totales", "1"}, {"ctl00$cph_general$rbl_porcentajeOrValor", "1"},
                    {l_str_fila & "txt_cliente", "60"}, {l_str_fila & "txt_proveedor", "30"}, {l_str_fila & "txt_otro", "10"}, {l_str_fila & "txt_total", "1000"},
                    {"ctl00$cph_general$bti_guardarPorcentaje.x", "1"}, {"ctl00$cph_general$bti_guardarPorcentaje.y", "1"}})
                Assert.Equal("/forms/doc/quienPaga.aspx", l_obj.f_str_rutaFinal())
            End Using
            Assert.Equal(60.0, CDbl(f_obj_sql("select porcentajeCliente from doc_itemDocumento where id = @id", "@id", l_int_item)))
            Assert.Equal(30.0, CDbl(f_obj_sql("select porcentajeDistribuidor from doc_itemDocumento where id = @id", "@id", l_int_item)))
            Assert.Equal(10.0, CDbl(f_obj_sql("select porcentajeFabricante from doc_itemDocumento where id = @id", "@id", l_int_item)))
        End Sub

        <Fact>
        Public Sub QuienPaga_TotalEnValor_GuardaElRepartoDeLaOTComoPorcentajeConElUsuario()
            Dim l_int_subtipo As Integer = f_int_subtipo(2)
            f_int_flujo(l_int_subtipo)
            Dim l_int_ot As Integer = f_int_ot(l_int_subtipo)
            f_int_item(l_int_ot, 1, 1000)
            Dim l_str_ruta As String = "/forms/doc/quienPaga.aspx?d=" & l_int_ot
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                ' se elige el total de la orden y valor
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_general$rbl_totales$1"}, {"ctl00$cph_general$rbl_totales", "0"}, {"ctl00$cph_general$rbl_porcentajeOrValor", "1"}})
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_general$rbl_porcentajeOrValor$1"}, {"ctl00$cph_general$rbl_totales", "0"}, {"ctl00$cph_general$rbl_porcentajeOrValor", "0"}})
                Dim l_str_fila As String = f_str_nombreControl(l_str_html, "$txt_clienteValor").Replace("$txt_clienteValor", "$")
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"ctl00$cph_general$rbl_totales", "0"}, {"ctl00$cph_general$rbl_porcentajeOrValor", "0"},
                    {l_str_fila & "txt_clienteValor", "600"}, {l_str_fila & "txt_proveedorValor", "300"}, {l_str_fila & "txt_otroValor", "100"}, {l_str_fila & "txt_total", "1000"},
                    {"ctl00$cph_general$bti_guardarPorcentaje.x", "1"}, {"ctl00$cph_general$bti_guardarPorcentaje.y", "1"}})
                Assert.Equal("/forms/doc/quienPaga.aspx", l_obj.f_str_rutaFinal())
            End Using
            Assert.Equal(60.0, CDbl(f_obj_sql("select porcentajeCliente from `doc_documento.ot` where id = @id", "@id", l_int_ot)))
            Assert.Equal(30.0, CDbl(f_obj_sql("select porcentajeDistribuidor from `doc_documento.ot` where id = @id", "@id", l_int_ot)))
            Assert.Equal(10.0, CDbl(f_obj_sql("select porcentajeFabricante from `doc_documento.ot` where id = @id", "@id", l_int_ot)))
            ' lo guarda el usuario de la sesión (admin), no el usuario 0
            Assert.Equal(1, CInt(f_obj_sql("select id_usuario_modifico from `doc_documento.ot` where id = @id", "@id", l_int_ot)))
        End Sub

        <Fact>
        Public Sub QuienPaga_EstadoFueraDelFlujoDeDocumentos_NoDejaGuardar()
            Dim l_int_ot As Integer = f_int_ot(f_int_subtipo(2))
            Dim l_int_item As Integer = f_int_item(l_int_ot, 1, 1000)
            Dim l_str_ruta As String = "/forms/doc/quienPaga.aspx?d=" & l_int_ot
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.Contains(ClienteSitio.f_str_textoRecurso("res_mensajes", "estadoNoPermitidoGuardar"), l_str_html)
                Assert.Matches("name=""ctl00\$cph_general\$bti_guardarPorcentaje""[^>]*aspNetDisabled", l_str_html)
                Dim l_str_fila As String = f_str_nombreControl(l_str_html, "$txt_cliente").Replace("$txt_cliente", "$")
                l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"ctl00$cph_general$rbl_totales", "1"}, {"ctl00$cph_general$rbl_porcentajeOrValor", "1"},
                    {l_str_fila & "txt_cliente", "60"}, {l_str_fila & "txt_proveedor", "30"}, {l_str_fila & "txt_otro", "10"}, {l_str_fila & "txt_total", "1000"},
                    {"ctl00$cph_general$bti_guardarPorcentaje.x", "1"}, {"ctl00$cph_general$bti_guardarPorcentaje.y", "1"}})
            End Using
            Assert.Equal(100.0, CDbl(f_obj_sql("select porcentajeCliente from doc_itemDocumento where id = @id", "@id", l_int_item)))
        End Sub

        <Fact>
        Public Sub CambiarEstado_DesdeLaBarraDelDocumento_GuardaElEstadoYSuHistorial()
            s_configSiFalta("documentos", "devolverElementosOT", "0")
            Dim l_str_sufijo As String = Guid.NewGuid().ToString("N").Substring(0, 6)
            Dim l_int_abierta As Integer = f_int_estado(3, "abierta " & l_str_sufijo, 51)
            Dim l_int_aprobada As Integer = f_int_estado(3, "aprobada " & l_str_sufijo, 52)
            Dim l_int_doc As Integer = f_int_documento(3, 0, l_int_abierta)
            ' en pesos (moneda 1) la ventana no pide tasa de cambio, pero sí las notas
            f_obj_sql("update doc_documento set id_moneda = 1 where id = @id", "@id", l_int_doc)
            Dim l_str_ruta As String = "/forms/doc/doc_documento_requisicion.aspx?id=" & l_int_doc
            Const POPUP As String = "ctl00$cph_barraHerramientas$popupInterno$doc/pop_cambiarEstado.ascx$"
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                ' el botón de estados de la barra abre la ventana con los estados a los que puede pasar
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"ctl00$cph_botones$barraHerramientas$doc_estado$bti_unEstado.x", "1"}, {"ctl00$cph_botones$barraHerramientas$doc_estado$bti_unEstado.y", "1"}})
                Assert.Contains("<option value=""" & l_int_aprobada & """>aprobada " & l_str_sufijo & "<", l_str_html)
                Assert.DoesNotContain("<option value=""" & l_int_abierta & """>", l_str_html)
                l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {POPUP & "drp_estados", CStr(l_int_aprobada)}, {POPUP & "txt_notas", "aprobada en prueba"}, {POPUP & "bti_aceptar.x", "1"}, {POPUP & "bti_aceptar.y", "1"}})
            End Using
            Assert.Equal(l_int_aprobada, CInt(f_obj_sql("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_doc)))
            Assert.Equal("aprobada en prueba", CStr(f_obj_sql("select notas from doc_documento_estadoTipoDocumento where id_documento = @id and id_estadoTipoDocumento = @e", "@id", l_int_doc, "@e", l_int_aprobada)))
            ' el documento queda libre para otro usuario
            Assert.Equal(0, CInt(f_obj_sql("select coalesce(id_usuario_enUso, 0) from doc_documento where id = @id", "@id", l_int_doc)))
        End Sub

        <Fact>
        Public Sub CambiarEstado_ObservacionObligatoriaSinNotas_AvisaYNoCambia()
            s_configSiFalta("documentos", "devolverElementosOT", "0")
            Dim l_str_sufijo As String = Guid.NewGuid().ToString("N").Substring(0, 6)
            Dim l_int_abierta As Integer = f_int_estado(3, "abierta " & l_str_sufijo, 51)
            Dim l_int_anulada As Integer = f_int_estado(3, "anulada " & l_str_sufijo, 52)
            f_obj_sql("update doc_estadoTipoDocumento set observacionesObligatorio = 1 where id = @e", "@e", l_int_anulada)
            Dim l_int_doc As Integer = f_int_documento(3, 0, l_int_abierta)
            Dim l_str_ruta As String = "/forms/doc/doc_documento_requisicion.aspx?id=" & l_int_doc
            Const POPUP As String = "ctl00$cph_barraHerramientas$popupInterno$doc/pop_cambiarEstado.ascx$"
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"ctl00$cph_botones$barraHerramientas$doc_estado$bti_unEstado.x", "1"}, {"ctl00$cph_botones$barraHerramientas$doc_estado$bti_unEstado.y", "1"}})
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {POPUP & "drp_estados", CStr(l_int_anulada)}, {POPUP & "txt_notas", ""}, {POPUP & "bti_aceptar.x", "1"}, {POPUP & "bti_aceptar.y", "1"}})
                Assert.Equal("/forms/doc/doc_documento_requisicion.aspx", l_obj.f_str_rutaFinal())
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "observacionObligatorio")))
            End Using
            Assert.Equal(l_int_abierta, CInt(f_obj_sql("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_doc)))
        End Sub

        ''' <summary>
        ''' Cambio masivo de estado (cambioEstadoMasivoDocumentos.aspx) como en el navegador: elegir el subtipo, buscar, marcar
        ''' los documentos, siguiente, elegir el estado (debe ofrecerse) y aceptar. Devuelve la última página.
        ''' </summary>
        Private Shared Function f_str_cambiarEstadoMasivo(ByVal p_obj As ClienteSitio, ByVal p_int_subtipo As Integer, ByVal p_int_estado As Integer, ByVal ParamArray p_intV_documentos As Integer()) As String
            Const BUS As String = "ctl00$cph_general$buscarDocumentos1$"
            Const CAMBIO As String = "ctl00$cph_general$cambiarestadoDocumentos1$"
            Dim l_str_html As String = p_obj.f_str_get(PAGINA)
            l_str_html = p_obj.f_str_post(PAGINA, l_str_html, New Dictionary(Of String, String) From {
                {"__EVENTTARGET", BUS & "bus_subtipo_documento$lnk_nuevoDrp"}, {BUS & "bus_subtipo_documento$hdd_id", CStr(p_int_subtipo)}})
            l_str_html = p_obj.f_str_post(PAGINA, l_str_html, New Dictionary(Of String, String) From {{BUS & "bti_aceptar.x", "1"}, {BUS & "bti_aceptar.y", "1"}})
            Dim l_dic As New Dictionary(Of String, String) From {{BUS & "bti_siguiente.x", "1"}, {BUS & "bti_siguiente.y", "1"}}
            For Each l_int_doc As Integer In p_intV_documentos
                Dim l_obj_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(l_str_html, "grd_ot_(ctl\d+)_lbl_id"">" & l_int_doc & "<")
                Assert.True(l_obj_m.Success, "la búsqueda no lista el documento " & l_int_doc)
                l_dic(BUS & "grd_ot$" & l_obj_m.Groups(1).Value & "$chb_seleccionar") = "on"
            Next
            l_str_html = p_obj.f_str_post(PAGINA, l_str_html, l_dic)
            Assert.Contains("<option value=""" & p_int_estado & """>", l_str_html)
            ' los estados de cierre no se ofrecen en el cambio masivo
            Assert.DoesNotMatch("<option value=""\d+"">cerrada ", l_str_html)
            Return p_obj.f_str_post(PAGINA, l_str_html, New Dictionary(Of String, String) From {
                {CAMBIO & "drp_estados", CStr(p_int_estado)}, {CAMBIO & "txt_notas", "cambio masivo de prueba"}, {CAMBIO & "bti_aceptar.x", "1"}, {CAMBIO & "bti_aceptar.y", "1"}})
        End Function

        <Fact>
        Public Sub CambioEstadoMasivo_PasaLosDocumentosMarcadosAlEstadoElegido()
            Dim l_str_sufijo As String = Guid.NewGuid().ToString("N").Substring(0, 6)
            Dim l_int_subtipo As Integer = f_int_subtipo(3)
            Dim l_int_abierta As Integer = f_int_estado(3, "abierta " & l_str_sufijo, 51)
            Dim l_int_aprobada As Integer = f_int_estado(3, "aprobada " & l_str_sufijo, 52)
            f_int_estado(3, "cerrada " & l_str_sufijo, 53)
            Dim l_int_doc1 As Integer = f_int_documento(3, l_int_subtipo, l_int_abierta)
            Dim l_int_doc2 As Integer = f_int_documento(3, l_int_subtipo, l_int_abierta)
            ' el tercero no se marca: queda como estaba
            Dim l_int_otro As Integer = f_int_documento(3, l_int_subtipo, l_int_abierta)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = f_str_cambiarEstadoMasivo(l_obj, l_int_subtipo, l_int_aprobada, l_int_doc1, l_int_doc2)
                Assert.Contains("cambiarestadoDocumentos1_lbl_mensaje"">" & ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria") & "<", l_str_html)
            End Using
            For Each l_int_doc As Integer In {l_int_doc1, l_int_doc2}
                Assert.Equal(l_int_aprobada, CInt(f_obj_sql("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_doc)))
                Assert.Equal("cambio masivo de prueba", CStr(f_obj_sql("select notas from doc_documento_estadoTipoDocumento where id_documento = @id and id_estadoTipoDocumento = @e", "@id", l_int_doc, "@e", l_int_aprobada)))
            Next
            Assert.Equal(l_int_abierta, CInt(f_obj_sql("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_otro)))
        End Sub

        <Fact>
        Public Sub CambioEstadoMasivo_EstadoConEnvioDeCorreo_NoCambiaElDocumento()
            Dim l_str_sufijo As String = Guid.NewGuid().ToString("N").Substring(0, 6)
            Dim l_int_subtipo As Integer = f_int_subtipo(3)
            Dim l_int_abierta As Integer = f_int_estado(3, "abierta " & l_str_sufijo, 51)
            ' el estado notificada envía correo al llegar: el cambio masivo no lo hace
            Dim l_int_notificada As Integer = f_int_estado(3, "notificada " & l_str_sufijo, 52)
            f_int_insertar("insert into gen_envioCorreo(eid, uid, active, fechaCreacion, id_usuario_creo, envioCorreo, envioCorreo_codigo, id_estadoTipoDocumento, id_subtipoDocumento)" &
                           " values ('01', '', 1, now(), 1, 'aviso prueba', 'AP', @e, @s)", "@e", l_int_notificada, "@s", l_int_subtipo)
            Dim l_int_doc As Integer = f_int_documento(3, l_int_subtipo, l_int_abierta)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = f_str_cambiarEstadoMasivo(l_obj, l_int_subtipo, l_int_notificada, l_int_doc)
                Assert.Contains(ClienteSitio.f_str_textoRecurso("res_mensajes", "flujoCorreo"), l_str_html)
            End Using
            Assert.Equal(l_int_abierta, CInt(f_obj_sql("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_doc)))
        End Sub

        <Fact>
        Public Sub CierreMasivoOT_ListaSoloLasOTsEnEstadosQuePasanACerrada()
            Dim l_int_cerrada As Integer = f_int_estadoCodigo(2, "CER")
            Dim l_int_ejecutada As Integer = f_int_estado(2, "ejecutada " & Guid.NewGuid().ToString("N").Substring(0, 6), 55)
            Dim l_int_abierta As Integer = f_int_estado(2, "abierta " & Guid.NewGuid().ToString("N").Substring(0, 6), 51)
            f_int_flujo(0, l_int_cerrada, l_int_ejecutada)
            Dim l_int_otEjecutada As Integer = f_int_ot(0, l_int_ejecutada)
            Dim l_int_otAbierta As Integer = f_int_ot(0, l_int_abierta)
            s_superioresSinNulos()
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get("/forms/doc/cierreMasivoOT.aspx")
                Assert.Equal("/forms/doc/cierreMasivoOT.aspx", l_obj.f_str_rutaFinal())
                Assert.Contains("_lbl_id"">" & l_int_otEjecutada & "<", l_str_html)
                Assert.DoesNotContain("_lbl_id"">" & l_int_otAbierta & "<", l_str_html)
            End Using
        End Sub

        <Fact>
        Public Sub CierreMasivoOT_Preliquidacion_LlevaElSiguienteNumeroDeSuSubtipo()
            Dim l_int_cerrada As Integer = f_int_estadoCodigo(2, "CER")
            Dim l_int_ejecutada As Integer = f_int_estado(2, "ejecutada " & Guid.NewGuid().ToString("N").Substring(0, 6), 55)
            f_int_flujo(0, l_int_cerrada, l_int_ejecutada)
            Dim l_int_ot As Integer = f_int_ot(0, l_int_ejecutada)
            ' subtipo de la preliquidación (cotización) que la pantalla ofrece (gen_config ots/Doc_SubTipo_Doc), consecutivo 7
            f_int_estado(4, "abierta " & Guid.NewGuid().ToString("N").Substring(0, 6), 1)
            Dim l_int_subtipo As Integer = f_int_subtipo(4)
            f_obj_sql("update doc_subtipoDocumento set consecutivo = 7 where id = @s", "@s", l_int_subtipo)
            s_configSiFalta("ots", "Doc_SubTipo_Doc", "0")
            f_obj_sql("update gen_config set valor = @s where modulo = 'ots' and config = 'Doc_SubTipo_Doc'", "@s", CStr(l_int_subtipo))
            s_superioresSinNulos()
            Const RUTA As String = "/forms/doc/cierreMasivoOT.aspx", BUS As String = "ctl00$cph_general$buscarOT1$", CER As String = "ctl00$cph_general$cerrarOTs1$"
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                Dim l_obj_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(l_str_html, "grd_ot_(ctl\d+)_lbl_id"">" & l_int_ot & "<")
                Assert.True(l_obj_m.Success, "la búsqueda no lista la OT")
                l_str_html = l_obj.f_str_post(RUTA, l_str_html, New Dictionary(Of String, String) From {
                    {BUS & "grd_ot$" & l_obj_m.Groups(1).Value & "$chb_seleccionar", "on"}, {BUS & "bti_siguiente.x", "1"}, {BUS & "bti_siguiente.y", "1"}})
                ' sin factura marcada no se piden (ni validan en el navegador) el monto y el número de la factura
                Assert.DoesNotContain("cerrarOTs1_txt_montoFactura", l_str_html)
                l_str_html = l_obj.f_str_post(RUTA, l_str_html, New Dictionary(Of String, String) From {
                    {CER & "bus_subtipoDocumento$hdi_drpselect", CStr(l_int_subtipo)}, {CER & "txt_notas", "cierre de prueba"}, {CER & "bti_aceptar.x", "1"}, {CER & "bti_aceptar.y", "1"}})
                Assert.Equal(RUTA, l_obj.f_str_rutaFinal())
            End Using
            Assert.Equal(7, CInt(f_obj_sql("select documento_numero from doc_documento where id_subtipoDocumento = @s", "@s", l_int_subtipo)))
        End Sub

        ''' <summary>
        ''' Cierre masivo (cierreMasivoDocumentos.aspx) de los documentos dados, paso a paso como en el navegador: elegir el
        ''' subtipo (como lo elige la búsqueda al volver de la ventana de registro nuevo: hdd_id y postback de lnk_nuevoDrp,
        ''' igual con lista o con grilla), buscar, marcar los documentos, siguiente y aceptar el cierre. Devuelve la última página.
        ''' </summary>
        Private Shared Function f_str_cerrarMasivo(ByVal p_obj As ClienteSitio, ByVal p_int_subtipo As Integer, ByVal ParamArray p_intV_documentos As Integer()) As String
            Const RUTA As String = "/forms/doc/cierreMasivoDocumentos.aspx"
            Const BUS As String = "ctl00$cph_general$buscarDocumentos1$"
            Dim l_str_html As String = p_obj.f_str_get(RUTA)
            l_str_html = p_obj.f_str_post(RUTA, l_str_html, New Dictionary(Of String, String) From {
                {"__EVENTTARGET", BUS & "bus_subtipo_documento$lnk_nuevoDrp"}, {BUS & "bus_subtipo_documento$hdd_id", CStr(p_int_subtipo)}})
            l_str_html = p_obj.f_str_post(RUTA, l_str_html, New Dictionary(Of String, String) From {{BUS & "bti_aceptar.x", "1"}, {BUS & "bti_aceptar.y", "1"}})
            Dim l_dic As New Dictionary(Of String, String) From {{BUS & "bti_siguiente.x", "1"}, {BUS & "bti_siguiente.y", "1"}}
            For Each l_int_doc As Integer In p_intV_documentos
                Dim l_obj_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(l_str_html, "grd_ot_(ctl\d+)_lbl_id"">" & l_int_doc & "<")
                Assert.True(l_obj_m.Success, "la búsqueda no lista el documento " & l_int_doc)
                l_dic(BUS & "grd_ot$" & l_obj_m.Groups(1).Value & "$chb_seleccionar") = "on"
            Next
            l_str_html = p_obj.f_str_post(RUTA, l_str_html, l_dic)
            Return p_obj.f_str_post(RUTA, l_str_html, New Dictionary(Of String, String) From {
                {"ctl00$cph_general$cerrarDocumentos1$txt_notas", "cierre de prueba"}, {"ctl00$cph_general$cerrarDocumentos1$bti_aceptar.x", "1"}, {"ctl00$cph_general$cerrarDocumentos1$bti_aceptar.y", "1"}})
        End Function

        <Fact>
        Public Sub CierreMasivo_CierraLosDocumentosMarcadosSinHijosAbiertos()
            Dim l_int_subtipo As Integer = f_int_subtipo(1)
            Dim l_int_cerrada As Integer = f_int_estadoCodigo(1, "CER")
            Dim l_int_aprobada As Integer = f_int_estado(1, "aprobada " & Guid.NewGuid().ToString("N").Substring(0, 6), 53)
            f_int_flujo(l_int_subtipo, l_int_cerrada, l_int_aprobada)
            Dim l_int_doc As Integer = f_int_documento(1, l_int_subtipo, l_int_aprobada)
            ' el otro documento tiene un documento hijo abierto: no se puede cerrar todavía
            Dim l_int_conHijo As Integer = f_int_documento(1, l_int_subtipo, l_int_aprobada)
            Dim l_int_hijo As Integer = f_int_documento(2, f_int_subtipo(2), l_int_aprobada)
            f_obj_sql("update doc_documento set id_documento = @p where id = @h", "@p", l_int_conHijo, "@h", l_int_hijo)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = f_str_cerrarMasivo(l_obj, l_int_subtipo, l_int_doc, l_int_conHijo)
                Assert.Equal("/forms/doc/cierreMasivoDocumentos.aspx", l_obj.f_str_rutaFinal())
                Assert.Contains("cerrarDocumentos1_lbl_mensaje"">" & ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria") & "<", l_str_html)
            End Using
            Assert.Equal(l_int_cerrada, CInt(f_obj_sql("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_doc)))
            Assert.Equal(l_int_aprobada, CInt(f_obj_sql("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_conHijo)))
            ' siguiente sin marcar ningún documento: aceptar no cierra ninguno
            Dim l_int_otro As Integer = f_int_documento(1, l_int_subtipo, l_int_aprobada)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                f_str_cerrarMasivo(l_obj, l_int_subtipo)
                Assert.Equal("/forms/doc/cierreMasivoDocumentos.aspx", l_obj.f_str_rutaFinal())
            End Using
            Assert.Equal(l_int_aprobada, CInt(f_obj_sql("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_otro)))
        End Sub

        ''' <summary>Enlace público de la encuesta como lo arma la aplicación (inc_evaluaciones): d y e cifrados con su criptografía.</summary>
        Private Shared Function f_str_enlaceEncuesta(ByVal p_int_documento As Integer, ByVal p_int_evaluacion As Integer) As String
            Dim l_obj_cripto As samcore.ICriptografia = samcore.FabricaCriptografia.f_obj_obtenerCriptografia()
            Return "/servicios/srv/evaluacion.aspx?d=" & l_obj_cripto.f_str_encriptar(CStr(p_int_documento), "") & "&e=" & l_obj_cripto.f_str_encriptar(CStr(p_int_evaluacion), "")
        End Function

        <Fact>
        Public Sub EncuestaPublica_GuardaLaRespuestaDelClienteUnaSolaVez()
            Dim l_int_ot As Integer = f_int_ot()
            Dim l_int_evaluacion As Integer = f_int_insertar("insert into doc_evaluacion(eid, uid, active, evaluacion, evaluacion_codigo, activa) values ('01', '', 1, 'encuesta prueba', 'EP', 1)")
            Dim l_str_pregunta As String = "pregunta " & Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_int_pregunta As Integer = f_int_insertar("insert into doc_pregunta(eid, uid, active, activa, id_evaluacion, orden, pregunta) values ('01', '', 1, 1, @e, 1, @p)", "@e", l_int_evaluacion, "@p", l_str_pregunta)
            f_int_insertar("insert into doc_opcionRespuesta(eid, uid, active, activa, id_pregunta, orden, opcionRespuesta) values ('01', '', 1, 1, @p, 1, 'malo')", "@p", l_int_pregunta)
            Dim l_int_bueno As Integer = f_int_insertar("insert into doc_opcionRespuesta(eid, uid, active, activa, id_pregunta, orden, opcionRespuesta) values ('01', '', 1, 1, @p, 2, 'bueno')", "@p", l_int_pregunta)
            Dim l_str_enlace As String = f_str_enlaceEncuesta(l_int_ot, l_int_evaluacion)
            ' el cliente abre el enlace sin sesión
            Using l_obj As New ClienteSitio()
                Dim l_str_html As String = l_obj.f_str_get(l_str_enlace)
                Assert.Equal("/servicios/srv/evaluacion.aspx", l_obj.f_str_rutaFinal())
                Assert.Contains(l_str_pregunta, l_str_html)
                Dim l_str_opciones As String = f_str_nombreControl(l_str_html, "$rblOpciones")
                l_str_html = l_obj.f_str_post(l_str_enlace, l_str_html, New Dictionary(Of String, String) From {
                    {l_str_opciones, CStr(l_int_bueno)}, {"ctl00$cph_general$evaluacionOT$fecFecha$txt_fecha", Format(Today, "dd/MM/yyyy")}, {"ctl00$cph_general$evaluacionOT$fecFecha$txt_hora", "10:00"},
                    {"ctl00$cph_general$evaluacionOT$tbox_observaciones$txt_texto", "buen servicio"},
                    {"ctl00$cph_general$evaluacionOT$btiAceptar.x", "1"}, {"ctl00$cph_general$evaluacionOT$btiAceptar.y", "1"}})
                Assert.Contains(ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria"), l_str_html)
                ' respondida una vez, la encuesta queda cerrada: el botón se deshabilita
                Assert.Matches("name=""ctl00\$cph_general\$evaluacionOT\$btiAceptar""[^>]*aspNetDisabled", l_str_html)
            End Using
            Assert.Equal("buen servicio", CStr(f_obj_sql("select observaciones from doc_documento_evaluacion where id_documento = @d and id_evaluacion = @e", "@d", l_int_ot, "@e", l_int_evaluacion)))
            Assert.Equal(l_int_bueno, CInt(f_obj_sql("select id_opcionRespuesta from doc_documento_opcionRespuesta where id_documento = @d and id_pregunta = @p", "@d", l_int_ot, "@p", l_int_pregunta)))
        End Sub

        <Fact>
        Public Sub EncuestaPublica_EnlaceAlterado_NoMuestraLaEncuesta()
            Using l_obj As New ClienteSitio()
                Dim l_str_html As String = l_obj.f_str_get("/servicios/srv/evaluacion.aspx?d=1&e=1")
                Assert.Contains(ClienteSitio.f_str_textoRecurso("res_mensajes", "errorUrl"), l_str_html)
                Assert.DoesNotContain("btiAceptar", l_str_html)
                ' d o e cifrados como los arma la aplicación, con un texto que no es un número
                Dim l_obj_cripto As samcore.ICriptografia = samcore.FabricaCriptografia.f_obj_obtenerCriptografia()
                For Each l_strV As String() In {New String() {"x", "1"}, New String() {"1", "x"}}
                    l_str_html = l_obj.f_str_get("/servicios/srv/evaluacion.aspx?d=" & l_obj_cripto.f_str_encriptar(l_strV(0), "") & "&e=" & l_obj_cripto.f_str_encriptar(l_strV(1), ""))
                    Assert.Contains(ClienteSitio.f_str_textoRecurso("res_mensajes", "errorUrl"), l_str_html)
                Next
            End Using
        End Sub

        <Fact>
        Public Sub Localizacion_ReparteLaCantidadDelItemEnLasLocalizacionesDeSuBodega()
            Dim l_str_sufijo As String = Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim l_int_tipoCatalogo As Integer = f_int_insertar("insert into cat_tipoCatalogo(eid, uid, active, tipoCatalogo, afectaInventario) values ('01', '', 1, 'inventario prueba', 1)")
            Dim l_int_catalogo As Integer = f_int_insertar("insert into cat_catalogo(eid, uid, active, catalogo, catalogo_codigo, id_tipoCatalogo) values ('01', '', 1, 'tornillo', @c, @t)", "@c", "TOR" & l_str_sufijo, "@t", l_int_tipoCatalogo)
            ' la bodega es de una sucursal, como las que crea el programa (las pantallas de alquiler filtran por ella)
            Dim l_int_sucursal As Integer = f_int_insertar("insert into ter_sucursal(eid, uid, active, sucursal, id_sucursal) values ('01', '', 1, 'sucursal prueba', 0)")
            Dim l_int_bodega As Integer = f_int_insertar("insert into gen_bodega(eid, uid, active, bodega, usaLocalizacion, id_sucursal) values ('01', '', 1, 'bodega prueba', 1, @s)", "@s", l_int_sucursal)
            Dim l_int_bodegaUsuario As Integer = f_int_insertar("insert into gen_bodega_usuario(eid, uid, active, id_bodega, id_usuario, sugerir) values ('01', '', 1, @b, 1, 1)", "@b", l_int_bodega)
            Dim l_int_catalogoBodega As Integer = f_int_insertar("insert into cat_catalogo_bodega(eid, uid, active, id_bodega, id_catalogo, existencia, existenciaMaxima) values ('01', '', 1, @b, @c, 0, 100)", "@b", l_int_bodega, "@c", l_int_catalogo)
            Dim l_int_localizacion As Integer = f_int_insertar("insert into gen_localizacion(eid, uid, active, localizacion, id_catalogo_bodega, existencia, existenciaMaxima) values ('01', '', 1, @l, @cb, 0, 50)", "@l", "LOC-" & l_str_sufijo, "@cb", l_int_catalogoBodega)
            Dim l_int_doc As Integer = f_int_documento(5, 0, f_int_estado(5, "abierta " & l_str_sufijo, 51))
            Dim l_int_item As Integer = f_int_insertar("insert into doc_itemDocumento(eid, uid, active, id_documento, id_catalogo, itemDocumento, id_itemDocumento_superior, id_bodega, cantidadPlaneado)" &
                                                       " values ('01', '', 1, @d, @c, 'tornillo', 0, @b, 4)", "@d", l_int_doc, "@c", l_int_catalogo, "@b", l_int_bodega)
            Dim l_str_ruta As String = "/forms/doc/localizacion.aspx?d=" & l_int_doc
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.Equal("/forms/doc/localizacion.aspx", l_obj.f_str_rutaFinal())
                ' filas: el ítem, su bodega y la localización de la bodega
                Dim l_obj_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(l_str_html, "LOC-" & l_str_sufijo & "</td><td><span id=""[^""]*_(ctl\d+)_lbl_id""")
                Assert.True(l_obj_m.Success, "no se lista la localización")
                Const GRILLA As String = "ctl00$cph_general$grd_localizaciones$"
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {GRILLA & "ctl02$txt_cantidad", "4"}, {GRILLA & "ctl03$txt_cantidad", "0"}, {GRILLA & l_obj_m.Groups(1).Value & "$txt_cantidad", "4"},
                    {"ctl00$cph_general$imbAceptar.x", "1"}, {"ctl00$cph_general$imbAceptar.y", "1"}})
                Assert.Contains(ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria"), l_str_html)
            End Using
            Assert.Equal(4.0, CDbl(f_obj_sql("select cantidad from gen_localizacion_itemDocumento where active = 1 and id_itemDocumento = @i and id_localizacion = @l", "@i", l_int_item, "@l", l_int_localizacion)))
            ' la bodega asignada al administrador no queda como la única que le ofrecen el despacho y la devolución de alquileres
            f_obj_sql("update gen_bodega_usuario set active = 0 where id = @id", "@id", l_int_bodegaUsuario)
        End Sub

        <Fact>
        Public Sub Incentivos_GuardaLasHorasDeCadaTecnicoSinPasarLaCantidadDelDocumento()
            Dim l_int_ot As Integer = f_int_ot()
            Dim l_int_item As Integer = f_int_item(l_int_ot, 10, 1000)
            Dim l_str_periodo As String = Format(Now, "yyyyMM")
            Dim l_int_soporte1 As Integer = f_int_insertar("insert into doc_soporteItemDocumento(eid, uid, active, id_itemdocumento, id_usuario, periodo, duracionPlaneada) values ('01', '', 1, @i, 1, @p, -1)", "@i", l_int_item, "@p", l_str_periodo)
            Dim l_int_soporte2 As Integer = f_int_insertar("insert into doc_soporteItemDocumento(eid, uid, active, id_itemdocumento, id_usuario, periodo, duracionPlaneada) values ('01', '', 1, @i, 1, @p, -1)", "@i", l_int_item, "@p", l_str_periodo)
            Dim l_str_ruta As String = "/forms/doc/incentivos.aspx?d=" & l_int_ot
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.Equal("/forms/doc/incentivos.aspx", l_obj.f_str_rutaFinal())
                ' abierto el periodo, cada técnico propone su parte de lo planeado (10 / 2)
                Assert.Contains("value=""5""", l_str_html)
                Dim l_dic As New Dictionary(Of String, String) From {
                    {"ctl00$cph_general$grvSoporte$ctl02$txtCantidad", "6"}, {"ctl00$cph_general$grvSoporte$ctl03$txtCantidad", "7"},
                    {"ctl00$cph_general$imbAceptar.x", "1"}, {"ctl00$cph_general$imbAceptar.y", "1"}}
                ' 6 + 7 pasa las 10 del documento: no se guarda
                Dim l_str_rechazo As String = l_obj.f_str_post(l_str_ruta, l_str_html, l_dic)
                Assert.Contains(": 3", l_str_rechazo)
                Assert.Equal(-1.0, CDbl(f_obj_sql("select duracionPlaneada from doc_soporteItemDocumento where id = @id", "@id", l_int_soporte1)))
                l_dic("ctl00$cph_general$grvSoporte$ctl02$txtCantidad") = "3"
                l_dic("ctl00$cph_general$grvSoporte$ctl03$txtCantidad") = "4"
                l_obj.f_str_post(l_str_ruta, l_str_html, l_dic)
            End Using
            Assert.Equal(3.0, CDbl(f_obj_sql("select duracionPlaneada from doc_soporteItemDocumento where id = @id", "@id", l_int_soporte1)))
            Assert.Equal(4.0, CDbl(f_obj_sql("select duracionPlaneada from doc_soporteItemDocumento where id = @id", "@id", l_int_soporte2)))
        End Sub

    End Class

End Namespace
