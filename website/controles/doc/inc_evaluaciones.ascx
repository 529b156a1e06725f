<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_inc_evaluaciones.ascx.vb" Inherits="website.samm_componentes.controles_doc_inc_evaluaciones" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_check" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_evaluacion" a_str_tabla="doc_evaluacion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fecFecha" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label3" runat="server"></asp:Label></td></tr>
  <tr>
    <td id="td_personaEncuestada" runat="server">
      <asp:TextBox ID="txtPersonaEncuestada" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_personaEncuestada" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtPersonaEncuestada"></asp:RequiredFieldValidator>
    </td>
  </tr>
  <tr>
    <td>
      <asp:DataList ID="dtlDatos" runat="server"><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label><%# Eval("pregunta") %><asp:RadioButtonList ID="rblOpciones" runat="server" /></ItemTemplate></asp:DataList>
      <asp:Label ID="lbl_observaciones" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="tbox_observaciones" a_int_maxLength="65535" runat="server" />
      <asp:Label ID="lbl_RealizarEncuestaLink" runat="server"></asp:Label>
      <asp:ValidationSummary ID="vlsFormulario" runat="server" />
      <samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
    </td>
  </tr>
</table>
