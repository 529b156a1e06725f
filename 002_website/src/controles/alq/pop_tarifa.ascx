<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/operaciones_alquiler_alq_pop_tarifa.ascx.vb" Inherits="website.samm_componentes.controles_alq_pop_tarifa" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_tarifa" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_tarifa" a_str_tabla="cat_tarifa" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_item" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_itemdocumento" a_str_tabla="doc_itemDocumento" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="grv_tarifa" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:ImageButton ID="imb_eliminar" runat="server" SkinID="Eliminar" /> <asp:DropDownList ID="drp_tipotarifa" runat="server" /> <asp:TextBox ID="txt_horasincluidas" runat="server" /> <asp:TextBox ID="txt_cantidadincluidas" runat="server" /> <asp:TextBox ID="txt_descuento" runat="server" /> <asp:TextBox ID="txt_iva" runat="server" /> <asp:TextBox ID="txt_valor" runat="server" /> <asp:HiddenField ID="hdd_id" runat="server" /> <asp:HiddenField ID="hdd_iditemdocumento" runat="server" /> <asp:HiddenField ID="hdd_idtarifa" runat="server" /> <asp:HiddenField ID="hdd_iddetalle" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="btn_guardartarifa" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
