<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/error.ascx.vb" Inherits="website.samm_controles.controles_general_error" %>
<table id="tbl_error" class="tbl_error" style="display:none" border="0" cellpadding="2" cellspacing="0">
  <tr>
    <td><samm:BotonImagen ID="ok" runat="server" SkinID="Aceptar" CausesValidation="false" OnClientClick="ocultar('tbl_error');return false;" /></td>
    <td><asp:HyperLink ID="hprRecargar" runat="server" CssClass="lnk">Recargar</asp:HyperLink></td>
    <td><asp:HyperLink ID="hprReingresar" runat="server" CssClass="lnk">Ingresar de nuevo</asp:HyperLink></td>
  </tr>
</table>
