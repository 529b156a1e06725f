<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/gas_detalleGasto.ascx.vb" Inherits="website.samm_componentes.controles_doc_inc_detalleGasto" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/adjuntos.ascx" TagPrefix="uc" TagName="controles_general_adjuntos" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:CheckBoxList ID="chbValores" runat="server"></asp:CheckBoxList></td></tr>
  <tr><td><samm:BotonImagen ID="bti_agregar" runat="server" SkinID="Agregar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:GridView ID="grd_items" runat="server" AutoGenerateColumns="false"><Columns><asp:BoundField DataField="cat_catalogo_codigoInventario" HeaderText="<%$ Resources:res_campoGrilla,cat_catalogo_codigoinventario %>" /><asp:BoundField DataField="detalleGasto" HeaderText="<%$ Resources:res_campoGrilla,gas_detallegasto_detallegasto %>" /><asp:BoundField DataField="fecha_ff" HeaderText="<%$ Resources:res_campoGrilla,gas_detallegasto_fecha_ff %>" /><asp:BoundField DataField="valor" HeaderText="<%$ Resources:res_campoGrilla,gas_detallegasto_valor %>" /><asp:BoundField DataField="cantidad" HeaderText="<%$ Resources:res_campoGrilla,gas_detallegasto_cantidad %>" /><asp:BoundField DataField="doc_documento_ot_documento_ot" HeaderText="<%$ Resources:res_campoGrilla,doc_documento_ot_documento_ot %>" /><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Visible="false"></asp:Label> <uc:controles_general_adjuntos ID="adjuntos" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
</table>
