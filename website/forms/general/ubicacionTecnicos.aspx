<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/ubicacionTecnicos.aspx.vb" Inherits="website.samm_web.forms_general_ubicacionTecnicos" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><asp:Repeater ID="rptPeople" runat="server">
      <ItemTemplate>
        <div class="div_ubicacionTecnico" data-latitud='<%# Convert.ToString(Eval("latitud"), System.Globalization.CultureInfo.InvariantCulture) %>' data-longitud='<%# Convert.ToString(Eval("longitud"), System.Globalization.CultureInfo.InvariantCulture) %>'><%# Server.HtmlEncode(Convert.ToString(Eval("usuario"))) %> <%# Eval("fecha_fh", "{0:yyyy-MM-dd HH:mm}") %> <%# Server.HtmlEncode(Convert.ToString(Eval("georreferencia"))) %></div>
      </ItemTemplate>
    </asp:Repeater></td></tr>
    <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
  </table>
</asp:Content>
