<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/consecutivos.aspx.vb" Inherits="website.samm_web.forms_doc_consecutivos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><asp:Label ID="lbTitulo" runat="server"></asp:Label></td></tr>
    <tr><td><asp:GridView ID="grd_consecutivos" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate><ajaxToolkit:FilteredTextBoxExtender ID="ftb_consecutivo" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_consecutivo" /> <asp:TextBox ID="txt_consecutivo" runat="server" Text='<%# Eval("consecutivo") %>' /> <asp:Label ID="lbl_id" runat="server" Visible="false" Text='<%# Eval("id") %>'></asp:Label> <asp:Label ID="lbl_id_TD" runat="server" Visible="false" Text='<%# Eval("id_tipoDocumento") %>'></asp:Label> <asp:TextBox ID="txt_prefijo" runat="server" Text='<%# Eval("prefijo") %>' /> <asp:Label ID="lbl_subtipo" runat="server" Text='<%# Eval("subtipoDocumento") %>'></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
    <tr><td><asp:ValidationSummary ID="vds_consecutivo" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_popup ID="popup1" runat="server" /></td></tr>
  </table>
</asp:Content>
