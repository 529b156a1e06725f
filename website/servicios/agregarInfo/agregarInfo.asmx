<%@ WebService Language="vb" CodeBehind="~/agregarInfo.asmx.vb" Class="website.agregarInfo" %>
