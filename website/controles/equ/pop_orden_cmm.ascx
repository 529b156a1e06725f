<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_equ_pop_orden_cmm.ascx.vb" Inherits="website.samm_componentes.controles_equ_pop_orden_cmm" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_campos" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate><asp:CheckBox ID="chk_mostrar" runat="server" /> <asp:HiddenField ID="hid_campo" runat="server" Value='<%# Eval("campo") %>' /></ItemTemplate></asp:TemplateField><asp:BoundField DataField="campo" /><asp:BoundField DataField="valor" /><asp:TemplateField><ItemTemplate><ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_orden" /> <asp:TextBox ID="txt_orden" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:RadioButtonList ID="rdb_aplicar" runat="server"></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_Preview" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_vistaPrevia" runat="server" SkinID="VistaPrevia" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lblMensaje" runat="server"></asp:Label></td></tr>
</table>
