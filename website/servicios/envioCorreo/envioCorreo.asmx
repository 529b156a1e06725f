<%@ WebService Language="vb" CodeBehind="~/envioCorreo.asmx.vb" Class="website.envioCorreo" %>
