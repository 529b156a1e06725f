<%@ Page Language="vb" AutoEventWireup="false" %>
<%-- Documento por defecto de la raíz del sitio: el ingreso redirige a "../../" y el menú enlaza "../../default.aspx"; ambos llevan a la página de inicio --%>
<script runat="server">
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Response.Redirect("~/forms/general/inicio.aspx", False)
    End Sub
</script>
