<%@ WebService Language="vb" CodeBehind="~/consultarInfo.asmx.vb" Class="website.consultarInfo" %>
