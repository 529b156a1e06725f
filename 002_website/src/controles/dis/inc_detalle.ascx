<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_dis_inc_detalle.ascx.vb" Inherits="website.samm_componentes.controles_dis_inc_detalle" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grd_catalogo" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_idObra" runat="server"></asp:Label> <asp:Label ID="lbl_idcatalogo" runat="server"></asp:Label> <asp:TextBox ID="txt_cantidad" runat="server" /> <asp:RangeValidator ID="rnv_cantidad" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cantidad"></asp:RangeValidator> <asp:TextBox ID="txt_valorUnitario" runat="server" /> <asp:Label ID="lbl_id" runat="server"></asp:Label> <asp:CheckBox ID="chb" runat="server" /> <asp:TextBox ID="txt_observaciones" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
