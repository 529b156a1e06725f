<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pop_ayuda.ascx.vb" Inherits="website.samm_componentes.controles_pop_ayuda" %>
<%-- Ayuda de la página (menuFinal btn_help): buscar el texto en la ayuda del sistema o crear una solicitud de soporte. --%>
<asp:Panel ID="PanelBuscar" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><asp:Label ID="lbl_notas" runat="server" CssClass="lbl" Text="Buscar en la ayuda:"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_descripcion" runat="server" CssClass="txt_formulario" Width="300px"></asp:TextBox>
      <asp:RequiredFieldValidator ID="rfv_descripcion" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_descripcion" ValidationGroup="pop_ayuda"></asp:RequiredFieldValidator>
      <samm:BotonImagen ID="btn_help" runat="server" SkinID="Buscar" ValidationGroup="pop_ayuda" /></td></tr>
  </table>
</asp:Panel>
<asp:Panel ID="PanelSolicitud" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><asp:Label ID="lbl_solicitud" runat="server" CssClass="lbl" Text="Describa lo que necesita:"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_solicitud" runat="server" CssClass="txt_formulario" TextMode="MultiLine" Rows="4" Width="300px"></asp:TextBox>
      <asp:RequiredFieldValidator ID="rfv_descripcion_solicitud" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_solicitud" ValidationGroup="pop_ayudaSolicitud"></asp:RequiredFieldValidator></td></tr>
    <tr><td><samm:BotonImagen ID="btn_guardar" runat="server" SkinID="Enviar" ValidationGroup="pop_ayudaSolicitud" /></td></tr>
    <tr><td><asp:Label ID="lbl_respuesta" runat="server" CssClass="lbl"></asp:Label> <asp:HyperLink ID="hyp_link" runat="server" Target="_blank"></asp:HyperLink></td></tr>
  </table>
</asp:Panel>
