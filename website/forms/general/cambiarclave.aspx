<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/cambiarClave.aspx.vb" Inherits="website.samm_web.forms_general_cambiarClave" %>
<%-- Mi cuenta: pestañas clave / mis datos / preferencias (vistas 1 / 0 / 2 de mvw_modulos). --%>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <asp:Label ID="lbl_titulo" runat="server" CssClass="lbl_tituloPagina">Cambiar contraseña</asp:Label>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <samm:controles_generales_tabs ID="Tabs" runat="server" />
  <asp:MultiView ID="mvw_modulos" runat="server" ActiveViewIndex="1">
    <asp:View ID="svw_informacion" runat="server">
      <table class="tbl_marcoFormulario" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td><asp:Label ID="lbl_usuario_i" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
          <td><asp:TextBox ID="txt_usuario_1" runat="server" CssClass="txt_formulario" Enabled="false"></asp:TextBox>
              <asp:RequiredFieldValidator ID="rfv_usuario" runat="server" ControlToValidate="txt_usuario_1" ValidationGroup="informacion" Text="*" Display="Dynamic"></asp:RequiredFieldValidator></td>
        </tr>
        <tr>
          <td><asp:Label ID="lbl_usuario_codigo" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
          <td><asp:TextBox ID="txt_usuario_codigo" runat="server" CssClass="txt_formulario"></asp:TextBox></td>
        </tr>
        <tr>
          <td><asp:Label ID="lbl_id_perfil" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
          <td><asp:TextBox ID="lbl_perfil" runat="server" CssClass="txt_formulario_blo" Enabled="false"></asp:TextBox></td>
        </tr>
        <tr>
          <td><asp:Label ID="lbl_id_cargo" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
          <td><asp:TextBox ID="lbl_cargo" runat="server" CssClass="txt_formulario_blo" Enabled="false"></asp:TextBox></td>
        </tr>
        <tr>
          <td><asp:Label ID="lbl_id_grupo" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
          <td><asp:TextBox ID="lbl_grupo" runat="server" CssClass="txt_formulario_blo" Enabled="false"></asp:TextBox></td>
        </tr>
        <tr>
          <td><asp:Label ID="lbl_id_zona" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
          <td><asp:TextBox ID="lbl_zona" runat="server" CssClass="txt_formulario_blo" Enabled="false"></asp:TextBox></td>
        </tr>
        <tr>
          <td><asp:Label ID="lbl_nombre" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
          <td><asp:TextBox ID="txt_nombre" runat="server" CssClass="txt_formulario"></asp:TextBox></td>
        </tr>
        <tr>
          <td><asp:Label ID="lbl_identificacion" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
          <td><asp:TextBox ID="txt_identificacion" runat="server" CssClass="txt_formulario"></asp:TextBox></td>
        </tr>
        <tr>
          <td><asp:Label ID="lbl_profesion" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
          <td><asp:TextBox ID="txt_profesion" runat="server" CssClass="txt_formulario"></asp:TextBox></td>
        </tr>
        <tr>
          <td><asp:Label ID="lbl_email" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
          <td><asp:TextBox ID="txt_email" runat="server" CssClass="txt_formulario"></asp:TextBox>
              <asp:RequiredFieldValidator ID="rfv_email" runat="server" ControlToValidate="txt_email" ValidationGroup="informacion" Text="*" Display="Dynamic"></asp:RequiredFieldValidator>
              <asp:RegularExpressionValidator ID="rev_email" runat="server" ControlToValidate="txt_email" ValidationGroup="informacion" ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*" Text="*" Display="Dynamic"></asp:RegularExpressionValidator></td>
        </tr>
        <tr>
          <td><asp:Label ID="lbl_direccion" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
          <td><asp:TextBox ID="txt_direccion" runat="server" CssClass="txt_formulario"></asp:TextBox></td>
        </tr>
        <tr>
          <td><asp:Label ID="lbl_telefono" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
          <td><asp:TextBox ID="txt_telefono" runat="server" CssClass="txt_formulario"></asp:TextBox></td>
        </tr>
        <tr>
          <td><asp:Label ID="lbl_sexo" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
          <td><asp:RadioButtonList ID="rbl_sexo" runat="server" RepeatDirection="Horizontal" CssClass="rbl"><asp:ListItem Value="1">Masculino</asp:ListItem><asp:ListItem Value="0">Femenino</asp:ListItem></asp:RadioButtonList>
              <asp:HyperLink ID="hpr_archivos" runat="server" CssClass="lnk"></asp:HyperLink>
              <asp:RequiredFieldValidator ID="rfv_sexo" runat="server" ControlToValidate="rbl_sexo" ValidationGroup="informacion" Text="*" Display="Dynamic"></asp:RequiredFieldValidator></td>
        </tr>
        <tr><td colspan="2"><asp:ValidationSummary ID="vlsFormulario" runat="server" ValidationGroup="informacion" CssClass="lbl_mensaje" /></td></tr>
        <tr><td colspan="2"><asp:Label ID="lbl_mansajeError" runat="server" CssClass="lbl_mensaje"></asp:Label></td></tr>
        <tr><td colspan="2"><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" ValidationGroup="informacion" /></td></tr>
      </table>
    </asp:View>
    <asp:View ID="svw_clave" runat="server">
      <asp:Panel ID="pan_formulario" runat="server" DefaultButton="btn_guardar">
        <%-- Cambio cifrado: solo cuando existe la llave del ingreso (GetChallenge devuelve el reto); Validacion.js llena posx --%>
        <asp:PlaceHolder runat="server">
          <% Dim l_str_reto As String = GetChallenge() %>
          <% If l_str_reto <> "" Then %>
          <input type="hidden" name="challenge" value="<%= l_str_reto %>" />
          <input type="hidden" name="posx" id="posx" value="" />
          <input type="hidden" id="rsa_e" value="<%= GetRSA_E() %>" />
          <input type="hidden" id="rsa_m" value="<%= GetRSA_M() %>" />
          <% End If %>
        </asp:PlaceHolder>
        <table class="tbl_marcoFormulario" border="0" cellpadding="2" cellspacing="0">
          <tr>
            <td><asp:Label ID="lbl_usuario" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
            <td><asp:TextBox ID="txt_usuario" runat="server" CssClass="txt_formulario_blo" Enabled="false"></asp:TextBox></td>
          </tr>
          <tr>
            <td><asp:Label ID="lbl_claveAnterior" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
            <td><asp:TextBox ID="txt_claveAnterior" runat="server" CssClass="txt_formulario" TextMode="Password"></asp:TextBox>
                <asp:RequiredFieldValidator ID="rfv_claveAnterior" runat="server" ControlToValidate="txt_claveAnterior" ValidationGroup="clave" Text="*" Display="Dynamic"></asp:RequiredFieldValidator></td>
          </tr>
          <tr>
            <td><asp:Label ID="lbl_nuevaClave" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
            <td><asp:TextBox ID="txt_nuevaClave" runat="server" CssClass="txt_formulario" TextMode="Password"></asp:TextBox>
                <asp:RequiredFieldValidator ID="rfv_nuevaClave" runat="server" ControlToValidate="txt_nuevaClave" ValidationGroup="clave" Text="*" Display="Dynamic"></asp:RequiredFieldValidator>
                <asp:RegularExpressionValidator ID="revContrasenaSegura" runat="server" ControlToValidate="txt_nuevaClave" ValidationGroup="clave" Text="*" Display="Dynamic"></asp:RegularExpressionValidator></td>
          </tr>
          <tr>
            <td><asp:Label ID="lbl_confirmarClave" runat="server" CssClass="lbl_etiquetaInformacion"></asp:Label></td>
            <td><asp:TextBox ID="txt_confirmarClave" runat="server" CssClass="txt_formulario" TextMode="Password"></asp:TextBox>
                <asp:CompareValidator ID="cmv_confirmarClave" runat="server" ControlToValidate="txt_confirmarClave" ControlToCompare="txt_nuevaClave" ValidationGroup="clave" Text="*" Display="Dynamic"></asp:CompareValidator></td>
          </tr>
          <tr><td colspan="2"><asp:ValidationSummary ID="vlsCambio" runat="server" ValidationGroup="clave" CssClass="lbl_mensaje" /></td></tr>
          <tr><td colspan="2"><samm:BotonImagen ID="btn_guardar" runat="server" SkinID="Guardar" ValidationGroup="clave" /></td></tr>
          <tr><td colspan="2"><asp:Label ID="lbl_claveIncorrecta" runat="server" CssClass="lbl_mensaje"></asp:Label></td></tr>
        </table>
      </asp:Panel>
      <asp:ValidationSummary ID="ValidationSummary1" runat="server" CssClass="lbl_mensaje" />
    </asp:View>
    <asp:View ID="view_preferencias" runat="server">
      <samm:controles_paginaInicio_apariencia ID="apariencia1" runat="server" />
    </asp:View>
  </asp:MultiView>
  <samm:controles_general_popup ID="popup1" runat="server" />
</asp:Content>
