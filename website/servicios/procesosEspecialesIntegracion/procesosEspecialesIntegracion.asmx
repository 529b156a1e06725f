<%@ WebService Language="vb" CodeBehind="~/procesosEspecialesIntegracion.vb" Class="website.procesosEspecialesIntegracion" %>
