<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/checkListOT.ascx.vb" Inherits="website.samm_componentes.controles_ort_inc_checkListOT" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_check" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_check" runat="server" AutoPostBack="true" DataTextField="lista" DataValueField="id"></asp:DropDownList></td></tr>
  <tr><td><asp:CheckBox ID="chb_mostrarDiligenciados" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><uc:controles_grilla ID="gri_check" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiImprimir" runat="server" SkinID="Imprimir" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="FechaCopia" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_fechas" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="dtlDatos" runat="server" AutoGenerateColumns="False" ShowHeader="False">
    <Columns>
      <asp:TemplateField>
        <ItemTemplate>
          <table border="0" cellpadding="2" cellspacing="0">
            <tr id="trSeccion" runat="server"><td id="tdSeccion" runat="server"></td></tr>
            <tr>
              <td id="tdIzq" runat="server"><asp:Label ID="lbl_atributo" runat="server" Text='<%# Eval("cat_atributo_atributo") %>'></asp:Label><asp:Label ID="lblIdAtributo" runat="server" Visible="false"></asp:Label><asp:TextBox ID="lblID" runat="server" Visible="false" /></td>
              <td id="tdDer" runat="server">
                <asp:TextBox ID="txtValor" runat="server" /> <asp:RequiredFieldValidator ID="rfv_texto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtValor" Enabled="false"></asp:RequiredFieldValidator>
                <asp:DropDownList ID="drpValor" runat="server" /> <asp:CheckBoxList ID="chbValores" runat="server" /> <asp:TextBox ID="txtDescList" runat="server" />
                <asp:TextBox ID="txtValorNumerico" runat="server" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftbValorNumerico" runat="server" FilterType="Numbers, Custom" TargetControlID="txtValorNumerico" />
                <uc:controles_general_fechaAvanzada ID="fecValor" a_bln_obligatorio="false" runat="server" /> <uc:controles_general_fechaAvanzada ID="horaValor" a_bln_obligatorio="false" runat="server" />
                <asp:HyperLink ID="archivo_link" runat="server"></asp:HyperLink> <asp:TextBox ID="txt_fecha" runat="server" Visible="false" />
              </td>
              <td id="td_tomaDato" runat="server"><uc:controles_general_fechaAvanzada ID="fecTomaDato" a_bln_obligatorio="false" runat="server" /></td>
            </tr>
          </table>
        </ItemTemplate>
      </asp:TemplateField>
    </Columns>
  </asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
