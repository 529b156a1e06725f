<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_inc_opcionesRespuesta.ascx.vb" Inherits="website.samm_componentes.controles_doc_inc_opcionesRespuesta" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lblt_titulo" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="btiNuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><asp:GridView ID="grvOpciones" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txtOrden" runat="server" Text='<%# Eval("orden") %>' /> <asp:TextBox ID="txtValor" runat="server" Text='<%# Eval("valor") %>' /> <asp:Label ID="lblId" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label> <asp:CheckBox ID="chkActiva" runat="server" Checked='<%# Not IsDBNull(Eval("activa")) AndAlso CBool(Eval("activa")) %>' /> <asp:TextBox ID="txtOpcion" runat="server" Text='<%# Eval("opcionRespuesta") %>' /> <asp:ImageButton ID="imb_eliminar" runat="server" CommandName="Delete" ImageUrl="../../images/iconos/eliminar.gif" AlternateText="Eliminar" ToolTip="Eliminar" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lblMensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
