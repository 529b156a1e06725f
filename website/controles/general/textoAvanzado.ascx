<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/textoAvanzado.ascx.vb" Inherits="website.samm_controles.controles_general_textoAvanzado" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:TextBox ID="txt_texto" runat="server" /></td></tr>
  <tr><td><asp:Image ID="img_textos" runat="server" ImageUrl="~/images/botones/editaDrop.png" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_texto" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="txt_texto"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:RegularExpressionValidator ID="rev_texto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_texto" ValidationExpression="^[\S\s]*$"></asp:RegularExpressionValidator></td></tr>
  <tr><td><asp:CustomValidator ID="cvf_maxLength" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_texto"></asp:CustomValidator></td></tr>
  <tr><td><div id="divTextoDefecto" runat="server" style="display:none"><asp:GridView ID="grvTextoDefecto" runat="server" AutoGenerateColumns="False" ShowHeader="False"><Columns><asp:TemplateField><ItemTemplate><asp:Image ID="img_elegir" runat="server" ImageUrl="~/images/botones/aceptar.png" /></ItemTemplate></asp:TemplateField><asp:BoundField DataField="textodefecto" /><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>'></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></div></td></tr>
</table>
