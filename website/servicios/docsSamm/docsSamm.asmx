<%@ WebService Language="vb" CodeBehind="~/docsSamm.asmx.vb" Class="website.docsSamm" %>
