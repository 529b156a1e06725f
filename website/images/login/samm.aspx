<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/images_login_samm.aspx.vb" Inherits="website.images_login_samm" %>
