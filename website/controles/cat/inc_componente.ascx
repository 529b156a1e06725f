<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_componente.ascx.vb" Inherits="website.samm_componentes.controles_seguridad_inc_componente" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pnl_componente" runat="server"></asp:Panel></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_componentes" a_str_tabla="cat_catalogo.equipo" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_agregar" runat="server" SkinID="Agregar" /></td></tr>
  <tr>
    <td id="td_grilla" runat="server">
      <div id="div_grilla" runat="server"></div>
      <asp:GridView ID="grd_componente" runat="server" AutoGenerateColumns="false"><Columns><asp:BoundField DataField="componente" HeaderText="<%$ Resources:res_etiquetas_equ, componentes %>" /><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, cat_dimension_dimension %>"><ItemTemplate><asp:DropDownList ID="drp_dimensionX" runat="server" /> <asp:DropDownList ID="drp_dimensionY" runat="server" /> <asp:DropDownList ID="drp_dimensionZ" runat="server" /> <asp:Label ID="lbl_idRegistro" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label> <asp:Label ID="lbl_dimX" runat="server" Text='<%# Eval("id_dimension_x") %>' style="display:none"></asp:Label> <asp:Label ID="lbl_dimY" runat="server" Text='<%# Eval("id_dimension_y") %>' style="display:none"></asp:Label> <asp:Label ID="lbl_dimZ" runat="server" Text='<%# Eval("id_dimension_z") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_etiquetas_cat, posicion %>"><ItemTemplate><asp:TextBox ID="txt_posicion" runat="server" Text='<%# Eval("posicion") %>' /></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><samm:BotonImagen ID="imb_eliminar" runat="server" SkinID="Eliminar" CausesValidation="false" CommandName="Eliminar" CommandArgument='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
      <samm:BotonImagen ID="btn_actualizar" runat="server" SkinID="Actualizar" />
    </td>
  </tr>
</table>
