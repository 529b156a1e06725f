<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cnt_inc_visitas.ascx.vb" Inherits="website.samm_componentes.controles_cnt_inc_visitas" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chk_desafiliados" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_tempario" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tempario" a_str_tabla="cat_catalogo.tempario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_zona" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_modo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_modo" runat="server"></asp:RadioButtonList></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_nuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><asp:Label ID="lbl_vista" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_visitas" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="cnt_contratoequipo_id_equipo" Visible="false" /><asp:BoundField DataField="ProveedorConfigContrato" Visible="false" /><asp:BoundField DataField="fecha_ff" DataFormatString="{0:d}" /><asp:BoundField DataField="horometro" /><asp:BoundField DataField="equ_equipo_equipo" /><asp:BoundField DataField="tempario" /><asp:BoundField DataField="fechaCreacion" DataFormatString="{0:d}" /><asp:BoundField DataField="ProveedorContrato" /><asp:TemplateField><ItemTemplate><asp:HyperLink ID="lnk_doc" runat="server" Text='<%# Eval("doc_documento_prefijo") & " " & Eval("doc_documento_documento_numero") %>'></asp:HyperLink></ItemTemplate></asp:TemplateField><asp:BoundField DataField="id_ot" Visible="false" /></Columns></asp:GridView></td></tr>
</table>
