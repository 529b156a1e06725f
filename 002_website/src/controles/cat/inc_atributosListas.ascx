<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/atributosListas.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_atributosListas" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_pruebaCheckList" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_seccionAtributo" a_str_tabla="cat_seccionAtributo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_pruebaCheckList_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_atributo" a_str_tabla="cat_atributo" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imb_eliminarAtributo" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><asp:GridView ID="gri_atributos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:Label ID="lbl_id" runat="server"></asp:Label> <asp:Label ID="lbl_id_seccion" runat="server"></asp:Label> <asp:Label ID="lbl_id_atributo" runat="server"></asp:Label> <asp:TextBox ID="txt_ordenSeccion" runat="server" /> <asp:TextBox ID="txt_OrdenAtributo" runat="server" /> <asp:Label ID="lbl_id_tipoAtributo" runat="server"></asp:Label> <asp:TextBox ID="txtValorNumerico" runat="server" /> <uc:controles_general_fechaAvanzada ID="horaValor" runat="server" /> <uc:controles_general_fechaAvanzada ID="fecValor" runat="server" /> <asp:DropDownList ID="drpValor" runat="server" /> <asp:CheckBoxList ID="chbValores" runat="server" /> <asp:TextBox ID="txtValor" runat="server" /> <div id="trSeccion" runat="server"></div> <asp:Label ID="lbl_valor" runat="server"></asp:Label> <ajaxToolkit:FilteredTextBoxExtender ID="ftbValorNumerico" runat="server" FilterType="Numbers, Custom" TargetControlID="txtValorNumerico" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:TreeView ID="trv_atributos" runat="server"></asp:TreeView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
