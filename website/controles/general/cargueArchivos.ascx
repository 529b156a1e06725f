<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/cargueArchivos.ascx.vb" Inherits="website.samm_controles.cargueArchivos" %>
