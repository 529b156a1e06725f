<%@ WebService Language="vb" CodeBehind="~/ws_sammAndroid.asmx.vb" Class="website.ws_sammAndroid" %>
