<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/_dis_historicoEstatusEvento.ascx.vb" Inherits="website.samm_componentes.controles_dis_pop_historicoEstatus" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="Pabnel1" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:GridView ID="grd_historico" runat="server"><Columns><asp:TemplateField><ItemTemplate><uc:controles_general_fechaAvanzada ID="fec_fechaStatusEvento" runat="server" FechaSeleccionada='<%# If(IsDBNull(Eval("fechaHoraRegistro_fh")), Nothing, Eval("fechaHoraRegistro_fh")) %>' /> <uc:controles_busquedaAvanzada ID="bus_sistema" a_str_tabla="cat_sistema" runat="server" ValorSeleccionado='<%# If(IsDBNull(Eval("id_sistema")), 0, Eval("id_sistema")) %>' /> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label> <asp:CheckBox ID="chk_afectaCliente" runat="server" Checked='<%# Not IsDBNull(Eval("afectaCliente")) AndAlso CBool(Eval("afectaCliente")) %>' /> <asp:TextBox ID="txt_obsevaciones" runat="server" Text='<%# Eval("observaciones") %>' /> <samm:BotonImagen ID="imb_eliminar" runat="server" SkinID="Eliminar" CausesValidation="false" CommandName="Eliminar" CommandArgument='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_Aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
