<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cnt_pop_crearVisita.ascx.vb" Inherits="website.samm_componentes.controles_cnt_pop_crearVisita" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tempario" a_str_tabla="cat_catalogo.tempario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label4" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_mostrarTodo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_ajustarManuales" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_ajustarManuales" runat="server" AutoPostBack="true"><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="0">0</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_ajustarManuales" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_ajustarManuales"></asp:RequiredFieldValidator></td></tr>
  <tr>
    <td>
      <table id="tblhorometro" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <asp:Label ID="lbl_horometro_h" runat="server"></asp:Label>
            <asp:TextBox ID="txt_horometro" runat="server" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_horometro" />
          </td>
        </tr>
      </table>
      <table id="tblFecha" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <asp:Label ID="Label3" runat="server"></asp:Label>
            <uc:controles_general_fechaAvanzada ID="fec_fecha" runat="server" />
          </td>
        </tr>
      </table>
    </td>
  </tr>
  <tr><td><samm:BotonImagen ID="bti_guardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
