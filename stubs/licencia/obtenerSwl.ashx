<%-- Sustituto (stand-in) del servicio de licencias: NO es el servicio real del producto; siempre rechaza la licencia. --%>
<%@ WebHandler Language="VB" Class="ObtenerSwl" %>
' Sustituto (stand-in) del servicio de licencias: NO es el servicio real del producto.
' Responde siempre que la licencia no es válida ({"activa": false, "descripcion": "La licencia ... no es válida"}).
' No genera llaves ni acepta ninguna licencia, fecha o parámetro.

Imports System.Web

Public Class ObtenerSwl
    Implements IHttpHandler

    Public Sub ProcessRequest(ByVal p_obj_contexto As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim l_str_licencia As String = If(p_obj_contexto.Request.QueryString("licencia"), "")
        Dim l_str_descripcion As String = "La licencia " & l_str_licencia & " no es v" & ChrW(225) & "lida"
        p_obj_contexto.Response.ContentType = "application/json"
        p_obj_contexto.Response.ContentEncoding = System.Text.Encoding.UTF8
        p_obj_contexto.Response.Write("{""activa"": false, ""licencia"": """ & HttpUtility.JavaScriptStringEncode(l_str_licencia) &
                                      """, ""descripcion"": """ & HttpUtility.JavaScriptStringEncode(l_str_descripcion) & """}")
    End Sub

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property
End Class
