' Shows every license configuration key except defaultByMethod in an editable grid and writes the
' edits back through the license object. Users whose current role is not 1 are redirected. Saving
' takes two steps: the save button only opens a popup holding the second-key control. The rows are
' written and a notification email is sent only when that popup raises aceptar with the command
' "segundaClave".
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Public Class forms_sadmin_keys
    Inherits FormularioASPX

#Region "Constructores"

    ''' <summary>
    ''' Sets popupInterno as the page's popup during Init, before Load and control events run.
    ''' </summary>
    Protected Sub Page_Init1(sender As Object, e As EventArgs) Handles Me.Init
        popup = popupInterno
    End Sub

#End Region

    Dim t_obj_licencia As samcore.ILicencia

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        ' ASP.NET builds a new page instance for each request, so this fetch runs on every
        ' request, postbacks included, and the save and mail steps depend on it.
        If t_obj_licencia Is Nothing Then t_obj_licencia = samcore.FabricaLicencia.f_obj_obtenerLicencia()
        If f_str_rolActual() <> 1 Then
            ' The return URL drops the query string, so "/forms/sadmin/keys.aspx?x=1" becomes
            ' "/forms/sadmin/keys.aspx".
            Response.Redirect(f_str_sitioWeb() & "/forms/publica/actualizacion.htm?ReturnURL=" & Request.RawUrl.Split("?"c)(0))
        End If
        ' The grid is bound only on first load, so on postback the rows keep what the user typed.
        If Not IsPostBack Then
            s_cargarGrilla()
        End If
    End Sub
    Sub s_cargarGrilla()
        Dim t_dt_tabla As New DataTable
        t_dt_tabla.Columns.Add("valor")
        t_dt_tabla.Columns.Add("clave")
        ' This column is typed as the enum so the save step can cast each row's DataKey straight
        ' back to the enum.
        t_dt_tabla.Columns.Add("id", GetType(samcore.enu_claveConfiguracion))

        Dim t_dr_fila As DataRow
        ' Rows appear in the enum's value order.
        For Each t_obj_configuracion As samcore.enu_claveConfiguracion In [Enum].GetValues((t_obj_configuracion).GetType)
            If t_obj_configuracion <> samcore.enu_claveConfiguracion.defaultByMethod Then
                t_dr_fila = t_dt_tabla.NewRow()
                t_dr_fila("id") = t_obj_configuracion
                t_dr_fila("clave") = t_obj_configuracion.ToString()
                t_dr_fila("valor") = t_obj_licencia.f_str_obtenerValorConfiguracion(t_obj_configuracion)
                t_dt_tabla.Rows.Add(t_dr_fila)
            End If
        Next
        ' Making "id" the data key lets each row be mapped back to its key without showing it as a
        ' column.
        grvValores.DataKeyNames = New String() {"id"}
        grvValores.DataSource = t_dt_tabla
        grvValores.DataBind()
    End Sub
    Protected Sub btnGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btnGuardar.Click
        s_mostrarPopup()
    End Sub
    Private Sub s_mostrarPopup()
        popupInterno.a_str_control = "sadmin/pop_segundaClave.ascx"
        popupInterno.a_str_titulo = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas", "segundaClave")
        popupInterno.a_str_parametro = ""
        popupInterno.a_bol_visible = True
    End Sub
    ''' <summary>
    ''' Each row is saved on its own. A non-empty message from the save is appended to lbl_mensaje
    ''' with the key name, and the loop goes on to the next row.
    ''' </summary>
    Sub s_guardarGrilla()
        Dim t_str_clave As String
        Dim t_str_mensaje As String = ""
        Dim t_txt_valor As TextBox
        For Each t_gvr_fila As GridViewRow In grvValores.Rows
            t_txt_valor = DirectCast(t_gvr_fila.FindControl("txtvalor"), TextBox)
            t_str_mensaje = t_obj_licencia.f_str_guardarValorConfiguracion(DirectCast(grvValores.DataKeys(t_gvr_fila.RowIndex).Value, samcore.enu_claveConfiguracion), t_txt_valor.Text, f_int_usuarioActual)
            If t_str_mensaje <> "" Then
                lbl_mensaje.Text &= t_str_mensaje & " (" & DirectCast(grvValores.DataKeys(t_gvr_fila.RowIndex).Value, samm_logica.enu_claveConfiguracion).ToString & ")<br/>"
            End If
        Next
    End Sub
    Protected Sub popupInterno_aceptar(sender As Object, e As EventArgs) Handles popupInterno.aceptar

        ' Only the second-key confirmation triggers a save. A null e or any other command does
        ' nothing.
        If e IsNot Nothing AndAlso CType(e, CommandEventArgs).CommandName = "segundaClave" Then
            s_guardarGrilla()
            s_enviarCorreo()
        End If
    End Sub
    Private Sub s_enviarCorreo()
        Dim t_samm_Notificacion As New samm_logica.samm_notificacion.Correo(samm_logica.Aplicacion.f_str_sitioWeb, f_str_empresaActual)
        Dim t_msg_mensaje As New Net.Mail.MailMessage
        Dim correoSoporte As String = samm_logica.Aplicacion.f_str_correoSoporte()
        Dim t_mail_mail As New samm_logica.CorreoModel()
        If Not String.IsNullOrEmpty(correoSoporte) Then
            Throw New Exception("Definir correo.soporte")
        End If
        t_mail_mail.m_strV_destinatarios.Add(correoSoporte)

        t_msg_mensaje.Subject = samcore.Aplicacion.f_str_textoRecurso("res_plantillaMail", "asunto_cambioLicencia")
        t_msg_mensaje.IsBodyHtml = True
        t_mail_mail.m_msg_mail = t_msg_mensaje
        ' The body is the resource template plus the license uid and the defaultByMethod value,
        ' labelled ip. The text returned by the send is appended to lbl_mensaje.
        lbl_mensaje.Text &= t_samm_Notificacion.f_str_enviarEMail(t_mail_mail, samcore.Aplicacion.f_str_textoRecurso("res_plantillaMail", "cuerpo_cambioLicencia") & " <br />uid: " & web.f_str_licencia(False) & " ip: " & t_obj_licencia.f_str_obtenerValorConfiguracion(samm_logica.enu_claveConfiguracion.defaultByMethod), New String() {}, f_int_usuarioActual)


    End Sub

End Class
End Namespace
