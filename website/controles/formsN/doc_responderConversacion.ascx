<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/responderConversacion_N.ascx.vb" Inherits="website.samm_componentes.controles_formsN_doc_responderConversacion_N" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_documentoComentario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_documentoComentario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_documentoComentario_responder" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_documentoComentario_responder" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_documentoComentario_respuesta" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_documentoComentario_respuesta" runat="server" /></td></tr>
  <tr id="Tr2" runat="server">
    <td>
      <asp:Label ID="lbl_documentoComentario_codigo" runat="server"></asp:Label>
      <asp:TextBox ID="txt_documentoComentario_codigo" runat="server" />
      <asp:Label ID="lbl_comentario_respuesta" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_comentarioRespuesta" runat="server" />
      <asp:Label ID="lbl_documento" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_documento" a_str_tabla="doc_documento" runat="server" />
      <asp:Label ID="lbl_contacto" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_contacto" a_str_tabla="ter_contacto" runat="server" />
      <asp:Label ID="lbl_recordar" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rbl_recordar" runat="server" AutoPostBack="true"><asp:ListItem Value="1">Sí</asp:ListItem><asp:ListItem Value="0">No</asp:ListItem></asp:RadioButtonList>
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
  <tr id="tr_relevante" runat="server">
    <td>
      <asp:CheckBox ID="chb_relevante" runat="server" />
      <asp:CheckBox ID="chb_finalizar" runat="server" />
      <asp:Label ID="lbl_chbFinalizar" runat="server"></asp:Label>
      <asp:ValidationSummary ID="vlsFormulario" runat="server" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" />
    </td>
  </tr>
</table>
