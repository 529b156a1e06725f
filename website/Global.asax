<%@ Application Codebehind="global.asax.vb" Inherits="website.Global_asax" Language="vb" %>
