<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_overhall.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_overhall" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_reparar" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_reparar" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfvRepara" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_reparar"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_reiniciar" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_reiniciar" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfvReiniciar" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_reiniciar"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_nuevoHorometro" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_nuevoHorometro" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_nuevoHorometro" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_nuevoHorometro" /></td></tr>
  <tr><td><asp:Label ID="lbl_ultimalectura" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_horometroactual" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_horometro" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_horometro" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_horometro"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_horometro" /></td></tr>
  <tr><td><asp:Label ID="lbl_observaciones" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_observaciones" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_proyeccion" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vls" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
