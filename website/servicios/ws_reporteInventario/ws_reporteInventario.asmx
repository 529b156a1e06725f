<%@ WebService Language="vb" CodeBehind="~/ws_reporteInventario.asmx.vb" Class="website.ws_reporteInventario" %>
