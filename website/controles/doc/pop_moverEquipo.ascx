<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_doc_pop_moverEquipo.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_moverEquipo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="btiImprimir" runat="server" SkinID="Imprimir" /></td></tr>
  <tr><td><asp:GridView ID="grvTraslados" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_idDocumento" runat="server" Text='<%# Eval("id_documento") %>' Visible="false"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Panel ID="pnlCrear" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label5" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="tex_motivo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label3" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fech_lecuraHorometro" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="Label4" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_horometro" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_horometro"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_horometro" /></td></tr>
  <tr><td><asp:Label ID="lbl_ubicacion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_ubicacion" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_ubicacion" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_ubicacion"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_equipos" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chk_moverComponentes" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vls" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Panel ID="pnl_instalar" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Label ID="lbl_buscarPor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_terceroInstalacion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_terceroInstalacion" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_sucursalInstalacion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursalInstalacion" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_equipoInstalacion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_equipoInstalacion" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaInstalacion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaInstalacion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_motivoInstalacion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_motivoInstalacion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechUltimalecturaSeleq" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_horometroInstalacion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_horometroInstalacion" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_HorometroInstalacion" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_horometroInstalacion"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometroInstalacion" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_horometroInstalacion" /></td></tr>
  <tr><td><asp:Label ID="lbl_ubicacionInstalacion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_ubicacionInstalacion" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_ubicacionInstalacion" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_ubicacionInstalacion"></asp:RequiredFieldValidator></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptarInstalacion" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vls_instalacion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensajeInstalacion" runat="server"></asp:Label></td></tr>
</table>
