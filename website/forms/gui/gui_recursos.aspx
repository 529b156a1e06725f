<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/samm_web/gui_recursoMantenimiento.2.aspx.vb" Inherits="website.samm_web.frm_gui_recursos" %>
