Imports System.Data.Common
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Security
Imports System.Text
Imports System.Xml.Linq
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Xunit

Namespace sitio_pruebas.servicios

    ''' <summary>
    ''' Cliente SOAP 1.1 mínimo de los servicios .asmx del sitio en marcha, y consultas a la base para ver su efecto.
    ''' </summary>
    Friend Module ServiciosSoap

        ''' <summary>Llama el método con los parámetros dados en pares (nombre, valor; los valores se escapan).</summary>
        Friend Function f_str_soap(ByVal p_str_ruta As String, ByVal p_str_ns As String, ByVal p_str_metodo As String, ByVal ParamArray p_strV_pares() As String) As String
            Dim l_obj_cuerpo As New StringBuilder()
            For l_int_i As Integer = 0 To p_strV_pares.Length - 2 Step 2
                l_obj_cuerpo.Append("<" & p_strV_pares(l_int_i) & ">" & SecurityElement.Escape(p_strV_pares(l_int_i + 1)) & "</" & p_strV_pares(l_int_i) & ">")
            Next
            Return f_str_soapXml(p_str_ruta, p_str_ns, p_str_metodo, l_obj_cuerpo.ToString())
        End Function

        ''' <summary>
        ''' Llama el método con el cuerpo XML dado; devuelve el texto de &lt;metodoResult&gt; ("" si viene vacío o nulo)
        ''' o "FAULT:" y el texto de la falla SOAP.
        ''' </summary>
        Friend Function f_str_soapXml(ByVal p_str_ruta As String, ByVal p_str_ns As String, ByVal p_str_metodo As String, ByVal p_str_cuerpo As String) As String
            Dim l_str_sobre As String = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
                                        "<" & p_str_metodo & " xmlns=""" & p_str_ns & """>" & p_str_cuerpo & "</" & p_str_metodo & "></soap:Body></soap:Envelope>"
            Using l_obj_http As New HttpClient()
                l_obj_http.Timeout = TimeSpan.FromMinutes(2)
                Dim l_obj_contenido As New StringContent(l_str_sobre, Encoding.UTF8, "text/xml")
                l_obj_contenido.Headers.ContentType.CharSet = "utf-8"
                Dim l_obj_peticion As New HttpRequestMessage(HttpMethod.Post, ClienteSitio.SITIO & p_str_ruta) With {.Content = l_obj_contenido}
                l_obj_peticion.Headers.TryAddWithoutValidation("SOAPAction", """" & p_str_ns & If(p_str_ns.EndsWith("/"), "", "/") & p_str_metodo & """")
                Dim l_str_respuesta As String = l_obj_http.SendAsync(l_obj_peticion).Result.Content.ReadAsStringAsync().Result
                Dim l_obj_xml As XDocument = XDocument.Parse(l_str_respuesta)
                Dim l_obj_resultado As XElement = l_obj_xml.Descendants().FirstOrDefault(Function(x) x.Name.LocalName = p_str_metodo & "Result")
                If l_obj_resultado IsNot Nothing Then
                    Return If(l_obj_resultado.HasElements, l_obj_resultado.ToString(), l_obj_resultado.Value)
                End If
                Dim l_obj_falla As XElement = l_obj_xml.Descendants().FirstOrDefault(Function(x) x.Name.LocalName = "faultstring")
                If l_obj_falla IsNot Nothing Then Return "FAULT:" & l_obj_falla.Value
                Return ""
            End Using
        End Function

        ''' <summary>Valor escalar de una consulta con parámetros en pares (nombre, valor).</summary>
        Friend Function f_obj_escalar(ByVal p_str_sql As String, ByVal ParamArray p_objV_pares() As Object) As Object
            Dim l_obj_bd As Database = DatabaseFactory.CreateDatabase("samm2008")
            Dim l_obj_comando As DbCommand = l_obj_bd.GetSqlStringCommand(p_str_sql)
            For l_int_i As Integer = 0 To p_objV_pares.Length - 2 Step 2
                l_obj_bd.AddInParameter(l_obj_comando, CStr(p_objV_pares(l_int_i)), DbType.Object, p_objV_pares(l_int_i + 1))
            Next
            Dim l_obj_valor As Object = l_obj_bd.ExecuteScalar(l_obj_comando)
            Return If(l_obj_valor Is DBNull.Value, Nothing, l_obj_valor)
        End Function

        Friend Function f_int_contar(ByVal p_str_sql As String, ByVal ParamArray p_objV_pares() As Object) As Integer
            Return CInt(f_obj_escalar(p_str_sql, p_objV_pares))
        End Function

        ''' <summary>Ejecuta la instrucción y devuelve el id de la fila más reciente de la tabla con el código dado.</summary>
        Friend Function f_int_insertar(ByVal p_str_tabla As String, ByVal p_str_campoCodigo As String, ByVal p_str_sql As String, ByVal ParamArray p_objV_pares() As Object) As Integer
            Dim l_obj_bd As Database = DatabaseFactory.CreateDatabase("samm2008")
            Dim l_obj_comando As DbCommand = l_obj_bd.GetSqlStringCommand(p_str_sql)
            For l_int_i As Integer = 0 To p_objV_pares.Length - 2 Step 2
                l_obj_bd.AddInParameter(l_obj_comando, CStr(p_objV_pares(l_int_i)), DbType.Object, p_objV_pares(l_int_i + 1))
            Next
            l_obj_bd.ExecuteNonQuery(l_obj_comando)
            Return CInt(f_obj_escalar("select max(id) from `" & p_str_tabla & "` where " & p_str_campoCodigo & " = @codigo", "@codigo", p_objV_pares(1)))
        End Function

        ''' <summary>Sufijo único para los códigos de las filas que crea cada prueba.</summary>
        Friend Function f_str_unico() As String
            Return Guid.NewGuid().ToString("N").Substring(0, 10)
        End Function

        ''' <summary>Documento mínimo (doc_documento) con prefijo y número propios; devuelve su id.</summary>
        Friend Function f_int_crearDocumento(ByVal p_str_prefijo As String, ByVal p_int_numero As Integer) As Integer
            Return f_int_insertar("doc_documento", "prefijo",
                                  "insert into doc_documento (prefijo, documento_numero, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                                  "values (@prefijo, @numero, '01', 1, now(), now(), 1, 1)", "@prefijo", p_str_prefijo, "@numero", p_int_numero)
        End Function

        ''' <summary>Carpeta de la copia del sitio de pruebas (.run/site).</summary>
        Friend Function f_str_raizSitio() As String
            Dim l_obj_dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            While l_obj_dir IsNot Nothing AndAlso Not File.Exists(Path.Combine(l_obj_dir.FullName, "samm.slnx"))
                l_obj_dir = l_obj_dir.Parent
            End While
            Return Path.Combine(l_obj_dir.FullName, ".run", "site")
        End Function

        ''' <summary>Imagen PNG pequeña (la que sube el teléfono como foto o firma).</summary>
        Friend Function f_bytV_png() As Byte()
            Using l_bmp As New Drawing.Bitmap(4, 3)
                l_bmp.SetPixel(1, 1, Drawing.Color.Red)
                Using l_obj_memoria As New MemoryStream()
                    l_bmp.Save(l_obj_memoria, Drawing.Imaging.ImageFormat.Png)
                    Return l_obj_memoria.ToArray()
                End Using
            End Using
        End Function
    End Module

    ''' <summary>
    ''' Servicios web .asmx del sitio (integración, consulta, firma, licencias del proveedor) llamados por SOAP 1.1 como
    ''' sus clientes, con el efecto en la base o en la respuesta.
    ''' </summary>
    Public Class PruebasServiciosWeb

        Private Const NS_TEMPURI As String = "http://tempuri.org/"

        ' ---- agregarInfo ----

        <Fact>
        Public Sub AgregarInfo_CreaElTerceroDelDataSet()
            Dim l_str_codigo As String = "T-" & f_str_unico()
            Dim l_str_xml As String = "<NewDataSet><ter_tercero><tercero_codigo>" & l_str_codigo & "</tercero_codigo><tercero>Tercero integración</tercero>" &
                                      "<tercero_nit>900" & l_str_codigo.Length & "</tercero_nit></ter_tercero></NewDataSet>"

            Dim l_str_respuesta As String = f_str_soap("/servicios/agregarInfo/agregarInfo.asmx", "http://proveedor.example/intgr", "agregarInformacion", "p_str_dsInfoSamm", l_str_xml)

            Assert.Equal("OK", l_str_respuesta.Trim())
            Assert.Equal("Tercero integración", f_obj_escalar("select tercero from ter_tercero where tercero_codigo = @c and eid = '01' and active = 1", "@c", l_str_codigo))
        End Sub

        <Fact>
        Public Sub AgregarInfo_TablaDesconocidaYXmlMalo_RespondenElError()
            Dim l_str_ruta As String = "/servicios/agregarInfo/agregarInfo.asmx"

            Assert.Equal("TablaDesconocida", f_str_soap(l_str_ruta, "http://proveedor.example/intgr", "agregarInformacion", "p_str_dsInfoSamm", "<NewDataSet><otraTabla><a>1</a></otraTabla></NewDataSet>").Trim())
            Assert.StartsWith("estructuraNoValida: ", f_str_soap(l_str_ruta, "http://proveedor.example/intgr", "agregarInformacion", "p_str_dsInfoSamm", "<NewDataSet><ter_tercero>"))
        End Sub

        ' ---- infoSamm ----

        <Fact>
        Public Sub InfoSamm_CreaElCatalogoConSuTipo()
            Dim l_str_codigo As String = "C-" & f_str_unico()
            Dim l_str_xml As String = "<NewDataSet><cat_catalogo_otro><codigoInventario>" & l_str_codigo & "</codigoInventario><catalogo>Otro integración</catalogo></cat_catalogo_otro></NewDataSet>"

            Dim l_str_respuesta As String = f_str_soap("/servicios/infoSamm/infoSamm.asmx", "http://servicios.example/intgr", "agregarInformacion", "p_str_dsInfoSamm", l_str_xml).Trim()

            Dim l_obj_id As Object = f_obj_escalar("select id from cat_catalogo where codigoInventario = @c and catalogo = 'Otro integración' and active = 1", "@c", l_str_codigo)
            Assert.NotNull(l_obj_id)
            Assert.Equal(CStr(l_obj_id), l_str_respuesta)
            Assert.Equal(1, f_int_contar("select count(*) from `cat_catalogo.otro` where id = @id", "@id", l_obj_id))
            ' el catálogo creado así sale en la descarga de la aplicación móvil de lo cambiado desde ayer
            Assert.Contains(l_str_codigo, f_str_soap("/servicios/ws_sammAndroid/ws_sammAndroid.asmx", "http://samm.example/", "f_str_datosGenerales",
                                                     "p_str_tabla", "cat_catalogo", "p_str_fecha", Now.AddDays(-1).ToString("yyyy-MM-dd"), "p_int_usuario", "1"))
        End Sub

        ' ---- agregarInfoItems ----

        <Fact>
        Public Sub AgregarInfoItems_CreaElRepuesto()
            Dim l_str_codigo As String = "R-" & f_str_unico()
            Dim l_str_xml As String = "<NewDataSet><item><codigo>" & l_str_codigo & "</codigo><descripcion>Repuesto item</descripcion><esActivoFijo>false</esActivoFijo></item></NewDataSet>"

            Dim l_str_respuesta As String = f_str_soap("/servicios/agregarInfoItems/agregarInfoItems.asmx", "http://integracion.example/intgr", "agregarInformacionItems", "xml", l_str_xml)

            Assert.Equal("OK", l_str_respuesta.Trim())
            Dim l_obj_id As Object = f_obj_escalar("select id from cat_catalogo where codigoInventario = @c and catalogo = 'Repuesto item' and active = 1", "@c", l_str_codigo)
            Assert.NotNull(l_obj_id)
            Assert.Equal(1, f_int_contar("select count(*) from `cat_catalogo.repuesto` where id = @id", "@id", l_obj_id))
        End Sub

        <Fact>
        Public Sub AgregarInfoItems_CreaElEquipoDeUnClienteSinSucursal()
            Dim l_str_unico As String = f_str_unico()
            Dim l_int_zona As Integer = f_int_insertar("gen_zona", "zona_codigo", "insert into gen_zona (zona_codigo, zona, eid, active) values (@c, 'Zona item', '01', 1)", "@c", "Z-" & l_str_unico)
            Dim l_int_tercero As Integer = f_int_insertar("ter_tercero", "tercero_codigo", "insert into ter_tercero (tercero_codigo, tercero, id_zona, eid, active) values (@c, 'Cliente item', @z, '01', 1)",
                                                          "@c", "T-" & l_str_unico, "@z", l_int_zona)
            ' sin id_sucursal ni id_zona: el servicio toma la zona del cliente
            Dim l_str_xml As String = "<NewDataSet><item><codigo>E-" & l_str_unico & "</codigo><descripcion>Equipo item</descripcion><esActivoFijo>true</esActivoFijo>" &
                                      "<id_tercero>T-" & l_str_unico & "</id_tercero></item></NewDataSet>"

            Dim l_str_respuesta As String = f_str_soap("/servicios/agregarInfoItems/agregarInfoItems.asmx", "http://integracion.example/intgr", "agregarInformacionItems", "xml", l_str_xml)

            Assert.Equal("OK", l_str_respuesta.Trim())
            Assert.Equal(1, f_int_contar("select count(*) from equ_equipo where equipo_serial = @s and equipo = 'Equipo item' and id_tercero = @t and id_zona = @z and active = 1",
                                         "@s", "E-" & l_str_unico, "@t", l_int_tercero, "@z", l_int_zona))
        End Sub

        <Fact>
        Public Sub AgregarInfoItems_SinDescripcion_NoCreaNada()
            Dim l_str_codigo As String = "R-" & f_str_unico()
            Dim l_str_xml As String = "<NewDataSet><item><codigo>" & l_str_codigo & "</codigo><esActivoFijo>false</esActivoFijo></item></NewDataSet>"

            Dim l_str_respuesta As String = f_str_soap("/servicios/agregarInfoItems/agregarInfoItems.asmx", "http://integracion.example/intgr", "agregarInformacionItems", "xml", l_str_xml)

            Assert.Equal("Falta el campo(s) esActivoFijo/descripcion/codigo", l_str_respuesta.Trim())
            Assert.Equal(0, f_int_contar("select count(*) from cat_catalogo where codigoInventario = @c", "@c", l_str_codigo))
        End Sub

        ' ---- docsSamm: documentos y estados ----

        ''' <summary>
        ''' Tipo de documento cuyo código es el nombre de la tabla de solicitudes (así lo busca el servicio; id 1 si está
        ''' libre) y estado NUE del tipo 1 (el tipo solicitud del código), si faltan. Devuelve el id del estado NUE y, en
        ''' p_int_tipo, el del tipo.
        ''' </summary>
        Private Shared Function f_int_prepararTipoSolicitud(ByRef p_int_tipo As Integer) As Integer
            If f_int_contar("select count(*) from doc_tipoDocumento where tipoDocumento_codigo = 'doc_documento_solicitud' and active = 1") = 0 Then
                If f_int_contar("select count(*) from doc_tipoDocumento where id = 1") = 0 Then
                    f_obj_escalar("insert into doc_tipoDocumento (id, tipoDocumento_codigo, tipoDocumento, eid, active) values (1, 'doc_documento_solicitud', 'Solicitud', '01', 1)")
                Else
                    f_obj_escalar("insert into doc_tipoDocumento (tipoDocumento_codigo, tipoDocumento, eid, active) values ('doc_documento_solicitud', 'Solicitud', '01', 1)")
                End If
            End If
            p_int_tipo = CInt(f_obj_escalar("select min(id) from doc_tipoDocumento where tipoDocumento_codigo = 'doc_documento_solicitud' and active = 1"))
            If f_int_contar("select count(*) from doc_estadoTipoDocumento where id_tipoDocumento = 1 and estadoTipoDocumento_codigo = 'NUE' and active = 1") = 0 Then
                f_obj_escalar("insert into doc_estadoTipoDocumento (estadoTipoDocumento_codigo, estadoTipoDocumento, id_tipoDocumento, orden, eid, active) values ('NUE', 'Nuevo', 1, 1, '01', 1)")
            End If
            Return CInt(f_obj_escalar("select id from doc_estadoTipoDocumento where id_tipoDocumento = 1 and estadoTipoDocumento_codigo = 'NUE' and active = 1 order by orden, id limit 1"))
        End Function

        <Fact>
        Public Sub DocsSamm_Documentos_CreaLaSolicitud()
            Dim l_int_tipo As Integer
            Dim l_int_estadoNuevo As Integer = f_int_prepararTipoSolicitud(l_int_tipo)
            Dim l_str_unico As String = f_str_unico()
            Dim l_str_prefijo As String = "S" & l_str_unico.Substring(0, 5)
            Dim l_int_subtipo As Integer = f_int_insertar("doc_subtipoDocumento", "subtipoDocumento_codigo",
                                                          "insert into doc_subtipoDocumento (subtipoDocumento_codigo, subtipoDocumento, prefijo, id_tipoDocumento, eid, active) values (@c, 'Solicitud integración', @p, @t, '01', 1)",
                                                          "@c", "SUB-" & l_str_unico, "@p", l_str_prefijo, "@t", l_int_tipo)
            f_int_insertar("doc_prioridadDocumento", "prioridadDocumento_codigo",
                           "insert into doc_prioridadDocumento (prioridadDocumento_codigo, prioridadDocumento, tiempoRespuesta, id_tipoDocumento, eid, active) values (@c, 'Alta', 24, 1, '01', 1)", "@c", "PR-" & l_str_unico)
            f_int_insertar("ort_departamentoSolicitud", "departamentoSolicitud_codigo",
                           "insert into ort_departamentoSolicitud (departamentoSolicitud_codigo, departamentoSolicitud, eid, active) values (@c, 'Mantenimiento', '01', 1)", "@c", "DEP-" & l_str_unico)
            f_int_insertar("doc_medioSolicitud", "medioSolicitud_codigo",
                           "insert into doc_medioSolicitud (medioSolicitud_codigo, medioSolicitud, eid, active) values (@c, 'Correo', '01', 1)", "@c", "MED-" & l_str_unico)
            Dim l_int_tercero As Integer = f_int_insertar("ter_tercero", "tercero_codigo", "insert into ter_tercero (tercero_codigo, tercero, eid, active) values (@c, 'Cliente solicitud', '01', 1)", "@c", "TER-" & l_str_unico)
            Dim l_int_sucursal As Integer = f_int_insertar("ter_sucursal", "sucursal_codigo", "insert into ter_sucursal (sucursal_codigo, sucursal, id_tercero, eid, active) values (@c, 'Planta', @t, '01', 1)",
                                                           "@c", "SUC-" & l_str_unico, "@t", l_int_tercero)
            Dim l_str_xml As String = "<NewDataSet><doc_documento_solicitud><motivoServicio>Falla del motor</motivoServicio><prioridadDocumento>PR-" & l_str_unico & "</prioridadDocumento>" &
                                      "<tercero_cliente>TER-" & l_str_unico & "</tercero_cliente><sucursal>SUC-" & l_str_unico & "</sucursal><departamentoSolicitud>DEP-" & l_str_unico & "</departamentoSolicitud>" &
                                      "<solicitante>Ana</solicitante><medioSolicitud>MED-" & l_str_unico & "</medioSolicitud><subtipoSolicitud>SUB-" & l_str_unico & "</subtipoSolicitud></doc_documento_solicitud></NewDataSet>"

            Dim l_strV_respuesta() As String = f_str_soap("/servicios/docsSamm/docsSamm.asmx", "http://integracion.example/intgr", "f_str_documentos", "p_str_dsDocSam", l_str_xml).Split("|"c)

            Assert.Equal("OK", l_strV_respuesta(0))
            ' el primer documento del subtipo recibe el número 1 (el siguiente de su subtipo)
            Assert.Equal(l_str_prefijo & "-1", l_strV_respuesta(1))
            Dim l_int_id As Integer = CInt(l_strV_respuesta(2))
            Assert.Equal(1, f_int_contar("select count(*) from doc_documento where id = @id and prefijo = @p and id_tercero_cliente = @t and id_subtipoDocumento = @s and id_estadoTipoDocumento = @e and active = 1",
                                         "@id", l_int_id, "@p", l_str_prefijo, "@t", l_int_tercero, "@s", l_int_subtipo, "@e", l_int_estadoNuevo))
            Assert.Equal(1, f_int_contar("select count(*) from `doc_documento.solicitud` where id = @id and motivoServicio = 'Falla del motor' and solicitante = 'Ana' and id_sucursal = @s",
                                         "@id", l_int_id, "@s", l_int_sucursal))

            ' dos filas de solicitud crean un solo documento (el servicio lo arma con la primera)
            Dim l_str_fila As String = l_str_xml.Replace("<NewDataSet>", "").Replace("</NewDataSet>", "")
            l_strV_respuesta = f_str_soap("/servicios/docsSamm/docsSamm.asmx", "http://integracion.example/intgr", "f_str_documentos", "p_str_dsDocSam", "<NewDataSet>" & l_str_fila & l_str_fila & "</NewDataSet>").Split("|"c)

            Assert.Equal({"OK", l_str_prefijo & "-2"}, l_strV_respuesta.Take(2).ToArray())
            Assert.Equal(2, f_int_contar("select count(*) from doc_documento where prefijo = @p and active = 1", "@p", l_str_prefijo))
        End Sub

        <Fact>
        Public Sub DocsSamm_SolicitudSinCamposObligatorios_NoCreaDocumento()
            Dim l_str_xml As String = "<NewDataSet><doc_documento_solicitud><motivoServicio>Falla</motivoServicio><solicitante>Ana</solicitante></doc_documento_solicitud></NewDataSet>"

            Assert.Equal("No crea documento: faltaDatos: prioridadDocumento,tercero_cliente,sucursal,departamentoSolicitud,medioSolicitud",
                         f_str_soap("/servicios/docsSamm/docsSamm.asmx", "http://integracion.example/intgr", "f_str_documentos", "p_str_dsDocSam", l_str_xml))
        End Sub

        <Fact>
        Public Sub DocsSamm_Documento_CreaLaCotizacionConLaPrioridadDeCotizaciones()
            Dim l_str_unico As String = f_str_unico()
            f_int_insertar("doc_subtipoDocumento", "subtipoDocumento_codigo", "insert into doc_subtipoDocumento (subtipoDocumento_codigo, subtipoDocumento, prefijo, id_tipoDocumento, eid, active) values (@c, 'Cotización integración', 'CW', 4, '01', 1)", "@c", "COT-" & l_str_unico)
            ' la prioridad como la guarda la pantalla de cotizaciones: del tipo cotización (4)
            Dim l_int_prioridad As Integer = f_int_insertar("doc_prioridadDocumento", "prioridadDocumento_codigo", "insert into doc_prioridadDocumento (prioridadDocumento_codigo, prioridadDocumento, tiempoRespuesta, id_tipoDocumento, eid, active) values (@c, 'Alta', 24, 4, '01', 1)", "@c", "PR-" & l_str_unico)
            f_int_insertar("ter_tercero", "tercero_codigo", "insert into ter_tercero (tercero_codigo, tercero, eid, active) values (@c, 'Cliente cotización', '01', 1)", "@c", "TER-" & l_str_unico)
            Dim l_str_xml As String = "<NewDataSet><doc_documento_cotizacion><prioridadDocumento>PR-" & l_str_unico & "</prioridadDocumento><tercero_cliente>TER-" & l_str_unico & "</tercero_cliente>" &
                                      "<documento>Cotización web</documento><moneda>COP</moneda><subtipoDocumento>COT-" & l_str_unico & "</subtipoDocumento></doc_documento_cotizacion></NewDataSet>"

            Dim l_strV_respuesta() As String = f_str_soapXml("/servicios/docsSamm/docsSamm.asmx", "http://integracion.example/intgr", "f_str_documento", "<p_xml_dsDocSam>" & l_str_xml & "</p_xml_dsDocSam>").Split("|"c)

            Assert.Equal({"OK", "CW-1"}, l_strV_respuesta.Take(2).ToArray())
            Assert.Equal(l_int_prioridad, CInt(f_obj_escalar("select id_prioridadDocumento from doc_documento where id = @id", "@id", CInt(l_strV_respuesta(2)))))
        End Sub

        <Fact>
        Public Sub DocsSamm_CambiarEstadoDocumentos_CambiaElEstado()
            Dim l_int_tipo As Integer
            Dim l_int_estadoNuevo As Integer = f_int_prepararTipoSolicitud(l_int_tipo)
            Dim l_str_unico As String = f_str_unico()
            Dim l_str_estado As String = "E" & l_str_unico.Substring(0, 6)
            Dim l_int_estado As Integer = f_int_insertar("doc_estadoTipoDocumento", "estadoTipoDocumento_codigo",
                                                         "insert into doc_estadoTipoDocumento (estadoTipoDocumento_codigo, estadoTipoDocumento, id_tipoDocumento, orden, eid, active) values (@c, 'En proceso', 1, 50, '01', 1)", "@c", l_str_estado)
            Dim l_str_prefijo As String = "S" & l_str_unico.Substring(0, 5)
            Dim l_int_documento As Integer = f_int_insertar("doc_documento", "prefijo",
                                                            "insert into doc_documento (prefijo, documento_numero, id_tipoDocumento, id_estadoTipoDocumento, eid, active) values (@p, 5, 1, @e, '01', 1)",
                                                            "@p", l_str_prefijo, "@e", l_int_estadoNuevo)
            Dim l_str_ruta As String = "/servicios/docsSamm/docsSamm.asmx"

            Dim l_str_respuesta As String = f_str_soap(l_str_ruta, "http://integracion.example/intgr", "f_str_cambiarEstadoDocumentos", "p_str_dsDocSam",
                                                       "<NewDataSet><documento_estado><documento>" & l_str_prefijo & "-5</documento><estado>" & l_str_estado & "</estado><notas>desde integración</notas></documento_estado></NewDataSet>")

            Assert.Equal("OK|" & l_str_prefijo & "-5|" & l_int_documento, l_str_respuesta)
            Assert.Equal(l_int_estado, CInt(f_obj_escalar("select id_estadoTipoDocumento from doc_documento where id = @id", "@id", l_int_documento)))
            ' un estado que el tipo no tiene y un documento que no existe
            Assert.Equal("noExisteEstado", f_str_soap(l_str_ruta, "http://integracion.example/intgr", "f_str_cambiarEstadoDocumentos", "p_str_dsDocSam",
                                                      "<NewDataSet><documento_estado><documento>" & l_str_prefijo & "-5</documento><estado>NO-" & l_str_unico & "</estado><notas>x</notas></documento_estado></NewDataSet>"))
            Assert.Equal("noExisteDocumento", f_str_soap(l_str_ruta, "http://integracion.example/intgr", "f_str_cambiarEstadoDocumentos", "p_str_dsDocSam",
                                                         "<NewDataSet><documento_estado><documento>" & l_str_prefijo & "-6</documento><estado>" & l_str_estado & "</estado><notas>x</notas></documento_estado></NewDataSet>"))
        End Sub

        ' ---- confirmaDocSap ----

        <Fact>
        Public Sub ConfirmaDocSap_DocumentoInexistenteOTipoNoSoportado_FallaConElMotivo()
            Dim l_str_ruta As String = "/servicios/confirmaDocSap/confirmaDocSap.asmx"

            Dim l_str_falla As String = f_str_soapXml(l_str_ruta, "http://lanrilio.com/intgr", "confirma",
                                                      "<p_xml_dsDocSap><NewDataSet xmlns=""""><doc><tipoDocumento>13</tipoDocumento><docSAMM>RQX-" & f_str_unico() & "</docSAMM><docEntry>1</docEntry></doc>" &
                                                      "<lineas><itemCode>A</itemCode><cantidad>1</cantidad></lineas></NewDataSet></p_xml_dsDocSap>")
            Assert.StartsWith("FAULT:", l_str_falla)
            Assert.Contains("estructuraNoValida: DocumentoNoEncontrado", l_str_falla)
            Assert.Contains("estructuraNoValida: TipoNoSoportado",
                            f_str_soapXml(l_str_ruta, "http://lanrilio.com/intgr", "confirma", "<p_xml_dsDocSap><NewDataSet xmlns=""""><doc><tipoDocumento>99</tipoDocumento></doc></NewDataSet></p_xml_dsDocSap>"))
        End Sub

        ' ---- docsSamm: comentarios ----

        <Fact>
        Public Sub DocsSamm_ComentarioDocumentos_AgregaElComentarioAlDocumento()
            Dim l_str_prefijo As String = "P" & f_str_unico().Substring(0, 6)
            Dim l_int_documento As Integer = f_int_crearDocumento(l_str_prefijo, 7)
            Dim l_str_xml As String = "<NewDataSet><doc_documentoComentario><documento>" & l_str_prefijo & "-7</documento><comentario>Texto desde integración</comentario>" &
                                      "<documentoComentario>Seguimiento</documentoComentario><usuario>1</usuario></doc_documentoComentario></NewDataSet>"

            Dim l_str_respuesta As String = f_str_soap("/servicios/docsSamm/docsSamm.asmx", "http://integracion.example/intgr", "f_str_comentarioDocumentos", "p_str_xml", l_str_xml)

            Assert.Equal("", l_str_respuesta)
            Assert.Equal("Seguimiento", f_obj_escalar("select documentoComentario from doc_documentoComentario where id_documento = @d and comentario = 'Texto desde integración' and id_usuario = 1 and active = 1", "@d", l_int_documento))
        End Sub

        <Fact>
        Public Sub DocsSamm_ComentarioSinTitulo_RespondeFaltaDatos()
            Dim l_str_xml As String = "<NewDataSet><doc_documentoComentario><documento>X-1</documento><comentario>Texto</comentario></doc_documentoComentario></NewDataSet>"

            Assert.Equal("ERROR|faltaDatos: documentoComentario", f_str_soap("/servicios/docsSamm/docsSamm.asmx", "http://integracion.example/intgr", "f_str_comentarioDocumentos", "p_str_xml", l_str_xml))
        End Sub

        ' ---- consultarInfo ----

        <Fact>
        Public Sub ConsultarInfo_DevuelveLasFilasDelFiltroYElIdPorValor()
            Dim l_str_codigo As String = "T-" & f_str_unico()
            Dim l_int_id As Integer = f_int_insertar("ter_tercero", "tercero_codigo", "insert into ter_tercero (tercero_codigo, tercero, eid, active) values (@c, 'Consulta integración', '01', 1)", "@c", l_str_codigo)
            Dim l_str_ruta As String = "/servicios/consultarInfo/consultarInfo.asmx"

            Dim l_str_xml As String = f_str_soap(l_str_ruta, NS_TEMPURI, "f_str_consultarInfo", "p_str_tabla", "ter_tercero", "p_str_filtro", "tercero_codigo = '" & l_str_codigo & "'")
            Dim l_obj_fila As XElement = XDocument.Parse(l_str_xml).Root.Elements().Single()
            Assert.Equal(CStr(l_int_id), l_obj_fila.Element("id").Value)
            Assert.Equal("Consulta integración", l_obj_fila.Element("tercero").Value)

            Assert.Equal(CStr(l_int_id), f_str_soap(l_str_ruta, NS_TEMPURI, "f_int_buscarValores", "p_str_campoBusqueda", "tercero_codigo", "p_str_valorCampoBusqueda", l_str_codigo, "p_str_tabla", "ter_tercero"))
        End Sub

        <Fact>
        Public Sub ConsultarInfo_TablaDesconocida_NoDaId()
            Dim l_str_ruta As String = "/servicios/consultarInfo/consultarInfo.asmx"

            Assert.Equal("-1", f_str_soap(l_str_ruta, NS_TEMPURI, "f_int_buscarValores", "p_str_campoBusqueda", "x", "p_str_valorCampoBusqueda", "y", "p_str_tabla", "tabla_que_no_existe"))
        End Sub

        ' ---- procesosEspecialesIntegracion ----

        <Fact>
        Public Sub ProcesosEspeciales_PingYListaDeProcesos()
            Dim l_str_ruta As String = "/servicios/procesosEspecialesIntegracion/procesosEspecialesIntegracion.asmx"

            Assert.Equal("1", f_str_soap(l_str_ruta, NS_TEMPURI, "Ping"))
            Dim l_obj_procesos As XElement = XDocument.Parse(f_str_soap(l_str_ruta, NS_TEMPURI, "f_str_procesosEspeciales")).Root
            Assert.Contains(l_obj_procesos.Elements("procesos"), Function(x) x.Element("id").Value = "2" AndAlso x.Element("proceso").Value = "Confirmación Repuestos")
        End Sub

        <Fact>
        Public Sub ProcesosEspeciales_EntregarRepuestosDeRequisicionInexistente_RespondeElMotivo()
            Dim l_str_rq As String = "RQZ-" & New Random().Next(100000, 999999)
            Dim l_str_xml As String = "<NewDataSet><pe><numRQ>" & l_str_rq & "</numRQ><observaciones>x</observaciones><documento_codigo>c</documento_codigo></pe>" &
                                      "<items><cantidad>1</cantidad><catalogo>A</catalogo><bodega>B</bodega></items></NewDataSet>"

            Assert.Equal("No se encontró la RQ " & l_str_rq, f_str_soap("/servicios/procesosEspecialesIntegracion/procesosEspecialesIntegracion.asmx", NS_TEMPURI, "f_str_ejecutarProcesoEspecial",
                                                                       "proceso", "2", "xml", l_str_xml))
        End Sub

        ' ---- ws_reporteInventario ----

        <Fact>
        Public Sub ReporteInventario_SubirArchivoSinLasTresTablas_RespondeXmlInconsistente()
            Assert.Equal("XML inconsistente", f_str_soap("/servicios/ws_reporteInventario/ws_reporteInventario.asmx", "http://samm.com/", "f_str_subirArchivo",
                                                         "p_str_xmlArchivo", "<NewDataSet><archivo><x>1</x></archivo></NewDataSet>"))
        End Sub

        ' ---- plantillaCheckList ----

        <Fact>
        Public Sub PlantillaCheckList_CreaLaListaDeChequeo()
            Dim l_str_codigo As String = "L-" & f_str_unico()

            Dim l_str_respuesta As String = f_str_soap("/servicios/plantillaCheckList/plantillaCheckList.asmx", "http://servicios.example/", "f_str_manipularPlantilla",
                                                       "p_str_tipoPeticion", "chl", "p_str_json", "{""id"":0,""active"":true,""nombre"":""Lista integración"",""codigo"":""" & l_str_codigo & """,""activo"":true}")

            Dim l_obj_id As Object = f_obj_escalar("select id from cat_pruebaCheckList where pruebaCheckList_codigo = @c and pruebaCheckList = 'Lista integración' and active = 1 and activo = 1", "@c", l_str_codigo)
            Assert.NotNull(l_obj_id)
            Assert.Equal("ok|" & CStr(l_obj_id), l_str_respuesta)
        End Sub

        <Fact>
        Public Sub PlantillaCheckList_TipoDePeticionDesconocido_RespondeElError()
            Assert.Equal("El tipo peticion no existe", f_str_soap("/servicios/plantillaCheckList/plantillaCheckList.asmx", "http://servicios.example/", "f_str_manipularPlantilla",
                                                                   "p_str_tipoPeticion", "zzz", "p_str_json", "{}"))
        End Sub

        ' ---- WebService.asmx elementosParaConsultar: la base réplica (DBReplica) ----

        <Fact>
        Public Sub ElementosParaConsultar_DevuelveLosCodigosMarcadosYQuitaLaMarca()
            Dim l_str_codigo As String = "REP-" & f_str_unico()
            ' la marca va como parámetro: el texto 'True' lo reescribiría a 1 el proveedor según las columnas que conoce este proceso
            f_obj_escalar("insert into samm_replica.doc_itemdocumento (eid, active, codigoInventario, Enviar) values ('01', 1, @c, @si), ('01', 1, @o, @no)",
                          "@c", l_str_codigo, "@o", "NO-" & l_str_codigo, "@si", "True", "@no", "False")

            Dim l_str_respuesta As String = f_str_soap("/servicios/WebService/WebService.asmx", NS_TEMPURI, "consultarElementos")

            Assert.Contains("<codigoInventario>" & l_str_codigo & "</codigoInventario>", l_str_respuesta)
            Assert.DoesNotContain("NO-" & l_str_codigo, l_str_respuesta)
            Assert.Equal(0, f_int_contar("select count(*) from samm_replica.doc_itemdocumento where Enviar = @si", "@si", "True"))
        End Sub

        ' ---- wsmantenimiento ----

        <Fact>
        Public Sub WsMantenimiento_PingYEstructuraInvalida()
            Dim l_str_ruta As String = "/servicios/ws/mnt/wsmantenimiento.asmx"

            Assert.Equal("1", f_str_soap(l_str_ruta, "http://mantenimiento.example/", "Ping"))
            Assert.Equal("estructuraInvalida|", f_str_soap(l_str_ruta, "http://mantenimiento.example/", "f_str_registrarVariable", "xml", "<NewDataSet><variables><equipo>1</equipo></variables></NewDataSet>"))
        End Sub

        <Fact>
        Public Sub WsMantenimiento_RegistraLaVariableYLaFallaDelEquipo()
            Dim l_str_unico As String = f_str_unico()
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "equipo_serial", "insert into equ_equipo (equipo_serial, equipo_codigo, equipo, eid, active) values (@s, @c, 'Compresor', '01', 1)",
                                                         "@s", "SER-" & l_str_unico, "@c", "EQ-" & l_str_unico)
            Dim l_int_atributo As Integer = f_int_insertar("cat_atributo", "atributo_codigo", "insert into cat_atributo (atributo_codigo, atributo, eid, active) values (@c, 'Presión', '01', 1)", "@c", "AT-" & l_str_unico)
            Dim l_int_reporte As Integer = f_int_insertar("ort_reporteTecnico", "reporteTecnico_codigo", "insert into ort_reporteTecnico (reporteTecnico_codigo, eid, active) values (@c, '01', 1)", "@c", "RT-" & l_str_unico)
            Dim l_int_falla As Integer = f_int_insertar("equ_falla", "falla_codigo", "insert into equ_falla (falla_codigo, falla, eid, active) values (@c, 'Fuga', '01', 1)", "@c", "FA-" & l_str_unico)
            Dim l_str_ruta As String = "/servicios/ws/mnt/wsmantenimiento.asmx"

            Assert.Equal("OK", f_str_soap(l_str_ruta, "http://mantenimiento.example/", "f_str_registrarVariable", "xml",
                                          "<NewDataSet><variables><equipo>SER-" & l_str_unico & "</equipo><documento_ot>OT-1</documento_ot><fecha_ff>2026-12-01</fecha_ff><reporteTecnico>0</reporteTecnico>" &
                                          "<horometro>0</horometro></variables><estructura><atributo>AT-" & l_str_unico & "</atributo><equipoAtributo>42</equipoAtributo></estructura></NewDataSet>"))
            Assert.Equal("42", f_obj_escalar("select equipoAtributo from equ_equipoAtributo where id_equipo = @e and id_atributo = @a and active = 1", "@e", l_int_equipo, "@a", l_int_atributo))

            Assert.Equal("OK", f_str_soap(l_str_ruta, "http://mantenimiento.example/", "f_str_registrarFallas", "xml",
                                          "<NewDataSet><fallas><equipo>EQ-" & l_str_unico & "</equipo><reporteTecnico>RT-" & l_str_unico & "</reporteTecnico><fechaHoraInicio_ff>2026-12-01 08:00</fechaHoraInicio_ff>" &
                                          "<horometro>0</horometro></fallas><detalle><falla>FA-" & l_str_unico & "</falla></detalle></NewDataSet>"))
            Assert.Equal(1, f_int_contar("select count(*) from ort_reporteTecnico_falla where id_reportetecnico = @r and id_falla = @f and active = 1", "@r", l_int_reporte, "@f", l_int_falla))
            ' equipo que no existe
            Assert.Equal("fallo|equipo NO-" & l_str_unico & ",", f_str_soap(l_str_ruta, "http://mantenimiento.example/", "f_str_registrarVariable", "xml",
                                          "<NewDataSet><variables><equipo>NO-" & l_str_unico & "</equipo><documento_ot>OT-1</documento_ot><fecha_ff>2026-12-01</fecha_ff><reporteTecnico>0</reporteTecnico>" &
                                          "<horometro>0</horometro></variables><estructura><atributo>AT-" & l_str_unico & "</atributo><equipoAtributo>7</equipoAtributo></estructura></NewDataSet>"))
        End Sub

        <Fact>
        Public Sub WsMantenimiento_SinHorometroOSinColumnaDeEstructura_NombraElDatoQueFalta()
            Dim l_str_ruta As String = "/servicios/ws/mnt/wsmantenimiento.asmx"

            Assert.Equal("fallo|faltaDatos: horometro", f_str_soap(l_str_ruta, "http://mantenimiento.example/", "f_str_registrarFallas", "xml",
                                          "<NewDataSet><fallas><equipo>EQ-1</equipo><reporteTecnico>RT-1</reporteTecnico><fechaHoraInicio_ff>2026-12-01 08:00</fechaHoraInicio_ff>" &
                                          "<horometro></horometro></fallas><detalle><falla>FA-1</falla></detalle></NewDataSet>"))
            Assert.Equal("faltaDatos|faltaDatos: equipoAtributo", f_str_soap(l_str_ruta, "http://mantenimiento.example/", "f_str_registrarVariable", "xml",
                                          "<NewDataSet><variables><equipo>SER-1</equipo><documento_ot>OT-1</documento_ot><fecha_ff>2026-12-01</fecha_ff><reporteTecnico>0</reporteTecnico>" &
                                          "<horometro>0</horometro></variables><estructura><atributo>AT-1</atributo></estructura></NewDataSet>"))
        End Sub

        ' ---- wsfirma ----

        <Fact>
        Public Sub WsFirma_FirmaElObjetoUnaSolaVez()
            Dim l_int_id As Integer = CInt(f_obj_escalar("select greatest(coalesce(max(idobjeto), 0) + 1, 900000000) from gen_firma where tabla = 'ort_reporteTecnico'"))
            Dim l_str_imagen As String = Convert.ToBase64String(f_bytV_png())
            Dim l_str_ruta As String = "/servicios/wsfirma/wsfirma.asmx"

            Dim l_str_respuesta As String = f_str_soap(l_str_ruta, "http://mantenimiento.example/", "f_str_firmarObjeto",
                                                       "p_by_adjuntos", l_str_imagen, "p_str_tabla", "ort_reporteTecnico", "p_int_idObjeto", CStr(l_int_id), "p_int_usuario", "1")

            Dim l_obj_firma As Object = f_obj_escalar("select id from gen_firma where tabla = 'ort_reporteTecnico' and idobjeto = @id and active = 1 and id_usuario_creo = 1 and eid = '01'", "@id", l_int_id)
            Assert.NotNull(l_obj_firma)
            Assert.Equal("exito|" & CStr(l_obj_firma), l_str_respuesta)
            ' un objeto se firma una sola vez
            Assert.Equal("fallo|" & ClienteSitio.f_str_textoRecurso("res_mensajes", "objetoFirmado"),
                         f_str_soap(l_str_ruta, "http://mantenimiento.example/", "f_str_firmarObjeto",
                                    "p_by_adjuntos", l_str_imagen, "p_str_tabla", "ort_reporteTecnico", "p_int_idObjeto", CStr(l_int_id), "p_int_usuario", "1"))
            Assert.Equal(1, f_int_contar("select count(*) from gen_firma where tabla = 'ort_reporteTecnico' and idobjeto = @id", "@id", l_int_id))
        End Sub

        ' ---- ws_samm (registro del proveedor) ----

        <Fact>
        Public Sub WsSamm_RegistrarError_EscribeLaFila()
            Dim l_str_codigo As String = "E-" & f_str_unico()

            Dim l_str_respuesta As String = f_str_soap("/servicios/ws_samm/ws_samm.asmx", NS_TEMPURI, "f_str_registrarError", "p_str_error", "Falla de prueba", "p_str_codigo", l_str_codigo,
                                                       "p_str_seguimiento", "pila", "p_str_version", "4.5", "p_str_cliente", "cliente", "p_str_usuario", "admin")

            Assert.Equal("", l_str_respuesta)
            Assert.Equal("Falla de prueba", f_obj_escalar("select error from _errores where codigo = @c and usuario = 'admin' and cliente = 'cliente'", "@c", l_str_codigo))
        End Sub

        <Fact>
        Public Sub WsSamm_ConsultasDeLicencia_SinRegistroNoDanNada()
            Dim l_str_ruta As String = "/servicios/ws_samm/ws_samm.asmx"
            Dim l_str_serial As String = "S-" & f_str_unico()

            ' IP y serial que no están en lic_licencia_parametro / lic_licencia
            Assert.Equal("false", f_str_soap(l_str_ruta, NS_TEMPURI, "f_bol_IPExistente", "p_str_IP", "10.255." & l_str_serial.Length & ".1"))
            Assert.Equal("noExiste", f_str_soap(l_str_ruta, NS_TEMPURI, "f_str_obtenerLlave", "p_str_serial", l_str_serial))
            Assert.Equal("noExiste", f_str_soap(l_str_ruta, NS_TEMPURI, "f_str_obtenerSerial", "p_str_licencia", l_str_serial))
            ' sin licencia con ese serial no se registra la instalación
            Assert.Equal("false", f_str_soap(l_str_ruta, NS_TEMPURI, "f_bol_registrarInstalacion", "p_str_serial", l_str_serial, "p_str_ip", "127.0.0.1", "p_str_Pc", "pc-" & l_str_serial))
            ' sin instalaciones registradas para el serial: es la primera
            Assert.Equal("True", f_str_soap(l_str_ruta, NS_TEMPURI, "f_bol_primeraInstalacion", "p_str_serial", l_str_serial))
            Assert.Equal(0, f_int_contar("select count(*) from lic_licencia_parametro where valor = @pc", "@pc", "pc-" & l_str_serial))
            Assert.Equal("http://www.vendor.example/posv/version.aspx?v=4.5", f_str_soap(l_str_ruta, NS_TEMPURI, "f_str_linkDetalleVersion", "p_str_version", "4.5.1"))
        End Sub

        <Fact>
        Public Sub WsSamm_EvaluarLicencia_UnParametroDistintoLaRechaza()
            Dim l_str_serial As String = "S-" & f_str_unico()
            Dim l_int_licencia As Integer = f_int_insertar("lic_licencia", "serial", "insert into lic_licencia (serial, eid, active) values (@s, '01', 1)", "@s", l_str_serial)
            ' la licencia del serial: tope de 10 equipos y el módulo ALQ
            For Each l_par In {({"serial", l_str_serial}), ({"res_MaximoNumeroEquiposConcurrentes", "10"}), ({"res_Modulos_habilitados_por_licencia", "ALQ"})}
                Dim l_int_parametro As Integer = f_int_insertar("lic_parametro", "parametro_codigo", "insert into lic_parametro (parametro_codigo, parametro, eid, active) values (@c, @c, '01', 1)", "@c", l_par(0))
                f_obj_escalar("insert into lic_licencia_parametro (valor, id_licencia, id_parametro, eid, active) values (@v, @l, @p, '01', 1)", "@v", l_par(1), "@l", l_int_licencia, "@p", l_int_parametro)
            Next
            ' el cliente dice 25 equipos (sobre su tope) y el mismo módulo: no coincide
            Dim l_str_valores As String = String.Concat({"Empresa", "LIC-" & l_str_serial, "ALQ", "", "", "", "25", "", l_str_serial}.Select(Function(v) "<string>" & v & "</string>"))

            Assert.Equal("false", f_str_soapXml("/servicios/ws_samm/ws_samm.asmx", NS_TEMPURI, "f_bol_evaluarLicencia", "<p_strV>" & l_str_valores & "</p_strV>").ToLower())
        End Sub

        ' ---- ws_reporteInventario (reporte de inventario y fotos desde el móvil) ----

        <Fact>
        Public Sub ReporteInventario_Subir_ActualizaLaSucursalYLosAtributosDelEquipo()
            Dim l_str_unico As String = f_str_unico()
            Dim l_int_sucursal As Integer = f_int_insertar("ter_sucursal", "sucursal_codigo", "insert into ter_sucursal (sucursal_codigo, sucursal, eid, active) values (@c, 'Bodega norte', '01', 1)", "@c", "SUC-" & l_str_unico)
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "equipo_serial", "insert into equ_equipo (equipo_serial, equipo, id_sucursal, eid, active) values (@c, 'Andamio', @s, '01', 1)", "@c", "EQ-" & l_str_unico, "@s", l_int_sucursal)
            Dim l_int_secSucursal As Integer = f_int_insertar("cat_seccionAtributo", "seccionAtributo_codigo", "insert into cat_seccionAtributo (seccionAtributo_codigo, seccionAtributo, eid, active) values (@c, 'Sucursal', '01', 1)", "@c", "SUC-" & l_str_unico)
            Dim l_int_secEquipo As Integer = f_int_insertar("cat_seccionAtributo", "seccionAtributo_codigo", "insert into cat_seccionAtributo (seccionAtributo_codigo, seccionAtributo, eid, active) values (@c, 'Equipos', '01', 1)", "@c", "EQU-" & l_str_unico)
            Dim l_int_telefono As Integer = f_int_insertar("cat_atributo", "atributo_codigo", "insert into cat_atributo (atributo_codigo, atributo, id_seccionAtributo, eid, active) values (@c, 'telefono', @s, '01', 1)", "@c", "dfl-telefono", "@s", l_int_secSucursal)
            Dim l_int_pintura As Integer = f_int_insertar("cat_atributo", "atributo", "insert into cat_atributo (atributo, id_seccionAtributo, eid, active) values (@a, @s, '01', 1)", "@a", "Pintura " & l_str_unico, "@s", l_int_secEquipo)
            Dim l_str_xml As String = "<NewDataSet><sucursal><id>" & l_int_sucursal & "</id></sucursal>" &
                                      "<SUC-1><id_seccion>" & l_int_secSucursal & "</id_seccion><id_atributo>" & l_int_telefono & "</id_atributo><valor>555 0101</valor></SUC-1>" &
                                      "<EQU-1><id_seccion>" & l_int_secEquipo & "</id_seccion><id_atributo>" & l_int_pintura & "</id_atributo><valor>Buena</valor><id_equipo>" & l_int_equipo & "</id_equipo></EQU-1></NewDataSet>"

            Assert.Equal("ok|2", f_str_soap("/servicios/ws_reporteInventario/ws_reporteInventario.asmx", "http://samm.com/", "f_str_subirReporteInventario", "p_str_xmlReporteInventario", l_str_xml))
            Assert.Equal("555 0101", CStr(f_obj_escalar("select telefono from ter_sucursal where id = @s", "@s", l_int_sucursal)))
            Assert.Equal("Buena", CStr(f_obj_escalar("select equipoAtributo from equ_equipoAtributo where id_equipo = @e and id_atributo = @a and active = 1", "@e", l_int_equipo, "@a", l_int_pintura)))
        End Sub

        <Fact>
        Public Sub ReporteInventario_SubirFoto_QuedaComoImagenDelEquipo()
            Dim l_str_unico As String = f_str_unico()
            Dim l_int_equipo As Integer = f_int_insertar("equ_equipo", "equipo_serial", "insert into equ_equipo (equipo_serial, equipo, eid, active) values (@c, 'Andamio', '01', 1)", "@c", "EQ-" & l_str_unico)
            Dim l_bytV_foto As Byte() = {137, 80, 78, 71, 13, 10, 26, 10, 1, 2, 3}
            Dim l_str_xml As String = "<NewDataSet><configuracion><sesion>movil</sesion></configuracion><equipo><id>" & l_int_equipo & "</id><consecutivo>/fotos/andamio.png</consecutivo></equipo>" &
                                      "<archivo><contenido>" & Convert.ToBase64String(l_bytV_foto) & "</contenido></archivo></NewDataSet>"

            Assert.StartsWith("OK|", f_str_soap("/servicios/ws_reporteInventario/ws_reporteInventario.asmx", "http://samm.com/", "f_str_subirArchivo", "p_str_xmlArchivo", l_str_xml))
            Assert.Equal(1, f_int_contar("select count(*) from gen_archivo where tabla = 'equ_equipo' and idObjeto = @e and archivo = 'andamio.png' and esPrincipal = 1 and length(archivoBinario) = 11", "@e", l_int_equipo))
        End Sub

        <Fact>
        Public Sub ReporteInventario_Subir_ProcesaLasTablasEnOrdenNumerico()
            Dim l_str_unico As String = f_str_unico()
            Dim l_int_sucursal As Integer = f_int_insertar("ter_sucursal", "sucursal_codigo", "insert into ter_sucursal (sucursal_codigo, sucursal, eid, active) values (@c, 'Bodega sur', '01', 1)", "@c", "SUC-" & l_str_unico)
            Dim l_int_seccion As Integer = f_int_insertar("cat_seccionAtributo", "seccionAtributo_codigo", "insert into cat_seccionAtributo (seccionAtributo_codigo, seccionAtributo, eid, active) values (@c, 'Sucursal', '01', 1)", "@c", "SUC-" & l_str_unico)
            Dim l_int_telefono As Integer = f_int_insertar("cat_atributo", "atributo", "insert into cat_atributo (atributo_codigo, atributo, id_seccionAtributo, eid, active) values ('dfl-telefono', @a, @s, '01', 1)", "@a", "Teléfono " & l_str_unico, "@s", l_int_seccion)
            Dim l_str_xml As String = "<NewDataSet><sucursal><id>" & l_int_sucursal & "</id></sucursal>" &
                                      "<SUC-2><id_seccion>" & l_int_seccion & "</id_seccion><id_atributo>" & l_int_telefono & "</id_atributo><valor>555 0102</valor></SUC-2>" &
                                      "<SUC-10><id_seccion>" & l_int_seccion & "</id_seccion><id_atributo>" & l_int_telefono & "</id_atributo><valor>555 0110</valor></SUC-10></NewDataSet>"

            Assert.Equal("ok|2", f_str_soap("/servicios/ws_reporteInventario/ws_reporteInventario.asmx", "http://samm.com/", "f_str_subirReporteInventario", "p_str_xmlReporteInventario", l_str_xml))
            Assert.Equal("555 0110", CStr(f_obj_escalar("select telefono from ter_sucursal where id = @s", "@s", l_int_sucursal)))
        End Sub

        ' ---- registroEnvio (ScriptService: JSON desde la grilla) ----

        <Fact>
        Public Sub RegistroEnvio_ConsultaLaPaginaYLosRecursos()
            Dim l_str_codigo As String = "T-" & f_str_unico()
            Dim l_int_id As Integer = f_int_insertar("ter_tercero", "tercero_codigo", "insert into ter_tercero (tercero_codigo, tercero, eid, active) values (@c, 'Grilla integración', '01', 1)", "@c", l_str_codigo)

            Dim l_str_pagina As String = f_str_json("/servicios/registroEnvio/registroEnvio.asmx/consultarBaseDatos",
                                                    "{""p_str_filtro"":""tercero_codigo = '" & l_str_codigo & "'"",""p_str_orden"":"""",""p_str_campos"":""id,tercero"",""p_str_tabla"":""ter_tercero"",""p_int_pagina"":0,""p_str_tablaCompleja"":""""}")
            Assert.Equal("[{""id"":" & l_int_id & ",""tercero"":""Grilla integración""}]", l_str_pagina)

            Dim l_str_cantidad As String = f_str_json("/servicios/registroEnvio/registroEnvio.asmx/consultarBaseDatos",
                                                      "{""p_str_filtro"":""tercero_codigo = '" & l_str_codigo & "'"",""p_str_orden"":"""",""p_str_campos"":"""",""p_str_tabla"":""ter_tercero"",""p_int_pagina"":-1,""p_str_tablaCompleja"":""""}")
            Assert.Equal("1-20", l_str_cantidad)
            ' un campo que no es columna de la vista no llega a la consulta, ni el SQL antepuesto que ninguna página emitió
            Assert.Null(f_str_json("/servicios/registroEnvio/registroEnvio.asmx/consultarBaseDatos",
                                   "{""p_str_filtro"":""tercero_codigo = '" & l_str_codigo & "'"",""p_str_orden"":"""",""p_str_campos"":""1"",""p_str_tabla"":""ter_tercero"",""p_int_pagina"":0,""p_str_tablaCompleja"":""""}"))
            Assert.Equal("1-20", f_str_json("/servicios/registroEnvio/registroEnvio.asmx/consultarBaseDatos",
                                            "{""p_str_filtro"":""tercero_codigo = '" & l_str_codigo & "'"",""p_str_orden"":"""",""p_str_campos"":"""",""p_str_tabla"":""ter_tercero"",""p_int_pagina"":-1,""p_str_tablaCompleja"":""select 1;""}"))

            Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "noLogin"),
                         f_str_json("/servicios/registroEnvio/registroEnvio.asmx/capturarRecursos", "{""p_str_archivoRecurso"":""res_mensajes"",""p_str_recurso"":""noLogin""}"))
        End Sub

        ''' <summary>POST JSON de un ScriptService; devuelve el valor "d" de la respuesta.</summary>
        Private Shared Function f_str_json(ByVal p_str_ruta As String, ByVal p_str_json As String) As String
            Using l_obj_http As New HttpClient()
                Dim l_str_respuesta As String = l_obj_http.PostAsync(ClienteSitio.SITIO & p_str_ruta, New StringContent(p_str_json, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result
                Return CStr(Newtonsoft.Json.Linq.JObject.Parse(l_str_respuesta)("d"))
            End Using
        End Function

        ' ---- info_sammWeb ----

        <Fact>
        Public Sub InfoSammWeb_ReporteInexistente_RespondeElError()
            Assert.Equal("error|No existe el reporte_codigo: NO-EXISTE", f_str_soap("/servicios/info_sammWeb/info_sammWeb.asmx", NS_TEMPURI, "f_str_pathReporteGeneral",
                                                                                    "p_str_request", "{""reporte_codigo"":""NO-EXISTE"",""campoReporte"":[]}", "p_int_idUsuario", "1", "p_str_eid", "01"))
        End Sub

        <Fact>
        Public Sub InfoSammWeb_ReporteExistente_RespondeElEnlace()
            Dim l_str_codigo As String = "REP-" & f_str_unico()
            f_int_insertar("rep_reporte", "reporte_codigo", "insert into rep_reporte (reporte_codigo, reporte, eid, active) values (@c, 'Reporte integración', '01', 1)", "@c", l_str_codigo)

            Dim l_str_respuesta As String = f_str_soap("/servicios/info_sammWeb/info_sammWeb.asmx", NS_TEMPURI, "f_str_pathReporteGeneral",
                                                       "p_str_request", "{""reporte_codigo"":""" & l_str_codigo & """,""campoReporte"":[]}", "p_int_idUsuario", "1", "p_str_eid", "01")

            Assert.StartsWith("link|", l_str_respuesta)
        End Sub

        ' ---- envioCorreo ----

        <Fact>
        Public Sub EnvioCorreo_CalculaLosCorreosFaltantesDelRegistro()
            Dim l_str_codigo As String = "9" & (DateTime.Now.Ticks Mod 100000000).ToString()   ' código numérico, como los de las reglas (la página de reglas lo lee como número)
            Dim l_int_regla As Integer = f_int_insertar("gen_envioCorreo", "envioCorreo_codigo",
                                                        "insert into gen_envioCorreo (envioCorreo_codigo, envioCorreo, estrategia, cantidadReintento, eid, active) values (@c, 'Regla prueba', 1, 3, '01', 1)", "@c", l_str_codigo)
            Dim l_int_registro As Integer = f_int_insertar("gen_registroEnvio", "registroenvio_codigo",
                                                           "insert into gen_registroEnvio (registroenvio_codigo, id_envioCorreo, id_registroenvio, eid, active) values (@c, @r, 0, '01', 1)", "@c", l_str_codigo, "@r", l_int_regla)
            For Each l_int_enviado As Integer In {0, 0, 1}
                f_obj_escalar("insert into gen_detalleRegistroEnvio (detalleregistroenvio_codigo, id_registroenvio, enviado, enviar, email, eid, active) values (@c, @r, @e, 1, 'a@b.c', '01', 1)",
                              "@c", l_str_codigo, "@r", l_int_registro, "@e", l_int_enviado)
            Next
            ' filas de la grilla como las manda la página: el id en la columna 0 y la columna 6 sobra
            Dim l_str_tabla As String = "[{""id"":" & l_int_registro & ",""id_envioCorreo"":" & l_int_regla & ",""a"":""1"",""b"":""2"",""c"":""3"",""d"":""4"",""e"":""5""}]"

            Dim l_str_respuesta As String = f_str_soap("/servicios/envioCorreo/envioCorreo.asmx", NS_TEMPURI, "calcularCorreosFaltantes", "p_str_tabla", l_str_tabla)

            Dim l_obj_fila As Newtonsoft.Json.Linq.JToken = Newtonsoft.Json.Linq.JArray.Parse(l_str_respuesta)(0)
            Assert.Equal("2/3", CStr(l_obj_fila("emailfaltante")))
            Assert.Null(l_obj_fila("e"))
        End Sub
    End Class

End Namespace
