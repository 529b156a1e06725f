<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_cat_pop_configuracionAtributos.ascx.vb" Inherits="website.samm_componentes.controles_cat_pop_configuracionAtributos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="gri_atributos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lblId" runat="server"></asp:Label> <asp:CheckBox ID="chb_cierreot" runat="server" /> <asp:TextBox ID="txt_valorMaximo" runat="server" /> <asp:TextBox ID="txt_valorMinimo" runat="server" /> <asp:TextBox ID="txt_valorminimo" runat="server" /> <asp:TextBox ID="txt_valormaximo" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
