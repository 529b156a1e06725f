<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/overhallsEquipo.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_overhallsEquipo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><img id="imb_ext" runat="server" src="~/images/interfaz/spacer.gif" alt="" /></td></tr>
  <tr><td><ajaxToolkit:CollapsiblePanelExtender ID="clp_nuevo" runat="server" TargetControlID="pnl_nuevo" /></td></tr>
  <tr><td><asp:Panel ID="pnl_nuevo" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Label ID="lbl_reparar" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_reparar" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfvRepara" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_reparar"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="Label2" runat="server" Text="Horómetro"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txtNuevoHorometro" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfvHorometro" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtNuevoHorometro"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro1" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txtNuevoHorometro" /></td></tr>
  <tr><td><asp:Label ID="lbl_reiniciar" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_reiniciar" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfvReiniciar" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_reiniciar"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="Label3" runat="server" Text="Horómetro inicial"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txtHorometroInicial" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" FilterType="Numbers, Custom" TargetControlID="txtHorometroInicial" /></td></tr>
  <tr><td><asp:Label ID="lbl_afectaProyeccion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_afectarProyeccion" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfvAfectar" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_afectarProyeccion"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lblFecha" runat="server" Text="Fecha"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fecFecha" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lblmensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_titulo1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grvCiclos" runat="server" AutoGenerateColumns="false"><Columns><asp:BoundField DataField="nciclo" HeaderText="Ciclo" /><asp:BoundField DataField="horometroinicial" HeaderText="Horómetro inicial" /><asp:BoundField DataField="horometrofinal" HeaderText="Horómetro final" /><asp:CheckBoxField DataField="reparacionMayor" HeaderText="Reparación mayor" /><asp:CheckBoxField DataField="reiniciarHorometro" HeaderText="Reinicia horómetro" /><asp:CheckBoxField DataField="afectarProyeccion" HeaderText="Afecta proyección" /></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_titulo2" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_overhalls" runat="server" AutoGenerateColumns="false"><Columns><asp:BoundField DataField="nciclo" HeaderText="Ciclo" /><asp:BoundField DataField="horometroinicial" HeaderText="Horómetro inicial" /><asp:BoundField DataField="horometrofinal" HeaderText="Horómetro final" /><asp:CheckBoxField DataField="reiniciarHorometro" HeaderText="Reinicia horómetro" /></Columns></asp:GridView></td></tr>
</table>
