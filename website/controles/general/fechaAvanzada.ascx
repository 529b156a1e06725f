<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/fechaAvanzada.ascx.vb" Inherits="website.samm_controles.controles_general_fechaAvanzada" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><div id="dv_fecha" runat="server"></div></td></tr>
  <tr><td><asp:TextBox ID="txt_fecha" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_hora" runat="server" /></td></tr>
  <tr><td><asp:RangeValidator ID="rgv_fecha" runat="server" Display="Dynamic" Text="*"></asp:RangeValidator></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_hora" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="txt_hora"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:MaskedEditValidator ID="mev_hora" runat="server" ControlToValidate="txt_hora" ControlExtender="mee_hora" /></td></tr>
  <tr><td><ajaxToolkit:MaskedEditExtender ID="mee_hora" runat="server" TargetControlID="txt_hora" /></td></tr>
  <tr><td><ajaxToolkit:CalendarExtender ID="cal_fecha" runat="server" TargetControlID="txt_fecha" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_fecha" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="txt_fecha"></asp:RequiredFieldValidator></td></tr>
</table>
