<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_equ_pop_importarHorometro.ascx.vb" Inherits="website.samm_componentes.controles_equ_pop_importarHorometro" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:FileUpload ID="ful_archivo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_hoja" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_hoja" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_hoja_1" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_hoja"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_hoja_2" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_hoja"></asp:RequiredFieldValidator></td></tr>
  <tr><td><samm:BotonImagen ID="imbAceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_serial" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_serial" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_serial" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_serial"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_horometro" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_horometro" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_horometro" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_horometro"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_fechaLectura" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_fechaLectura" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_fechaLectura" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_fechaLectura"></asp:RequiredFieldValidator></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:TextBox ID="txtLog" runat="server" /></td></tr>
  <tr><td><asp:HyperLink ID="hprLog" runat="server"></asp:HyperLink></td></tr>
</table>
