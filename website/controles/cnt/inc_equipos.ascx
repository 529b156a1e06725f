<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_cnt_inc_equipos.ascx.vb" Inherits="website.samm_componentes.controles_cnt_inc_equipos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_modelo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_modelo" a_str_tabla="cat_catalogo.equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_sucursal" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_zona" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_busqueda" runat="server" SkinID="Buscar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><asp:GridView ID="grd_equipo" runat="server" AutoGenerateColumns="false" AllowPaging="true"><Columns><asp:TemplateField HeaderText="res_etiquetas,visitas"><ItemTemplate><asp:HyperLink ID="lnk_visitas" runat="server" Text='<%# Eval("visitasGeneradas") %>'></asp:HyperLink></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="res_campoGrilla,cnt_contratoequipo_id_equipo"><ItemTemplate><asp:Label ID="lbl_nombreEquipo" runat="server" Text='<%# Eval("equipo") %>' ToolTip='<%# Eval("equipo_todo") %>'></asp:Label> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="serie" HeaderText="res_campoGrilla,equ_equipo_equipo_serial" /><asp:BoundField DataField="tercero" HeaderText="res_campoGrilla,ter_tercero_tercero" /><asp:BoundField DataField="sucursal" HeaderText="res_campoGrilla,ter_sucursal_sucursal" /><asp:BoundField DataField="fechaAfiliacion" HeaderText="res_campoGrilla,cnt_contratoequipo_fechaAfiliacion" DataFormatString="{0:d}" /><asp:TemplateField HeaderText="res_campoGrilla,cnt_contratoequipo_preciovisita"><ItemTemplate><asp:TextBox ID="txt_visita" runat="server" Text='<%# Eval("visita") %>' /></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="res_campoGrilla,cnt_contratoequipo_precioservicio"><ItemTemplate><asp:TextBox ID="txt_servicio" runat="server" Text='<%# Eval("servicio") %>' /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vls" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
