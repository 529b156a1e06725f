<%@ WebService Language="vb" CodeBehind="~/registroEnvio.asmx.vb" Class="website.registroEnvio" %>
