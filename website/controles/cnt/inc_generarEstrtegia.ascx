<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cnt_inc_generarEstrtegia.ascx.vb" Inherits="website.samm_componentes.controles_cnt_inc_generarEstrtegia" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vls" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="Label4" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_inicioVisitasInicial" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaInicial" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaFin" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje0" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CustomValidator ID="cst" runat="server" Display="Dynamic" Text="*"></asp:CustomValidator></td></tr>
  <tr><td><asp:CheckBox ID="chlP" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:CheckBox ID="chlT" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:CheckBox ID="chlA" runat="server" AutoPostBack="true" /></td></tr>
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
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_cada" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_cada" />
            <asp:RangeValidator ID="rgv_cada" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cada" Type="Double" MinimumValue="1" MaximumValue="999"></asp:RangeValidator>
            <asp:Label ID="lbl_estrategia" runat="server"></asp:Label>
            <asp:DropDownList ID="drp_estrategia" runat="server"></asp:DropDownList>
            <asp:RequiredFieldValidator ID="rfv_estrategia" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_estrategia"></asp:RequiredFieldValidator>
            <asp:Label ID="lbl_dia" runat="server"></asp:Label>
            <asp:DropDownList ID="drp_dias_1" runat="server"></asp:DropDownList>
            <asp:RequiredFieldValidator ID="rfv_dias_1" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_dias_1"></asp:RequiredFieldValidator>
            <asp:DropDownList ID="drp_dias_2" runat="server"></asp:DropDownList>
            <asp:RequiredFieldValidator ID="rfv_dias_2" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_dias_2"></asp:RequiredFieldValidator>
            <asp:Label ID="lbl_diaHabil" runat="server"></asp:Label>
            <asp:DropDownList ID="drp_diaHabil" runat="server"></asp:DropDownList>
            <asp:Label ID="lbl_tempario" runat="server"></asp:Label>
            <asp:CheckBox ID="chk_temparioModelo" runat="server" />
            <uc:controles_busquedaAvanzada ID="bus_tempario" a_str_tabla="cat_catalogo.tempario" runat="server" />
            <asp:Panel ID="pnlTemparioDias" runat="server">
              <asp:Label ID="lbl_estrategia0" runat="server"></asp:Label>
              <asp:DropDownList ID="drp_estrategiaTempario" runat="server"><asp:ListItem Value="" Text="<%$ Resources:res_controles, seleccione %>" /><asp:ListItem Value="0">Dia Calendario</asp:ListItem><asp:ListItem Value="1">1ro</asp:ListItem><asp:ListItem Value="2">2do</asp:ListItem><asp:ListItem Value="3">3ro</asp:ListItem><asp:ListItem Value="4">4to</asp:ListItem><asp:ListItem Value="5">Ultimo</asp:ListItem></asp:DropDownList>
              <asp:RequiredFieldValidator ID="rfv_estrategiaTempario" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_estrategiaTempario"></asp:RequiredFieldValidator>
              <asp:Label ID="lbl_diaTempario" runat="server"></asp:Label>
              <asp:DropDownList ID="drp_dias_3" runat="server"><asp:ListItem Value="" Text="<%$ Resources:res_controles, seleccione %>" /><asp:ListItem>1</asp:ListItem><asp:ListItem>2</asp:ListItem><asp:ListItem>3</asp:ListItem><asp:ListItem>4</asp:ListItem><asp:ListItem>5</asp:ListItem><asp:ListItem>6</asp:ListItem><asp:ListItem>7</asp:ListItem><asp:ListItem>8</asp:ListItem><asp:ListItem>9</asp:ListItem><asp:ListItem>10</asp:ListItem><asp:ListItem>11</asp:ListItem><asp:ListItem>12</asp:ListItem><asp:ListItem>13</asp:ListItem><asp:ListItem>14</asp:ListItem><asp:ListItem>15</asp:ListItem><asp:ListItem>16</asp:ListItem><asp:ListItem>17</asp:ListItem><asp:ListItem>18</asp:ListItem><asp:ListItem>19</asp:ListItem><asp:ListItem>20</asp:ListItem><asp:ListItem>21</asp:ListItem><asp:ListItem>22</asp:ListItem><asp:ListItem>23</asp:ListItem><asp:ListItem>24</asp:ListItem><asp:ListItem>25</asp:ListItem><asp:ListItem>26</asp:ListItem><asp:ListItem>27</asp:ListItem><asp:ListItem>28</asp:ListItem><asp:ListItem>29</asp:ListItem><asp:ListItem>30</asp:ListItem><asp:ListItem>31</asp:ListItem></asp:DropDownList>
              <asp:RequiredFieldValidator ID="rfv_dias_3" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_dias_3"></asp:RequiredFieldValidator>
              <asp:DropDownList ID="drp_dias_4" runat="server"><asp:ListItem Value="" Text="<%$ Resources:res_controles, seleccione %>" /><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, lunes %>" /><asp:ListItem Value="2" Text="<%$ Resources:res_etiquetas, martes %>" /><asp:ListItem Value="3" Text="<%$ Resources:res_etiquetas, miercoles %>" /><asp:ListItem Value="4" Text="<%$ Resources:res_etiquetas, jueves %>" /><asp:ListItem Value="5" Text="<%$ Resources:res_etiquetas, viernes %>" /><asp:ListItem Value="6" Text="<%$ Resources:res_etiquetas, sabado %>" /><asp:ListItem Value="7" Text="<%$ Resources:res_etiquetas, domingo %>" /></asp:DropDownList>
              <asp:RequiredFieldValidator ID="rfv_dias_4" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_dias_4"></asp:RequiredFieldValidator>
            </asp:Panel>
            <asp:Label ID="lbl_tolerancia" runat="server"></asp:Label>
            <asp:TextBox ID="txt_tolerancia" runat="server" Text="0" />
            <asp:RequiredFieldValidator ID="rfv_tolerancia" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_tolerancia"></asp:RequiredFieldValidator>
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_tolerancia" runat="server" FilterType="Numbers" TargetControlID="txt_tolerancia" />
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
