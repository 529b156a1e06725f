<%@ Control Language="vb" AutoEventWireup="false" Inherits="website.samm_web.formularioASCX" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%-- Sección principal de cnt_contrato.aspx: la página la carga como formularioASCX (no hay clase propia del contrato) y llama
     por reflexión su s_enlazar con el contrato elegido; el estado del formulario va en lbl_estadoFormulario y la clase base
     muestra u oculta imbGuardar --%>
<script runat="server">
    Public Sub s_enlazar(ByVal p_int_idContrato As Integer)
        a_int_idRegistroSeleccionado = p_int_idContrato
    End Sub
</script>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
</table>
