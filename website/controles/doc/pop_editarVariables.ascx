<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_editarVariables.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_editarVariables" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_fecha_filtroDesde" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="ff_fechaFiltroDesde" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_filtroHasta" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="ff_fechaFiltroHasta" runat="server" /></td></tr>
  <tr><td><asp:ImageButton ID="imbGuardarFiltro" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:Label ID="lbl_titulo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_variable" runat="server" AutoGenerateColumns="false"><Columns><asp:BoundField DataField="cat_atributo_atributo" HeaderText="Variable" /><asp:TemplateField HeaderText="Valor"><ItemTemplate><asp:Label ID="lbl_vmx" runat="server" Text='<%# Eval("valormaximo") %>' style="display:none"></asp:Label> <asp:Label ID="lbl_vmn" runat="server" Text='<%# Eval("valorminimo") %>' style="display:none"></asp:Label> <asp:HiddenField ID="hid_id" runat="server" Value='<%# If(CBool(Eval("esSeccion")), "-1", Eval("id").ToString()) %>' /> <uc:controles_general_fechaAvanzada ID="txt_fecha_ff" runat="server" Visible="false" FechaSeleccionada='<%# If(IsDBNull(Eval("fecha_ff")), Nothing, Eval("fecha_ff")) %>' /> <asp:TextBox ID="txt_valor" runat="server" Text='<%# Eval("ultimovalor") %>' /> <asp:ImageButton ID="imb_eliminarVariable" runat="server" Visible="false" CommandName='<%# Eval("id") %>' ImageUrl="../../images/iconos/eliminar.gif" AlternateText="Eliminar" ToolTip="Eliminar" /> <asp:Label ID="id_variable" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:ImageButton ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
