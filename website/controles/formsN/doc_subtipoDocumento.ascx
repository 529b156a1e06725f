<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_subtipoDocumento_N.ascx.vb" Inherits="website.samm_componentes.controles_seg_doc_subtipoDocumento_N" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_subtipoDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_subtipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_subtipoDocumento" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_subtipoDocumento"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_subtipoDocumento_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_subtipoDocumento_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tipoDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipoDocumento" a_str_tabla="doc_tipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_prefijo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_prefijo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_prefijo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_prefijo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_consecutivo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_consecutivo_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_consecutivo_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_consecutivo" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_consecutivo_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_consecutivo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_consecutivo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_consecutivo" runat="server" FilterType="Numbers" TargetControlID="txt_consecutivo" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_consecutivo_bus" runat="server" FilterType="Numbers" TargetControlID="txt_consecutivo_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_programar" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_programar" runat="server"><asp:ListItem Value="1">res_etiquetas,si</asp:ListItem><asp:ListItem Value="0">res_etiquetas,no</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_programar" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_programar"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_bloqueaDes" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_bloqueaDes" runat="server"><asp:ListItem Value="1">res_etiquetas,si</asp:ListItem><asp:ListItem Value="0">res_etiquetas,no</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_ejecDevolucion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_ejecDevolucion" runat="server"><asp:ListItem Value="1">res_etiquetas,si</asp:ListItem><asp:ListItem Value="0">res_etiquetas,no</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_ejecDevolucion" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_ejecDevolucion"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_cerrarSol" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_cerrarSol" runat="server"><asp:ListItem Value="1">res_etiquetas,si</asp:ListItem><asp:ListItem Value="0">res_etiquetas,no</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_carg_urgente" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_carg_urgente" runat="server"><asp:ListItem Value="1">res_etiquetas,si</asp:ListItem><asp:ListItem Value="0">res_etiquetas,no</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_carg_solicitante" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_carg_solicitante" runat="server"><asp:ListItem Value="1">res_etiquetas,si</asp:ListItem><asp:ListItem Value="0">res_etiquetas,no</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_centroCosto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_centroCosto" runat="server"><asp:ListItem Value="1">res_etiquetas,si</asp:ListItem><asp:ListItem Value="0">res_etiquetas,no</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_cantidadAuxiliar" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_cantidadAuxiliar" runat="server"><asp:ListItem Value="1">res_etiquetas,si</asp:ListItem><asp:ListItem Value="0">res_etiquetas,no</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_incoterm" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_incoterm" runat="server"><asp:ListItem Value="1">res_etiquetas,si</asp:ListItem><asp:ListItem Value="0">res_etiquetas,no</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr id="tr_tipoCobro" runat="server">
    <td>
      <asp:Label ID="lbl_tipocobro" runat="server"></asp:Label>
      <asp:DropDownList ID="drp_tipocobro" runat="server"></asp:DropDownList>
    </td>
  </tr>
  <tr><td><asp:Label ID="lbl_mostrarpendiente" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_mostrarpendien" runat="server"><asp:ListItem Value="1">res_etiquetas,si</asp:ListItem><asp:ListItem Value="0">res_etiquetas,no</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr id="tr_archivosAdjuntosApp" runat="server">
    <td>
      <asp:Label ID="lbl_archivosAdjuntosApp" runat="server"></asp:Label>
      <asp:DropDownList ID="drp_archivosAdjuntosApp" runat="server"></asp:DropDownList>
    </td>
  </tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
