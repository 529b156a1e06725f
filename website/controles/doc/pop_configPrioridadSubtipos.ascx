<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_configPrioridadSubtipos.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_configPrioridadSubtipos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grv_Subtipos" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_habilitarT" runat="server" /></HeaderTemplate><ItemTemplate><asp:Label ID="lblId" runat="server" Text='<%# Eval("id") %>' Visible="false"></asp:Label> <asp:CheckBox ID="chb_habilitar" runat="server" /></ItemTemplate></asp:TemplateField><asp:BoundField DataField="prioridadDocumento" /></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
