<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/samm_web/exportarReporte.aspx.vb" Inherits="website.samm_web.exportarReporte" %>
