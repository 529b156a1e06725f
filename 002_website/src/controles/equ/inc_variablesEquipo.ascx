<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/equ_inc_variablesEquipo.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_variablesEquipo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grd_datos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id_atributo") %>' style="display:none"></asp:Label> <asp:ImageButton ID="imb_editarVariable" runat="server" ImageUrl="../../images/botones/editaDrop.png" AlternateText="Editar" ToolTip="Editar" CommandName='<%# Eval("id_variable") %>' CommandArgument='<%# Eval("id_variable") %>' Visible='<%# Eval("id_atributo").ToString() <> "" %>' /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
