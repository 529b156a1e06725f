<%@ WebService Language="vb" CodeBehind="~/infoSamm.asmx.vb" Class="website.infoSamm" %>
