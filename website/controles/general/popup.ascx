<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/controles_general_popup.ascx.vb" Inherits="website.samm_controles.controles_general_popup" %>
<asp:HiddenField ID="hdd_estadoPop" runat="server" Value="0" />
<div id="divModal" runat="server" class="divModal" style="display:none" EnableViewState="false"></div>
<table id="tbl_popup" runat="server" class="tbl_popup" visible="false" border="0" cellpadding="0" cellspacing="0">
  <tr id="tr_barratitulo" runat="server" class="tr_barraTitulo">
    <td><asp:Image ID="image" runat="server" ImageUrl="~/images/interfaz/spacer.gif" /></td>
    <td><asp:Label ID="lbl_tituloPopup" runat="server" CssClass="lbl_tituloPopup"></asp:Label></td>
    <td style="text-align:right"><samm:BotonImagen ID="bti_cerrar" runat="server" SkinID="Cerrar" CausesValidation="false" /></td>
  </tr>
  <tr>
    <td colspan="3"><asp:Panel ID="pnl_control" runat="server"> </asp:Panel></td>
  </tr>
</table>
<asp:HiddenField ID="hdd_tbl_posX" runat="server" />
<asp:HiddenField ID="hdd_tbl_posY" runat="server" />
<asp:HiddenField ID="hdd_tbl_visible" runat="server" />
