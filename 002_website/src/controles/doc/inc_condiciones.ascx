<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_inc_condiciones.ascx.vb" Inherits="website.samm_componentes.controles_doc_inc_condiciones" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grd_condiciones" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_1" runat="server"></asp:Label> <asp:CheckBox ID="chb_textoCondicion" runat="server" /> <asp:TextBox ID="txt_condicion" runat="server" /> <asp:CheckBox ID="cbx_imprimir" runat="server" /> <asp:DropDownList ID="drp_condicion" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="btiGuarda" runat="server" SkinID="Guardar" /></td></tr>
</table>
