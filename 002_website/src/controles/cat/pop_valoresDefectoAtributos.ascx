<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_cat_pop_valoresDefectoAtributos.vb" Inherits="website.samm_componentes.controles_cat_pop_valoresDefectoAtributos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grd_valores" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id_tipo" runat="server"></asp:Label> <asp:TextBox ID="txt_valorDefecto" runat="server" /> <asp:DropDownList ID="drpValor" runat="server" /> <asp:Label ID="lbl_id" runat="server"></asp:Label> <uc:controles_general_fechaAvanzada ID="fecvalor" runat="server" /> <asp:CheckBoxList ID="chbValores" runat="server" /> <asp:DropDownList ID="drpOrden" runat="server" /> <asp:Label ID="lbl_orden" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
