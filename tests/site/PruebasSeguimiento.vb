Imports System.Data.Common
Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Xunit

Namespace sitio_pruebas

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

        ''' <summary>Llama un método de página (POST JSON) con la sesión del cliente; devuelve el cuerpo ({"d":...}).</summary>
        Friend Function f_str_metodoPagina(ByVal p_obj_cliente As ClienteSitio, ByVal p_str_ruta As String, ByVal p_str_json As String) As String
            Using l_obj_manejador As New HttpClientHandler() With {.CookieContainer = p_obj_cliente.a_obj_cookies}
                Using l_obj_http As New HttpClient(l_obj_manejador)
                    Dim l_obj_contenido As New StringContent(p_str_json, Encoding.UTF8, "application/json")
                    Return l_obj_http.PostAsync(ClienteSitio.SITIO & p_str_ruta, l_obj_contenido).Result.Content.ReadAsStringAsync().Result
                End Using
            End Using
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

    End Module

    ''' <summary>
    ''' Seguimiento de documentos en el sitio en marcha: abrir un documento por id, avisos y métodos de página
    ''' comunes de FormularioASPX (siguiente aviso, fecha límite, solicitante, comentarios).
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
                    Assert.Equal("{""d"":""" & l_int_aviso & """}", f_str_metodoPagina(l_obj, PAGINA & "/s_calcularID", "{}"))
                    ' cerrar la ventana de comentarios y quitar la página de los avisos no cambian el siguiente aviso
                    Assert.Equal("{""d"":null}", f_str_metodoPagina(l_obj, PAGINA & "/cpComentario", "{""p_str_pagina"":""1""}"))
                    Assert.Equal("{""d"":null}", f_str_metodoPagina(l_obj, PAGINA & "/s_desactivarPagina", "{""p_int_pagina"":1}"))
                    Assert.Equal("{""d"":""" & l_int_aviso & """}", f_str_metodoPagina(l_obj, PAGINA & "/s_calcularID", "{}"))
                    ' el aviso cerrado ya no se devuelve
                    f_obj_sql("update doc_documentoComentario set cerrada = 1 where id = @id", "@id", l_int_aviso)
                    Assert.NotEqual("{""d"":""" & l_int_aviso & """}", f_str_metodoPagina(l_obj, PAGINA & "/s_calcularID", "{}"))
                End Using
            Finally
                f_obj_sql("update doc_documentoComentario set active = 0 where id = @id", "@id", l_int_aviso)
            End Try
        End Sub

        <Fact>
        Public Sub CalcularFecha_SumaElTiempoDeRespuestaDeLaPrioridad()
            Dim l_int_prioridad As Integer = f_int_insertar("insert into doc_prioridadDocumento(eid, uid, active, fechaCreacion, id_usuario_creo, prioridadDocumento, tiempoRespuesta)" &
                                                            " values ('01', '', 1, now(), 1, 'prueba', 5)")
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Assert.Equal("{""d"":""15/12/2026-13:00""}", f_str_metodoPagina(l_obj, PAGINA & "/s_calcularfecha", "{""p_str_fechaEst"":""15/12/2026 08:00-" & l_int_prioridad & "-0""}"))
            End Using
        End Sub

        <Fact>
        Public Sub CalcularFecha_ElContratoDelEquipoMandaSobreLaPrioridad()
            Dim l_int_prioridad As Integer = f_int_insertar("insert into doc_prioridadDocumento(eid, uid, active, fechaCreacion, id_usuario_creo, prioridadDocumento, tiempoRespuesta)" &
                                                            " values ('01', '', 1, now(), 1, 'prueba', 5)")
            Dim l_int_equipo As Integer = f_int_insertar("insert into equ_equipo(eid, uid, active, fechaCreacion, id_usuario_creo) values ('01', '', 1, now(), 1)")
            Dim l_int_contrato As Integer = f_int_insertar("insert into cnt_contrato(eid, uid, active, fechaCreacion, id_usuario_creo) values ('01', '', 1, now(), 1)")
            f_int_insertar("insert into cnt_contratoEquipo(eid, uid, active, fechaCreacion, id_usuario_creo, id_contrato, id_equipo) values ('01', '', 1, now(), 1, @c, @e)", "@c", l_int_contrato, "@e", l_int_equipo)
            f_int_insertar("insert into cnt_tiempoRespuesta(eid, uid, active, fechaCreacion, id_usuario_creo, id_contrato, id_prioridadDocumento, tiempoLimite) values ('01', '', 1, now(), 1, @c, @p, 2)",
                           "@c", l_int_contrato, "@p", l_int_prioridad)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Assert.Equal("{""d"":""15/12/2026-10:00""}", f_str_metodoPagina(l_obj, PAGINA & "/s_calcularfecha", "{""p_str_fechaEst"":""15/12/2026 08:00-" & l_int_prioridad & "-" & l_int_equipo & """}"))
            End Using
        End Sub

        <Fact>
        Public Sub CargarSolicitante_DevuelveElCreadorSoloSiElSubtipoLoPide()
            Dim l_int_conSolicitante As Integer = f_int_subtipo(1, True)
            Dim l_int_sinSolicitante As Integer = f_int_subtipo(1, False)
            Dim l_int_doc As Integer = f_int_documento(1, l_int_conSolicitante)
            Using l_obj As ClienteSitio = f_obj_clienteAdmin()
                Assert.Equal("{""d"":""Administrador|Administrador|admin@localhost""}", f_str_metodoPagina(l_obj, PAGINA & "/s_cargarSolicitante",
                    "{""p_int_idDocumento"":" & l_int_doc & ",""p_int_subtipoDocumento"":" & l_int_conSolicitante & ",""p_int_idUsuario"":1,""p_str_eid"":""01""}"))
                Assert.Equal("{""d"":""||""}", f_str_metodoPagina(l_obj, PAGINA & "/s_cargarSolicitante",
                    "{""p_int_idDocumento"":" & l_int_doc & ",""p_int_subtipoDocumento"":" & l_int_sinSolicitante & ",""p_int_idUsuario"":1,""p_str_eid"":""01""}"))
            End Using
        End Sub

    End Class

End Namespace
