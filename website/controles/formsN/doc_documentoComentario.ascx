<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seg_doc_documentoComentario_N.ascx.vb" Inherits="website.samm_componentes.controles_seg_doc_documentoComentario_N" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_documentoComentario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_documentoComentario" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_documentoComentario" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_documentoComentario"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_documentoComentario_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_documentoComentario_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_comentario" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_comentario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_documento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_documento" a_str_tabla="doc_documento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_contacto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_contacto" a_str_tabla="ter_contacto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_recordar" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_recordar" runat="server" AutoPostBack="true"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr id="tr_opcionRecordar" runat="server">
    <td>
      <asp:Label ID="lbl_siguienteDocumento" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rbl_opcionRecordar" runat="server"><asp:ListItem Value="1">Sí</asp:ListItem><asp:ListItem Value="0">No</asp:ListItem></asp:RadioButtonList>
    </td>
  </tr>
  <tr id="tr_fechaRecordar" runat="server">
    <td>
      <asp:Label ID="lbl_fecha_recordatorio" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_fecha_recordatorio" runat="server" />
    </td>
  </tr>
  <tr id="tr_usuario" runat="server">
    <td>
      <asp:Label ID="lbl_id_usuario" runat="server"></asp:Label>
      <div id="div_tecnicos" runat="server"></div>
      <span id="lbl_sectecnicos" runat="server"></span>
      <span id="lbl_tecnico" runat="server"></span>
      <asp:DropDownList ID="drp_tecnicos" runat="server" AutoPostBack="true"></asp:DropDownList>
      <asp:GridView ID="grd_tecnicos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:ImageButton ID="imb_eliminar" runat="server" SkinID="Eliminar" CausesValidation="false" CommandName="eliminar" CommandArgument='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
    </td>
  </tr>
  <tr>
    <td>
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <asp:ValidationSummary ID="vlsFormulario" runat="server" />
      <samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" />
      <asp:HiddenField ID="hddEstadoFormulario" runat="server" />
      <uc:controles_general_bocadillo ID="Bocadillo" runat="server" />
    </td>
  </tr>
</table>
