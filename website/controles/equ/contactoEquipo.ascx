<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_contactoEquipo.ascx.vb" Inherits="website.samm_componentes.controles_inc_contactoEquipo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_tercero" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_sucursal" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btnNuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_contactos_equipo" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Visible="false"></asp:Label> <asp:CheckBox ID="chk_actualizar" runat="server" /> <asp:Label ID="lbl_id_contacto" runat="server" Text='<%# Eval("id_contacto") %>' Visible="false"></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="ter_contacto_contacto" HeaderText="Contacto" /><asp:BoundField DataField="ter_contacto_telefono" HeaderText="Teléfono" /><asp:BoundField DataField="ter_contacto_Fax" HeaderText="Fax" /><asp:BoundField DataField="ter_contacto_Email" HeaderText="Email" /><asp:BoundField DataField="ter_contacto_Direccion" HeaderText="Dirección" /></Columns></asp:GridView></td></tr>
  <tr id="tr_contacto" runat="server">
    <td>
      <asp:GridView ID="grv_contacto" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id_contacto" runat="server" Text='<%# Eval("id_contacto") %>' Visible="false"></asp:Label> <asp:CheckBox ID="chk_actualizar" runat="server" /></ItemTemplate></asp:TemplateField><asp:BoundField DataField="contacto" HeaderText="Contacto" /><asp:BoundField DataField="telefono" HeaderText="Teléfono" /><asp:BoundField DataField="telefonomovil" HeaderText="Móvil" /><asp:BoundField DataField="email" HeaderText="Email" /><asp:BoundField DataField="direccion" HeaderText="Dirección" /></Columns></asp:GridView>
    </td>
  </tr>
  <tr><td><samm:BotonImagen ID="btn_aceptar2" runat="server" SkinID="Aceptar" /></td></tr>
</table>
