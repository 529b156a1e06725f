<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/equ_inc_elementos.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_elementos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:RadioButtonList ID="rbl_filtro" runat="server" AutoPostBack="true"><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="0">0</asp:ListItem><asp:ListItem Value="3">3</asp:ListItem><asp:ListItem Value="2">2</asp:ListItem><asp:ListItem Value="4">4</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><samm:BotonImagen ID="bti_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_imprimir" runat="server" SkinID="Imprimir" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_crearOT" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_desafiliar" runat="server" SkinID="Desmontar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:GridView ID="gri_detalle" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" style="display:none" Text='<%# Eval("id") %>'></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
</table>
