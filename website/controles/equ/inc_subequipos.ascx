<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/equ_inc_subequipos.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_subequipos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="btiEditar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_montar" runat="server" SkinID="Montar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiDesmontar" runat="server" SkinID="Desmontar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiActualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:GridView ID="grdEquipos" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField HeaderText="Equipo"><ItemTemplate><asp:Label ID="lbl_equipo" runat="server" Text='<%# Eval("equipo") %>' CssClass='<%# If(Eval("id_sistema").ToString() = "-1", "lbl_tituloResaltado", "") %>'></asp:Label> <asp:Label ID="lbl_id" runat="server" style="display:none" Text='<%# Eval("id") %>'></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="equipo_serial" HeaderText="Serial" /><asp:BoundField DataField="horometro" /></Columns></asp:GridView></td></tr>
</table>
