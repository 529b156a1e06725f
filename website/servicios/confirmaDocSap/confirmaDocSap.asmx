<%@ WebService Language="vb" CodeBehind="~/confirmaDocSap.asmx.vb" Class="website.confirmaDocSap" %>
