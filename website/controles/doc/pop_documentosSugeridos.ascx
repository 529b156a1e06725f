<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_documentosSugeridos.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_documentosSugeridos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/sugeridos.ascx" TagPrefix="uc" TagName="controles_general_sugeridos" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><uc:controles_general_sugeridos ID="sugeridos" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
</table>
