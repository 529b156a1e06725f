<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ort_reporteTecnico_equipo.ascx.vb" Inherits="website.samm_componentes.controles_ort_ort_reporteTecnico_equipo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_observaciones" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="Label9" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_observaciones" a_int_maxLength="65535" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiGuardar" runat="server" SkinID="Guardar" /></td></tr>
</table>
