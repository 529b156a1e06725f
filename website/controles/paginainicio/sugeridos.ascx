<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_sugeridos.ascx.vb" Inherits="website.samm_componentes.controles_sugeridos" %>
<%-- Bloque de inicio "sugeridos": filtro por cliente, sucursal, familia y clasificación; documentos sugeridos por tipo (grd_link).
     El enlace de cada tipo abre la ventana de sugeridos (s_clickAbrirPOP). --%>
<table id="tbl_filtro" runat="server" border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_terceros" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_usuarios" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_sucursal" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_familia" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_familia" a_str_tabla="gen_familia" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_clasificacion" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_clasificacion" runat="server" /></td></tr>
  <tr><td></td><td><samm:BotonImagen ID="bti_filtro" runat="server" SkinID="Buscar" CausesValidation="false" /></td></tr>
</table>
<samm:controles_generales_tabs ID="tbp" runat="server" />
<asp:GridView ID="grd_link" runat="server" AutoGenerateColumns="false" ShowHeader="false" GridLines="None">
  <Columns>
    <asp:TemplateField>
      <ItemTemplate><asp:LinkButton ID="lnk_tipo" runat="server" CssClass="lnk" CausesValidation="false" Text='<%# Eval("texto") %>' OnClick="s_clickAbrirPOP"></asp:LinkButton></ItemTemplate>
    </asp:TemplateField>
    <asp:BoundField DataField="cantidad" ItemStyle-CssClass="txt_numero" />
  </Columns>
</asp:GridView>
