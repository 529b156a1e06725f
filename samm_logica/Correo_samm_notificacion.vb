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
        ''' <summary>
        ''' Envía el correo de la regla (fila de gen_envioCorreo) para el objeto: destinatario el correo del objeto en el
        ''' registro de envío (gen_detalleRegistroEnvio) o la columna email de la fila del objeto en la tabla de la regla, más
        ''' el correo adicional de la regla; asunto el nombre de la regla y cuerpo su plantilla con [columna] reemplazado por los
        ''' datos del objeto; con los adjuntos dados. Devuelve "" o el error.
        ''' </summary>
        Public Function f_strenviarCorreoAlquileres(ByVal p_dtr_envio As DataRow, ByVal p_obj_idObjeto As Object, ByVal p_str_eid As String, ByVal p_int_registro As Integer, ByVal p_obj_5 As Object, ByVal p_strV_adjuntos As String(), ByVal p_obj_7 As Object, ByVal p_str_8 As String) As String
            If p_dtr_envio Is Nothing Then Return "Regla de envío no válida"
            Try
                Dim l_dtt_datos As New DataTable
                Dim l_str_tabla As String = f_str_columnaCorreo(p_dtr_envio, "tabla")
                If l_str_tabla <> "" Then l_dtt_datos = f_dtt_consultar("select * from " & f_str_identificador(l_str_tabla) & " where id = @id", "@id", f_int_valor(p_obj_idObjeto))
                Dim l_obj_modelo As New CorreoModel()
                Dim l_str_email As String = f_str_valor(f_obj_escalar("select email from gen_detalleRegistroEnvio where id_registroenvio = @r and idobjeto = @o and active = 1 order by id desc",
                                                                     "@r", p_int_registro, "@o", f_str_valor(p_obj_idObjeto)))
                If l_str_email = "" AndAlso l_dtt_datos.Rows.Count > 0 AndAlso l_dtt_datos.Columns.Contains("email") Then l_str_email = f_str_valor(l_dtt_datos.Rows(0)("email"))
                For Each l_str As String In (l_str_email & "," & f_str_columnaCorreo(p_dtr_envio, "correoAdicional")).Split({","c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
                    If l_str.Trim() <> "" Then l_obj_modelo.m_strV_destinatarios.Add(l_str.Trim())
                Next
                l_obj_modelo.m_msg_mail = New System.Net.Mail.MailMessage()
                l_obj_modelo.m_msg_mail.Subject = f_str_columnaCorreo(p_dtr_envio, "envioCorreo")
                l_obj_modelo.m_msg_mail.IsBodyHtml = True
                ' La pantalla de la regla guarda la plantilla en el código, tras el caso: "7_plantilla".
                Dim l_str_codigo As String = f_str_columnaCorreo(p_dtr_envio, "envioCorreo_codigo")
                l_obj_modelo.m_msg_mail.Body = f_str_reemplazarTextoXDatos(l_str_codigo.Substring(l_str_codigo.IndexOf("_") + 1), l_dtt_datos, "").Replace("'", "")
                s_adjuntar(l_obj_modelo.m_msg_mail, p_strV_adjuntos)
                Return f_str_enviarEMail(l_obj_modelo)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>Marca el registro de envío para reintentar (o no). Devuelve "" o el error.</summary>
        Public Function f_str_actualizarRegistroEnvio(ByVal p_int_registro As Integer, ByVal p_bol_reintentar As Boolean, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
            Try
                f_int_ejecutar("update gen_registroEnvio set reintentar = @r, fechaModificacion = @ahora, id_usuario_modifico = @u where id = @id", "@r", p_bol_reintentar, "@ahora", Now, "@u", p_int_usuario, "@id", p_int_registro)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Envía el reporte técnico firmado (de la programación dada) a los correos de la tabla (columna email) con los
        ''' adjuntos dados; asunto con el número del reporte. Devuelve "" o el error.
        ''' </summary>
        Public Function f_str_envioCorreoReporteTecnicoFirmado(ByVal p_obj_idProgramacion As Object, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer, ByVal p_strV_adjuntos As String(), ByVal p_dtt_correos As DataTable) As String
            Dim l_dtt As DataTable = f_dtt_consultar("select r.id, coalesce(r.reporteTecnico_codigo, r.numero, '') as numero, coalesce(r.trabajos, '') as trabajos from ort_programacion p inner join ort_reporteTecnico r on r.id = p.id_reporteTecnico where p.id = @p",
                                                     "@p", f_int_valor(p_obj_idProgramacion))
            If l_dtt.Rows.Count = 0 Then Return "Reporte técnico no válido"
            Return f_str_enviarA(p_dtt_correos, "Reporte técnico " & f_str_valor(l_dtt.Rows(0)("numero")), f_str_valor(l_dtt.Rows(0)("trabajos")), p_strV_adjuntos)
        End Function
        ''' <summary>
        ''' Guarda en el registro de envío el resultado del correo al objeto: enviado, pendiente de enviar y el mensaje.
        ''' Devuelve "" o el error.
        ''' </summary>
        Public Function f_str_actualizarDetalleRegistroEnvio(ByVal p_obj_idObjeto As Object, ByVal p_int_registro As Integer, ByVal p_str_mensaje As String, ByVal p_bol_enviado As Boolean, ByVal p_bol_enviar As Boolean, ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As String
            Try
                f_int_ejecutar("update gen_detalleRegistroEnvio set enviado = @e, enviar = @p, detalleregistroenvio = @m, fechaModificacion = @ahora, id_usuario_modifico = @u where id_registroenvio = @r and idobjeto = @o and active = 1",
                               "@e", If(p_bol_enviado, "1", "0"), "@p", If(p_bol_enviar, "1", "0"), "@m", If(p_str_mensaje, ""), "@ahora", Now, "@u", p_int_usuario, "@r", p_int_registro, "@o", f_str_valor(p_obj_idObjeto))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>Envía la respuesta del comentario (su texto) a los correos de la tabla (columna email), con el documento en el asunto. Devuelve "" o el error.</summary>
        Public Function f_str_enviarRespuestaComentario(ByVal p_obj_comentario As capadatos.samm_datos.doc_documentoComentario, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer, ByVal p_dtt_correos As DataTable) As String
            If p_obj_comentario Is Nothing Then Return "Comentario no válido"
            Dim l_str_documento As String = f_str_valor(f_obj_escalar("select concat(coalesce(prefijo, ''), '-', coalesce(documento_numero, 0)) from doc_documento where id = @d", "@d", p_obj_comentario.a_int_id_documento))
            Return f_str_enviarA(p_dtt_correos, "Respuesta a comentario " & l_str_documento, p_obj_comentario.a_str_comentario, Nothing)
        End Function
        ''' <summary>Envía el documento firmado a los correos de la tabla (columna email) con los adjuntos dados; asunto con su número. Devuelve "" o el error.</summary>
        Public Function f_str_envioCorreoDocumentoFirmado(ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_usuario As Integer, ByVal p_strV_adjuntos As String(), ByVal p_dtt_correos As DataTable, ByVal p_int_subtipo As Integer) As String
            Dim l_str_documento As String = f_str_valor(f_obj_escalar("select concat(coalesce(prefijo, ''), '-', coalesce(documento_numero, 0)) from doc_documento where id = @d", "@d", p_int_idDocumento))
            If l_str_documento = "" Then Return "Documento no válido"
            Return f_str_enviarA(p_dtt_correos, "Documento " & l_str_documento, "", p_strV_adjuntos)
        End Function
        ''' <summary>
        ''' Registra en el envío los objetos de la tabla (columnas id y, si la tiene, email), pendientes de enviar; si hay
        ''' registro superior, solo los que en él quedaron sin enviar. Devuelve "" o el error.
        ''' </summary>
        Public Function f_str_insertarCorreosRegistroEnvio(ByVal p_dtt_objetos As DataTable, ByVal p_int_registro As Integer, ByVal p_int_usuario As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_int_registroSuperior As Integer) As String
            If p_dtt_objetos Is Nothing OrElse Not p_dtt_objetos.Columns.Contains("id") Then Return "La tabla de la regla no tiene la columna id"
            Try
                For Each l_drw As DataRow In p_dtt_objetos.Rows
                    Dim l_str_id As String = f_str_valor(l_drw("id"))
                    If p_int_registroSuperior > 0 AndAlso f_int_valor(f_obj_escalar("select count(*) from gen_detalleRegistroEnvio where id_registroenvio = @r and idobjeto = @o and active = 1 and enviado = '1'",
                                                                                     "@r", p_int_registroSuperior, "@o", l_str_id)) > 0 Then Continue For
                    f_int_ejecutar("insert into gen_detalleRegistroEnvio (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_registroenvio, idobjeto, email, enviado, enviar)" &
                                   " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @r, @o, @email, '0', '1')",
                                   "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@r", p_int_registro, "@o", l_str_id,
                                   "@email", If(p_dtt_objetos.Columns.Contains("email"), f_str_valor(l_drw("email")), ""))
                Next
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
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
        ''' <summary>
        ''' Registra un envío de la regla (gen_registroEnvio): mensaje, tabla de la regla, si es reintento, la regla y el
        ''' registro superior (el que se reintenta). Devuelve "" o el error.
        ''' </summary>
        Public Function f_str_registrarEnvioCorreo(ByVal p_str_mensaje As String, ByVal p_obj_tabla As Object, ByVal p_bol_reintentar As Boolean, ByVal p_obj_idEnvio As Object, ByVal p_int_registroSuperior As Integer, ByVal p_int_usuario As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String) As String
            Try
                f_int_ejecutar("insert into gen_registroEnvio (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, registroenvio, tabla, reintentar, id_envioCorreo, id_registroenvio, estado)" &
                               " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @m, @t, @r, @e, @s, 0)",
                               "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@m", If(p_str_mensaje, ""), "@t", f_str_valor(p_obj_tabla), "@r", p_bol_reintentar,
                               "@e", f_int_valor(p_obj_idEnvio), "@s", p_int_registroSuperior)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ' Envía un correo con asunto, cuerpo y adjuntos a los correos de la tabla (columna email, o la primera).
        Private Function f_str_enviarA(ByVal p_dtt_correos As DataTable, ByVal p_str_asunto As String, ByVal p_str_cuerpo As String, ByVal p_strV_adjuntos As String()) As String
            Dim l_obj_modelo As New CorreoModel()
            If p_dtt_correos IsNot Nothing AndAlso p_dtt_correos.Columns.Count > 0 Then
                Dim l_str_columna As String = If(p_dtt_correos.Columns.Contains("email"), "email", p_dtt_correos.Columns(0).ColumnName)
                For Each l_drw As DataRow In p_dtt_correos.Rows
                    Dim l_str As String = f_str_valor(l_drw(l_str_columna)).Trim()
                    If l_str <> "" AndAlso Not l_obj_modelo.m_strV_destinatarios.Contains(l_str) Then l_obj_modelo.m_strV_destinatarios.Add(l_str)
                Next
            End If
            If l_obj_modelo.m_strV_destinatarios.Count = 0 Then Return "El correo no tiene destinatarios"
            l_obj_modelo.m_msg_mail = New System.Net.Mail.MailMessage() With {.Subject = p_str_asunto, .Body = If(p_str_cuerpo, ""), .IsBodyHtml = True}
            Try
                s_adjuntar(l_obj_modelo.m_msg_mail, p_strV_adjuntos)
                Return f_str_enviarEMail(l_obj_modelo)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ' Adjunta los archivos existentes de la lista.
        Private Shared Sub s_adjuntar(ByVal p_msg_mail As System.Net.Mail.MailMessage, ByVal p_strV_adjuntos As String())
            If p_strV_adjuntos Is Nothing Then Exit Sub
            For Each l_str As String In p_strV_adjuntos
                If Not String.IsNullOrEmpty(l_str) AndAlso IO.File.Exists(l_str) Then p_msg_mail.Attachments.Add(New System.Net.Mail.Attachment(l_str))
            Next
        End Sub
        Private Shared Function f_str_columnaCorreo(ByVal p_drw As DataRow, ByVal p_str_columna As String) As String
            If p_drw Is Nothing OrElse Not p_drw.Table.Columns.Contains(p_str_columna) Then Return ""
            Return f_str_valor(p_drw(p_str_columna))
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
