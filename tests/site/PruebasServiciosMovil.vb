Imports System.IO
Imports System.Net
Imports Newtonsoft.Json.Linq
Imports Xunit

Namespace sitio_pruebas.servicios

    ''' <summary>
    ''' Servicio de la aplicación móvil (ws_sammAndroid.asmx, SOAP 1.1) y páginas JSON de la aplicación de técnicos
    ''' (/servicios/json/...), con la sesión que deja ticket.aspx (su SessionID es el token / la sesión del teléfono).
    ''' La validación de sesión + contraseña del teléfono vuelve a validar al usuario con la licencia, que sigue
    ''' vigente: por eso las subidas que la exigen solo se prueban rechazadas.
    ''' </summary>
    Public Class PruebasServiciosMovil

        Private Const RUTA_MOVIL As String = "/servicios/ws_sammAndroid/ws_sammAndroid.asmx"
        Private Const NS_MOVIL As String = "http://samm.example/"

        ''' <summary>Sesión ASP.NET del cliente después del ticket (el valor de seg_sesion.sesion).</summary>
        Private Shared Function f_str_sesion(ByVal p_obj_cliente As ClienteSitio) As String
            Assert.StartsWith("ok|1|", p_obj_cliente.f_str_crearTicket())
            Return p_obj_cliente.a_obj_cookies.GetCookies(New Uri(ClienteSitio.SITIO))("ASP.NET_SessionId").Value
        End Function

        Private Shared Function f_str_configuracion(ByVal p_str_sesion As String, ByVal p_str_clave As String) As String
            Return "<configuracion><sesion>" & p_str_sesion & "</sesion><contrasena>" & p_str_clave & "</contrasena></configuracion>"
        End Function

        ' ---- ingreso desde el teléfono ----

        <Fact>
        Public Sub Movil_ValidarUsuario_LaLicenciaRechazaYNoAbreSesion()
            Using l_obj As New ClienteSitio()
                Dim l_str_sesion As String = f_str_sesion(l_obj)
                Dim l_int_sesiones As Integer = f_int_contar("select count(*) from seg_sesion")

                Assert.Equal("usuarioInvalido", f_str_soap(RUTA_MOVIL, NS_MOVIL, "f_str_validarUsuario", "p_str_usuario", "admin", "p_str_contrasena", "admin"))
                Assert.Equal("usuarioInvalido", f_str_soap(RUTA_MOVIL, NS_MOVIL, "f_str_validarSesiones", "p_str_sesion", l_str_sesion, "p_str_contrasena", "admin"))
                ' sesión desconocida: ni siquiera se valida el usuario
                Assert.Equal("", f_str_soap(RUTA_MOVIL, NS_MOVIL, "f_str_validarSesiones", "p_str_sesion", "no-" & f_str_unico(), "p_str_contrasena", "admin"))
                Assert.Equal(l_int_sesiones, f_int_contar("select count(*) from seg_sesion"))
            End Using
        End Sub

        ' ---- datos generales cambiados desde una fecha ----

        <Fact>
        Public Sub Movil_DatosGenerales_DevuelveLoCambiadoDesdeLaFecha()
            Dim l_str_codigo As String = "TG-" & f_str_unico()
            Dim l_int_id As Integer = f_int_insertar("gas_tipoGasto", "tipoGasto_codigo",
                                                     "insert into gas_tipoGasto (tipoGasto_codigo, tipogasto, eid, active, fechaCreacion, fechaModificacion) values (@c, 'Peajes app', '01', 1, now(), now())", "@c", l_str_codigo)

            Dim l_str_respuesta As String = f_str_soap(RUTA_MOVIL, NS_MOVIL, "f_str_datosGenerales", "p_str_tabla", "gas_tipogastos", "p_str_fecha", Now.AddDays(-1).ToString("yyyy-MM-dd"), "p_int_usuario", "1")

            Assert.StartsWith("ok|", l_str_respuesta)
            Dim l_obj_fila As XElement = XDocument.Parse(l_str_respuesta.Substring(3)).Root.Elements().Single(Function(x) x.Element("id").Value = CStr(l_int_id))
            Assert.Equal("Peajes app", l_obj_fila.Element("tipogasto").Value)
            ' lo cambiado antes de la fecha no viaja
            Assert.DoesNotContain(l_str_codigo, f_str_soap(RUTA_MOVIL, NS_MOVIL, "f_str_datosGenerales", "p_str_tabla", "gas_tipogastos", "p_str_fecha", Now.AddDays(1).ToString("yyyy-MM-dd"), "p_int_usuario", "1"))
        End Sub

        ' ---- subidas que exigen la sesión del teléfono ----

        <Fact>
        Public Sub Movil_SubidasConSesionDesconocida_SeRechazanSinEscribir()
            Dim l_str_concepto As String = "G-" & f_str_unico()
            Dim l_str_gasto As String = "<NewDataSet>" & f_str_configuracion("no-" & f_str_unico(), "admin") &
                                        "<gasto><idmob>1</idmob><idestadotipodocumento>0</idestadotipodocumento><tipogasto>Peaje</tipogasto><concepto>" & l_str_concepto & "</concepto>" &
                                        "<fechaff>2026-01-01</fechaff><idususariosolicitante>1</idususariosolicitante><valor>10</valor></gasto></NewDataSet>"

            Assert.Equal("nosesion", f_str_soap(RUTA_MOVIL, NS_MOVIL, "f_str_crearGastos", "p_str_dsGasto", l_str_gasto))
            Assert.Equal(0, f_int_contar("select count(*) from gas_gasto where concepto = @c", "@c", l_str_concepto))
            Assert.Equal(": nosesion", f_str_soap(RUTA_MOVIL, NS_MOVIL, "f_str_crearReporte", "p_str_dsReporte", "<NewDataSet>" & f_str_configuracion("no-" & f_str_unico(), "admin") & "</NewDataSet>"))
            Assert.Equal("nosesion", f_str_soap(RUTA_MOVIL, NS_MOVIL, "f_str_crearReportefallas", "p_str_dsReportefallas", "<NewDataSet>" & f_str_configuracion("no-" & f_str_unico(), "admin") & "</NewDataSet>"))
        End Sub

        ' ---- foto de un reporte ----

        <Fact>
        Public Sub Movil_Imagen_GuardaLaFotoDelReporte()
            Using l_obj As New ClienteSitio()
                Dim l_str_sesion As String = f_str_sesion(l_obj)
                Dim l_int_reporte As Integer = CInt(f_obj_escalar("select greatest(coalesce(max(idObjeto), 0) + 1, 800000000) from gen_archivo where tabla = 'ort_reporteTecnico'"))
                Dim l_str_xml As String = "<NewDataSet>" & f_str_configuracion(l_str_sesion, "admin") & "<reporte><id>" & l_int_reporte & "</id></reporte>" &
                                          "<imagen><datos>" & Convert.ToBase64String(f_bytV_png()) & "</datos></imagen></NewDataSet>"

                Dim l_strV_respuesta() As String = f_str_soap(RUTA_MOVIL, NS_MOVIL, "f_str_imagen", "p_str_dsReporte", l_str_xml).Split("|"c)

                Assert.Equal("OK", l_strV_respuesta(0))
                Dim l_str_archivo As String = CStr(f_obj_escalar("select archivo from gen_archivo where id = @id and tabla = 'ort_reporteTecnico' and idObjeto = @r and descripcion = 'mob'", "@id", l_strV_respuesta(1), "@r", l_int_reporte))
                Assert.NotNull(l_str_archivo)
                Assert.Equal(ClienteSitio.SITIO & "/archivos/ort_reporteTecnico/" & l_int_reporte & "/" & l_str_archivo, l_strV_respuesta(2))
                Assert.True(File.Exists(Path.Combine(f_str_raizSitio(), "archivos", "ort_reporteTecnico", CStr(l_int_reporte), l_str_archivo)))
            End Using
        End Sub

        ' ---- adjuntos de un reporte ----

        <Fact>
        Public Sub Movil_ArchivosAdjuntos_GuardaLaFotoEnLaCarpetaDelReporte()
            Dim l_str_codigo As String = "PRG-" & f_str_unico()
            Dim l_int_reporte As Integer = CInt(f_obj_escalar("select greatest(coalesce(max(id_reporteTecnico), 0) + 1, 800000000) from ort_programacion"))
            f_int_insertar("ort_programacion", "programacion_codigo",
                           "insert into ort_programacion (programacion_codigo, id_reporteTecnico, `id_documento.ot`, id_usuario, desde_fh, eid, active, id_usuario_creo) values (@c, @r, 0, 1, now(), '01', 1, 1)",
                           "@c", l_str_codigo, "@r", l_int_reporte)
            Dim l_str_nombre As String = "foto-" & l_int_reporte & "_1.png"

            Assert.Equal("ok", f_str_soap(RUTA_MOVIL, NS_MOVIL, "f_str_guardarArchivosAdjuntos", "p_by_adjuntos", Convert.ToBase64String(f_bytV_png()), "p_str_archivoNombre", l_str_nombre))

            Dim l_str_archivo As String = Path.Combine(f_str_raizSitio(), "archivos", "ort_reportetecnico", CStr(l_int_reporte), l_str_nombre)
            Assert.True(File.Exists(l_str_archivo))
            Using l_img As Drawing.Image = Drawing.Image.FromFile(l_str_archivo)
                Assert.Equal(4, l_img.Width)
            End Using
        End Sub

        ' ---- archivo o firma guardada ----

        <Fact>
        Public Sub Movil_Firma_DevuelveLosBytesDelArchivoYNadaFueraDeArchivos()
            Dim l_str_carpeta As String = Path.Combine(f_str_raizSitio(), "archivos", "temp")
            Directory.CreateDirectory(l_str_carpeta)
            Dim l_str_nombre As String = "firma_" & f_str_unico() & ".png"
            Dim l_bytV() As Byte = f_bytV_png()
            File.WriteAllBytes(Path.Combine(l_str_carpeta, l_str_nombre), l_bytV)

            Dim l_str_respuesta As String = f_str_soapXml(RUTA_MOVIL, NS_MOVIL, "f_byte_firma", "<Ruta><string>temp/" & l_str_nombre & "</string></Ruta>")

            Assert.Equal(Convert.ToBase64String(l_bytV), l_str_respuesta)
            ' una ruta que sale de archivos/ no se lee
            Assert.Equal("", f_str_soapXml(RUTA_MOVIL, NS_MOVIL, "f_byte_firma", "<Ruta><string>../web.config</string></Ruta>"))
        End Sub

        ' ---- wsreporte: la licencia rechaza al usuario del lote ----

        <Fact>
        Public Sub WsReporte_RegistrarReportes_SinLicenciaRespondeFallo()
            Dim l_str_trabajos As String = "Trabajo " & f_str_unico()
            Dim l_str_xml As String = "<NewDataSet><sesion><usuario>admin</usuario><clave>admin</clave></sesion><reporte><idmob>1</idmob><ots>1</ots><actividad>1</actividad>" &
                                      "<usuarios>1</usuarios><fechainicio>2026-01-01</fechainicio><duracion>1</duracion><trabajos>" & l_str_trabajos & "</trabajos></reporte></NewDataSet>"

            Dim l_str_respuesta As String = f_str_soap("/servicios/wsreporte/wsreporte.asmx", "http://mantenimiento.example/", "f_str_registrarReportes", "p_str_xml", l_str_xml)

            Assert.StartsWith("0|", l_str_respuesta)
            Assert.Contains("""activa"": false", l_str_respuesta)
            Assert.Equal(0, f_int_contar("select count(*) from ort_reporteTecnico where trabajos = @t", "@t", l_str_trabajos))
        End Sub

        ' ---- ingreso JSON ----

        <Fact>
        Public Sub JsonLogin_SinParametros_NoAutentica()
            Using l_obj As New ClienteSitio()
                Dim l_obj_json As JObject = JObject.Parse(l_obj.f_str_get("/servicios/json/serv/Login.aspx"))

                Assert.False(CBool(l_obj_json("autenticado")))
                Assert.False(CBool(l_obj_json("sessionActiva")))
                Assert.Equal("Falta parametro 'aut' y/o 's'", CStr(l_obj_json("mensaje")))
            End Using
        End Sub

        ' ---- datos base de inventario ----

        <Fact>
        Public Sub JsonBase_CentrosDeCostoConTokenYNadaSinToken()
            Dim l_str_codigo As String = "CC-" & f_str_unico()
            Dim l_int_id As Integer = f_int_insertar("doc_centroCosto", "centroCosto_codigo",
                                                     "insert into doc_centroCosto (centroCosto_codigo, centroCosto, eid, active) values (@c, 'Centro app', '01', 1)", "@c", l_str_codigo)
            Using l_obj As New ClienteSitio()
                Dim l_str_sesion As String = f_str_sesion(l_obj)

                Dim l_obj_lista As JArray = JArray.Parse(l_obj.f_str_get("/servicios/json/inv/base.aspx?t=" & l_str_sesion & "&bd=cdc"))

                Assert.Equal("Centro app", CStr(l_obj_lista.Single(Function(x) CInt(x("id")) = l_int_id)("centroCosto")))
                Assert.Equal("null", l_obj.f_str_get("/servicios/json/inv/base.aspx?t=no-" & f_str_unico() & "&bd=cdc").Trim())
            End Using
        End Sub

        ' ---- bandeja del técnico ----

        <Fact>
        Public Sub JsonMisServicios_BandejaConLaProgramacionDelTecnico()
            Dim l_str_prefijo As String = "O" & f_str_unico().Substring(0, 6)
            Dim l_int_ot As Integer = f_int_crearDocumento(l_str_prefijo, 12)
            Dim l_str_codigo As String = "PRG-" & f_str_unico()
            Dim l_int_programacion As Integer = f_int_insertar("ort_programacion", "programacion_codigo",
                                                               "insert into ort_programacion (programacion_codigo, `id_documento.ot`, id_reporteTecnico, id_usuario, desde_fh, duracion, eid, active, id_usuario_creo) " &
                                                               "values (@c, @ot, 0, 1, now(), 2, '01', 1, 1)", "@c", l_str_codigo, "@ot", l_int_ot)
            Using l_obj As New ClienteSitio()
                Dim l_str_sesion As String = f_str_sesion(l_obj)

                Dim l_obj_lista As JArray = JArray.Parse(l_obj.f_str_get("/servicios/json/serv/misservicios.aspx?t=" & l_str_sesion & "&p=bnj&prog=" & l_int_programacion))

                Dim l_obj_fila As JToken = l_obj_lista.Single()
                Assert.Equal(l_int_programacion, CInt(l_obj_fila("id_programacion")))
                Assert.Equal(l_int_ot, CInt(l_obj_fila("id_ot")))
                Assert.Equal(l_str_prefijo, CStr(l_obj_fila("prefijo")))
                ' sin token válido la bandeja viene vacía
                Assert.Equal("[]", l_obj.f_str_get("/servicios/json/serv/misservicios.aspx?t=no-" & f_str_unico() & "&p=bnj&prog=" & l_int_programacion).Trim())
            End Using
        End Sub

        ' ---- plantillas de listas de chequeo ----

        <Fact>
        Public Sub JsonServiciosPlantillas_BuscaLaPlantillaPorTexto()
            Dim l_str_codigo As String = "LC-" & f_str_unico()
            Dim l_int_id As Integer = f_int_insertar("cat_pruebaCheckList", "pruebaCheckList_codigo",
                                                     "insert into cat_pruebaCheckList (pruebaCheckList_codigo, pruebaCheckList, activo, eid, active) values (@c, 'Plantilla app', 1, '01', 1)", "@c", l_str_codigo)
            Using l_obj As New ClienteSitio()
                Dim l_str_sesion As String = f_str_sesion(l_obj)

                Dim l_obj_lista As JArray = JArray.Parse(l_obj.f_str_get("/servicios/json/serv/ServiciosPlantillas.aspx?t=" & l_str_sesion & "&p=pla&txt=" & l_str_codigo))

                Dim l_obj_fila As JToken = l_obj_lista.Single()
                Assert.Equal(l_int_id, CInt(l_obj_fila("id")))
                Assert.Equal("Plantilla app", CStr(l_obj_fila("plantilla")))
            End Using
        End Sub
    End Class

End Namespace
