<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/controles_general_sugeridos.ascx.vb" Inherits="website.samm_controles.controles_general_sugeridos" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lblDocumentos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grvDocumentos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_tituloEliminar" runat="server"></asp:Label> <asp:Label ID="lbl_tituloDocumentoOrigen" runat="server"></asp:Label> <asp:Label ID="lbl_tituloAgregar" runat="server"></asp:Label> <asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:CheckBox ID="chb_seleccionarElim" runat="server" /> <asp:Label ID="lbl_documentoOrigen" runat="server"></asp:Label> <asp:Label ID="lblIdCatalogo" runat="server"></asp:Label> <asp:ImageButton ID="imb_reporteTecnico" runat="server" SkinID="Reportes" /> <asp:Label ID="lblId" runat="server"></asp:Label> <asp:Label ID="lblIdOT" runat="server"></asp:Label> <asp:Label ID="lblIdElim" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_subtipoDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_subtipoDocumento" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_subtipoDocumento" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_subtipoDocumento"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lblDocCreado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lblNoDoc" runat="server"></asp:Label></td></tr>
</table>
