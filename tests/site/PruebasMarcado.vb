Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports Xunit
Imports tests.sitio_pruebas.acceso
Imports tests.sitio_pruebas.documentos

Namespace sitio_pruebas.marcado

    ''' <summary>
    ''' Atributos e ítems del marcado que el código de las pantallas lee: asociar un documento a su padre,
    ''' enviar correo a usuarios elegidos; los scripts que las páginas registran.
    ''' </summary>
    Public Class PruebasMarcado
        Implements IDisposable

        Private Const REQUISICION As Integer = 3
        Private Const COTIZACION As Integer = 4

        Public Sub New()
            ' como en PruebasDocumentos: padres y textos nulos de filas insertadas por SQL, que los buscadores no admiten
            f_obj_consultar("update doc_documento set id_documento = 0 where id_documento is null")
            f_obj_consultar("update doc_documento set documento = coalesce(documento, ''), documento_codigo = coalesce(documento_codigo, ''), prefijo = coalesce(prefijo, '') where documento is null or documento_codigo is null or prefijo is null")
        End Sub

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

        ' Asociar(+) de un documento guardado abre la ventana con los documentos que el flujo admite como padre
        ' (v_documentosPadreAsociar); elegir uno y Aceptar lo deja como padre.
        <Fact>
        Public Sub AsociarDocumento_EligeElPadreDelFlujoYLoGuarda()
            Dim l_int_estado As Integer = f_int_estado(REQUISICION, 1, True)
            Dim l_int_subtipoPadre As Integer = f_int_subtipo(REQUISICION, 0, l_int_estado)
            Dim l_int_subtipoHijo As Integer = f_int_subtipo(REQUISICION, 0, l_int_estado)
            f_obj_consultar("insert into doc_flujodocumento (id, eid, active, flujoDocumento, id_subtipoDocumento_origen, id_estadoTipoDocumento_origen, id_subtipoDocumento_destino)" &
                            " select coalesce(max(id), 0) + 1, '01', 1, 'prueba asociar', @o, @e, @d from doc_flujodocumento", "@o", l_int_subtipoPadre, "@e", l_int_estado, "@d", l_int_subtipoHijo)
            ' el flujo también admite el subtipo del hijo como padre del otro
            f_obj_consultar("insert into doc_flujodocumento (id, eid, active, flujoDocumento, id_subtipoDocumento_origen, id_estadoTipoDocumento_origen, id_subtipoDocumento_destino)" &
                            " select coalesce(max(id), 0) + 1, '01', 1, 'prueba asociar', @o, @e, @d from doc_flujodocumento", "@o", l_int_subtipoHijo, "@e", l_int_estado, "@d", l_int_subtipoPadre)
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                f_str_crearDocumento(l_obj, "doc_documento_requisicion", l_int_subtipoPadre, New Dictionary(Of String, String))
                f_str_crearDocumento(l_obj, "doc_documento_requisicion", l_int_subtipoHijo, New Dictionary(Of String, String))
                Dim l_int_padre As Integer = f_int_documento(l_int_subtipoPadre), l_int_hijo As Integer = f_int_documento(l_int_subtipoHijo)
                Dim l_str_ruta As String = "/forms/doc/doc_documento_requisicion.aspx?id=" & l_int_hijo
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_obj_enlace As Match = Regex.Match(WebUtility.HtmlDecode(l_str_html), "__doPostBack\('([^']*lkb_asociar)','" & l_int_hijo & "\|0'\)")
                Assert.True(l_obj_enlace.Success, "sin el enlace Asociar(+)")

                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", l_obj_enlace.Groups(1).Value}, {"__EVENTARGUMENT", l_int_hijo & "|0"}})
                Dim l_obj_padre As Match = Regex.Match(l_str_html, "name=""([^""]*\$bus_padre\$)hdi_drpselect""")
                Assert.True(l_obj_padre.Success, "sin el buscador del documento padre")
                Assert.Matches("<option[^>]*value=""" & l_int_padre & """", l_str_html)

                ' elegir en la lista la envía (AutoPostBack); luego Aceptar
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", l_obj_padre.Groups(1).Value & "drpListado"}, {"__EVENTARGUMENT", ""}, {l_obj_padre.Groups(1).Value & "drpListado", CStr(l_int_padre)}})
                f_str_enviar(l_obj, l_str_ruta, l_str_html, f_dic_boton(l_obj_padre.Groups(1).Value.Replace("$bus_padre$", "$bti_aceptar")))

                Assert.Equal(l_int_padre, f_int_consultar("select id_documento from doc_documento where id = @d", "@d", l_int_hijo))

                ' Asociar(+) del padre ya no ofrece a su hijo como padre (el vínculo sería circular)
                l_str_ruta = "/forms/doc/doc_documento_requisicion.aspx?id=" & l_int_padre
                l_str_html = l_obj.f_str_get(l_str_ruta)
                l_obj_enlace = Regex.Match(WebUtility.HtmlDecode(l_str_html), "__doPostBack\('([^']*lkb_asociar)','" & l_int_padre & "\|0'\)")
                Assert.True(l_obj_enlace.Success, "sin el enlace Asociar(+) del padre")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", l_obj_enlace.Groups(1).Value}, {"__EVENTARGUMENT", l_int_padre & "|0"}})
                Dim l_obj_lista As Match = Regex.Match(l_str_html, "name=""[^""]*\$bus_padre\$drpListado""[^>]*>(.*?)</select>", RegexOptions.Singleline)
                Assert.True(l_obj_lista.Success, "sin la lista del documento padre")
                Assert.DoesNotMatch("<option[^>]*value=""" & l_int_hijo & """", l_obj_lista.Groups(1).Value)
            End Using
        End Sub

        ' Remitente propio de un envío de correo (pestaña Remitentes): los datos y las opciones Sí/No se guardan en el remitente
        ' nuevo, que queda ligado al envío.
        <Fact>
        Public Sub RemitenteCorreo_GuardarConCertificado_CreaElRemitenteDelEnvio()
            Dim l_str_marca As String = f_str_nombre("r")
            f_obj_consultar("insert into gen_envioCorreo (eid, uid, active, envioCorreo, id_remitenteCorreo) values ('01', '', 1, @m, 0)", "@m", l_str_marca)
            Dim l_int_envio As Integer = f_int_consultar("select id from gen_envioCorreo where envioCorreo = @m", "@m", l_str_marca)
            Dim l_str_ruta As String = "/forms/gen/gen_envioCorreo.aspx?id=" & l_int_envio
            Const TAB As String = "ctl00$cph_general$inc_remitenteCorreo$"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_obj_m As Match = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_inc_remitenteCorreo)&#39;")
                Assert.True(l_obj_m.Success, "sin la pestaña de remitentes")
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", ""}})

                Dim l_dic As Dictionary(Of String, String) = f_dic_boton(TAB & "btn_guardar")
                l_dic(TAB & "txt_correoServidor") = "smtp.prueba.local"
                l_dic(TAB & "txt_correoRemitente") = l_str_marca & "@prueba.local"
                l_dic(TAB & "txt_correoPuerto") = "587"
                l_dic(TAB & "rbl_correoCertificado") = "1"
                l_dic(TAB & "rbl_correoEsGSuite") = "0"
                f_str_enviar(l_obj, l_str_ruta, l_str_html, l_dic)
            End Using

            Dim l_int_remitente As Integer = f_int_consultar("select id_remitenteCorreo from gen_envioCorreo where id = @e", "@e", l_int_envio)
            Assert.True(l_int_remitente > 0, "el envío no quedó con remitente")
            Assert.Equal(l_str_marca & "@prueba.local", CStr(f_obj_consultar("select remitenteCorreo from gen_remitenteCorreo where id = @r", "@r", l_int_remitente)))
            Assert.True(CBool(f_obj_consultar("select certificado from gen_remitenteCorreo where id = @r", "@r", l_int_remitente)))
            Assert.False(CBool(f_obj_consultar("select esGSuite from gen_remitenteCorreo where id = @r", "@r", l_int_remitente)))
        End Sub

        ' Nuevo subtipo desde la pestaña de subtipos de un tipo de documento (ventana Nuevo con tid): las opciones Sí/No y el
        ' botón Guardar se muestran, y Guardar crea el subtipo (la lista de adjuntos de la app tiene sus opciones).
        <Fact>
        Public Sub SubtipoDocumento_NuevoDeUnTipo_MuestraLasOpcionesSiNoYGuarda()
            Const FORM As String = "ctl00$cph_general$doc_subtipoDocumento$"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = l_obj.f_str_get("/forms/general/formNuevo.aspx?nc=doc_subtipoDocumento&tid=" & REQUISICION)

                Assert.Matches("name=""" & Regex.Escape(FORM) & "rbl_programar"" value=""1"" />\s*<label[^>]*>" & ClienteSitio.f_str_textoRecurso("res_etiquetas", "si") & "<", l_str_html)
                Assert.Matches("name=""" & Regex.Escape(FORM) & "rbl_carg_solicitante"" value=""1"" checked=""checked""", l_str_html)
                Assert.Contains("name=""" & FORM & "imbGuardar""", l_str_html)

                Dim l_str_nombre As String = "Subtipo nuevo " & Guid.NewGuid().ToString("N").Substring(0, 8)
                Dim l_dic As Dictionary(Of String, String) = f_dic_boton(FORM & "imbGuardar")
                l_dic(FORM & "txt_subtipoDocumento") = l_str_nombre
                l_dic(FORM & "txt_prefijo") = "SN"
                l_dic(FORM & "rbl_programar") = "0"
                f_str_enviar(l_obj, "/forms/general/formNuevo.aspx?nc=doc_subtipoDocumento&tid=" & REQUISICION, l_str_html, l_dic)
                Dim l_obj_id As Object = f_obj_consultar("select id from doc_subtipoDocumento where id_tipoDocumento = @t and subtipoDocumento = @n", "@t", REQUISICION, "@n", l_str_nombre)
                Assert.NotNull(l_obj_id)
                a_lst_subtipos.Add(CInt(l_obj_id))
            End Using
        End Sub

        ' Nuevo tercero prospecto: elige el subtipo de cotización de su seguimiento y al guardarlo se crea la cotización.
        <Fact>
        Public Sub TerceroProspecto_GuardarConSubtipoDeCotizacion_CreaLaCotizacion()
            Dim l_int_estado As Integer = f_int_estado(COTIZACION, 1, True)
            Dim l_int_subtipo As Integer = f_int_subtipo(COTIZACION, 0, l_int_estado)
            f_obj_consultar("insert into doc_flujodocumento (id, eid, active, flujoDocumento, id_subtipoDocumento_origen, id_estadoTipoDocumento_origen, id_subtipoDocumento_destino)" &
                            " select coalesce(max(id), 0) + 1, '01', 1, 'prueba prospecto', 0, 0, @d from doc_flujodocumento", "@d", l_int_subtipo)
            Dim l_str_tercero As String = f_str_nombre("Prospecto ")
            Const RUTA As String = "/forms/general/formNuevo.aspx?nc=ter_tercero", FORM As String = "ctl00$cph_general$ter_tercero$"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                Dim l_dic As Dictionary(Of String, String) = f_dic_boton(FORM & "imbGuardar")
                l_dic(FORM & "txt_tercero") = l_str_tercero
                l_dic(FORM & "rbl_esProspecto") = "1"
                l_dic(FORM & "bus_subtipoCotizacion$hdi_drpselect") = CStr(l_int_subtipo)
                f_str_enviar(l_obj, RUTA, l_str_html, l_dic)
            End Using

            Dim l_int_tercero As Integer = f_int_consultar("select max(id) from ter_tercero where tercero = @t", "@t", l_str_tercero)
            Assert.True(l_int_tercero > 0, "no se creó el tercero")
            Assert.Equal(l_int_tercero, f_int_consultar("select id_tercero_cliente from doc_documento where id_subtipoDocumento = @s", "@s", l_int_subtipo))
        End Sub

        ' Nueva sección de atributos (ventana Nuevo): se elige su uso y se guarda con él.
        <Fact>
        Public Sub SeccionAtributo_NuevaConUsoCuadricula_LaGuardaConSuUso()
            Dim l_str_seccion As String = f_str_nombre("Sección ")
            Const RUTA As String = "/forms/general/formNuevo.aspx?nc=cat_seccionAtributo", FORM As String = "ctl00$cph_general$cat_seccionAtributo$"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                Dim l_dic As Dictionary(Of String, String) = f_dic_boton(FORM & "imbGuardar")
                l_dic(FORM & "txt_seccionAtributo") = l_str_seccion
                l_dic(FORM & "txt_seccionAtributo_codigo") = l_str_seccion
                l_dic(FORM & "txt_orden") = "1"
                l_dic(FORM & "bus_idUsoSeccionAtributo$hdi_drpselect") = "2"
                l_dic(FORM & "bus_idUsoSeccionAtributo$drpListado") = "2"
                f_str_enviar(l_obj, RUTA, l_str_html, l_dic)
            End Using

            Assert.Equal(2, f_int_consultar("select id_usoSeccionAtributo from cat_seccionAtributo where seccionAtributo = @s", "@s", l_str_seccion))
        End Sub

        ' Enviar correo: los usuarios elegidos en el buscador de usuarios van al Para con su correo y el mensaje llega a ambos.
        <Fact>
        Public Sub EnviarCorreo_ADosUsuariosElegidos_LlegaACadaUno()
            Dim l_str_marca As String = f_str_nombre("")
            Dim l_intV_usuarios As Integer() = {f_int_crearUsuario("a" & l_str_marca, "Clave.17"), f_int_crearUsuario("b" & l_str_marca, "Clave.17")}
            Const RUTA As String = "/forms/general/enviarMail.aspx", BUSCADOR As String = "ctl00$cph_general$bum_usuarios$"
            Dim l_obj_escucha As New TcpListener(IPAddress.Loopback, 0)
            l_obj_escucha.Start()
            Dim l_str_marcaCorreo As String = f_str_configurarCorreo(l_obj_escucha)
            Try
                Dim l_tsk_servidor As Task(Of String) = Task.Run(Function() f_str_atenderSmtp(l_obj_escucha))
                Using l_obj As New ClienteSitio()
                    l_obj.f_str_crearTicket()
                    Dim l_str_html As String = l_obj.f_str_get(RUTA)
                    l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, f_dic_boton(BUSCADOR & "bti_busqueda"))
                    Dim l_dic As Dictionary(Of String, String) = f_dic_boton(BUSCADOR & "imb_buscar")
                    l_dic(BUSCADOR & "grd_buscar$ctl02$txt_buscar") = l_str_marca
                    l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, l_dic)
                    l_dic = f_dic_boton(BUSCADOR & "imb_aceptar")
                    For Each l_int_usuario As Integer In l_intV_usuarios
                        Dim l_obj_fila As Match = Regex.Match(l_str_html, "name=""([^""]*\$chb_seleccionar)""[^>]*/> <span id=""[^""]*lbl_id"">" & l_int_usuario & "<")
                        Assert.True(l_obj_fila.Success, "el usuario " & l_int_usuario & " no está en la búsqueda")
                        l_dic(l_obj_fila.Groups(1).Value) = "on"
                    Next
                    l_str_html = f_str_enviar(l_obj, RUTA, l_str_html, l_dic)
                    ' el globo con los elegidos, que se abre al entrar en la caja, está fuera de la ventana cerrada
                    Assert.Contains("bum_usuarios_tbl_bocadilloBusquedaAvanzadaMultiple""", l_str_html)

                    l_dic = f_dic_boton("ctl00$cph_general$btiAceptar")
                    l_dic("ctl00$cph_general$txtAsunto") = "Aviso " & l_str_marca
                    l_dic("ctl00$cph_general$texMensaje$txt_texto") = "Hola a los dos"
                    f_str_enviar(l_obj, RUTA, l_str_html, l_dic)
                End Using
                Assert.True(l_tsk_servidor.Wait(20000), "no se envió el correo")
                Assert.Contains("RCPT TO:<a" & l_str_marca & "@prueba.local>", l_tsk_servidor.Result)
                Assert.Contains("RCPT TO:<b" & l_str_marca & "@prueba.local>", l_tsk_servidor.Result)
            Finally
                s_restaurarCorreo(l_str_marcaCorreo)
                l_obj_escucha.Stop()
            End Try
        End Sub

        ''' <summary>
        ''' Scripts que las páginas registran: cada página sirve, en los scripts que incluye, las funciones que su
        ''' código y su marcado llaman (sin ellas el bloque de scripts de inicio de Mono se corta y los botones no envían).
        ''' </summary>
        <Theory>
        <InlineData("/forms/doc/doc_documento_ot.aspx", "otroCierreOT,f_habilitartxtDef,s_mostrarBocadilloElemento,s_iniciarReporteMasivo,s_cancelarReporteMasivo,eval_enter,recalcularFechaLimite,CopiarFechas")>
        <InlineData("/forms/equ/equ_equipo.aspx", "setserial,resultadoEquipoSerial,clientErrorCallback,s_actualizarFechasEquipo,f_habilitartxt")>
        <InlineData("/forms/cnt/cronogramaMantenimientoLight.aspx", "setAllVisitas,s_guardarCheck,s_guardarcheckTodo")>
        <InlineData("/forms/cnt/cnt_contratoDetalleVisita.aspx", "habilitarEstrategia,habilitarDias,establecerPromedio")>
        <InlineData("/forms/seg/seg_perfil.aspx", "cambiarperfil")>
        <InlineData("/forms/general/enviarMail.aspx", "s_mostrarBocadilloBusquedaAvanzadaMultiple,ocultar_bocadilloBusquedaAvanzadaMultiple,sumarTodoSeleccionado,habilitarTodosBusquedaAvanzada,WebForm_TextBoxKeyHandler")>
        <InlineData("/forms/general/cambiarclave.aspx", "valueH_changed,valueV_changed")>
        <InlineData("/forms/doc/doc_documento_solicitud.aspx", "establecerFechaLimiteFechaActual,establecerFechaLimite,cargarDatosSolicitante,ejecutarEdicionpestana")>
        <InlineData("/forms/alq/alq_despachoEquipos.aspx", "s_checkTodoOmitirHorometro,s_deshabilitarAlCambiar,deshabilitarControl")>
        Public Sub Pagina_SirveLasFuncionesQueLlama(ByVal p_str_ruta As String, ByVal p_str_funciones As String)
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = l_obj.f_str_get(p_str_ruta)
                Assert.Equal(p_str_ruta, l_obj.f_str_rutaFinal())
                Dim l_str_scripts As String = l_obj.f_str_scriptsPagina(l_str_html)
                For Each l_str_funcion As String In p_str_funciones.Split(","c)
                    Assert.Contains("function " & l_str_funcion & "(", l_str_scripts)
                Next
            End Using
        End Sub

        ' El campo de fecha avanzado sigue sirviendo sus funciones (validarFecha al salir del campo) tras un envío completo
        ' (ir a la fecha elegida).
        <Fact>
        Public Sub FechaAvanzada_TrasUnEnvioCompleto_SirveValidarFecha()
            Const RUTA As String = "/forms/dis/evento.aspx"
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                Dim l_str_html As String = f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), f_dic_boton("ctl00$cph_general$bti_fecha"))

                Assert.Equal(200, l_obj.a_int_estado)
                Assert.Equal("", l_obj.f_str_funcionesSinDefinir(l_str_html, "validarFecha"))
            End Using
        End Sub

    End Class

End Namespace
