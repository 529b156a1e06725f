    Public Class CorreoModel
        ''' <summary>Direcciones de los destinatarios.</summary>
        Public ReadOnly Property m_strV_destinatarios As New List(Of String)
        ''' <summary>Mensaje (asunto, cuerpo, remitente, adjuntos).</summary>
        Public Property m_msg_mail As System.Net.Mail.MailMessage
        ''' <summary>Direcciones en copia oculta.</summary>
        Public ReadOnly Property m_strV_bcc As New List(Of String)
    End Class
