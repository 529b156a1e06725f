<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ort_pop_eliminarProgramacion.ascx.vb" Inherits="website.samm_componentes.controles_ort_pop_eliminarProgramacion" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pnl_filtros" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Label ID="lbl_tecnico" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_tecnico" a_str_tabla="seg_usuario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fecFechaIni" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fecFechaFin" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbAceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Panel ID="PanelEliminar" runat="server"></asp:Panel></td></tr>
  <tr><td><div id="contenido_grilla" runat="server"></div></td></tr>
  <tr><td><asp:GridView ID="grv_programacion" runat="server" AutoGenerateColumns="False"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_habilitarT" runat="server" /></HeaderTemplate><ItemTemplate><asp:Label ID="lblId" runat="server" Text='<%# Eval("id") %>' Visible="false"></asp:Label> <asp:CheckBox ID="chb_habilitar" runat="server" /></ItemTemplate></asp:TemplateField><asp:BoundField DataField="seg_usuario_nombre" HeaderText="<%$ Resources:res_campoGrilla, ort_programacion_id_usuario %>" /><asp:BoundField DataField="desde_fh" HeaderText="<%$ Resources:res_etiquetas_ort, fechaInicial %>" DataFormatString="{0:dd/MM/yyyy HH:mm}" /><asp:BoundField DataField="hasta_fh" HeaderText="<%$ Resources:res_etiquetas_ort, fechaFinal %>" DataFormatString="{0:dd/MM/yyyy HH:mm}" /><asp:BoundField DataField="programacion" HeaderText="<%$ Resources:res_campoGrilla, ort_programacion_programacion %>" /></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_estado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rblTipo" runat="server" OnSelectedIndexChanged="rblTipo_SelectedIndexChanged" AutoPostBack="true"><asp:ListItem Value="cerrado">cerrado</asp:ListItem><asp:ListItem Value="eliminar">eliminar</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_tipoCancelacion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_cancelacion" a_str_tabla="ort_motivoCancelacion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_comentario" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_comentario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
</table>
