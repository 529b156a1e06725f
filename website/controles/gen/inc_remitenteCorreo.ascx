<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_remitenteCorreo.ascx.vb" Inherits="website.samm_componentes.controles_gen_inc_remitenteCorreo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="imb_eliminarRemitente" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="imb_archivosRemitente" runat="server" SkinID="Archivos" /></td></tr>
  <tr><td><asp:Label ID="lbl_correoServidor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_correoServidor" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_correoServidor" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_correoServidor"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_correoRemitente" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_correoRemitente" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_correoRemitente" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_correoRemitente"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_correoCertificado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_correoCertificado" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_correoCertificado" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_correoCertificado"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_correoPuerto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_correoPuerto" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_correoPuerto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_correoPuerto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_correoCredenciales" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_correoCredenciales" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_correoEsGSuite" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_correoEsGSuite" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_correroEsGSuite" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_correoEsGSuite"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_correoCuentaCertificado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_correoCuentaCertificado" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_correoArchivoCertificado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_correoArchivoCertificado" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_guardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:Label ID="lblMensaje" runat="server"></asp:Label></td></tr>
</table>
