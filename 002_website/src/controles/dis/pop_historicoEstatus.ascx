<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/_dis_historicoEstatusEvento.ascx.vb" Inherits="website.samm_componentes.controles_dis_pop_historicoEstatus" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="Pabnel1" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:GridView ID="grd_historico" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="fec_fechaStatusEvento" runat="server"></asp:Label> <asp:TextBox ID="txt_hora" runat="server" /> <asp:Label ID="bus_sistema" runat="server"></asp:Label> <asp:Label ID="lbl_id" runat="server"></asp:Label> <asp:CheckBox ID="chk_afectaCliente" runat="server" /> <asp:TextBox ID="txt_obsevaciones" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_Aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
