<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_equ_pop_proyectarPagos.ascx.vb" Inherits="website.samm_componentes.controles_equ_pop_proyectarPagos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grd_detalleAlquiler" runat="server"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_valor" /> <asp:TextBox ID="txt_valor" runat="server" Text='<%# Eval("valorPeriodo") %>' /> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>'></asp:Label> <asp:Label ID="lbl_periodo" runat="server" Text='<%# Eval("periodo") %>'></asp:Label> <asp:Label ID="lbl_idEquipo" runat="server" Text='<%# Eval("id_equipo") %>'></asp:Label> <asp:Label ID="lbl_fechaUltimaFactura" runat="server" Text='<%# Eval("fechaultimafactura_fh") %>'></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr>
    <td>
      <table id="tbl_periodo" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <asp:Label ID="Label3" runat="server"></asp:Label>
            <uc:controles_general_fechaAvanzada ID="fec_inicioVisitas" runat="server" />
            <asp:Label ID="lbl_frecuencia" runat="server"></asp:Label>
            <asp:DropDownList ID="drp_frecuencia" runat="server"><asp:ListItem Value="" Text="<%$ Resources:res_controles, seleccione %>" /><asp:ListItem Value="1" Text="<%$ Resources:res_controles, semanal %>" /><asp:ListItem Value="2" Text="<%$ Resources:res_controles, mensual %>" /></asp:DropDownList>
            <asp:RequiredFieldValidator ID="rfv_frecuencia" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_frecuencia"></asp:RequiredFieldValidator>
            <asp:Label ID="lbl_cada" runat="server"></asp:Label>
            <asp:TextBox ID="txt_cada" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_cada" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cada"></asp:RequiredFieldValidator>
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_cada" runat="server" FilterType="Numbers" TargetControlID="txt_cada" />
            <asp:RangeValidator ID="rgv_cada" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cada" Type="Integer" MinimumValue="1" MaximumValue="999"></asp:RangeValidator>
            <asp:Label ID="lbl_estrategia" runat="server"></asp:Label>
            <asp:DropDownList ID="drp_estrategia" runat="server"></asp:DropDownList>
            <asp:RequiredFieldValidator ID="rfv_estrategia" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_estrategia"></asp:RequiredFieldValidator>
            <asp:Label ID="lbl_dia" runat="server"></asp:Label>
            <asp:DropDownList ID="drp_dias_1" runat="server"></asp:DropDownList>
            <asp:RequiredFieldValidator ID="rfv_dias_1" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_dias_1"></asp:RequiredFieldValidator>
            <asp:DropDownList ID="drp_dias_2" runat="server"></asp:DropDownList>
            <asp:RequiredFieldValidator ID="rfv_dias_2" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_dias_2"></asp:RequiredFieldValidator>
            <samm:BotonImagen ID="bti_guardar" runat="server" SkinID="Guardar" />
            <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
