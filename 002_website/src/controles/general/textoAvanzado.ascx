<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/textoAvanzado.ascx.vb" Inherits="website.samm_controles.controles_general_textoAvanzado" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:TextBox ID="txt_texto" runat="server" /></td></tr>
  <tr><td><asp:Image ID="img_textos" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_texto" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="txt_texto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:RegularExpressionValidator ID="rev_texto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_texto" ValidationExpression="^[\S\s]*$"></asp:RegularExpressionValidator></td></tr>
  <tr><td><asp:CustomValidator ID="cvf_maxLength" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_texto"></asp:CustomValidator></td></tr>
  <tr><td><div id="divTextoDefecto" runat="server"></div></td></tr>
  <tr><td><asp:GridView ID="grvTextoDefecto" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
</table>
