<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/equ_inc_movimientos.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_movimientos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="btnNuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="btnEditar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btnActualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:GridView ID="grd_movimientos" runat="server" AutoGenerateColumns="false"><Columns><asp:BoundField DataField="idTraza" /><asp:TemplateField><ItemTemplate><asp:HyperLink ID="lnk_numTrazas" runat="server" Text='<%# Eval("numTrazas") %>'></asp:HyperLink></ItemTemplate></asp:TemplateField><asp:BoundField DataField="fecha" DataFormatString="{0:dd/MM/yyyy HH:mm}" /><asp:BoundField DataField="sucursal" /><asp:BoundField DataField="equOrigenCorto" /><asp:BoundField DataField="sucursalDestino" /><asp:BoundField DataField="equDestinoCorto" /><asp:TemplateField><ItemTemplate><asp:HyperLink ID="lnk_doc" runat="server" Text='<%# Eval("documento") %>'></asp:HyperLink></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
