<%@ WebService Language="vb" CodeBehind="~/wsfirma.asmx.vb" Class="website.firma" %>
