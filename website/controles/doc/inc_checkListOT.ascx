<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_checkListOT.ascx.vb" Inherits="website.samm_componentes.controles_doc_inc_checkListOT" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_check" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_check" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
  <tr><td><asp:CheckBox ID="chb_mostrarSugeridos" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><uc:controles_grilla ID="gri_check" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:CollapsiblePanelExtender ID="clp_reportes" runat="server" TargetControlID="pnl_reportes" /></td></tr>
  <tr><td><asp:Label ID="lbl_textCollapseReportes" runat="server"></asp:Label></td></tr>
  <tr><td><img id="imb_ext" runat="server" src="~/images/interfaz/spacer.gif" alt="" /></td></tr>
  <tr><td><asp:Panel ID="pnl_reportes" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Repeater ID="rptReportes" runat="server"><ItemTemplate><asp:Literal ID="litTituloReporte" runat="server" /> <asp:Literal ID="litTituloPruebas" runat="server" /></ItemTemplate></asp:Repeater></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiImprimir" runat="server" SkinID="Imprimir" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="FechaCopia" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_fechas" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="dtlDatos" runat="server"><Columns><asp:TemplateField><ItemTemplate><uc:controles_general_fechaAvanzada ID="fecTomaDato" runat="server" /> <asp:TextBox ID="txt_fecha" runat="server" /> <asp:HyperLink ID="archivo_link" runat="server"></asp:HyperLink> <asp:RequiredFieldValidator ID="rfv_texto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_fecha"></asp:RequiredFieldValidator> <asp:TextBox ID="txtValor" runat="server" /> <asp:TextBox ID="txtDescList" runat="server" /> <asp:DropDownList ID="drpValor" runat="server" /> <asp:CheckBoxList ID="chbValores" runat="server" /> <asp:TextBox ID="txtValorNumerico" runat="server" /> <uc:controles_general_fechaAvanzada ID="fecValor" runat="server" /> <uc:controles_general_fechaAvanzada ID="horaValor" runat="server" /> <div id="trSeccion" runat="server"></div> <div id="tdIzq" runat="server"></div> <div id="tdDer" runat="server"></div> <asp:Label ID="lblIdAtributo" runat="server"></asp:Label> <asp:Label ID="lbl_atributo" runat="server"></asp:Label> <div id="td_tomaDato" runat="server"></div> <asp:TextBox ID="lblID" runat="server" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftbValorNumerico" runat="server" FilterType="Numbers, Custom" TargetControlID="txtValorNumerico" /> <div id="tdSeccion" runat="server"></div></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
