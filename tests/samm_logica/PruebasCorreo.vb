' Tests that a templated email reaches the SMTP host, port and sender stored in gen_config rows,
' and that sending is refused when no server is configured. The first test stores three config
' rows under a fresh eid and starts a loopback listener on a port the OS picks. It runs a fake
' SMTP server on a background task, sends the mail, then searches the transcript the server
' returns. The listener must be started before its port is read and before the sender connects. It
' is stopped in Finally so a failed assertion does not leave the port bound.
Imports System.Net
Imports System.Net.Sockets
Imports Xunit
Imports samm_logica

Namespace samm_logica_pruebas

    ''' <summary>Envío de correo (samm_notificacion.Correo) al servidor SMTP que nombra gen_config.</summary>
    Public Class PruebasCorreo

        ' Servidor SMTP mínimo en 127.0.0.1: atiende una conversación y devuelve lo que recibió.
        Private Shared Function f_str_atenderSmtp(ByVal p_obj_escucha As TcpListener) As String
            ' Collects every line the client sends, commands and message body alike, so the test
            ' can search the raw conversation afterwards.
            Dim l_obj_recibido As New Text.StringBuilder
            ' Accepts exactly one connection and returns once that client sends QUIT or closes the
            ' stream.
            Using l_obj_cliente As TcpClient = p_obj_escucha.AcceptTcpClient()
                Dim l_obj_flujo As NetworkStream = l_obj_cliente.GetStream()
                Dim l_obj_lector As New IO.StreamReader(l_obj_flujo, Text.Encoding.ASCII)
                ' AutoFlush sends each reply at once; without it the client would wait for replies
                ' still held in the buffer. SMTP requires CRLF line endings.
                Dim l_obj_escritor As New IO.StreamWriter(l_obj_flujo, Text.Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
                ' The greeting is written before anything is read because an SMTP client waits for
                ' the 220 line before it sends EHLO.
                l_obj_escritor.WriteLine("220 prueba")
                Dim l_bol_datos As Boolean = False
                Do
                    Dim l_str_linea As String = l_obj_lector.ReadLine()
                    If l_str_linea Is Nothing Then Exit Do
                    l_obj_recibido.AppendLine(l_str_linea)
                    ' In DATA mode every line is message body, so body text that starts with a
                    ' command word is not answered. Only a lone "." ends the body.
                    If l_bol_datos Then
                        If l_str_linea = "." Then
                            l_bol_datos = False
                            l_obj_escritor.WriteLine("250 recibido")
                        End If
                    ElseIf l_str_linea.StartsWith("EHLO", StringComparison.OrdinalIgnoreCase) OrElse l_str_linea.StartsWith("HELO", StringComparison.OrdinalIgnoreCase) Then
                        l_obj_escritor.WriteLine("250 prueba")
                    ElseIf l_str_linea.StartsWith("DATA", StringComparison.OrdinalIgnoreCase) Then
                        l_bol_datos = True
                        l_obj_escritor.WriteLine("354 enviar")
                    ElseIf l_str_linea.StartsWith("QUIT", StringComparison.OrdinalIgnoreCase) Then
                        l_obj_escritor.WriteLine("221 fin")
                        Exit Do
                    Else
                        ' Any other command, such as MAIL FROM or RCPT TO, gets a plain success
                        ' reply.
                        l_obj_escritor.WriteLine("250 ok")
                    End If
                Loop
            End Using
            Return l_obj_recibido.ToString()
        End Function

        ''' <summary>
        ''' Adds an active row under module 'otros' for the given eid, which is how the test points
        ''' Correo at the fake server.
        ''' </summary>
        Private Shared Sub s_config(ByVal p_str_eid As String, ByVal p_str_config As String, ByVal p_str_valor As String)
            f_int_nuevo("insert into gen_config (eid, active, modulo, config, valor) values (@eid, 1, 'otros', @c, @v)", "@eid", p_str_eid, "@c", p_str_config, "@v", p_str_valor)
        End Sub

        <Fact>
        Public Sub CorreoConPlantilla_LlegaAlServidorConfigurado()
            ' Port 0 lets the OS choose a free port; it is read back from LocalEndpoint after
            ' Start.
            Dim l_obj_escucha As New TcpListener(IPAddress.Loopback, 0)
            l_obj_escucha.Start()
            Try
                Dim l_int_puerto As Integer = CType(l_obj_escucha.LocalEndpoint, IPEndPoint).Port
                Dim l_str_eid As String = f_str_nombre("c").Substring(0, 10)
                s_config(l_str_eid, enu_config.correoServidor.ToString, "127.0.0.1")
                s_config(l_str_eid, enu_config.correoPuerto.ToString, CStr(l_int_puerto))
                s_config(l_str_eid, enu_config.correoRemitente.ToString, "samm@prueba.local")
                ' Runs on a background task because AcceptTcpClient blocks until the sender
                ' connects.
                Dim l_tsk_servidor As Task(Of String) = Task.Run(Function() f_str_atenderSmtp(l_obj_escucha))

                Dim l_obj_correo As New samm_notificacion.Correo("http://127.0.0.1:8080", l_str_eid)
                Dim l_obj_modelo As New CorreoModel With {.m_msg_mail = New Mail.MailMessage() With {.Subject = "Clave"}}
                l_obj_modelo.m_strV_destinatarios.Add("ana@prueba.local")

                ' True here means the server settings stored for this eid were found.
                Assert.True(l_obj_correo.f_bol_validarEnviodeCorreos())
                ' An empty result means success. {0} and {1} are filled from the array, giving the
                ' body line asserted below.
                Assert.Equal("", l_obj_correo.f_str_enviarEMail(l_obj_modelo, "Hola {0}, su clave es {1}", {"ana", "x7Y"}, 1))
                ' Waits at most ten seconds for the server to see QUIT or a closed stream; a hang
                ' fails the test instead of blocking it.
                Assert.True(l_tsk_servidor.Wait(10000))
                Dim l_str_recibido As String = l_tsk_servidor.Result
                Assert.Contains("MAIL FROM:<samm@prueba.local>", l_str_recibido)
                Assert.Contains("RCPT TO:<ana@prueba.local>", l_str_recibido)
                Assert.Contains("Hola ana, su clave es x7Y", l_str_recibido)
            Finally
                l_obj_escucha.Stop()
            End Try
        End Sub

        <Fact>
        Public Sub SinServidorConfigurado_NoSeEnvia()
            ' This eid has no config rows, so no server can be resolved.
            Dim l_obj_correo As New samm_notificacion.Correo("", f_str_nombre("s").Substring(0, 10))
            Dim l_msg As New Mail.MailMessage("a@prueba.local", "b@prueba.local", "asunto", "cuerpo")
            Assert.False(l_obj_correo.f_bol_validarEnviodeCorreos())
            ' The failure comes back as a non-empty message string; the call returns rather than
            ' throwing.
            Assert.NotEqual("", l_obj_correo.f_str_enviarEMail(l_msg))
        End Sub
    End Class

End Namespace
