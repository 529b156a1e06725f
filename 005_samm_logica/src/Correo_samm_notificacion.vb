Namespace samm_notificacion
    Public Class Correo
        ''' <summary>
        ''' Envía el correo por SMTP al servidor configurado (correoServidor, correoPuerto, correoCertificado = SSL,
        ''' correoCredenciales = autenticarse con correoRemitente y la clave guardada en correoClave).
        ''' El mensaje es un MailMessage o un CorreoModel (destinatarios y copias ocultas aparte). Si se da una plantilla,
        ''' el cuerpo es la plantilla con {0}, {1}... reemplazados por los valores. Devuelve "" o el error.
        ''' </summary>
        Public Function f_str_enviarEMail(ByVal p_obj_mensaje As Object, Optional ByVal p_str_plantilla As String = Nothing, Optional ByVal p_strV_valores As String() = Nothing, Optional ByVal p_int_usuario As Integer = 0) As String
            Dim l_msg_mail As System.Net.Mail.MailMessage
            If TypeOf p_obj_mensaje Is CorreoModel Then
                Dim l_obj_modelo As CorreoModel = p_obj_mensaje
                l_msg_mail = If(l_obj_modelo.m_msg_mail, New System.Net.Mail.MailMessage())
                For Each l_str_destino As String In l_obj_modelo.m_strV_destinatarios
                    If Not l_msg_mail.To.Any(Function(p_obj) String.Equals(p_obj.Address, l_str_destino, StringComparison.OrdinalIgnoreCase)) Then l_msg_mail.To.Add(l_str_destino)
                Next
                For Each l_str_oculto As String In l_obj_modelo.m_strV_bcc
                    If Not l_msg_mail.Bcc.Any(Function(p_obj) String.Equals(p_obj.Address, l_str_oculto, StringComparison.OrdinalIgnoreCase)) Then l_msg_mail.Bcc.Add(l_str_oculto)
                Next
            ElseIf TypeOf p_obj_mensaje Is System.Net.Mail.MailMessage Then
                l_msg_mail = p_obj_mensaje
            Else
                Return "Mensaje no válido"
            End If
            If p_str_plantilla IsNot Nothing Then
                l_msg_mail.Body = If(p_strV_valores Is Nothing, p_str_plantilla, String.Format(p_str_plantilla, p_strV_valores))
            End If

            Dim l_str_servidor As String = f_str_config(enu_config.correoServidor).Trim()
            If l_str_servidor = "" Then Return "No hay servidor de correo configurado"
            If l_msg_mail.To.Count = 0 AndAlso l_msg_mail.Bcc.Count = 0 AndAlso l_msg_mail.CC.Count = 0 Then Return "El correo no tiene destinatarios"
            Dim l_str_remitente As String = f_str_config(enu_config.correoRemitente).Trim()
            If l_msg_mail.From Is Nothing Then
                If l_str_remitente = "" Then Return "No hay remitente de correo configurado"
                l_msg_mail.From = New System.Net.Mail.MailAddress(l_str_remitente)
            End If
            Dim l_str_puerto As String = f_str_config(enu_config.correoPuerto).Trim()
            Try
                Using l_obj_smtp As New System.Net.Mail.SmtpClient(l_str_servidor, If(IsNumeric(l_str_puerto), CInt(l_str_puerto), 25))
                    l_obj_smtp.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.Network
                    l_obj_smtp.EnableSsl = f_str_config(enu_config.correoCertificado).Trim() = "1"
                    If f_str_config(enu_config.correoCredenciales).Trim() = "1" Then
                        l_obj_smtp.Credentials = New Net.NetworkCredential(l_str_remitente, Aplicacion.f_str_parametroGeneral("correoClave", "otros", m_str_eid))
                    End If
                    l_obj_smtp.Send(l_msg_mail)
                End Using
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>El sitio tiene servidor de correo configurado (gen_config otros/correoServidor).</summary>
        Public Function f_bol_validarEnviodeCorreos() As Boolean
            Return f_str_config(enu_config.correoServidor).Trim() <> ""
        End Function
        Public Function f_strenviarCorreoAlquileres(p_dtr_1 As DataRow, p_obj_2 As Object, p_str_3 As String, p_int_4 As Integer, p_obj_5 As Object, p_strV_6 As String(), p_obj_7 As Object, p_str_8 As String) As String
            Throw New NotImplementedException("f_strenviarCorreoAlquileres: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_str_actualizarRegistroEnvio(p_int_1 As Integer, p_bol_2 As Boolean, p_int_3 As Integer, p_str_4 As String) As String
            Throw New NotImplementedException("f_str_actualizarRegistroEnvio: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_str_envioCorreoReporteTecnicoFirmado(p_obj_1 As Object, p_str_2 As String, p_str_3 As String, p_int_4 As Integer, p_strV_5 As String(), p_dtt_6 As DataTable) As String
            Throw New NotImplementedException("f_str_envioCorreoReporteTecnicoFirmado: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_str_actualizarDetalleRegistroEnvio(p_obj_1 As Object, p_int_2 As Integer, p_str_3 As String, p_bol_4 As Boolean, p_bol_5 As Boolean, p_int_6 As Integer, p_str_7 As String) As String
            Throw New NotImplementedException("f_str_actualizarDetalleRegistroEnvio: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_str_enviarRespuestaComentario(p_obj_1 As capadatos.samm_datos.doc_documentoComentario, p_str_2 As String, p_str_3 As String, p_int_4 As Integer, p_dtt_5 As DataTable) As String
            Throw New NotImplementedException("f_str_enviarRespuestaComentario: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_str_envioCorreoDocumentoFirmado(p_int_1 As Integer, p_str_2 As String, p_str_3 As String, p_int_4 As Integer, p_strV_5 As String(), p_dtt_6 As DataTable, p_int_7 As Integer) As String
            Throw New NotImplementedException("f_str_envioCorreoDocumentoFirmado: no está implementada en esta versión de samm_logica.")
        End Function
        Public Function f_str_insertarCorreosRegistroEnvio(p_dtt_1 As DataTable, p_int_2 As Integer, p_int_3 As Integer, p_str_4 As String, p_str_5 As String, p_int_6 As Integer) As String
            Throw New NotImplementedException("f_str_insertarCorreosRegistroEnvio: no está implementada en esta versión de samm_logica.")
        End Function
        ''' <summary>
        ''' Reemplaza en el texto cada [columna] por su valor en los datos: con "*" los valores de todas las filas (distintos,
        ''' separados por coma), si no el de la primera fila. Los textos van entre comillas simples.
        ''' </summary>
        Public Shared Function f_str_reemplazarTextoXDatos(ByVal p_str_texto As String, ByVal p_dtt_datos As DataTable, ByVal p_str_filas As String) As String
            If String.IsNullOrEmpty(p_str_texto) OrElse p_dtt_datos Is Nothing OrElse p_dtt_datos.Rows.Count = 0 Then Return p_str_texto
            Dim l_str_texto As String = p_str_texto
            For Each l_col As DataColumn In p_dtt_datos.Columns
                Dim l_str_marca As String = "[" & l_col.ColumnName & "]"
                If l_str_texto.IndexOf(l_str_marca, StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
                Dim l_lst As New List(Of String)
                For Each l_drw As DataRow In p_dtt_datos.Rows
                    Dim l_str_valor As String = f_str_valor(l_drw(l_col))
                    If Not IsNumeric(l_str_valor) Then l_str_valor = "'" & l_str_valor.Replace("'", "''") & "'"
                    If Not l_lst.Contains(l_str_valor) Then l_lst.Add(l_str_valor)
                    If p_str_filas <> "*" Then Exit For
                Next
                l_str_texto = Text.RegularExpressions.Regex.Replace(l_str_texto, Text.RegularExpressions.Regex.Escape(l_str_marca), String.Join(",", l_lst).Replace("$", "$$"), Text.RegularExpressions.RegexOptions.IgnoreCase)
            Next
            Return l_str_texto
        End Function
        Public Function f_str_registrarEnvioCorreo(p_str_1 As String, p_obj_2 As Object, p_bol_3 As Boolean, p_obj_4 As Object, p_int_5 As Integer, p_int_6 As Integer, p_str_7 As String, p_str_8 As String) As String
            Throw New NotImplementedException("f_str_registrarEnvioCorreo: no está implementada en esta versión de samm_logica.")
        End Function
        Private ReadOnly m_str_sitioWeb As String
        Private ReadOnly m_str_eid As String
        ''' <summary>Envío de correos del sitio con la configuración SMTP de la empresa (gen_config, módulo otros).</summary>
        Public Sub New(ByVal p_str_sitioWeb As String, ByVal p_str_eid As String)
            m_str_sitioWeb = p_str_sitioWeb
            m_str_eid = p_str_eid
        End Sub
        Private Function f_str_config(ByVal p_enu_config As enu_config) As String
            Return Aplicacion.f_str_parametroGeneral(p_enu_config.ToString, "otros", m_str_eid)
        End Function
    End Class
End Namespace
