<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/controles_grilla.ascx.vb" Inherits="website.samm_controles.controles_grilla" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:UpdatePanel ID="upp_grilla" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel></td></tr>
  <tr>
    <td id="td_vistaHorizontal" runat="server">
      <table id="tbl_paginacion_vistaHorizontal" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <samm:BotonImagen ID="imbAnterior_vistaHorizontal" runat="server" SkinID="Anterior" />
            <samm:BotonImagen ID="imbSiguiente_vistaHorizontal" runat="server" SkinID="Siguiente" />
            <asp:LinkButton ID="lnk_pagina1_vistaHorizontal" runat="server"></asp:LinkButton>
            <asp:LinkButton ID="lnk_pagina2_vistaHorizontal" runat="server"></asp:LinkButton>
            <asp:LinkButton ID="lnk_pagina3_vistaHorizontal" runat="server"></asp:LinkButton>
            <asp:LinkButton ID="lnk_pagina4_vistaHorizontal" runat="server"></asp:LinkButton>
            <asp:LinkButton ID="lnk_pagina5_vistaHorizontal" runat="server"></asp:LinkButton>
            <asp:Label ID="lbl_registrosPagina_vistaHorizontal" runat="server"></asp:Label>
            <asp:Label ID="lbl_NumeroRegistros_vistaHorizontal" runat="server"></asp:Label>
          </td>
          <td id="td_mensajeGrillaHorizontal" runat="server"><asp:TextBox ID="txt_mensajeGrilla_vistaHorizontal" runat="server" /></td>
          <td id="td_grilla" runat="server">
            <div id="div_grilla" runat="server"></div>
            <asp:GridView ID="grvLista" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lblId" runat="server"></asp:Label> <asp:Label ID="lblID" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
            <asp:Label ID="lbl_muchosRegistros" runat="server"></asp:Label>
            <asp:Label ID="td_br" runat="server"></asp:Label>
          </td>
          <td id="td_vistaVertical" runat="server">
            <table id="tbl_paginacion_vistaVertical" runat="server" border="0" cellpadding="2" cellspacing="0">
              <tr>
                <td>
                  <samm:BotonImagen ID="imbOrdenColumnas" runat="server" />
                  <samm:BotonImagen ID="imbImportar" runat="server" />
                  <samm:BotonImagen ID="imbExportar" runat="server" SkinID="Exportar" />
                  <samm:BotonImagen ID="imbAnterior_vistaVertical" runat="server" SkinID="Anterior" />
                  <samm:BotonImagen ID="imbSiguiente_vistaVertical" runat="server" SkinID="Siguiente" />
                  <asp:LinkButton ID="lnk_pagina1_vistaVertical" runat="server"></asp:LinkButton>
                  <asp:LinkButton ID="lnk_pagina2_vistaVertical" runat="server"></asp:LinkButton>
                  <asp:LinkButton ID="lnk_pagina3_vistaVertical" runat="server"></asp:LinkButton>
                  <asp:LinkButton ID="lnk_pagina4_vistaVertical" runat="server"></asp:LinkButton>
                  <asp:LinkButton ID="lnk_pagina5_vistaVertical" runat="server"></asp:LinkButton>
                  <asp:Label ID="lbl_registrosPagina_vistaVertical" runat="server"></asp:Label>
                  <asp:Label ID="lbl_NumeroRegistros_vistaVertical" runat="server"></asp:Label>
                </td>
                <td id="td_mensajeGrillaVertical" runat="server">
                  <asp:TextBox ID="txt_mensajeGrilla_vistaVertical" runat="server" />
                  <asp:LinkButton ID="lnkArriba" runat="server"></asp:LinkButton>
                  <asp:LinkButton ID="lnkAbajo" runat="server"></asp:LinkButton>
                  <asp:HiddenField ID="hddPosicionScroll" runat="server" />
                  <asp:HiddenField ID="hdd_anchoMensajes" runat="server" />
                </td>
              </tr>
            </table>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
