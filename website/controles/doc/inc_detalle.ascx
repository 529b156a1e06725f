<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/detalle.ascx.vb" Inherits="website.samm_componentes.controles_doc_inc_detalle" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/adjuntos.ascx" TagPrefix="uc" TagName="controles_general_adjuntos" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:CheckBoxList ID="chbValores" runat="server"></asp:CheckBoxList></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:GridView ID="grd_items" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_uso_datos" runat="server"></asp:Label> <asp:Label ID="lbl_documentoOrigen" runat="server"></asp:Label> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Visible="false"></asp:Label> <uc:controles_general_adjuntos ID="adjuntos" runat="server" /> <asp:Label ID="lbl_TOTTotalPlaneado" runat="server"></asp:Label> <asp:Label ID="lbl_TOTcostoPlaneado" runat="server"></asp:Label> <asp:Label ID="lbl_TOTTotalEjecutado" runat="server"></asp:Label> <asp:Label ID="lbl_TOTcostoEjecutado" runat="server"></asp:Label> <asp:Label ID="lbl_TOTIvaPlaneado" runat="server"></asp:Label> <asp:Label ID="lbl_item" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
</table>
