<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cat_inc_excepciones.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_excepciones" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo" a_str_tabla="cat_catalogo" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><asp:GridView ID="grd_catalogo" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_idAct" runat="server" Text='<%# Eval("id") %>'></asp:Label> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_precio" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_precio" /> <asp:TextBox ID="txt_precio" runat="server" Text='<%# Eval("precioventa") %>' /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcDto" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_porcDto" /> <asp:TextBox ID="txt_porcDto" runat="server" Text='<%# Eval("porcDto") %>' /> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id_catalogo") %>'></asp:Label> <asp:TextBox ID="txt_descripcion" runat="server" Text='<%# Eval("descripcion") %>' /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="btn_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
