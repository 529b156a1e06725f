<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cnt_pop_temparios.ascx.vb" Inherits="website.samm_componentes.controles_cnt_pop_temparios" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_total" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_tempario" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:CheckBox ID="chb_proyectar" runat="server" /> <asp:Label ID="lbl_id" runat="server"></asp:Label> <asp:Label ID="lbl_esHora" runat="server"></asp:Label> <asp:Label ID="fec_ultimoHora" runat="server"></asp:Label> <asp:Label ID="fec_ultimoHora_blo" runat="server"></asp:Label> <asp:Label ID="fec_ultimo" runat="server"></asp:Label> <asp:TextBox ID="txt_horometro" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
