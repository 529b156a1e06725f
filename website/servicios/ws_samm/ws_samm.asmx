<%@ WebService Language="vb" CodeBehind="~/ws_samm.asmx.vb" Class="website.ws_samm" %>
