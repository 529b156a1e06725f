<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_recibirOC.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_recibirOC" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_bodega" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_bodega" a_str_tabla="gen_bodega" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_bodegasDif" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_entrada" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_entrada" runat="server" /></td></tr>
  <tr><td><asp:LinkButton ID="bti_limpiar" runat="server"></asp:LinkButton></td></tr>
  <tr><td><asp:GridView ID="grd_recibido" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_recibido" runat="server" /> <asp:Label ID="lbl_recibido" runat="server"></asp:Label> <asp:TextBox ID="txt_localizacion" runat="server" /> <asp:Label ID="lbl_localizacion" runat="server"></asp:Label> <asp:Label ID="lbl_recibir" runat="server"></asp:Label> <asp:Label ID="lbl_id" runat="server"></asp:Label> <asp:Label ID="lbl_ejecutado" runat="server"></asp:Label> <asp:Label ID="lbl_existencia" runat="server"></asp:Label> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_recibido" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_recibido" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_observaciones" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_observaciones" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje_error" runat="server"></asp:Label></td></tr>
</table>
