<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_configSubtipos.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_configSubtipos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_tipoLectura" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipoLectura" a_str_tabla="doc_subtipoLectura" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="grv_Subtipos" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_habilitarT" runat="server" /></HeaderTemplate><ItemTemplate><asp:Label ID="lblIdSub" runat="server" Text='<%# Eval("id_subtipoDocumento_origen") %>' Visible="false"></asp:Label> <asp:CheckBox ID="chb_habilitar" runat="server" /> <asp:Label ID="lbl_SubtipoLectura" runat="server" Text='<%# Eval("id_subtipoDocumento") %>' Visible="false"></asp:Label> <asp:Label ID="lbl_prefijo" runat="server" Text='<%# Eval("prefijo") %>'></asp:Label> <asp:Label ID="lblId" runat="server" Text='<%# Eval("id_lectura") %>' Visible="false"></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="subtipoDocumento" /><asp:BoundField DataField="tipoDocumento" /></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btnEliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
