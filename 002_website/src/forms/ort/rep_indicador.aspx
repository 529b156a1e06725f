<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/rep_indicador.aspx.vb" Inherits="website.forms_ort_rep_indicador" %>
<html><body><form id="form1" runat="server"></form></body></html>
