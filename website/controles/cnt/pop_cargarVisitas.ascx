<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/cnt_pop_cargarVisitas.ascx.vb" Inherits="website.controles_cnt_pop_cargarVisitas" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:FileUpload ID="ful_archivo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_hoja" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_hoja" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_hoja_1" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_hoja"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_hoja_2" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_hoja"></asp:RequiredFieldValidator></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:GridView ID="gvColumnas" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:DropDownList ID="drpColumna" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="imbAceptarIniciar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:TextBox ID="txtLog" runat="server" /></td></tr>
  <tr><td><asp:HyperLink ID="hprLog" runat="server"></asp:HyperLink></td></tr>
</table>
