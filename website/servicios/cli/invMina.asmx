<%@ WebService Language="vb" CodeBehind="~/wshoja.asmx.vb" Class="website.invMina" %>
