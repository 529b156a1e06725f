<%@ WebService Language="vb" CodeBehind="~/plantillaCheckList.asmx.vb" Class="website.plantillaCheckList" %>
