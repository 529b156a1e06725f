<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/Publica.master" CodeBehind="~/samm_web/srv_evaluacion.aspx.vb" Inherits="website.samm_web.srv_evaluacion" %>
<%@ Register Src="~/controles/general/informacion.ascx" TagPrefix="uc" TagName="controles_general_informacion" %>
<%@ Register Src="~/controles/doc/inc_evaluaciones.ascx" TagPrefix="uc" TagName="controles_doc_inc_evaluaciones" %>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_informacion ID="infPrincipal" runat="server" /></td></tr>
    <tr><td><uc:controles_doc_inc_evaluaciones ID="evaluacionOT" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  </table>
</asp:Content>
