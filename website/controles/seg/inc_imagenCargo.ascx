<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seg_inc_imagenCargo.ascx.vb" Inherits="website.samm_componentes.controles_seg_inc_imagenCargo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:DataList ID="dtl_imagenes" runat="server"><ItemTemplate><asp:RadioButton ID="rdb_cargo" runat="server" /> <asp:Image ID="img_cargo" runat="server" /></ItemTemplate></asp:DataList></td></tr>
  <tr><td><samm:BotonImagen ID="btn_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
