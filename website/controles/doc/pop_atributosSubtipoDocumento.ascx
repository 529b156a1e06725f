<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_atributosSubtipoDocumento.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_atributosSubtipoDocumento" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grv_atributos" runat="server" AutoGenerateColumns="false"><Columns><asp:BoundField DataField="cat_atributo_atributo" HeaderText="res_metadata,cat_atributo_atributo" /><asp:BoundField DataField="orden" HeaderText="res_metadata,doc_subtipodocumento_atributo_orden" /></Columns></asp:GridView></td></tr>
</table>
