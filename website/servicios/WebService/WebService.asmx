<%@ WebService Language="vb" CodeBehind="~/WebService.asmx.VB" Class="website.elementosParaConsultar" %>
