<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cnt_inc_informacionEquipos.ascx.vb" Inherits="website.samm_componentes.controles_cnt_inc_informacionEquipos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_atras" runat="server" SkinID="Anterior" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_equipos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_promedio" runat="server" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_promedio" runat="server" TargetControlID="txt_promedio" /> <asp:RequiredFieldValidator ID="rfv_promedio" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_promedio"></asp:RequiredFieldValidator> <asp:RangeValidator ID="rng" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_promedio"></asp:RangeValidator> <asp:Label ID="lbl_vida" runat="server"></asp:Label> <asp:Label ID="lbl_ultima" runat="server"></asp:Label> <asp:Label ID="lbl_equipo" runat="server"></asp:Label> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" TargetControlID="txt_horometro" /> <asp:TextBox ID="txt_horometro" runat="server" /> <asp:Label ID="lbl_id_equipo" runat="server"></asp:Label> <asp:Label ID="fec" runat="server"></asp:Label> <asp:LinkButton ID="lnk_temparios" runat="server"></asp:LinkButton></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:ValidationSummary ID="vds_infoEquipos" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_guardargrilla" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:Label ID="lbl_finalizar" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_generar" runat="server" SkinID="Generar" /></td></tr>
</table>
