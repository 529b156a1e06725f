<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/slider.ascx.vb" Inherits="website.samm_controles.controles_general_slider" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><ajaxToolkit:SliderExtender ID="SliderExtender2" runat="server" TargetControlID="Slider2" BoundControlID="txtDuracion" Minimum="0" Maximum="24" Decimals="2" /></td></tr>
  <tr><td><asp:TextBox ID="txtDuracion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_horafinal" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_horaFin" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_horaAmPm" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:MaskedEditValidator ID="mev_hora" runat="server" ControlToValidate="txt_horaAmPm" ControlExtender="mee_hora" /></td></tr>
  <tr><td><ajaxToolkit:MaskedEditExtender ID="mee_hora" runat="server" TargetControlID="txt_horaAmPm" /></td></tr>
  <tr><td><asp:TextBox ID="Slider2" runat="server" /></td></tr>
  <tr><td><asp:Image ID="img_cargandoo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_disponible" runat="server"></asp:Label></td></tr>
</table>
