<%@ WebService Language="vb" CodeBehind="~/wsreporte.asmx.vb" Class="website.ws_reporte" %>
