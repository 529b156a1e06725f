<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_checkdest.aspx.vb" Inherits="website.forms_samm_checkdest" %>
<%@ Register Src="~/controles/samm7/menuM.ascx" TagPrefix="uc" TagName="controles_samm7_menuM" %>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <script type="text/javascript" src="../../js/Interfaz/plantillaCheckList.js"></script>
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_samm7_menuM ID="menuFinal1" runat="server" /></td></tr>
    <tr><td><ul id="ul_menuPlantillas"></ul></td></tr>
    <tr><td><asp:Label ID="lblTituloPlantilla" runat="server"></asp:Label></td></tr>
    <tr><td><asp:UpdatePanel ID="updPlantilla" runat="server"><ContentTemplate></ContentTemplate></asp:UpdatePanel></td></tr>
    <tr><td><asp:LinkButton ID="LinkButton1" runat="server"></asp:LinkButton></td></tr>
    <tr><td><input id="hddIdAtributo" runat="server" type="hidden" /></td></tr>
    <tr><td><asp:Repeater ID="dtlPlantilla" runat="server"><ItemTemplate><asp:Label ID="lblIdSeccion" runat="server" Text='<%# Eval("idseccion") %>' Visible="false"></asp:Label> <b><%# Eval("seccion") %></b> <asp:Repeater ID="dtlSeccion" runat="server"><ItemTemplate><div><%# Eval("atributo") %> <asp:Repeater ID="rptOpcionAtributo" runat="server"><ItemTemplate><span><%# Eval("opcionAtributo") %></span> </ItemTemplate></asp:Repeater></div></ItemTemplate></asp:Repeater></ItemTemplate></asp:Repeater></td></tr>
    <tr><td><asp:DropDownList ID="drpAtributos" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
    <tr><td><asp:Repeater ID="rptOpcionesDep" runat="server"><ItemTemplate><asp:Repeater ID="rptOpcionAtributo" runat="server"></asp:Repeater></ItemTemplate></asp:Repeater></td></tr>
    <tr><td><asp:Repeater ID="rptFamilia" runat="server"><ItemTemplate><asp:Repeater ID="rptOpcionAtributo" runat="server"></asp:Repeater></ItemTemplate></asp:Repeater></td></tr>
    <tr><td><asp:Repeater ID="rptTercerosDup" runat="server"><ItemTemplate><asp:Repeater ID="rptOpcionAtributo" runat="server"></asp:Repeater></ItemTemplate></asp:Repeater></td></tr>
  </table>
</asp:Content>
