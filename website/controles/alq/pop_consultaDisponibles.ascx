<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/alq_pop_consultaDisponibles.ascx.vb" Inherits="website.samm_componentes.controles_alq_pop_consultaDisponibles" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grv_disponibles" runat="server" AutoGenerateColumns="false"><Columns><asp:BoundField DataField="equipo_serial" HeaderText="res_metadata,equ_equipo_equipo_serial" /><asp:BoundField DataField="cat_catalogo_equipo_catalogo" HeaderText="res_metadata,equ_equipo_id_catalogo_equipo" /><asp:BoundField DataField="ter_sucursal_sucursal" HeaderText="res_metadata,equ_equipo_id_sucursal" /></Columns></asp:GridView></td></tr>
</table>
