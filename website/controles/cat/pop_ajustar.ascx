<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_cat_pop_ajustar.ascx.vb" Inherits="website.samm_componentes.controles_cat_pop_ajustar" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:RadioButtonList ID="rbl_tempario" runat="server"></asp:RadioButtonList></td></tr>
  <tr>
    <td>
      <table id="tbl_porc" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <asp:Label ID="lbl_porcTropicalizado" runat="server"></asp:Label>
            <asp:TextBox ID="txt_porcTropicalizacion" runat="server" />
            <asp:Label ID="lbl_porc" runat="server"></asp:Label>
            <asp:RequiredFieldValidator ID="rfv_pocTropicalizacion" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_porcTropicalizacion"></asp:RequiredFieldValidator>
            <asp:RangeValidator ID="rgv_porcTropicalizacion" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_porcTropicalizacion" Type="Currency" MinimumValue="-100" MaximumValue="100"></asp:RangeValidator>
            <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
            <table id="tbl_historico" runat="server" border="0" cellpadding="2" cellspacing="0">
              <tr>
                <td>
                  <asp:Label ID="lbl_fecha" runat="server"></asp:Label>
                  <uc:controles_general_fechaAvanzada ID="fec_fecha1" runat="server" />
                  <uc:controles_general_fechaAvanzada ID="fec_fecha2" runat="server" />
                  <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
                  <samm:BotonImagen ID="bti_aceptarH" runat="server" SkinID="Aceptar" />
                </td>
              </tr>
            </table>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
