<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/query.aspx.vb" Inherits="website.samm_web.forms_general_query" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><asp:FileUpload ID="ful_archivo" runat="server" /></td></tr>
    <tr><td><asp:TextBox ID="txtComando" runat="server" /></td></tr>
    <tr><td><asp:DropDownList ID="drpTipoComando" runat="server"><asp:ListItem Value="0" Text="Consulta" /><asp:ListItem Value="1" Text="Comando" /><asp:ListItem Value="2" Text="Cuerpo de procedimiento" /><asp:ListItem Value="3" Text="Archivo .sql" /></asp:DropDownList></td></tr>
    <tr><td><asp:Button ID="btnAceptar" runat="server" Text="Ejecutar" OnClick="btnAceptar_Click" /></td></tr>
    <tr><td><asp:Label ID="lblMensaje" runat="server"></asp:Label></td></tr>
    <tr><td><asp:GridView ID="GridView1" runat="server"></asp:GridView></td></tr>
    <tr><td><asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate></ContentTemplate></asp:UpdatePanel></td></tr>
    <tr><td><uc:controles_general_popup ID="popup1" runat="server" /></td></tr>
  </table>
</asp:Content>
