<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/controles_grilla.ascx.vb" Inherits="website.samm_controles.controles_grilla" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<samm:PanelGrilla ID="upp_grilla" runat="server" UpdateMode="Conditional"><ContentTemplate>
<table border="0" cellpadding="2" cellspacing="0">
  <tr>
    <td id="td_vistaHorizontal" runat="server">
      <table id="tbl_paginacion_vistaHorizontal" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <samm:BotonImagen ID="imbAnterior_vistaHorizontal" runat="server" CausesValidation="false" SkinID="Anterior" />
            <samm:BotonImagen ID="imbSiguiente_vistaHorizontal" runat="server" CausesValidation="false" SkinID="Siguiente" />
            <asp:LinkButton ID="lnk_pagina1_vistaHorizontal" runat="server" CausesValidation="false"></asp:LinkButton>
            <asp:LinkButton ID="lnk_pagina2_vistaHorizontal" runat="server" CausesValidation="false"></asp:LinkButton>
            <asp:LinkButton ID="lnk_pagina3_vistaHorizontal" runat="server" CausesValidation="false"></asp:LinkButton>
            <asp:LinkButton ID="lnk_pagina4_vistaHorizontal" runat="server" CausesValidation="false"></asp:LinkButton>
            <asp:LinkButton ID="lnk_pagina5_vistaHorizontal" runat="server" CausesValidation="false"></asp:LinkButton>
            <asp:Label ID="lbl_registrosPagina_vistaHorizontal" runat="server"></asp:Label>
            <asp:Label ID="lbl_NumeroRegistros_vistaHorizontal" runat="server"></asp:Label>
          </td>
          <td id="td_mensajeGrillaHorizontal" runat="server"><asp:TextBox ID="txt_mensajeGrilla_vistaHorizontal" runat="server" /></td>
        </tr>
      </table>
    </td>
  </tr>
  <tr>
    <td id="td_grilla" runat="server">
      <div id="div_grilla" runat="server"></div>
      <%-- Columnas fijas (NUM_COLUMNASDEFECTO = 4): 0 id, 1 seleccionador, 2 prioridad, 3 garantía; las de datos se agregan en código desde la 4 --%>
      <asp:GridView ID="grvLista" runat="server" AutoGenerateColumns="False" AllowPaging="True" AllowSorting="True" GridLines="None" CellPadding="2" CellSpacing="0">
        <Columns>
          <asp:TemplateField HeaderStyle-CssClass="oculto" ItemStyle-CssClass="oculto"><ItemTemplate><asp:Label ID="lblId" runat="server" Text='<%# If(CType(Container.DataItem, System.Data.DataRowView).Row.Table.Columns.Contains("id"), Eval("id"), "0") %>'></asp:Label></ItemTemplate></asp:TemplateField>
          <asp:TemplateField Visible="False"><ItemTemplate><asp:ImageButton ID="imb_seleccionar" runat="server" CausesValidation="false" CommandName="Select" ImageUrl="~/images/botones/aceptar.png" /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:Image ID="img_prioridad" runat="server" ImageUrl='<%# "~/images/iconos/" & Eval("ico_prioridad").ToString() & ".gif" %>' ToolTip='<%# Eval("tool_prioridad").ToString() %>' Visible='<%# Eval("ico_prioridad").ToString() <> "spacer" %>' /></ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate><asp:Image ID="img_garantia" runat="server" ImageUrl="~/images/iconos/garantia.gif" Visible='<%# CBool(Eval("ico_garantia")) %>' /></ItemTemplate></asp:TemplateField>
        </Columns>
      </asp:GridView>
      <asp:Label ID="lbl_muchosRegistros" runat="server"></asp:Label>
      <asp:Label ID="td_br" runat="server"></asp:Label>
    </td>
  </tr>
  <tr>
    <td id="td_vistaVertical" runat="server">
      <table id="tbl_paginacion_vistaVertical" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <samm:BotonImagen ID="imbOrdenColumnas" runat="server" CausesValidation="false" SkinID="Columnas" />
            <samm:BotonImagen ID="imbImportar" runat="server" CausesValidation="false" SkinID="Compartir" />
            <samm:BotonImagen ID="imbExportar" runat="server" CausesValidation="false" SkinID="Exportar" />
            <samm:BotonImagen ID="imbAnterior_vistaVertical" runat="server" CausesValidation="false" SkinID="Anterior" />
            <samm:BotonImagen ID="imbSiguiente_vistaVertical" runat="server" CausesValidation="false" SkinID="Siguiente" />
            <asp:LinkButton ID="lnk_pagina1_vistaVertical" runat="server" CausesValidation="false"></asp:LinkButton>
            <asp:LinkButton ID="lnk_pagina2_vistaVertical" runat="server" CausesValidation="false"></asp:LinkButton>
            <asp:LinkButton ID="lnk_pagina3_vistaVertical" runat="server" CausesValidation="false"></asp:LinkButton>
            <asp:LinkButton ID="lnk_pagina4_vistaVertical" runat="server" CausesValidation="false"></asp:LinkButton>
            <asp:LinkButton ID="lnk_pagina5_vistaVertical" runat="server" CausesValidation="false"></asp:LinkButton>
            <asp:Label ID="lbl_registrosPagina_vistaVertical" runat="server"></asp:Label>
            <asp:Label ID="lbl_NumeroRegistros_vistaVertical" runat="server"></asp:Label>
          </td>
          <td id="td_mensajeGrillaVertical" runat="server">
            <asp:TextBox ID="txt_mensajeGrilla_vistaVertical" runat="server" />
            <asp:LinkButton ID="lnkArriba" runat="server" CausesValidation="false"></asp:LinkButton>
            <asp:LinkButton ID="lnkAbajo" runat="server" CausesValidation="false"></asp:LinkButton>
            <asp:HiddenField ID="hddPosicionScroll" runat="server" />
            <asp:HiddenField ID="hdd_anchoMensajes" runat="server" />
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
</ContentTemplate></samm:PanelGrilla>
