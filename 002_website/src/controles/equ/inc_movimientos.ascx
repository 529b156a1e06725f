<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/equ_inc_movimientos.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_movimientos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="btnNuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="btnEditar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btnActualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:GridView ID="grd_movimientos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:LinkButton ID="lnk_doc" runat="server"></asp:LinkButton> <asp:LinkButton ID="lnk_numTrazas" runat="server"></asp:LinkButton></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
