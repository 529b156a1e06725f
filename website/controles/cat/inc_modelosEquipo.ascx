<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/modelosEquipo.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_modelosEquipo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr>
    <td>
      <table id="tbl_Equipo" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <samm:BotonImagen ID="btn_aplicarTodaFamilia" runat="server" SkinID="Aplicar" />
            <asp:Label ID="lbl" runat="server"></asp:Label>
            <uc:controles_busquedaAvanzada ID="bus_familia" a_str_tabla="gen_familia" runat="server" />
            <table id="tbl_pocosModelos" runat="server" border="0" cellpadding="2" cellspacing="0">
              <tr>
                <td>
                  <asp:Label ID="lbl0" runat="server"></asp:Label>
                  <asp:GridView ID="grv_modelos" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:Label ID="lbl_idModelo" runat="server" Text='<%# Eval("id_modelo") %>' style="display:none"></asp:Label> <asp:Label ID="lbl_seleccionar" runat="server" Text='<%# Eval("checked") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="modelo" HeaderText="<%$ Resources:res_campoGrilla, cat_catalogo_equipo_catalogo_equipo %>" /><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, cat_catalogo_equipo_atributo_orden %>"><ItemTemplate><asp:TextBox ID="txt_orden" runat="server" Text='<%# Eval("orden") %>' /></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
                  <samm:BotonImagen ID="bti_guardarModelos" runat="server" SkinID="Guardar" />
                </td>
              </tr>
            </table>
          </td>
        </tr>
      </table>
      <table id="tbl_Documentos" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <table id="Table2" runat="server" border="0" cellpadding="2" cellspacing="0">
              <tr>
                <td>
                  <asp:Label ID="lbl_tipo" runat="server"></asp:Label>
                  <uc:controles_general_busquedaAvanzadaMultiple ID="bum_tipoDocumento" a_str_tabla="doc_tipoDocumento" runat="server" />
                  <asp:Label ID="lbl_subtipo" runat="server"></asp:Label>
                  <uc:controles_general_busquedaAvanzadaMultiple ID="bum_subtipoDocumento" a_str_tabla="doc_subtipoDocumento" runat="server" />
                  <table id="Table3" runat="server" border="0" cellpadding="2" cellspacing="0">
                    <tr>
                      <td>
                        <samm:BotonImagen ID="bti_elimiar_subtipodocumentoAtributo" runat="server" SkinID="Eliminar" />
                        <asp:GridView ID="grd_subtipos" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:Label ID="lbl_idSubtipo" runat="server" Text='<%# Eval("id_subtipoDocumento") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="doc_subtipoDocumento_subtipoDocumento" HeaderText="<%$ Resources:res_campoGrilla, doc_subtipodocumento_subtipodocumento %>" /><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, doc_subtipodocumento_atributo_orden %>"><ItemTemplate><asp:TextBox ID="txt_orden" runat="server" Text='<%# Eval("orden") %>' /></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
                        <samm:BotonImagen ID="bti_guardarSubtipos" runat="server" SkinID="Guardar" />
                      </td>
                    </tr>
                  </table>
                </td>
              </tr>
            </table>
          </td>
        </tr>
      </table>
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
    </td>
  </tr>
</table>
