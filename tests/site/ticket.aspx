<%-- SOLO PARA PRUEBAS: el producto no tiene esta página. start.sh --test la copia en la copia del sitio de pruebas
     (.run/site/forms/publica/ticket.aspx). Crea la sesión del usuario semilla tal como lo hace el ingreso
     (publica_login.aspx.vb, s_accionIngresar) después de la verificación de licencia: valida usuario y clave,
     registra la fila seg_sesion de este SessionID y llama website.samm_web.web.s_crearTicket. Así las pruebas
     empiezan detrás de esa verificación, que en el producto sigue vigente.
     Uso: GET ticket.aspx?u=admin&p=admin  ->  "ok|<id usuario>|<id sesión>" o "error|<motivo>". --%>
<%@ Page Language="vb" AutoEventWireup="false" %>
<%@ Import Namespace="System.Data" %>
<%@ Import Namespace="samcore" %>
<script runat="server">
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Response.ContentType = "text/plain"
        Dim l_str_usuario As String = If(Request.QueryString("u"), "")
        Dim l_str_clave As String = If(Request.QueryString("p"), "")
        Dim l_str_empresa As String = "01"

        ' Usuario y clave, con el mismo hash que guarda seg_usuario.clave
        Dim l_str_hash As String = FabricaCriptografia.f_obj_obtenerCriptografia.f_str_crearHASH(l_str_clave)
        Dim l_dtt_usuario As DataTable = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("usuario='" & l_str_usuario.Replace("'", "''") & "' and active=1", "", "id,id_perfil,clave,cambiarClave", l_str_empresa)
        If l_dtt_usuario.Rows.Count <> 1 OrElse CStr(l_dtt_usuario.Rows(0)("clave")) <> l_str_hash Then
            Response.Write("error|usuario o clave")
            Return
        End If
        Dim l_int_idUsuario As Integer = CInt(l_dtt_usuario.Rows(0)("id"))

        ' Fila seg_sesion de esta sesión, como la deja el ingreso
        Dim l_ue_sesion As New capadatos.samm_datos.seg_sesion(l_int_idUsuario)
        l_ue_sesion.a_str_sesion = Session.SessionID
        Dim l_str_uid As String = ""
        Try
            l_str_uid = website.samm_web.web.f_str_licencia(True)
        Catch ex As Exception
        End Try
        Dim l_str_error As String = l_ue_sesion.f_strInsertar(l_str_uid, l_str_empresa, Nothing)
        If l_str_error <> "" Then
            Response.Write("error|seg_sesion: " & l_str_error)
            Return
        End If
        Dim l_str_idSesion As String = CStr(l_ue_sesion.a_int_id)

        Dim l_est_datos As New est_VariablesAutenticacion()
        l_est_datos.int_id_usuario = l_int_idUsuario
        l_est_datos.int_id_perfil = CInt(l_dtt_usuario.Rows(0)("id_perfil"))
        l_est_datos.int_id_sesion = CInt(l_str_idSesion)
        l_est_datos.bln_autenticado = True
        l_est_datos.bln_sesionActiva = True

        website.samm_web.web.s_crearTicket(l_est_datos, l_str_empresa)
        Response.Write("ok|" & l_int_idUsuario & "|" & l_str_idSesion)
    End Sub
</script>
