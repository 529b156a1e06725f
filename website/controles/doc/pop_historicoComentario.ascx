<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_doc_pop_historicoComentario.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_historicoComentario" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_titulo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_historico" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_comentario" runat="server" Text='<%# Eval("comentario") %>'></asp:Label> <asp:ImageButton ID="imb_relevante" runat="server" ImageUrl="~/images/botones/aplicar.png" CausesValidation="false" CommandName="relevante" CommandArgument='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
</table>
