<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_verHistorial.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_verHistorial" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_documento_numero" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_documento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grv_historico" runat="server" AutoGenerateColumns="False"><Columns>
    <asp:BoundField DataField="doc_documento_documento_numero" HeaderText="Documento" />
    <asp:BoundField DataField="doc_estadoTipoDocumento_estadoTipoDocumento" HeaderText="Estado" />
    <asp:BoundField DataField="doc_documento_fecha_fh" HeaderText="Fecha" />
    <asp:BoundField DataField="duracionDocumento" HeaderText="Duración" />
    <asp:BoundField DataField="seg_usuario_nombre" HeaderText="Usuario" />
    <asp:BoundField DataField="doc_motivoestado_motivoestado" HeaderText="Motivo" />
    <asp:TemplateField><ItemTemplate><a id="lnk_mapa" runat="server" target="_blank">Mapa</a> <asp:Literal ID="lit_svg" runat="server" /></ItemTemplate></asp:TemplateField>
    <asp:TemplateField HeaderText="Notas"><ItemTemplate><asp:Label ID="lbl_notas" runat="server" Text='<%# Eval("notas") %>'></asp:Label> <asp:TextBox ID="txt_notas" runat="server" Text='<%# Eval("notas") %>' /> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Visible="false"></asp:Label></ItemTemplate></asp:TemplateField>
  </Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="btn_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
</table>
