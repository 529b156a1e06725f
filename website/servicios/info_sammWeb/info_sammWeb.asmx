<%@ WebService Language="vb" CodeBehind="~/info_sammWeb.asmx.vb" Class="website.info_sammWeb" %>
