<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_equ_inc_horometroEquipo.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_horometroEquipo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="Label2" runat="server" Text="Horómetro"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_horometro_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txtNuevoHorometro" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_horometro" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtNuevoHorometro"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_horometro_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txtHorometro_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label3" runat="server" Text="Fecha"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fecFecha" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fecFecha_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_ciclo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_cicloHorometro" a_str_tabla="equ_cicloHorometro" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lblmensaje" runat="server"></asp:Label></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" FilterType="Numbers, Custom" /></td></tr>
  <tr><td><asp:HyperLink ID="lnk_exportar" runat="server"></asp:HyperLink></td></tr>
  <tr><td><samm:BotonImagen ID="btnNuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="btnBuscar" runat="server" SkinID="Buscar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btnEliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><asp:GridView ID="grd_horometro" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="id_tipoTrazabilidad" Visible="false" /><asp:BoundField DataField="fecha" DataFormatString="{0:dd/MM/yyyy HH:mm}" HeaderText="Fecha" /><asp:BoundField DataField="horometro" /><asp:BoundField DataField="ciclo" /><asp:TemplateField><ItemTemplate><asp:HyperLink ID="hyp_evento" runat="server" Text='<%# Eval("id_evento") %>' Visible='<%# Val(Eval("id_evento").ToString()) > 0 %>'></asp:HyperLink> <asp:HyperLink ID="hyp_reporte" runat="server" Text='<%# Eval("id_reportetecnico") %>' Visible='<%# Val(Eval("id_reportetecnico").ToString()) > 0 %>'></asp:HyperLink> <asp:HyperLink ID="hyp_documento" runat="server" Text='<%# Eval("id_documento") %>' Visible='<%# Val(Eval("id_documento").ToString()) > 0 %>'></asp:HyperLink> <asp:Label ID="lbl_estadoEquipo" runat="server" Text='<%# Eval("id_estadoEquipo") %>' Visible='<%# Val(Eval("id_estadoEquipo").ToString()) > 0 %>'></asp:Label> <asp:HyperLink ID="hyp_alquiler" runat="server" Text='<%# Eval("id_alquiler") %>' Visible='<%# Val(Eval("id_alquiler").ToString()) > 0 %>'></asp:HyperLink></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:Image ID="imbEliminar" runat="server" ImageUrl="~/images/iconos/eliminar.gif" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
