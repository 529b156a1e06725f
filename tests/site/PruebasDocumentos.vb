Imports System.Data.Common
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Xunit

Namespace sitio_pruebas.documentos

    ''' <summary>
    ''' Ayudas de las pruebas de documentos: subtipos y estados propios de cada prueba, envío de formularios como un
    ''' navegador (campos ocultos y de texto con su valor) y creación de un documento con Nuevo y Guardar.
    ''' </summary>
    Friend Module ModDocumentos

        Friend Const BARRA As String = "ctl00$cph_barraHerramientas$"

        ''' <summary>Estados y subtipos creados por la prueba en curso (se inactivan al terminarla).</summary>
        Friend ReadOnly a_lst_estados As New List(Of Integer)
        Friend ReadOnly a_lst_subtipos As New List(Of Integer)

        ''' <summary>Consulta escalar con parámetros (@nombre, valor, ...) sobre la base samm2008.</summary>
        Friend Function f_obj_consultar(ByVal p_str_sql As String, ByVal ParamArray p_objV_pares() As Object) As Object
            Dim l_obj_bd As Database = DatabaseFactory.CreateDatabase("samm2008")
            Dim l_obj_comando As DbCommand = l_obj_bd.GetSqlStringCommand(p_str_sql)
            For l_int_i As Integer = 0 To p_objV_pares.Length - 1 Step 2
                Dim l_obj_parametro As DbParameter = l_obj_comando.CreateParameter()
                l_obj_parametro.ParameterName = CStr(p_objV_pares(l_int_i))
                l_obj_parametro.Value = p_objV_pares(l_int_i + 1)
                l_obj_comando.Parameters.Add(l_obj_parametro)
            Next
            Return l_obj_bd.ExecuteScalar(l_obj_comando)
        End Function

        Friend Function f_int_consultar(ByVal p_str_sql As String, ByVal ParamArray p_objV_pares() As Object) As Integer
            Dim l_obj As Object = f_obj_consultar(p_str_sql, p_objV_pares)
            Return If(l_obj Is Nothing OrElse IsDBNull(l_obj), 0, CInt(l_obj))
        End Function

        Friend Function f_str_unico() As String
            Return Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        End Function

        ''' <summary>Estado nuevo del tipo de documento (código único); devuelve su id.</summary>
        Friend Function f_int_estado(ByVal p_int_tipo As Integer, ByVal p_int_orden As Integer, ByVal p_bol_edita As Boolean) As Integer
            Dim l_str_codigo As String = "E" & f_str_unico()
            f_obj_consultar("insert into doc_estadoTipoDocumento (eid, active, id_tipoDocumento, estadoTipoDocumento_codigo, estadoTipoDocumento, orden, editaDocumento, color) values ('01', 1, @t, @c, @c, @o, @e, '00AA00')",
                            "@t", p_int_tipo, "@c", l_str_codigo, "@o", p_int_orden, "@e", p_bol_edita)
            Dim l_int_estado As Integer = f_int_consultar("select id from doc_estadoTipoDocumento where estadoTipoDocumento_codigo = @c", "@c", l_str_codigo)
            a_lst_estados.Add(l_int_estado)
            Return l_int_estado
        End Function

        ''' <summary>Subtipo nuevo del tipo (código y prefijo únicos) con los estados dados asignados; devuelve su id.</summary>
        Friend Function f_int_subtipo(ByVal p_int_tipo As Integer, ByVal p_int_consecutivo As Integer, ByVal ParamArray p_intV_estados() As Integer) As Integer
            Dim l_str_codigo As String = "S" & f_str_unico()
            f_obj_consultar("insert into doc_subtipoDocumento (eid, active, id_tipoDocumento, subtipoDocumento, subtipoDocumento_codigo, prefijo, consecutivo) values ('01', 1, @t, @c, @c, @c, @n)",
                            "@t", p_int_tipo, "@c", l_str_codigo, "@n", p_int_consecutivo)
            Dim l_int_subtipo As Integer = f_int_consultar("select id from doc_subtipoDocumento where subtipoDocumento_codigo = @c", "@c", l_str_codigo)
            ' como la ventana de estados del subtipo: una transición de cada estado a cada otro (uno solo, sin destino)
            For Each l_int_estado As Integer In p_intV_estados
                For Each l_int_destino As Integer In If(p_intV_estados.Length = 1, {0}, p_intV_estados.Where(Function(x) x <> l_int_estado).ToArray())
                    f_obj_consultar("insert into doc_estadoTipoDocumento_subtipoDocumento (eid, active, id_estadoTipoDocumento, id_estadotipodocumento_destino, id_subtipoDocumento) values ('01', 1, @e, @d, @s)", "@e", l_int_estado, "@d", l_int_destino, "@s", l_int_subtipo)
                Next
            Next
            a_lst_subtipos.Add(l_int_subtipo)
            Return l_int_subtipo
        End Function

        ''' <summary>
        ''' Envía el formulario como un navegador: campos ocultos y de texto con su valor, más los indicados. El cuerpo se
        ''' codifica aquí (el FormUrlEncodedContent de Mono no admite campos tan largos como el ViewState de estas pantallas).
        ''' </summary>
        Friend Function f_str_enviar(ByVal p_obj_cliente As ClienteSitio, ByVal p_str_ruta As String, ByVal p_str_html As String, ByVal p_dic_campos As Dictionary(Of String, String)) As String
            Dim l_dic As New Dictionary(Of String, String)
            For Each l_obj_m As Match In Regex.Matches(p_str_html, "<input[^>]*type=""(hidden|text)""[^>]*>", RegexOptions.IgnoreCase)
                Dim l_obj_nombre As Match = Regex.Match(l_obj_m.Value, "\bname=""([^""]*)""")
                Dim l_obj_valor As Match = Regex.Match(l_obj_m.Value, "\bvalue=""([^""]*)""")
                If l_obj_nombre.Success Then l_dic(l_obj_nombre.Groups(1).Value) = If(l_obj_valor.Success, WebUtility.HtmlDecode(l_obj_valor.Groups(1).Value), "")
            Next
            For Each l_par In p_dic_campos
                l_dic(l_par.Key) = l_par.Value
            Next
            Dim l_sbd_cuerpo As New System.Text.StringBuilder()
            For Each l_par In l_dic
                If l_sbd_cuerpo.Length > 0 Then l_sbd_cuerpo.Append("&")
                l_sbd_cuerpo.Append(WebUtility.UrlEncode(l_par.Key)).Append("=").Append(WebUtility.UrlEncode(l_par.Value))
            Next
            Dim l_obj_manejador As New HttpClientHandler()
            l_obj_manejador.CookieContainer = p_obj_cliente.a_obj_cookies
            Using l_obj_http As New HttpClient(l_obj_manejador)
                l_obj_http.Timeout = TimeSpan.FromMinutes(3)
                l_obj_http.DefaultRequestHeaders.TryAddWithoutValidation("User-Agent", "Mozilla/5.0 (X11; Linux x86_64) pruebas-sitio")
                Dim l_obj_respuesta As HttpResponseMessage = l_obj_http.PostAsync(ClienteSitio.SITIO & p_str_ruta, New StringContent(l_sbd_cuerpo.ToString(), System.Text.Encoding.UTF8, "application/x-www-form-urlencoded")).Result
                p_obj_cliente.a_int_estado = CInt(l_obj_respuesta.StatusCode)
                p_obj_cliente.a_str_urlFinal = l_obj_respuesta.RequestMessage.RequestUri.AbsoluteUri
                Return l_obj_respuesta.Content.ReadAsStringAsync().Result
            End Using
        End Function

        Friend Function f_dic_boton(ByVal p_str_nombre As String) As Dictionary(Of String, String)
            Return New Dictionary(Of String, String) From {{p_str_nombre & ".x", "5"}, {p_str_nombre & ".y", "5"}}
        End Function

        ''' <summary>Texto de la etiqueta de servidor cuyo id termina en p_str_id ("" si no está).</summary>
        Friend Function f_str_etiqueta(ByVal p_str_html As String, ByVal p_str_id As String) As String
            Dim l_obj_m As Match = Regex.Match(p_str_html, "id=""[^""]*_" & p_str_id & """[^>]*>([^<]*)<")
            Return If(l_obj_m.Success, WebUtility.HtmlDecode(l_obj_m.Groups(1).Value), "")
        End Function

        ''' <summary>Valor del campo de texto p_str_campo del formulario de p_str_pagina ("" si no tiene).</summary>
        Friend Function f_str_valorCampo(ByVal p_str_html As String, ByVal p_str_pagina As String, ByVal p_str_campo As String) As String
            Dim l_str_nombre As String = "ctl00$cph_general$" & p_str_pagina & "$" & p_str_campo
            For Each l_obj_m As Match In Regex.Matches(p_str_html, "<input[^>]*>", RegexOptions.IgnoreCase)
                If l_obj_m.Value.Contains("name=""" & l_str_nombre & """") Then
                    Dim l_obj_valor As Match = Regex.Match(l_obj_m.Value, "\bvalue=""([^""]*)""")
                    Return If(l_obj_valor.Success, WebUtility.HtmlDecode(l_obj_valor.Groups(1).Value), "")
                End If
            Next
            Return ""
        End Function

        ''' <summary>
        ''' Abre la pantalla del documento, pulsa Nuevo y luego Guardar del formulario con el subtipo y los campos dados
        ''' (nombres relativos al formulario). Devuelve la página después de guardar.
        ''' </summary>
        Friend Function f_str_crearDocumento(ByVal p_obj_cliente As ClienteSitio, ByVal p_str_pagina As String, ByVal p_int_subtipo As Integer, ByVal p_dic_campos As Dictionary(Of String, String)) As String
            Dim l_str_ruta As String = "/forms/doc/" & p_str_pagina & ".aspx"
            Dim l_str_form As String = "ctl00$cph_general$" & p_str_pagina & "$"
            Dim l_str_html As String = p_obj_cliente.f_str_get(l_str_ruta)
            Assert.Equal(l_str_ruta, p_obj_cliente.f_str_rutaFinal())
            l_str_html = f_str_enviar(p_obj_cliente, l_str_ruta, l_str_html, f_dic_boton(BARRA & "imbNuevo"))
            Assert.Contains(l_str_form & "imbGuardar", l_str_html)

            Dim l_dic As Dictionary(Of String, String) = f_dic_boton(l_str_form & "imbGuardar")
            l_dic(l_str_form & "bus_subtipoDocumento$hdi_drpselect") = CStr(p_int_subtipo)
            For Each l_par In p_dic_campos
                l_dic(l_str_form & l_par.Key) = l_par.Value
            Next
            l_str_html = f_str_enviar(p_obj_cliente, l_str_ruta, l_str_html, l_dic)
            Assert.Equal(l_str_ruta, p_obj_cliente.f_str_rutaFinal())
            Return l_str_html
        End Function

        ''' <summary>
        ''' Parámetro general (gen_config) que la pantalla lee sin comprobar que exista: se crea con el valor dado si falta
        ''' (la semilla aún no lo trae).
        ''' </summary>
        Friend Sub s_configuracion(ByVal p_str_modulo As String, ByVal p_str_config As String, ByVal p_str_valor As String)
            f_obj_consultar("insert into gen_config (eid, uid, active, fechaCreacion, id_usuario_creo, config, modulo, valor, config_codigo) select '01', '', 1, now(), 1, @c, @m, @v, @c from dual" &
                            " where not exists (select 1 from gen_config where modulo = @m and config = @c)", "@m", p_str_modulo, "@c", p_str_config, "@v", p_str_valor)
        End Sub

        ''' <summary>
        ''' Artículos con existencias en una bodega, de un subtipo nuevo del tipo de catálogo dado; subtipo, bodega y artículos
        ''' se llaman p_str_nombre (los artículos más su existencia). Devuelve los ids de los artículos.
        ''' </summary>
        Friend Function f_lst_articulos(ByVal p_str_nombre As String, ByVal p_int_tipoCatalogo As Integer, ByVal ParamArray p_intV_existencias() As Integer) As List(Of Integer)
            f_obj_consultar("insert into cat_subtipoCatalogo (eid, uid, active, subtipoCatalogo, id_tipoCatalogo) values ('01', '', 1, @n, @t)", "@n", p_str_nombre, "@t", p_int_tipoCatalogo)
            f_obj_consultar("insert into gen_bodega (eid, uid, active, bodega, salidasEnRojo) values ('01', '', 1, @n, 0)", "@n", p_str_nombre)
            Dim l_lst_catalogos As New List(Of Integer)
            For Each l_int_existencia As Integer In p_intV_existencias
                f_obj_consultar("insert into cat_catalogo (eid, uid, active, catalogo, id_tipoCatalogo, id_subTipoCatalogo) select '01', '', 1, @c, id_tipoCatalogo, id from cat_subtipoCatalogo where subtipoCatalogo = @n",
                                "@c", p_str_nombre & l_int_existencia, "@n", p_str_nombre)
                l_lst_catalogos.Add(f_int_consultar("select id from cat_catalogo where catalogo = @c", "@c", p_str_nombre & l_int_existencia))
                f_obj_consultar("insert into cat_catalogo_bodega (eid, uid, active, id_catalogo, id_bodega, existencia) select '01', '', 1, @c, id, @e from gen_bodega where bodega = @n",
                                "@c", l_lst_catalogos.Last(), "@e", l_int_existencia, "@n", p_str_nombre)
            Next
            Return l_lst_catalogos
        End Function

        ''' <summary>
        ''' Búsqueda múltiple (p_str_buscador: nombre del control terminado en $): se abre, se filtra por el texto, se marcan las
        ''' filas de los ids dados y se acepta. Devuelve la página después de aceptar. Una búsqueda que da un solo registro ya lo
        ''' selecciona y lo avisa por sí misma, y cierra la ventana (cerrarPopUnResultado): entonces no se marca ni se acepta otra vez.
        ''' </summary>
        Friend Function f_str_buscarYMarcar(ByVal p_obj_cliente As ClienteSitio, ByVal p_str_ruta As String, ByVal p_str_html As String, ByVal p_str_buscador As String, ByVal p_str_texto As String, ByVal p_lst_ids As List(Of Integer)) As String
            Dim l_str_html As String = f_str_enviar(p_obj_cliente, p_str_ruta, p_str_html, f_dic_boton(p_str_buscador & "bti_busqueda"))
            Dim l_dic As Dictionary(Of String, String) = f_dic_boton(p_str_buscador & "imb_buscar")
            l_dic(p_str_buscador & "grd_buscar$ctl02$txt_buscar") = p_str_texto
            If Not l_str_html.Contains("cerrarPopUnResultado") Then l_str_html = f_str_enviar(p_obj_cliente, p_str_ruta, l_str_html, l_dic)
            If l_str_html.Contains("cerrarPopUnResultado") Then
                Assert.Single(p_lst_ids)
                Return l_str_html
            End If
            l_dic = f_dic_boton(p_str_buscador & "imb_aceptar")
            For Each l_obj_fila As Match In Regex.Matches(l_str_html, Regex.Escape(p_str_buscador.Replace("$", "_")) & "grd_busquedaMultiple_(ctl\d+)_lbl_id"">(\d+)<")
                If p_lst_ids.Contains(CInt(l_obj_fila.Groups(2).Value)) Then l_dic(p_str_buscador & "grd_busquedaMultiple$" & l_obj_fila.Groups(1).Value & "$chb_seleccionar") = "on"
            Next
            Assert.Equal(2 + p_lst_ids.Count, l_dic.Count)
            Return f_str_enviar(p_obj_cliente, p_str_ruta, l_str_html, l_dic)
        End Function

        ''' <summary>Id del último documento del subtipo (0 si no hay).</summary>
        Friend Function f_int_documento(ByVal p_int_subtipo As Integer) As Integer
            Return f_int_consultar("select max(id) from doc_documento where id_subtipoDocumento = @s", "@s", p_int_subtipo)
        End Function

    End Module

    ''' <summary>
    ''' Pantallas de documentos (forms/doc/doc_documento_*.aspx, base FormularioDocumento) en el sitio en marcha:
    ''' crear un documento con Nuevo y Guardar de su formulario, numeración y estado inicial del subtipo, bloqueo por estado.
    ''' </summary>
    Public Class PruebasDocumentos
        Implements IDisposable

        Private Const SOLICITUD As Integer = 1
        Private Const OT As Integer = 2
        Private Const REQUISICION As Integer = 3
        Private Const COTIZACION As Integer = 4
        Private Const ENTRADA As Integer = 5
        Private Const SALIDA As Integer = 6
        Private Const ORDEN_COMPRA As Integer = 7
        Private Const TRASLADO As Integer = 8
        Private Const ALQUILER As Integer = 9
        Private Const GASTO As Integer = 11

        ''' <summary>
        ''' La pantalla de ítems aún no abre un documento: lee de view_doc_itemDocumento columnas que el esquema no trae, guarda en
        ''' el ViewState registros de la capa de datos que no son serializables, una línea nueva queda con id_opcion y orden nulos
        ''' (la grilla los convierte a entero) y sus permisos de ítems salen del id_tipoDocumento del documento, que las pantallas
        ''' dejan en 0. Con esas correcciones aplicadas a mano la prueba pasa.
        ''' </summary>

        ''' <summary>
        ''' Los buscadores de documento padre, sucursal, equipo y zona de estos formularios ordenan por la columna padre y no
        ''' admiten un padre NULL (busquedaAvanzada.f_dtt_esRecursivo); la capa de datos escribe 0. Las filas que otras pruebas
        ''' insertan por SQL lo dejan NULL: se igualan a 0, como las escribe el programa. Igual los textos que los buscadores
        ''' de subtipo y de documento padre muestran (una pantalla con un solo documento lo abre): se igualan a "".
        ''' </summary>
        Public Sub New()
            f_obj_consultar("update doc_documento set id_documento = 0 where id_documento is null")
            f_obj_consultar("update doc_documento set documento = coalesce(documento, ''), documento_codigo = coalesce(documento_codigo, ''), prefijo = coalesce(prefijo, '') where documento is null or documento_codigo is null or prefijo is null")
            f_obj_consultar("update ter_sucursal set id_sucursal = 0 where id_sucursal is null")
            f_obj_consultar("update equ_equipo set id_equipo = 0 where id_equipo is null")
            f_obj_consultar("update gen_zona set id_zona = 0 where id_zona is null")
            f_obj_consultar("update doc_subtipoDocumento set subtipoDocumento_codigo = '' where subtipoDocumento_codigo is null")
            ' foto del registro (solicitud, cotización, entrada) y bloqueo de campos de la OT con contrato
            s_configuracion("general", "tomaFotoEnBD", "0")
            s_configuracion("con", "bloquearCamposOrdenServicio", "0")
        End Sub

        ''' <summary>Inactiva los estados y subtipos de la prueba: sus tipos son los reales y otras pruebas los consultan.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            For Each l_int_estado As Integer In a_lst_estados
                f_obj_consultar("update doc_estadoTipoDocumento set active = 0 where id = @e", "@e", l_int_estado)
            Next
            For Each l_int_subtipo As Integer In a_lst_subtipos
                f_obj_consultar("update doc_subtipoDocumento set active = 0 where id = @s", "@s", l_int_subtipo)
            Next
            a_lst_estados.Clear()
            a_lst_subtipos.Clear()
        End Sub

        ''' <summary>Comprueba la fila de doc_documento creada: prefijo del subtipo (si se pide), número, estado inicial.</summary>
        Private Shared Sub s_verificarDocumento(ByVal p_int_documento As Integer, ByVal p_int_subtipo As Integer, ByVal p_int_numero As Integer, ByVal p_int_estado As Integer, Optional ByVal p_bol_prefijo As Boolean = True)
            Assert.True(p_int_documento > 0, "no se creó el documento")
            If p_bol_prefijo Then Assert.Equal(CStr(f_obj_consultar("select prefijo from doc_subtipoDocumento where id = @s", "@s", p_int_subtipo)),
                         CStr(f_obj_consultar("select prefijo from doc_documento where id = @d", "@d", p_int_documento)))
            Assert.Equal(p_int_numero, f_int_consultar("select documento_numero from doc_documento where id = @d", "@d", p_int_documento))
            Assert.Equal(p_int_estado, f_int_consultar("select id_estadoTipoDocumento from doc_documento where id = @d", "@d", p_int_documento))
        End Sub

        <Fact>
        Public Sub Solicitud_NuevoYGuardar_CreaLaSolicitudNumeradaEnSuEstadoInicial()
            Dim l_int_estado As Integer = f_int_estado(SOLICITUD, 1, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(SOLICITUD, 0, l_int_estado)
            Dim l_str_solicitante As String = "Solicitante " & f_str_unico()
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = f_str_crearDocumento(l_obj, "doc_documento_solicitud", l_int_subtipo, New Dictionary(Of String, String) From {{"txt_solicitante", l_str_solicitante}})

                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                s_verificarDocumento(l_int_doc, l_int_subtipo, 1, l_int_estado)
                Assert.Equal("1", f_str_valorCampo(l_str_html, "doc_documento_solicitud", "txt_documento_numero"))
                Assert.Equal(l_str_solicitante, CStr(f_obj_consultar("select solicitante from `doc_documento.solicitud` where id = @d", "@d", l_int_doc)))
                ' la barra del color del estado lleva dentro la imagen que le da su alto
                Assert.Matches("background-color:#[0-9A-Fa-f]+'><img ", l_str_html)
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), f_str_etiqueta(l_str_html, "lbl_estadoFormulario"))
            End Using
        End Sub

        ''' <summary>
        ''' La OT nueva con elementos pendientes abre la ventana de pendientes, que lista los recordatorios de los documentos del
        ''' cliente (la casilla del título los marca todos: s_checkTodoEquipo); marcar uno y descartarlos al guardar lo deja sin recordar. (El pendiente se crea por SQL con el id que tendrá la OT.)
        ''' </summary>
        <Fact>
        Public Sub OT_NuevaConPendientes_ListaLosRecordatoriosDelClienteYLosDescarta()
            Dim l_int_subtipo As Integer = f_int_subtipo(OT, 0, f_int_estado(OT, 1, True))
            Dim l_str_cliente As String = "Cliente " & f_str_unico()
            f_obj_consultar("insert into ter_tercero (eid, active, tercero, esCliente) values ('01', 1, @t, 1)", "@t", l_str_cliente)
            Dim l_int_cliente As Integer = f_int_consultar("select id from ter_tercero where tercero = @t", "@t", l_str_cliente)
            f_obj_consultar("insert into ter_sucursal (eid, active, sucursal, id_tercero, id_sucursal) values ('01', 1, @s, @t, 0)", "@s", l_str_cliente, "@t", l_int_cliente)
            Dim l_int_sucursal As Integer = f_int_consultar("select id from ter_sucursal where sucursal = @s", "@s", l_str_cliente)
            Dim l_str_texto As String = "recordatorio " & f_str_unico()
            f_obj_consultar("insert into doc_documento (eid, active, id_tipoDocumento, id_subtipoDocumento, id_tercero_cliente, documento, prefijo, documento_numero) values ('01', 1, 2, @s, @t, '', 'RC', 1)", "@s", l_int_subtipo, "@t", l_int_cliente)
            f_obj_consultar("insert into doc_documentoComentario (eid, active, id_documento, id_usuario, recordar, comentario) select '01', 1, max(id), 1, 1, @c from doc_documento", "@c", l_str_texto)
            f_obj_consultar("insert into doc_pendienteDocumento (eid, active, cantidad, id_catalogo, id_documento, id_reporteTecnico, id_tipoDocumento, olvidar)" &
                            " select '01', 1, 1, 0, auto_increment, 0, 2, 0 from information_schema.tables where table_schema = database() and table_name = 'doc_documento'")
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = f_str_crearDocumento(l_obj, "doc_documento_ot", l_int_subtipo, New Dictionary(Of String, String) From {{"bus_tercero_cliente$hdi_drpselect", CStr(l_int_cliente)}, {"bus_sucursal$hdi_drpselect", CStr(l_int_sucursal)}})
                Assert.Contains(l_str_texto, l_str_html)
                Assert.Contains("function s_checkTodoEquipo(", l_obj.f_str_scriptsPagina(l_str_html))
                Dim l_str_pop As String = Regex.Match(l_str_html, "name=""([^""]*pop_pendientes\.ascx\$)imbGuardar""").Groups(1).Value
                Dim l_dic As Dictionary(Of String, String) = f_dic_boton(l_str_pop & "imbGuardar")
                l_dic(Regex.Match(l_str_html, "name=""([^""]*grvComentarios\$ctl02\$chb_seleccionar)""").Groups(1).Value) = "on"
                l_dic(l_str_pop & "chkDescartarComentarios") = "on"
                f_str_enviar(l_obj, "/forms/doc/doc_documento_ot.aspx", l_str_html, l_dic)
            End Using
            Assert.Equal(0, f_int_consultar("select recordar from doc_documentoComentario where comentario = @c", "@c", l_str_texto))
        End Sub

        <Fact>
        Public Sub OT_NuevoYGuardar_CreaLaOTDelClienteNumeradaEnSuEstadoInicial()
            Dim l_int_estado As Integer = f_int_estado(OT, 1, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(OT, 0, l_int_estado)
            Dim l_str_cliente As String = "Cliente " & f_str_unico()
            f_obj_consultar("insert into ter_tercero (eid, active, tercero, esCliente) values ('01', 1, @t, 1)", "@t", l_str_cliente)
            Dim l_int_cliente As Integer = f_int_consultar("select id from ter_tercero where tercero = @t", "@t", l_str_cliente)
            ' la sucursal lleva el id del usuario que entra: la pantalla la lee con el constructor de un argumento
            Dim l_int_sucursal As Integer = f_int_consultar("select id from seg_usuario where usuario = 'admin'")
            f_obj_consultar("insert into ter_sucursal (id, eid, active, sucursal, id_tercero, id_sucursal) values (@i, '01', 1, @s, @t, 0)" &
                            " on duplicate key update active = 1, sucursal = @s, id_tercero = @t, id_sucursal = 0", "@i", l_int_sucursal, "@s", l_str_cliente, "@t", l_int_cliente)
            Dim l_str_contacto As String = "Contacto " & f_str_unico()
            Const FORM As String = "ctl00$cph_general$doc_documento_ot$"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_ruta As String = "/forms/doc/doc_documento_ot.aspx"
                Dim l_str_html As String = f_str_enviar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), f_dic_boton(BARRA & "imbNuevo"))
                ' como una persona: elige el cliente y luego la sucursal en sus listas (cada una envía el formulario)
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{FORM & "bus_subtipoDocumento$hdi_drpselect", CStr(l_int_subtipo)},
                    {"__EVENTTARGET", FORM & "bus_tercero_cliente$drpListado"}, {"__EVENTARGUMENT", ""}, {FORM & "bus_tercero_cliente$drpListado", CStr(l_int_cliente)}})
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{FORM & "bus_subtipoDocumento$hdi_drpselect", CStr(l_int_subtipo)},
                    {"__EVENTTARGET", FORM & "bus_sucursal$drpListado"}, {"__EVENTARGUMENT", ""}, {FORM & "bus_sucursal$drpListado", CStr(l_int_sucursal)}})
                Dim l_dic As Dictionary(Of String, String) = f_dic_boton(FORM & "imbGuardar")
                l_dic(FORM & "bus_subtipoDocumento$hdi_drpselect") = CStr(l_int_subtipo)
                l_dic(FORM & "txt_contacto") = l_str_contacto
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, l_dic)

                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                s_verificarDocumento(l_int_doc, l_int_subtipo, 1, l_int_estado)
                Assert.Equal(l_int_cliente, f_int_consultar("select id_tercero_cliente from doc_documento where id = @d", "@d", l_int_doc))
                Assert.Equal(l_int_sucursal, f_int_consultar("select id_sucursal from `doc_documento.ot` where id = @d", "@d", l_int_doc))
                Assert.Equal(l_str_contacto, CStr(f_obj_consultar("select contacto from `doc_documento.ot` where id = @d", "@d", l_int_doc)))
                Assert.Equal("1", f_str_valorCampo(l_str_html, "doc_documento_ot", "txt_documento_numero"))
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), f_str_etiqueta(l_str_html, "lbl_estadoFormulario"))
            End Using
        End Sub

        ''' <summary>La ventana de OT nueva (formNuevo.aspx): elegir el subtipo pone su prefijo, y la OT del cliente se guarda con él.</summary>
        <Fact>
        Public Sub OT_VentanaNueva_ElegirSubtipoPoneSuPrefijoYGuarda()
            Dim l_int_estado As Integer = f_int_estado(OT, 1, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(OT, 0, l_int_estado)
            Dim l_str_cliente As String = "Cliente " & f_str_unico()
            f_obj_consultar("insert into ter_tercero (eid, active, tercero, esCliente) values ('01', 1, @t, 1)", "@t", l_str_cliente)
            Dim l_int_cliente As Integer = f_int_consultar("select id from ter_tercero where tercero = @t", "@t", l_str_cliente)
            ' la sucursal lleva el id del usuario que entra, como en OT_NuevoYGuardar
            Dim l_int_sucursal As Integer = f_int_consultar("select id from seg_usuario where usuario = 'admin'")
            f_obj_consultar("insert into ter_sucursal (id, eid, active, sucursal, id_tercero, id_sucursal) values (@i, '01', 1, @s, @t, 0)" &
                            " on duplicate key update active = 1, sucursal = @s, id_tercero = @t, id_sucursal = 0", "@i", l_int_sucursal, "@s", l_str_cliente, "@t", l_int_cliente)
            Const FORM As String = "ctl00$cph_general$doc_documento_ot$"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_ruta As String = "/formNuevo.aspx?nc=doc_documento_ot"
                Dim l_dic As New Dictionary(Of String, String)
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                ' como una persona: subtipo, cliente y sucursal en sus listas (cada una envía el formulario)
                For Each l_par As String() In {New String() {"bus_subtipoDocumento", CStr(l_int_subtipo)}, New String() {"bus_tercero_cliente", CStr(l_int_cliente)}, New String() {"bus_sucursal", CStr(l_int_sucursal)}}
                    l_dic(FORM & l_par(0) & "$drpListado") = l_par(1)
                    l_dic("__EVENTTARGET") = FORM & l_par(0) & "$drpListado" : l_dic("__EVENTARGUMENT") = ""
                    l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, l_dic)
                    Assert.Equal(200, l_obj.a_int_estado)
                    If l_par(0) = "bus_subtipoDocumento" Then Assert.Equal(CStr(f_obj_consultar("select prefijo from doc_subtipoDocumento where id = @s", "@s", l_int_subtipo)), f_str_valorCampo(l_str_html, "doc_documento_ot", "txt_prefijo"))
                Next
                l_dic.Remove("__EVENTTARGET")
                For Each l_par In f_dic_boton(FORM & "imbGuardar")
                    l_dic(l_par.Key) = l_par.Value
                Next
                l_dic(FORM & "txt_documento_ot") = "Falla del compresor" : l_dic(FORM & "txt_contacto") = "Ana Ruiz" : l_dic(FORM & "txt_telefono") = "3001234567"
                ' el validador de "en taller" va con su lista, en la fila de taxonomía que el código oculta: no marca el guardar
                Assert.False(sitio_pruebas.maestros.PruebasConfiguracion.f_bol_marcaVisible(f_str_enviar(l_obj, l_str_ruta, l_str_html, l_dic), "rfv_enTaller"))
            End Using
            s_verificarDocumento(f_int_documento(l_int_subtipo), l_int_subtipo, 1, l_int_estado)
        End Sub

        ''' <summary>La ventana de OT nueva: un cliente sin nombre de contacto toma el de su contacto, que no tiene fax ni cargo.</summary>
        <Fact>
        Public Sub OT_VentanaNueva_ClienteSinContacto_TomaElDeSuContactoSinFax()
            Dim l_str_cliente As String = "Cliente " & f_str_unico()
            f_obj_consultar("insert into ter_tercero (eid, active, tercero, esCliente, contacto) values ('01', 1, @t, 1, '')", "@t", l_str_cliente)
            Dim l_int_cliente As Integer = f_int_consultar("select id from ter_tercero where tercero = @t", "@t", l_str_cliente)
            f_obj_consultar("insert into ter_contacto (eid, active, contacto, id_usuario, id_tercero, telefono) values ('01', 1, 'Ana Ruiz', 0, @t, '3001234567')", "@t", l_int_cliente)
            Const FORM As String = "ctl00$cph_general$doc_documento_ot$"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_ruta As String = "/formNuevo.aspx?nc=doc_documento_ot"
                Dim l_str_html As String = f_str_enviar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", FORM & "bus_tercero_cliente$drpListado"}, {"__EVENTARGUMENT", ""}, {FORM & "bus_tercero_cliente$drpListado", CStr(l_int_cliente)}})
                Assert.Equal(200, l_obj.a_int_estado)
                Assert.Equal("Ana Ruiz", f_str_valorCampo(l_str_html, "doc_documento_ot", "txt_contacto"))
            End Using
        End Sub

        ''' <summary>
        ''' El nombre de una estrategia de prioridad con apóstrofo va escapado en el arreglo estrategia del script de la
        ''' OT (sin escapar corta la cadena y el bloque de scripts de arranque no corre).
        ''' </summary>
        <Fact>
        Public Sub OT_EstrategiaConApostrofo_VaEscapadaEnElScript()
            Dim l_str_estrategia As String = "Cliente d'Oro " & f_str_unico()
            f_obj_consultar("insert into doc_estrategiaPrioridad (eid, uid, active, estrategiaprioridad, estrategiaprioridad_codigo) values ('01', '', 1, @e, @e)", "@e", l_str_estrategia)
            f_obj_consultar("insert into doc_prioridadDocumento (eid, uid, active, prioridadDocumento_codigo, prioridadDocumento, tiempoRespuesta, id_tipoDocumento, id_estrategiaPrioridad, orden)" &
                            " select '01', '', 1, @e, @e, 1, 2, id, 99 from doc_estrategiaPrioridad where estrategiaprioridad = @e", "@e", l_str_estrategia)
            Try
                Using l_obj As New ClienteSitio()
                    l_obj.f_str_crearTicket()
                    Dim l_str_html As String = l_obj.f_str_get("/forms/doc/doc_documento_ot.aspx")
                    Assert.Contains("|" & l_str_estrategia.Replace("'", "\u0027") & "'", l_str_html)
                End Using
            Finally
                f_obj_consultar("update doc_prioridadDocumento set active = 0 where prioridadDocumento = @e", "@e", l_str_estrategia)
            End Try
        End Sub

        <Fact>
        Public Sub Cotizacion_NuevoYGuardar_CreaLaCotizacionNumeradaEnSuEstadoInicial()
            Dim l_int_estado As Integer = f_int_estado(COTIZACION, 1, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(COTIZACION, 0, l_int_estado)
            Dim l_str_contacto As String = "Contacto " & f_str_unico()
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = f_str_crearDocumento(l_obj, "doc_documento_cotizacion", l_int_subtipo, New Dictionary(Of String, String) From {{"txt_contacto", l_str_contacto}})

                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                s_verificarDocumento(l_int_doc, l_int_subtipo, 1, l_int_estado)
                Assert.Equal("1", f_str_valorCampo(l_str_html, "doc_documento_cotizacion", "txt_documento_numero"))
                ' la validez (días, un entero) solo admite cifras: "15 días" hacía fallar el guardar al convertirla
                Assert.Contains("txt_validez"");if(!t||t.__ajxFiltro)return;t.__ajxFiltro=1;var tipo=2,", l_str_html)
                Assert.Equal(l_str_contacto, CStr(f_obj_consultar("select contacto from `doc_documento.cotizacion` where id = @d", "@d", l_int_doc)))
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), f_str_etiqueta(l_str_html, "lbl_estadoFormulario"))

                ' Nuevo desde la cotización guardada deja el número vacío: la siguiente recibe el 2
                Const RUTA As String = "/forms/doc/doc_documento_cotizacion.aspx", FORM As String = "ctl00$cph_general$doc_documento_cotizacion$"
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_boton(BARRA & "imbNuevo"))
                Assert.Equal("", f_str_valorCampo(l_str_html, "doc_documento_cotizacion", "txt_documento_numero"))
                Dim l_dic As Dictionary(Of String, String) = f_dic_boton(FORM & "imbGuardar")
                l_dic(FORM & "bus_subtipoDocumento$hdi_drpselect") = CStr(l_int_subtipo)
                f_str_enviar(l_obj, RUTA, l_str_html, l_dic)
                s_verificarDocumento(f_int_documento(l_int_subtipo), l_int_subtipo, 2, l_int_estado)
            End Using
        End Sub

        ' La cotización abre en búsqueda: su Guardar busca, y la búsqueda lee el código recursivo de la sucursal elegida (ninguna,
        ' id 0, o una sin código), que fallaba con NullReferenceException cuando la lista de sucursales tenía alguna.
        <Fact>
        Public Sub Cotizacion_GuardarAlAbrir_BuscaSinErrorConSucursalesSinCodigoRecursivo()
            Dim l_str_cliente As String = "Cliente " & f_str_unico()
            f_obj_consultar("insert into ter_tercero (eid, uid, active, tercero, esCliente, id_estadoTercero, id_zona) values ('01', '', 1, @t, 1, 1, 0)", "@t", l_str_cliente)
            f_obj_consultar("insert into ter_sucursal (eid, uid, active, sucursal, sucursal_codigo, id_tercero, id_sucursal, id_zona) select '01', '', 1, @t, @t, id, 0, 0 from ter_tercero where tercero = @t", "@t", l_str_cliente)
            Const RUTA As String = "/forms/doc/doc_documento_cotizacion.aspx"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), f_dic_boton("ctl00$cph_general$doc_documento_cotizacion$imbGuardar"))

                Assert.Equal(200, l_obj.a_int_estado)
                Assert.Equal(RUTA, l_obj.f_str_rutaFinal())
            End Using
        End Sub

        ' La ventana de cotización nueva: una tasa escrita que no es un número se cambia por la de la moneda al pulsar su botón.
        <Fact>
        Public Sub Cotizacion_VentanaNueva_TasaNoNumerica_TomaLaDeLaMoneda()
            Const RUTA As String = "/formNuevo.aspx?nc=doc_documento_cotizacion", FORM As String = "ctl00$cph_general$doc_documento_cotizacion$"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_dic As New Dictionary(Of String, String) From {{FORM & "bus_moneda$drpListado", "1"}, {FORM & "txt_cot_trm", "abc"}, {FORM & "bus_moneda_valor", ""}}
                Dim l_str_html As String = f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), l_dic)

                Assert.Equal(200, l_obj.a_int_estado)
                Assert.Equal(CDbl(f_obj_consultar("select cambio from gen_moneda where id = 1")).ToString(), f_str_valorCampo(l_str_html, "doc_documento_cotizacion", "txt_cot_trm"))
            End Using
        End Sub

        ' La búsqueda de órdenes de compra con un valor escrito con separadores de miles (999.999.999) no hace fallar la consulta.
        <Fact>
        Public Sub OrdenCompra_BuscarPorTotalConSeparadoresDeMiles_NoFalla()
            Const RUTA As String = "/forms/doc/doc_documento_ordenCompra.aspx"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), f_dic_boton(BARRA & "imbBuscar"))
                Dim l_dic As Dictionary(Of String, String) = f_dic_boton(BARRA & "imbBuscar")
                l_dic("ctl00$cph_general$doc_documento_ordenCompra$txt_total") = "999.999.999"
                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, l_dic)

                Assert.Equal(200, l_obj.a_int_estado)
                Assert.Equal(RUTA, l_obj.f_str_rutaFinal())
                Assert.NotEqual("", f_str_etiqueta(l_str_html, "lbl_NumeroRegistros_vistaVertical"))
            End Using
        End Sub

        ' Con un documento abierto, Buscar de la barra vacía el formulario: la búsqueda siguiente no filtra por los datos del abierto
        ' y encuentra el documento por su texto.
        <Theory>
        <InlineData("doc_documento_traslado", TRASLADO, "txt_documento_traslado")>
        <InlineData("doc_documento_ordenCompra", ORDEN_COMPRA, "txt_asunto$txt_texto")>
        Public Sub Buscar_ConUnDocumentoAbierto_VaciaElFormulario(ByVal p_str_pagina As String, ByVal p_int_tipo As Integer, ByVal p_str_campo As String)
            Dim l_int_subtipo As Integer = f_int_subtipo(p_int_tipo, 0, f_int_estado(p_int_tipo, 1, True))
            Dim l_str_texto As String = "Busca " & f_str_unico()
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = f_str_crearDocumento(l_obj, p_str_pagina, l_int_subtipo, New Dictionary(Of String, String) From {{p_str_campo, l_str_texto}})
                Assert.Equal(l_str_texto, f_str_valorCampo(l_str_html, p_str_pagina, p_str_campo))

                l_str_html = f_str_enviar(l_obj, "/forms/doc/" & p_str_pagina & ".aspx", l_str_html, f_dic_boton(BARRA & "imbBuscar"))

                Assert.Equal("", f_str_valorCampo(l_str_html, p_str_pagina, p_str_campo))
                ' y buscar por su texto lo encuentra (uno solo: la página lo abre)
                Dim l_dic As Dictionary(Of String, String) = f_dic_boton(BARRA & "imbBuscar")
                l_dic("ctl00$cph_general$" & p_str_pagina & "$" & p_str_campo) = l_str_texto
                Assert.Equal(l_str_texto, f_str_valorCampo(f_str_enviar(l_obj, "/forms/doc/" & p_str_pagina & ".aspx", l_str_html, l_dic), p_str_pagina, p_str_campo))
            End Using
        End Sub

        <Fact>
        Public Sub OrdenCompra_NuevoYGuardar_CreaLaOrdenNumeradaEnSuEstadoInicial()
            Dim l_int_estado As Integer = f_int_estado(ORDEN_COMPRA, 1, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(ORDEN_COMPRA, 0, l_int_estado)
            Dim l_str_asunto As String = "Compra " & f_str_unico()
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = f_str_crearDocumento(l_obj, "doc_documento_ordenCompra", l_int_subtipo, New Dictionary(Of String, String) From {{"txt_asunto$txt_texto", l_str_asunto}})

                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                s_verificarDocumento(l_int_doc, l_int_subtipo, 1, l_int_estado)
                Assert.Equal("1", f_str_valorCampo(l_str_html, "doc_documento_ordenCompra", "txt_documento_numero"))
                Assert.Equal(l_str_asunto, CStr(f_obj_consultar("select asunto from `doc_documento.ordenCompra` where id = @d", "@d", l_int_doc)))
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), f_str_etiqueta(l_str_html, "lbl_estadoFormulario"))
            End Using
        End Sub

        <Fact>
        Public Sub Entrada_NuevoYGuardar_CreaLaEntradaNumeradaEnSuEstadoInicial()
            Dim l_int_estado As Integer = f_int_estado(ENTRADA, 1, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(ENTRADA, 0, l_int_estado)
            Dim l_str_asunto As String = "Entrada " & f_str_unico()
            Dim l_str_proveedor As String = "Proveedor " & f_str_unico()
            f_obj_consultar("insert into ter_tercero (eid, uid, active, tercero, esProveedor, id_estadoTercero, id_zona) values ('01', '', 1, @t, 1, @e, 0)", "@t", l_str_proveedor, "@e", CInt(samm_logica.enu_estadoTercero.activo))
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = f_str_crearDocumento(l_obj, "doc_documento_entrada", l_int_subtipo, New Dictionary(Of String, String) From {{"txt_asunto", l_str_asunto}})

                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                s_verificarDocumento(l_int_doc, l_int_subtipo, 1, l_int_estado)
                Assert.Equal("1", f_str_valorCampo(l_str_html, "doc_documento_entrada", "txt_documento_numero"))
                ' la búsqueda de proveedores solo lista los de estado marcado activo: la lista ofrece al del estado activo (1)
                Assert.Matches("bus_tercero_proveedor\$drpListado""(?:(?!</select>)[\s\S])*>" & Regex.Escape(l_str_proveedor) & "</option>", l_str_html)
                f_obj_consultar("update ter_tercero set active = 0 where tercero = @t", "@t", l_str_proveedor)
                Assert.Equal(l_str_asunto, CStr(f_obj_consultar("select asunto from `doc_documento.entrada` where id = @d", "@d", l_int_doc)))
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), f_str_etiqueta(l_str_html, "lbl_estadoFormulario"))
            End Using
        End Sub

        <Fact>
        Public Sub Requisicion_NuevoYGuardar_CreaLaRequisicionNumeradaEnSuEstadoInicial()
            Dim l_int_estado As Integer = f_int_estado(REQUISICION, 1, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(REQUISICION, 0, l_int_estado)
            Dim l_str_asunto As String = "Repuestos " & f_str_unico()
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = f_str_crearDocumento(l_obj, "doc_documento_requisicion", l_int_subtipo, New Dictionary(Of String, String) From {{"txt_asunto", l_str_asunto}})

                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                s_verificarDocumento(l_int_doc, l_int_subtipo, 1, l_int_estado)
                Assert.Equal("1", f_str_valorCampo(l_str_html, "doc_documento_requisicion", "txt_documento_numero"))
                Assert.Equal(l_str_asunto, CStr(f_obj_consultar("select asunto from `doc_documento.requisicion` where id = @d", "@d", l_int_doc)))
                ' la pantalla queda en el documento nuevo, en edición
                Assert.Equal("", f_str_etiqueta(l_str_html, "lbl_mensaje"))
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), f_str_etiqueta(l_str_html, "lbl_estadoFormulario"))
                ' abierta de nuevo: cambiar la fecha corre la fecha límite y Enter en Guardar guarda (js/Documento/EnvioCorreos.js)
                l_str_html = l_obj.f_str_get("/forms/doc/doc_documento_requisicion.aspx?id=" & l_int_doc)
                Assert.Equal("", l_obj.f_str_funcionesSinDefinir(l_str_html, "recalcularFechaLimite", "eval_enter"))
            End Using
        End Sub

        ''' <summary>
        ''' Cambio de estado hacia un estado con regla de correo del subtipo (correo adicional: el usuario 1): la ventana pasa a la
        ''' lista de estados los correos de la regla, que al elegir ese estado se muestran con su validador activo
        ''' (js/Documento/EnvioCorreos.js y ValidatorEnable, que Mono no trae, en general.js).
        ''' </summary>
        <Fact>
        Public Sub CambioEstado_EstadoConCorreo_LaVentanaOfreceLosCorreosDeLaRegla()
            Dim l_int_estado As Integer = f_int_estado(REQUISICION, 1, True), l_int_destino As Integer = f_int_estado(REQUISICION, 2, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(REQUISICION, 0, l_int_estado, l_int_destino)
            f_obj_consultar("insert into gen_envioCorreo (eid, uid, active, envioCorreo_codigo, envioCorreo, estrategia, id_estadoTipoDocumento, id_subtipoDocumento, id_reporte, correoAdicional, tabla, adjuntarArchivo)" &
                            " values ('01', '', 1, '4_prueba', 'Aviso', 1, @e, @s, 0, 'seg_usuario|id=1', 'doc_documento', 0)", "@e", l_int_destino, "@s", l_int_subtipo)
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                f_str_crearDocumento(l_obj, "doc_documento_requisicion", l_int_subtipo, New Dictionary(Of String, String))
                Dim l_str_ruta As String = "/forms/doc/doc_documento_requisicion.aspx?id=" & f_int_documento(l_int_subtipo)
                Dim l_str_pagina As String = l_obj.f_str_get(l_str_ruta)
                Dim l_str_html As String = f_str_enviar(l_obj, l_str_ruta, l_str_pagina, f_dic_boton("ctl00$cph_botones$barraHerramientas$doc_estado$bti_unEstado"))
                Assert.Contains("," & l_int_destino & "," & CStr(f_obj_consultar("select email from seg_usuario where id = 1")) & "'", WebUtility.HtmlDecode(l_str_html))
                Assert.Equal("", l_obj.f_str_funcionesSinDefinir(l_str_pagina & l_str_html, "ValidatorEnable", "correoContenido", "agregarCorreo", "correosPrecargados"))
            End Using
        End Sub

        ''' <summary>
        ''' Pantallas de los ítems de un documento (uno sin catálogo): en quién paga su casilla habilita las cajas de la fila y cada
        ''' parte (porcentaje, valor o salarios mínimos) recalcula la diferencia (js/interfaz/arbol.js); en localización la caja
        ''' de cantidad donde está el usuario recupera el foco tras una recarga parcial (js/Documento/localizacion.js).
        ''' </summary>
        <Theory>
        <InlineData("/forms/doc/quienPaga.aspx?d=", "s_habilitarTXT,CalcularDifQuienPaga,SalarioMinimo")>
        <InlineData("/forms/doc/localizacion.aspx?d=", "guardarfoco")>
        Public Sub ItemsDelDocumento_LasCajasDeLaGrillaLlamanFuncionesDefinidas(ByVal p_str_pagina As String, ByVal p_str_funciones As String)
            Dim l_int_subtipo As Integer = f_int_subtipo(REQUISICION, 0, f_int_estado(REQUISICION, 1, True))
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                f_str_crearDocumento(l_obj, "doc_documento_requisicion", l_int_subtipo, New Dictionary(Of String, String))
                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                f_obj_consultar("insert into doc_itemDocumento (eid, active, id_documento, id_catalogo, id_bodega, itemDocumento, id_itemDocumento_superior, cantidadPlaneado, valorUnitarioPlaneado, totalPlaneado, totalEjecutado, porcentajeCliente, porcentajeDistribuidor, porcentajeFabricante)" &
                                " values ('01', 1, @d, 0, 0, 'Mano de obra', 0, 1, 1000, 1000, 1000, 100, 0, 0)", "@d", l_int_doc)
                Dim l_str_html As String = l_obj.f_str_get(p_str_pagina & l_int_doc)
                Assert.Equal("", l_obj.f_str_funcionesSinDefinir(l_str_html, p_str_funciones.Split(","c)))
            End Using
        End Sub

        <Fact>
        Public Sub Traslado_NuevoYGuardar_CreaElTrasladoNumeradoEnSuEstadoInicial()
            Dim l_int_estado As Integer = f_int_estado(TRASLADO, 1, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(TRASLADO, 0, l_int_estado)
            Dim l_str_texto As String = "Traslado " & f_str_unico()
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = f_str_crearDocumento(l_obj, "doc_documento_traslado", l_int_subtipo, New Dictionary(Of String, String) From {{"txt_documento_traslado", l_str_texto}})

                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                s_verificarDocumento(l_int_doc, l_int_subtipo, 1, l_int_estado)
                Assert.Equal("1", f_str_valorCampo(l_str_html, "doc_documento_traslado", "txt_documento_numero"))
                Assert.Equal(l_str_texto, CStr(f_obj_consultar("select `documento.traslado` from `doc_documento.traslado` where id = @d", "@d", l_int_doc)))
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), f_str_etiqueta(l_str_html, "lbl_estadoFormulario"))
            End Using
        End Sub

        <Fact>
        Public Sub Salida_NuevoYGuardar_CreaLaSalidaNumeradaEnSuEstadoInicial()
            Dim l_int_estado As Integer = f_int_estado(SALIDA, 1, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(SALIDA, 0, l_int_estado)
            Dim l_str_texto As String = "Salida " & f_str_unico()
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = f_str_crearDocumento(l_obj, "doc_documento_salida", l_int_subtipo, New Dictionary(Of String, String) From {{"txt_documento_salida", l_str_texto}})

                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                s_verificarDocumento(l_int_doc, l_int_subtipo, 1, l_int_estado)
                Assert.Equal(SALIDA, f_int_consultar("select id_tipoDocumento from doc_documento where id = @d", "@d", l_int_doc))
                Assert.Equal(l_str_texto, CStr(f_obj_consultar("select `documento.salida` from `doc_documento.salida` where id = @d", "@d", l_int_doc)))
                Assert.Equal("1", f_str_valorCampo(l_str_html, "doc_documento_salida", "txt_documento_numero"))
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), f_str_etiqueta(l_str_html, "lbl_estadoFormulario"))
                ' la lista de estados muestra el estado inicial con que quedó la salida
                Assert.Contains("selected=""selected"" value=""" & l_int_estado & """", Regex.Match(l_str_html, "bus_estadoTipoDocumento\$drpListado""[^>]*>(.*?)</select>", RegexOptions.Singleline).Groups(1).Value)

                ' "duplicar" de la barra y guardar crean la copia, como en la entrada
                Dim l_str_form As String = "ctl00$cph_general$doc_documento_salida$"
                Dim l_str_copia As String = f_str_enviar(l_obj, "/forms/doc/doc_documento_salida.aspx", l_str_html, f_dic_boton(BARRA & "imbDuplicar"))
                Dim l_dic_copia As Dictionary(Of String, String) = f_dic_boton(l_str_form & "imbGuardar")
                l_dic_copia(l_str_form & "bus_subtipoDocumento$hdi_drpselect") = CStr(l_int_subtipo)
                l_dic_copia(l_str_form & "txt_documento_salida") = l_str_texto & " D"
                f_str_enviar(l_obj, "/forms/doc/doc_documento_salida.aspx", l_str_copia, l_dic_copia)
                Assert.Equal(1, f_int_consultar("select count(*) from `doc_documento.salida` where `documento.salida` = @t", "@t", l_str_texto & " D"))

                ' dos artículos con existencias en una bodega, de un subtipo del tipo de catálogo Repuesto de la semilla; el botón Ítems de la salida lleva a sus líneas
                Dim l_str_articulo As String = "Articulo" & f_str_unico()
                Dim l_lst_catalogos As List(Of Integer) = f_lst_articulos(l_str_articulo, CInt(samm_logica.enu_tipoCatalogo.repuesto), 10, 20)
                Dim l_str_ruta As String = "/forms/doc/itemDocumento.aspx?d=" & l_int_doc
                Assert.Matches("forms/doc/itemDocumento\.aspx\?d=" & l_int_doc & "(&#39;|')", l_str_html)
                l_str_html = l_obj.f_str_get(l_str_ruta)
                Assert.Equal("/forms/doc/itemDocumento.aspx", l_obj.f_str_rutaFinal())

                ' búsqueda de catálogo: se abre, se filtra por el nombre, se marcan los dos y se acepta
                l_str_html = f_str_buscarYMarcar(l_obj, l_str_ruta, l_str_html, "ctl00$cph_general$bus_catalogo$", l_str_articulo, l_lst_catalogos)

                ' una línea por artículo, cantidad 1, y la grilla compara cada cantidad con la existencia de su artículo
                Assert.Equal("/forms/doc/itemDocumento.aspx", l_obj.f_str_rutaFinal())
                Assert.Equal(2, f_int_consultar("select count(distinct id_catalogo) from doc_itemDocumento where active = 1 and cantidadPlaneado = 1 and id_documento = @d and id_catalogo in (@a, @b)",
                                                "@d", l_int_doc, "@a", l_lst_catalogos(0), "@b", l_lst_catalogos(1)))
                Assert.Matches("validarExistencia\((&#39;|')10(&#39;|')", l_str_html)
                Assert.Matches("validarExistencia\((&#39;|')20(&#39;|')", l_str_html)
            End Using
        End Sub

        ''' <summary>Una salida nueva desde otra salida (src) toma la sucursal de esa salida.</summary>
        <Fact>
        Public Sub Salida_NuevaDesdeOtraSalida_TomaLaSucursalDeLaSalida()
            Dim l_int_estado As Integer = f_int_estado(SALIDA, 1, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(SALIDA, 0, l_int_estado)
            ' el flujo que deja crear una salida desde una salida de ese subtipo y estado
            f_obj_consultar("insert into doc_flujoDocumento (eid, uid, active, flujoDocumento, id_subtipoDocumento_origen, id_estadoTipoDocumento_origen, id_subtipoDocumento_destino, id_estadoTipoDocumento_resultado, replicarItems) values ('01', '', 1, 'flujo prueba', @s, @e, @s, 0, 0)",
                            "@s", l_int_subtipo, "@e", l_int_estado)
            Dim l_str_cliente As String = "Cliente " & f_str_unico()
            f_obj_consultar("insert into ter_tercero (eid, active, tercero, esCliente) values ('01', 1, @t, 1)", "@t", l_str_cliente)
            Dim l_int_cliente As Integer = f_int_consultar("select id from ter_tercero where tercero = @t", "@t", l_str_cliente)
            f_obj_consultar("insert into ter_sucursal (eid, active, sucursal, id_tercero, id_sucursal) values ('01', 1, @s, @t, 0)", "@s", l_str_cliente, "@t", l_int_cliente)
            Dim l_int_sucursal As Integer = f_int_consultar("select id from ter_sucursal where sucursal = @s", "@s", l_str_cliente)
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                f_str_crearDocumento(l_obj, "doc_documento_salida", l_int_subtipo, New Dictionary(Of String, String) From {{"txt_documento_salida", "Salida " & f_str_unico()}})
                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                f_obj_consultar("update `doc_documento.salida` set id_sucursal = @s where id = @d", "@s", l_int_sucursal, "@d", l_int_doc)

                Dim l_str_ruta As String = "/forms/doc/doc_documento_salida.aspx?src=" & l_int_doc
                Dim l_str_html As String = f_str_enviar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), f_dic_boton(BARRA & "imbNuevo"))
                Assert.Contains("selected=""selected"" value=""" & l_int_sucursal & """", Regex.Match(l_str_html, "bus_sucursal\$drpListado""[^>]*>(.*?)</select>", RegexOptions.Singleline).Groups(1).Value)
            End Using
        End Sub

        <Fact>
        Public Sub Gasto_NuevoYGuardar_CreaElDocumentoDeGastoNumeradoEnSuEstadoInicial()
            Dim l_int_estado As Integer = f_int_estado(GASTO, 1, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(GASTO, 0, l_int_estado)
            Dim l_str_concepto As String = "Viáticos " & f_str_unico()
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = f_str_crearDocumento(l_obj, "doc_doc_documento_gasto", l_int_subtipo, New Dictionary(Of String, String) From {{"txt_concepto$txt_texto", l_str_concepto}})

                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                s_verificarDocumento(l_int_doc, l_int_subtipo, 1, l_int_estado)
                Assert.Equal("1", f_str_valorCampo(l_str_html, "doc_doc_documento_gasto", "txt_documento_numero"))
                Assert.Equal(l_str_concepto, CStr(f_obj_consultar("select concepto from `doc_documento.gasto` where id = @d", "@d", l_int_doc)))
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), f_str_etiqueta(l_str_html, "lbl_estadoFormulario"))
            End Using
        End Sub

        <Fact>
        Public Sub Alquiler_NuevoYGuardar_CreaElContratoDeAlquilerNumeradoEnSuEstadoInicial()
            Dim l_int_estado As Integer = f_int_estado(ALQUILER, 1, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(ALQUILER, 0, l_int_estado)
            Dim l_str_observaciones As String = "Alquiler " & f_str_unico()
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = f_str_crearDocumento(l_obj, "doc_documento_alquiler", l_int_subtipo, New Dictionary(Of String, String) From {{"txt_observaciones$txt_texto", l_str_observaciones}})

                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                s_verificarDocumento(l_int_doc, l_int_subtipo, 1, l_int_estado)
                Assert.Equal("1", f_str_valorCampo(l_str_html, "doc_documento_alquiler", "txt_alquiler_numero"))
                Assert.Equal(l_str_observaciones, CStr(f_obj_consultar("select observaciones from `doc_documento.alquiler` where id = @d", "@d", l_int_doc)))
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), f_str_etiqueta(l_str_html, "lbl_estadoFormulario"))
            End Using
        End Sub

        <Fact>
        Public Sub Items_AgregarItem_CreaLaLineaDelDocumentoYLaMuestraEnLaGrilla()
            Dim l_int_estado As Integer = f_int_estado(REQUISICION, 1, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(REQUISICION, 0, l_int_estado)
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                f_str_crearDocumento(l_obj, "doc_documento_requisicion", l_int_subtipo, New Dictionary(Of String, String))
                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                ' la grilla escribe los valores con la abreviatura de la moneda del documento (la 1 de la semilla)
                f_obj_consultar("update doc_documento set id_moneda = 1, trm = 1 where id = @d", "@d", l_int_doc)
                Dim l_str_ruta As String = "/forms/doc/itemDocumento.aspx?d=" & l_int_doc
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.Equal("/forms/doc/itemDocumento.aspx", l_obj.f_str_rutaFinal())
                Assert.Equal(0, f_int_consultar("select count(*) from doc_itemDocumento where id_documento = @d", "@d", l_int_doc))

                ' dos líneas seguidas: la página guarda en su estado de vista los registros que lee
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_boton("ctl00$cph_general$bti_agregarItem"))
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_boton("ctl00$cph_general$bti_agregarItem"))
                Assert.Equal("/forms/doc/itemDocumento.aspx", l_obj.f_str_rutaFinal())
                Assert.Equal(2, f_int_consultar("select count(*) from doc_itemDocumento where id_documento = @d and active = 1", "@d", l_int_doc))

                ' una línea de categoría (sin catálogo ni cantidad) en el primer nivel del documento, y la grilla la lista
                Dim l_int_item As Integer = f_int_consultar("select max(id) from doc_itemDocumento where id_documento = @d and active = 1", "@d", l_int_doc)
                Assert.True(l_int_item > 0, "no se agregó la línea")
                Assert.Equal(0, f_int_consultar("select id_catalogo from doc_itemDocumento where id = @i", "@i", l_int_item))
                Assert.Equal(0, f_int_consultar("select id_itemDocumento_superior from doc_itemDocumento where id = @i", "@i", l_int_item))
                Assert.Equal(0.0, CDbl(f_obj_consultar("select cantidadPlaneado from doc_itemDocumento where id = @i", "@i", l_int_item)))
                For Each l_int_linea As Integer In {l_int_item, f_int_consultar("select min(id) from doc_itemDocumento where id_documento = @d", "@d", l_int_doc)}
                    Assert.Matches("id=""[^""]*grd_itemDocumento_ctl0[23]_lbl_id"">" & l_int_linea & "<", l_str_html)
                Next

                ' el botón Duplicar de una fila agrega la copia de su línea
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_boton("ctl00$cph_general$grd_itemDocumento$ctl02$bti_duplicar"))
                Assert.Equal(3, f_int_consultar("select count(*) from doc_itemDocumento where id_documento = @d and active = 1", "@d", l_int_doc))
                Assert.Equal("", f_str_etiqueta(l_str_html, "lbl_mensaje"))
            End Using
        End Sub

        ' Ítems de un documento por tipo de catálogo: elegido Actividad, su búsqueda múltiple agrega una línea por actividad marcada.
        <Fact>
        Public Sub Items_TipoActividad_AgregaLasActividadesMarcadas()
            Dim l_int_subtipo As Integer = f_int_subtipo(REQUISICION, 0, f_int_estado(REQUISICION, 1, True))
            Dim l_str_actividad As String = "Actividad" & f_str_unico()
            Dim l_lst_catalogos As List(Of Integer) = f_lst_articulos(l_str_actividad, CInt(samm_logica.enu_tipoCatalogo.actividad), 1, 2)
            f_obj_consultar("insert into `cat_catalogo.actividad` (id, eid, uid, active, `catalogo.actividad`) select id, '01', '', 1, catalogo from cat_catalogo where catalogo like concat(@n, '%')", "@n", l_str_actividad)
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                f_str_crearDocumento(l_obj, "doc_documento_requisicion", l_int_subtipo, New Dictionary(Of String, String))
                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                f_obj_consultar("update doc_documento set id_moneda = 1, trm = 1 where id = @d", "@d", l_int_doc)
                Dim l_str_ruta As String = "/forms/doc/itemDocumento.aspx?d=" & l_int_doc
                Dim l_str_html As String = f_str_enviar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_general$drp_tipoCatalogo"}, {"__EVENTARGUMENT", ""}, {"ctl00$cph_general$drp_tipoCatalogo", "3"}})
                f_str_buscarYMarcar(l_obj, l_str_ruta, l_str_html, "ctl00$cph_general$bus_catalogo_actividad$", l_str_actividad, l_lst_catalogos)
            End Using
            Assert.Equal(2, f_int_consultar("select count(distinct id_catalogo) from doc_itemDocumento where active = 1 and id_documento = @d and id_catalogo in (@a, @b)",
                                            "@d", f_int_documento(l_int_subtipo), "@a", l_lst_catalogos(0), "@b", l_lst_catalogos(1)))
        End Sub

        ' La actividad creada y renombrada en su página lleva su nombre y su tipo a cat_catalogo, que leen los ítems:
        ' la línea que agrega la búsqueda de actividades tiene el nombre nuevo y, de cantidad, la duración estimada.
        <Fact>
        Public Sub Items_ActividadCreadaEnSuPagina_LaLineaLlevaSuNombreYSuDuracion()
            Dim l_int_subtipo As Integer = f_int_subtipo(REQUISICION, 0, f_int_estado(REQUISICION, 1, True))
            Dim l_str_actividad As String = "Actividad" & f_str_unico()
            Const RUTA As String = "/forms/cat/cat_catalogo_actividad.aspx", FORM As String = "ctl00$cph_general$cat_catalogo_actividad$"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = maestros.FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), BARRA & "imbNuevo")
                l_str_html = maestros.FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, FORM & "imbGuardar", New Dictionary(Of String, String) From {
                    {FORM & "txt_catalogo_actividad", "Antes" & l_str_actividad}, {FORM & "txt_codigoInventario", l_str_actividad}, {FORM & "txt_catalogo_codigo", l_str_actividad}, {FORM & "txt_duracionEstimada", "3"}})
                maestros.FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, FORM & "imbGuardar", New Dictionary(Of String, String) From {{FORM & "txt_catalogo_actividad", l_str_actividad}})
                Dim l_int_actividad As Integer = f_int_consultar("select id from cat_catalogo where codigoInventario = @c", "@c", l_str_actividad)

                f_str_crearDocumento(l_obj, "doc_documento_requisicion", l_int_subtipo, New Dictionary(Of String, String))
                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                Dim l_str_ruta As String = "/forms/doc/itemDocumento.aspx?d=" & l_int_doc
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_general$drp_tipoCatalogo"}, {"__EVENTARGUMENT", ""}, {"ctl00$cph_general$drp_tipoCatalogo", "3"}})
                f_str_buscarYMarcar(l_obj, l_str_ruta, l_str_html, "ctl00$cph_general$bus_catalogo_actividad$", l_str_actividad, New List(Of Integer) From {l_int_actividad})

                Const LINEA As String = "select {0} from doc_itemDocumento where active = 1 and id_documento = @d and id_catalogo = @c"
                Assert.Equal(l_str_actividad, CStr(f_obj_consultar(String.Format(LINEA, "itemDocumento"), "@d", l_int_doc, "@c", l_int_actividad)))
                Assert.Equal(3.0, CDbl(f_obj_consultar(String.Format(LINEA, "cantidadPlaneado"), "@d", l_int_doc, "@c", l_int_actividad)))
            End Using
        End Sub

        ' Entrada por ajuste: "Calcular" de sus ítems abre el conteo de cada línea junto a la existencia de su bodega; el conteo
        ' digitado queda en el detalle de la línea y la diferencia con la existencia en su cantidad; la línea sin contar no cambia.
        <Fact>
        Public Sub EntradaPorAjuste_Calcular_GuardaElConteoYSuDiferenciaConLaExistencia()
            Dim l_int_subtipo As Integer = f_int_subtipo(ENTRADA, 0, f_int_estado(ENTRADA, 1, True))
            Dim l_str_articulo As String = "Conteo" & f_str_unico()
            Dim l_lst_catalogos As List(Of Integer) = f_lst_articulos(l_str_articulo, CInt(samm_logica.enu_tipoCatalogo.repuesto), 10, 4)
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                f_str_crearDocumento(l_obj, "doc_documento_entrada", l_int_subtipo, New Dictionary(Of String, String) From {{"rbl_esPorAjuste", "1"}})
                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                Dim l_str_ruta As String = "/forms/doc/itemDocumento.aspx?d=" & l_int_doc
                f_str_buscarYMarcar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), "ctl00$cph_general$bus_catalogo$", l_str_articulo, l_lst_catalogos)
                ' las líneas van a la bodega de los artículos
                f_obj_consultar("update doc_itemDocumento set id_bodega = (select id from gen_bodega where bodega = @n) where id_documento = @d", "@n", l_str_articulo, "@d", l_int_doc)

                Dim l_str_html As String = f_str_enviar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), f_dic_boton("ctl00$cph_general$bti_calcular"))
                Dim l_obj_fila As Match = Regex.Match(l_str_html, "grv_programacion_(ctl\d+)_lbl_existencia"">10<")
                Assert.True(l_obj_fila.Success, "sin la fila del artículo con existencia 10")
                Dim l_dic As Dictionary(Of String, String) = f_dic_boton("ctl00$cph_general$pop$doc/pop_calcularInventario.ascx$bti_aceptar")
                l_dic("ctl00$cph_general$pop$doc/pop_calcularInventario.ascx$grv_programacion$" & l_obj_fila.Groups(1).Value & "$txt_cantidadPlaneado") = "12"
                f_str_enviar(l_obj, l_str_ruta, l_str_html, l_dic)

                Const LINEA As String = "select {0} from doc_itemDocumento where id_documento = @d and id_catalogo = @c"
                Assert.Equal("12", CStr(f_obj_consultar(String.Format(LINEA, "detalle"), "@d", l_int_doc, "@c", l_lst_catalogos(0))))
                Assert.Equal(2.0, CDbl(f_obj_consultar(String.Format(LINEA, "cantidadPlaneado"), "@d", l_int_doc, "@c", l_lst_catalogos(0))))
                Assert.Equal(1.0, CDbl(f_obj_consultar(String.Format(LINEA, "cantidadPlaneado"), "@d", l_int_doc, "@c", l_lst_catalogos(1))))
            End Using
        End Sub

        ' Reorden de una solicitud de servicio: al elegir la bodega se listan sus artículos bajo el mínimo con la cantidad sugerida;
        ' aceptar agrega una línea por artículo con cantidad, y no la del que se dejó en cero.
        <Fact>
        Public Sub Solicitud_Reorden_AgregaLosArticulosBajoElMinimoDeLaBodega()
            Dim l_int_subtipo As Integer = f_int_subtipo(SOLICITUD, 0, f_int_estado(SOLICITUD, 1, True))
            Dim l_str_articulo As String = "Reorden" & f_str_unico()
            Dim l_lst_catalogos As List(Of Integer) = f_lst_articulos(l_str_articulo, CInt(samm_logica.enu_tipoCatalogo.repuesto), 10, 4)
            f_obj_consultar("update cat_catalogo_bodega set existenciaMinima = 15, reservado = 0, enOrdenes = 0 where id_catalogo in (@a, @b)", "@a", l_lst_catalogos(0), "@b", l_lst_catalogos(1))
            Dim l_int_bodega As Integer = f_int_consultar("select id from gen_bodega where bodega = @n", "@n", l_str_articulo)
            Const POP As String = "ctl00$cph_general$pop$doc/pop_reorden.ascx$"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                f_str_crearDocumento(l_obj, "doc_documento_solicitud", l_int_subtipo, New Dictionary(Of String, String))
                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                Dim l_str_ruta As String = "/forms/doc/itemDocumento.aspx?d=" & l_int_doc
                Dim l_str_html As String = f_str_enviar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), f_dic_boton("ctl00$cph_general$bti_reorden"))
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", POP & "bus_bodega$drpListado"}, {"__EVENTARGUMENT", ""}, {POP & "bus_bodega$drpListado", CStr(l_int_bodega)}, {POP & "bus_bodega$hdi_drpselect", CStr(l_int_bodega)}})

                ' sugerido = mínimo - existencia: 5 y 11; el segundo se deja en cero
                Assert.Matches("value=""5"" name=""[^""]*grd_items\$ctl\d+\$txt_sugerido""", l_str_html)
                Dim l_obj_sugerido As Match = Regex.Match(l_str_html, "value=""11"" name=""([^""]*grd_items\$ctl\d+\$txt_sugerido)""")
                Assert.True(l_obj_sugerido.Success, "sin la fila del artículo con existencia 4")
                Dim l_dic As Dictionary(Of String, String) = f_dic_boton(POP & "bti_aceptar")
                l_dic(l_obj_sugerido.Groups(1).Value) = "0"
                f_str_enviar(l_obj, l_str_ruta, l_str_html, l_dic)

                Assert.Equal(5.0, CDbl(f_obj_consultar("select cantidadPlaneado from doc_itemDocumento where active = 1 and id_documento = @d and id_catalogo = @c", "@d", l_int_doc, "@c", l_lst_catalogos(0))))
                Assert.Equal(0, f_int_consultar("select count(*) from doc_itemDocumento where id_documento = @d and id_catalogo = @c", "@d", l_int_doc, "@c", l_lst_catalogos(1)))
            End Using
        End Sub

        ' Reorden: la cantidad borrada de la primera fila cuenta como cero; las demás filas se agregan igual.
        <Fact>
        Public Sub Solicitud_Reorden_CantidadBorrada_AgregaLasDemasFilas()
            Dim l_int_subtipo As Integer = f_int_subtipo(SOLICITUD, 0, f_int_estado(SOLICITUD, 1, True))
            Dim l_str_articulo As String = "Reorden" & f_str_unico()
            Dim l_lst_catalogos As List(Of Integer) = f_lst_articulos(l_str_articulo, CInt(samm_logica.enu_tipoCatalogo.repuesto), 10, 4)
            f_obj_consultar("update cat_catalogo_bodega set existenciaMinima = 15, reservado = 0, enOrdenes = 0 where id_catalogo in (@a, @b)", "@a", l_lst_catalogos(0), "@b", l_lst_catalogos(1))
            Dim l_int_bodega As Integer = f_int_consultar("select id from gen_bodega where bodega = @n", "@n", l_str_articulo)
            Const POP As String = "ctl00$cph_general$pop$doc/pop_reorden.ascx$"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                f_str_crearDocumento(l_obj, "doc_documento_solicitud", l_int_subtipo, New Dictionary(Of String, String))
                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                Dim l_str_ruta As String = "/forms/doc/itemDocumento.aspx?d=" & l_int_doc
                Dim l_str_html As String = f_str_enviar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), f_dic_boton("ctl00$cph_general$bti_reorden"))
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", POP & "bus_bodega$drpListado"}, {"__EVENTARGUMENT", ""}, {POP & "bus_bodega$drpListado", CStr(l_int_bodega)}, {POP & "bus_bodega$hdi_drpselect", CStr(l_int_bodega)}})

                ' sugerido 5 (existencia 10) y 11 (existencia 4): se borra la caja de la primera fila
                Dim l_obj_primera As Match = Regex.Match(l_str_html, "value=""(5|11)"" name=""([^""]*grd_items\$ctl\d+\$txt_sugerido)""")
                Assert.True(l_obj_primera.Success, "sin las filas de la bodega")
                Dim l_dic As Dictionary(Of String, String) = f_dic_boton(POP & "bti_aceptar")
                l_dic(l_obj_primera.Groups(2).Value) = ""
                f_str_enviar(l_obj, l_str_ruta, l_str_html, l_dic)

                Dim l_int_otra As Integer = If(l_obj_primera.Groups(1).Value = "5", 1, 0)
                Assert.Equal(If(l_int_otra = 1, 11.0, 5.0), CDbl(f_obj_consultar("select cantidadPlaneado from doc_itemDocumento where active = 1 and id_documento = @d and id_catalogo = @c", "@d", l_int_doc, "@c", l_lst_catalogos(l_int_otra))))
                Assert.Equal(0, f_int_consultar("select count(*) from doc_itemDocumento where id_documento = @d and id_catalogo = @c", "@d", l_int_doc, "@c", l_lst_catalogos(1 - l_int_otra)))
            End Using
        End Sub

        ' Seriales de la entrada: la línea de un equipo muestra su botón de seriales; en la ventana se busca y marca el equipo
        ' recibido, aceptar lo asocia a la línea y lo lista con su serial, que se corrige y se guarda en el equipo.
        <Fact>
        Public Sub Entrada_SerialesDeUnaLineaDeEquipo_AsociaElEquipoYGuardaSuSerial()
            Dim l_int_subtipo As Integer = f_int_subtipo(ENTRADA, 0, f_int_estado(ENTRADA, 1, True))
            Dim l_str_modelo As String = "Modelo" & f_str_unico()
            Dim l_int_modelo As Integer = f_lst_articulos(l_str_modelo, CInt(samm_logica.enu_tipoCatalogo.EQUIPO), 0)(0)
            f_obj_consultar("insert into equ_equipo (eid, uid, active, equipo, equipo_serial, id_tercero, id_sucursal, id_equipo, `id_catalogo.equipo`) values ('01', '', 1, @n, 'S-1', 0, 0, 0, @m)", "@n", l_str_modelo & "A", "@m", l_int_modelo)
            Dim l_int_equipo As Integer = f_int_consultar("select id from equ_equipo where equipo = @n", "@n", l_str_modelo & "A")
            Const POP As String = "ctl00$cph_general$pop$doc/pop_equiposSeriales.ascx$"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                f_str_crearDocumento(l_obj, "doc_documento_entrada", l_int_subtipo, New Dictionary(Of String, String) From {{"rbl_esPorAjuste", "0"}})
                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                Dim l_str_ruta As String = "/forms/doc/itemDocumento.aspx?d=" & l_int_doc
                f_str_buscarYMarcar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), "ctl00$cph_general$bus_catalogo$", l_str_modelo, New List(Of Integer) From {l_int_modelo})
                Assert.Equal(1, f_int_consultar("select count(*) from doc_itemDocumento where active = 1 and id_documento = @d", "@d", l_int_doc))

                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_obj_boton As Match = Regex.Match(l_str_html, "name=""([^""]*\$imbSerial)""")
                Assert.True(l_obj_boton.Success, "la línea del equipo no muestra el botón de seriales")
                ' su clic envía el formulario una vez: sin el script que, con validadores en la página, lo enviaba también (dos POST)
                Assert.DoesNotMatch("WebForm_DoPostback\(([^,]*,){6}true", Regex.Match(l_str_html, "<input[^>]*\$imbSerial""[^>]*>").Value)
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_boton(l_obj_boton.Groups(1).Value))
                l_str_html = f_str_buscarYMarcar(l_obj, l_str_ruta, l_str_html, POP & "bus_equipo$", l_str_modelo, New List(Of Integer) From {l_int_equipo})
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_boton(POP & "bti_aceptar"))
                Assert.Equal(1, f_int_consultar("select count(*) from equ_equipo_itemDocumento where active = 1 and id_equipo = @e", "@e", l_int_equipo))
                Assert.Contains("value=""S-1""", l_str_html)

                Dim l_dic As Dictionary(Of String, String) = f_dic_boton(POP & "bti_aceptar")
                l_dic(POP & "grv_programacion$ctl02$txt_serial") = "S-1B"
                l_dic(POP & "grv_programacion$ctl02$chb_habilitar") = "on"
                f_str_enviar(l_obj, l_str_ruta, l_str_html, l_dic)
                Assert.Equal("S-1B", CStr(f_obj_consultar("select equipo_serial from equ_equipo where id = @e", "@e", l_int_equipo)))
            End Using
        End Sub

        ' Historial de catálogos: en un documento cuyo subtipo lee el subtipo de otro, elegir un artículo que ese otro documento ya
        ' tiene abre la ventana con el artículo y ese documento; marcarlo y aceptar lo agrega como línea.
        <Fact>
        Public Sub Items_ArticuloConHistorial_MuestraSusDocumentosYLoAgrega()
            Dim l_int_subtipoEntrada As Integer = f_int_subtipo(ENTRADA, 0, f_int_estado(ENTRADA, 1, True))
            Dim l_int_subtipo As Integer = f_int_subtipo(REQUISICION, 0, f_int_estado(REQUISICION, 1, True))
            f_obj_consultar("insert into doc_subtipoLectura (eid, uid, active, id_subtipoDocumento, id_subtipoDocumento_origen) values ('01', '', 1, @s, @o)", "@s", l_int_subtipo, "@o", l_int_subtipoEntrada)
            Dim l_str_articulo As String = "Historial" & f_str_unico()
            Dim l_lst_catalogos As List(Of Integer) = f_lst_articulos(l_str_articulo, CInt(samm_logica.enu_tipoCatalogo.repuesto), 5)
            Const POP As String = "ctl00$cph_general$pop$doc/pop_documentoCatalogos.ascx$"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                f_str_crearDocumento(l_obj, "doc_documento_entrada", l_int_subtipoEntrada, New Dictionary(Of String, String) From {{"rbl_esPorAjuste", "0"}})
                Dim l_int_entrada As Integer = f_int_documento(l_int_subtipoEntrada)
                Dim l_str_ruta As String = "/forms/doc/itemDocumento.aspx?d=" & l_int_entrada
                f_str_buscarYMarcar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), "ctl00$cph_general$bus_catalogo$", l_str_articulo, l_lst_catalogos)

                f_str_crearDocumento(l_obj, "doc_documento_requisicion", l_int_subtipo, New Dictionary(Of String, String))
                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                l_str_ruta = "/forms/doc/itemDocumento.aspx?d=" & l_int_doc
                Dim l_str_html As String = f_str_buscarYMarcar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), "ctl00$cph_general$bus_catalogo$", l_str_articulo, l_lst_catalogos)
                Assert.Contains("doc_documento.aspx?id=" & l_int_entrada & "'", l_str_html)
                Assert.Equal(0, f_int_consultar("select count(*) from doc_itemDocumento where id_documento = @d", "@d", l_int_doc))

                Dim l_dic As Dictionary(Of String, String) = f_dic_boton(POP & "bti_aceptar")
                l_dic(POP & "grvCatalogos$ctl02$chb_habilitar") = "on"
                f_str_enviar(l_obj, l_str_ruta, l_str_html, l_dic)
                Assert.Equal(1, f_int_consultar("select count(*) from doc_itemDocumento where active = 1 and id_documento = @d and id_catalogo = @c", "@d", l_int_doc, "@c", l_lst_catalogos(0)))
            End Using
        End Sub

        ' El historial de estados (ventana del control de estados del documento) lista el estado y el enlace al mapa de la
        ' ubicación registrada con él (geo_ubicacion de la fila del historial: tabla e idObjeto).
        <Fact>
        Public Sub Historial_MuestraElEstadoConSuUbicacion()
            Dim l_int_estado As Integer = f_int_estado(REQUISICION, 1, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(REQUISICION, 0, l_int_estado)
            Const RUTA As String = "/forms/doc/doc_documento_requisicion.aspx"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = f_str_crearDocumento(l_obj, "doc_documento_requisicion", l_int_subtipo, New Dictionary(Of String, String))
                ' el cambio al estado inicial, con la ubicación que lo acompañó
                f_obj_consultar("insert into doc_documento_estadoTipoDocumento (eid, active, fechaCreacion, id_usuario_creo, id_usuario_modifico, id_documento, id_estadoTipoDocumento, notas)" &
                                " values ('01', 1, now(), 1, 1, @d, @e, 'Creado')", "@d", f_int_documento(l_int_subtipo), "@e", l_int_estado)
                Dim l_int_historial As Integer = f_int_consultar("select max(id) from doc_documento_estadoTipoDocumento where id_documento = @d", "@d", f_int_documento(l_int_subtipo))
                f_obj_consultar("insert into geo_ubicacion (eid, active, tabla, idObjeto, latitud, longitud, ubicacion_codigo) values ('01', 1, 'doc_documento_estadoTipoDocumento', @h, 4.5, -74.25, 'OK')", "@h", l_int_historial)
                Dim l_obj_boton As Match = Regex.Match(l_str_html, "name=""([^""]*\$bti_historial)""")
                Assert.True(l_obj_boton.Success, "sin el botón del historial")

                l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_boton(l_obj_boton.Groups(1).Value))

                Assert.Equal(RUTA, l_obj.f_str_rutaFinal())
                Assert.Contains("grv_historico", l_str_html)
                Assert.Contains("https://www.google.com/maps?q=4.5,-74.25", l_str_html)
            End Using
        End Sub

        <Fact>
        Public Sub Numeracion_SiguePorSubtipoDesdeSuConsecutivo()
            Dim l_int_estado As Integer = f_int_estado(REQUISICION, 1, True)
            Dim l_int_subtipoA As Integer = f_int_subtipo(REQUISICION, 0, l_int_estado)
            Dim l_int_subtipoB As Integer = f_int_subtipo(REQUISICION, 40, l_int_estado)
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_lst_numeros As New List(Of Integer)
                For Each l_int_subtipo As Integer In {l_int_subtipoA, l_int_subtipoB, l_int_subtipoA}
                    f_str_crearDocumento(l_obj, "doc_documento_requisicion", l_int_subtipo, New Dictionary(Of String, String))
                    l_lst_numeros.Add(f_int_consultar("select documento_numero from doc_documento where id = @d", "@d", f_int_documento(l_int_subtipo)))
                Next

                ' cada subtipo lleva su propio consecutivo; el del subtipo B empieza en el suyo (40)
                Assert.Equal(New Integer() {1, 40, 2}, l_lst_numeros.ToArray())
                Assert.Equal(41, f_int_consultar("select consecutivo from doc_subtipoDocumento where id = @s", "@s", l_int_subtipoB))
            End Using
        End Sub

        <Fact>
        Public Sub EstadoInicial_EsElDeMenorOrdenEntreLosDelSubtipo()
            Dim l_int_tercero As Integer = f_int_estado(TRASLADO, 7, True)
            Dim l_int_primero As Integer = f_int_estado(TRASLADO, 2, True)
            Dim l_int_segundo As Integer = f_int_estado(TRASLADO, 4, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(TRASLADO, 0, l_int_tercero, l_int_segundo, l_int_primero)
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                f_str_crearDocumento(l_obj, "doc_documento_traslado", l_int_subtipo, New Dictionary(Of String, String))

                Assert.Equal(l_int_primero, f_int_consultar("select id_estadoTipoDocumento from doc_documento where id = @d", "@d", f_int_documento(l_int_subtipo)))
            End Using
        End Sub

        <Fact>
        Public Sub FechaPosteriorAHoy_MuestraFechaInvalidaYNoCreaElDocumento()
            Dim l_int_estado As Integer = f_int_estado(REQUISICION, 1, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(REQUISICION, 0, l_int_estado)
            Dim l_str_fecha As String = Today.AddDays(30).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = f_str_crearDocumento(l_obj, "doc_documento_requisicion", l_int_subtipo, New Dictionary(Of String, String) From {{"fec_fecha_fh$txt_fecha", l_str_fecha}})

                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "fechaInvalida"), f_str_etiqueta(l_str_html, "lbl_mensaje"))
                Assert.Equal(0, f_int_documento(l_int_subtipo))
            End Using
        End Sub

        <Fact>
        Public Sub DocumentoEnEstadoQueNoEdita_NoGuardaCambios()
            Dim l_int_abierto As Integer = f_int_estado(REQUISICION, 1, True)
            Dim l_int_cerrado As Integer = f_int_estado(REQUISICION, 9, False)
            Dim l_int_subtipo As Integer = f_int_subtipo(REQUISICION, 0, l_int_abierto, l_int_cerrado)
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                f_str_crearDocumento(l_obj, "doc_documento_requisicion", l_int_subtipo, New Dictionary(Of String, String) From {{"txt_asunto", "inicial"}})
                Dim l_int_doc As Integer = f_int_documento(l_int_subtipo)
                Dim l_str_ruta As String = "/forms/doc/doc_documento_requisicion.aspx?id=" & l_int_doc
                Dim l_str_form As String = "ctl00$cph_general$doc_documento_requisicion$"

                ' en su estado inicial (edita) el documento abre en edición y guarda el cambio
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.Equal("inicial", f_str_valorCampo(l_str_html, "doc_documento_requisicion", "txt_asunto"))
                Assert.Equal("1", f_str_valorCampo(l_str_html, "doc_documento_requisicion", "txt_documento_numero"))
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), f_str_etiqueta(l_str_html, "lbl_estadoFormulario"))
                Dim l_dic As Dictionary(Of String, String) = f_dic_boton(l_str_form & "imbGuardar")
                l_dic(l_str_form & "txt_asunto") = "editado"
                f_str_enviar(l_obj, l_str_ruta, l_str_html, l_dic)
                Assert.Equal("editado", CStr(f_obj_consultar("select asunto from `doc_documento.requisicion` where id = @d", "@d", l_int_doc)))

                ' en un estado que no edita, el formulario no queda en edición y guardar no cambia nada
                f_obj_consultar("update doc_documento set id_estadoTipoDocumento = @e where id = @d", "@e", l_int_cerrado, "@d", l_int_doc)
                l_str_html = l_obj.f_str_get(l_str_ruta)
                Assert.NotEqual(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), f_str_etiqueta(l_str_html, "lbl_estadoFormulario"))
                l_dic(l_str_form & "txt_asunto") = "cambio bloqueado"
                f_str_enviar(l_obj, l_str_ruta, l_str_html, l_dic)
                Assert.Equal("editado", CStr(f_obj_consultar("select asunto from `doc_documento.requisicion` where id = @d", "@d", l_int_doc)))
            End Using
        End Sub

    End Class

End Namespace
