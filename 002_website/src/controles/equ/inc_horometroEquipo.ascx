<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_equ_inc_horometroEquipo.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_horometroEquipo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_horometro_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txtNuevoHorometro" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_horometro" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtNuevoHorometro"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_horometro_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txtHorometro_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label3" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fecFecha" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fecFecha_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_ciclo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_cicloHorometro" a_str_tabla="equ_cicloHorometro" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lblmensaje" runat="server"></asp:Label></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" /></td></tr>
  <tr><td><asp:HyperLink ID="lnk_exportar" runat="server"></asp:HyperLink></td></tr>
  <tr><td><samm:BotonImagen ID="btnNuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="btnBuscar" runat="server" SkinID="Buscar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btnEliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><asp:GridView ID="grd_horometro" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:HyperLink ID="hyp_evento" runat="server"></asp:HyperLink> <asp:HyperLink ID="hyp_reporte" runat="server"></asp:HyperLink> <asp:HyperLink ID="hyp_documento" runat="server"></asp:HyperLink> <asp:Label ID="lbl_estadoEquipo" runat="server"></asp:Label> <asp:HyperLink ID="hyp_alquiler" runat="server"></asp:HyperLink> <asp:Image ID="imbEliminar" runat="server" /> <asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
