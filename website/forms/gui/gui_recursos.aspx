<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/samm_web/frm_gui_recursos.aspx.vb" Inherits="website.samm_web.frm_gui_recursos" %>
