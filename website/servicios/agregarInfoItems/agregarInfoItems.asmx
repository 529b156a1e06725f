<%@ WebService Language="vb" CodeBehind="~/agregarInfoItems.asmx.vb" Class="website.agregarInfoItems" %>
