<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cerrarDocumentos.ascx.vb" Inherits="website.samm_componentes.controles_doc_cerrarDocumentos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_atras" runat="server" SkinID="Anterior" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:Label ID="lbl_numeroREG" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_documentos" runat="server" AutoGenerateColumns="False" AllowPaging="True"><Columns>
    <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>'></asp:Label><asp:HyperLink ID="hyp_documento" runat="server" Text='<%# Eval("prefijo") & " " & Eval("documento_numero") %>'></asp:HyperLink><asp:Image ID="imbCerrar" runat="server" /></ItemTemplate></asp:TemplateField>
    <asp:BoundField DataField="fecha_fh" />
  </Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_numeroREG2" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lblMensajeNoCierra" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_codigo" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_cambiarCodigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_notas" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_notas" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
