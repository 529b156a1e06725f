<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_formularioNuevo.master" CodeBehind="~/firma.aspx.vb" Inherits="website.forms_general_firma" %>
<%@ Register Src="~/controles/general/Firma.ascx" TagPrefix="uc" TagName="controles_general_Firma" %>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_general_Firma ID="Firma1" runat="server" /></td></tr></table>
  <script type="text/javascript" src="../../js/Interfaz/general.js"></script>
  <samm:controles_general_popup ID="popup" runat="server" />
</asp:Content>
