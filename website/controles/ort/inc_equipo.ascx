<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ort_inc_equipo.ascx.vb" Inherits="website.samm_componentes.controles_ort_inc_equipo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/ort/inc_fallas.ascx" TagPrefix="uc" TagName="controles_ort_inc_fallas" %>
<%@ Register Src="~/controles/ort/ort_variables.ascx" TagPrefix="uc" TagName="controles_ort_ort_variables" %>
<%@ Register Src="~/controles/ort/inc_tiempos.ascx" TagPrefix="uc" TagName="controles_ort_inc_tiempos" %>
<%@ Register Src="~/controles/doc/inc_pendientes.ascx" TagPrefix="uc" TagName="controles_doc_inc_pendientes" %>
<%@ Register Src="~/controles/ort/ort_reporteTecnico_equipo.ascx" TagPrefix="uc" TagName="controles_ort_ort_reporteTecnico_equipo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr>
    <td>
      <table id="tbl_nuevaOT" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <asp:Label ID="lbl_ot" runat="server"></asp:Label>
            <uc:controles_busquedaAvanzada ID="busOts" a_str_tabla="doc_documento.ot" runat="server" />
            <asp:Label ID="lbl_equipos" runat="server"></asp:Label>
            <uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" />
            <asp:Label ID="lbl_ots" runat="server"></asp:Label>
            <asp:DropDownList ID="drp_ots" runat="server" AutoPostBack="true"></asp:DropDownList>
          </td>
        </tr>
        <tr id="tr_tipo_ot" runat="server">
          <td>
            <asp:Label ID="lbl_tipo_ot" runat="server"></asp:Label>
            <uc:controles_busquedaAvanzada ID="bus_tipo_ots" a_str_tabla="doc_subtipoDocumento" runat="server" />
          </td>
        </tr>
        <tr id="tr_nuevaOt" runat="server">
          <td>
            <asp:Label ID="lbl_tiposervicio" runat="server"></asp:Label>
            <uc:controles_busquedaAvanzada ID="bus_tipoServicio" a_str_tabla="gen_tipoServicio" runat="server" />
          </td>
        </tr>
        <tr>
          <td>
            <samm:BotonImagen ID="bti_crearOT" runat="server" SkinID="Nuevo" />
            <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
            <samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" />
          </td>
        </tr>
      </table>
    </td>
  </tr>
  <tr>
    <td>
      <asp:GridView ID="grs_otsEquipos" runat="server" AutoGenerateColumns="False">
        <Columns>
          <asp:TemplateField HeaderText="doc_documento_ot_pruebachecklist_id_documento_ot"><ItemTemplate><asp:LinkButton ID="lnk_documento" runat="server" Text='<%# Eval("documento") %>' CommandName='<%# Eval("ot") %>' CommandArgument='<%# Eval("id") %>'></asp:LinkButton></ItemTemplate></asp:TemplateField>
          <asp:BoundField DataField="equipo" HeaderText="doc_documento_ot_id_equipo" />
        </Columns>
      </asp:GridView>
      <uc:controles_generales_tabs ID="tab_equi" runat="server" />
      <uc:controles_ort_inc_fallas ID="ort_fallas1" runat="server" />
      <uc:controles_ort_ort_variables ID="inc_variables" runat="server" />
      <uc:controles_ort_inc_tiempos ID="ort_tiempo1" runat="server" />
      <uc:controles_doc_inc_pendientes ID="ort_pendiente1" runat="server" />
      <uc:controles_ort_ort_reporteTecnico_equipo ID="ort_reporte" runat="server" />
    </td>
  </tr>
</table>
