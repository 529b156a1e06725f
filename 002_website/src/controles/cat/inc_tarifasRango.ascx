<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_cat_inc_tarifasRango.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_tarifasRango" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_nuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><asp:GridView ID="grd_tarifas" runat="server"><Columns><asp:TemplateField><ItemTemplate><ajaxToolkit:FilteredTextBoxExtender ID="ftb_precio" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_precio" /> <asp:TextBox ID="txt_precio" runat="server" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_rangoInicio" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_rangoInicio" /> <asp:TextBox ID="txt_rangoInicio" runat="server" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_rangoFin" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_rangoFin" /> <asp:TextBox ID="txt_rangoFin" runat="server" /> <asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
