<%@ WebService Language="vb" CodeBehind="~/wsmantenimiento.asmx.vb" Class="website.ws_mantenimiento" %>
