<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cnt_pop_turnos.ascx.vb" Inherits="website.samm_componentes.controles_cnt_pop_turnos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="Pabnel1" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:CheckBox ID="chb_guardarTurno" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_inicio" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txtNuevoHorometro" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_horometro" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtNuevoHorometro"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" FilterType="Numbers, Custom" TargetControlID="txtNuevoHorometro" /></td></tr>
  <tr><td><asp:TextBox ID="Label1" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label3" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fecFecha" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fin" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="Label2_f" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txtNuevoHorometro_f" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_horometro_f" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtNuevoHorometro_f"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro_f" runat="server" FilterType="Numbers, Custom" TargetControlID="txtNuevoHorometro_f" /></td></tr>
  <tr><td><asp:Label ID="lbl_horasTotales" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_horasTotales" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label3_f" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fecFecha_f" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_notas" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_notas" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiEliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:HiddenField ID="hdd_id_turnoIni" runat="server" /></td></tr>
  <tr><td><asp:HiddenField ID="hdd_id_turnoFin" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblmensaje" runat="server"></asp:Label></td></tr>
</table>
