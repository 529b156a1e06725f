' Returns report paths or links, either for a report id, for a document, or for a report named by
' a code inside a JSON request. For the JSON request, the report is looked up by its code and all
' of that report's field definitions are loaded once into a DataView. The view is then filtered
' for each requested field, and a field object is built holding the submitted value. The collected
' list goes to samm_web.web.f_str_pathReporte. Results on that path begin with "link|" or "error|"
' so callers can split on the first bar.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports samcore
Imports System.Web.HttpContext
Imports capadatos
Imports logica.ClasesPersonalizadas
Imports System.Web
Imports Newtonsoft.Json.Linq

<System.Web.Services.WebService(Namespace:="http://tempuri.org/")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class info_sammWeb
    Inherits System.Web.Services.WebService

    <WebMethod()> _
    Public Function f_str_pathReporte(ByVal p_int_id As Integer, ByVal p_int_idReporte As Integer, ByVal p_str_eid As String) As String
        Return samm_web.web.f_str_pathReporte(p_int_id, p_int_idReporte, p_str_eid)
    End Function
    ''' <summary>
    ''' WebMethod(True) turns on session state for this call; the report path comes from the
    ''' overload that takes a document object built from p_int_id with 1 as its second argument.
    ''' </summary>
    <WebMethod(True)> _
    Public Function f_str_pathReporteDocumento(ByVal p_int_id As Integer, ByVal p_int_idReporte As Integer, ByVal p_str_eid As String) As String
        Return samm_web.web.f_str_pathReporte(New samm_datos.doc_documento(p_int_id, 1), p_int_idReporte)
    End Function

    <WebMethod(True)> _
    Public Function f_str_pathReporteGeneral(ByVal p_str_request As String, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As String
        ' Any exception from parsing or lookup is returned as text instead of a SOAP fault; this
        ' message has no "error|" prefix, unlike the errors built in the private overload.
        Try
            Return f_str_pathReporte(JObject.Parse(p_str_request), p_int_idUsuario, p_str_eid)
        Catch ex As Exception
            Return "Error en el servicio f_str_pathReporteGeneral: " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Expects a request like
    ''' {"reporte_codigo":"X","campoReporte":[{"campo":"...","valor":"..."}]}; a requested field
    ''' that is not defined for the report is skipped without error.
    ''' </summary>
    Private Function f_str_pathReporte(ByVal p_job_request As JObject, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As String
        Dim t_str_resp As String = ""
        Dim t_str_codigoReporte As String = p_job_request("reporte_codigo")
        ' Single quotes are doubled so the code fits inside the quoted filter literal; only the
        ' first matching row's id is used.
        Dim t_dt_reporte As DataTable = samm_datos.rep_reporte.f_dttrep_reportes("reporte_codigo = '" & Replace(t_str_codigoReporte, "'", "''") & "'", "", "", p_str_eid)
        If (t_dt_reporte.Rows.Count > 0) Then
            Dim t_int_idReporte As Integer = t_dt_reporte.Rows(0)("id")
            Dim t_dv_rep_campoReporte As DataView = New DataView(samm_datos.rep_campoReporte.f_dttrep_campoReportes("id_reporte = " & t_int_idReporte, "", "", p_str_eid))
            Dim t_arr_camposValores = New ArrayList

            Dim t_rc As samm_datos.rep_campoReporte
            Dim t_ja_campoReporte As JArray = p_job_request("campoReporte")
            Dim t_obj_consulta As New ConsultaBD
            Dim t_str_campoReporte As String
            For Each t_jc As JObject In t_ja_campoReporte
                t_str_campoReporte = t_jc("campo").ToString
                ' A trailing "_b" is stripped only for matching, so "fecha_b" finds the definition
                ' "fecha", while the field object below keeps the full name "fecha_b".
                t_dv_rep_campoReporte.RowFilter = "campoReporte = '" & Replace(CStr(IIf(t_str_campoReporte.EndsWith("_b"), t_str_campoReporte.Substring(0, t_str_campoReporte.Length - 2), t_str_campoReporte)), "'", "''") & "'"
                If (t_dv_rep_campoReporte.ToTable.Rows.Count > 0) Then
                    t_rc = New samm_datos.rep_campoReporte(t_dv_rep_campoReporte.ToTable.Rows(0)("id"), p_int_idUsuario)
                    t_rc.a_str_campoReporte = t_str_campoReporte
                    Dim t_str_valor As String = t_jc("valor").ToString
                    ' When a_int_id_tipoCampoReporte is 4, the text value must be turned into a
                    ' row id of the field's table, searched under the main-field name derived from
                    ' the table name minus its first four characters. A result of 0 means not
                    ' found and -1 means more than one match; either ends the whole request with
                    ' an error.
                    If (t_rc.a_int_id_tipoCampoReporte = 4) Then
                        Dim t_int_idValor As Integer = t_obj_consulta.f_int_buscarValor(Miscelanea.fp_nomCampoPrincipal(t_rc.a_str_tabla.Substring(4)), t_str_valor, t_rc.a_str_tabla, True)
                        If (t_int_idValor = 0) Then
                            Return "error|No se encontro el valor " & t_str_valor & " para el campo " & t_str_campoReporte
                        ElseIf (t_int_idValor = -1) Then
                            Return "error|Se encontro repetido el valor " & t_str_valor & " para el campo " & t_str_campoReporte
                        End If
                        ' The found id replaces the text value through implicit conversion to
                        ' string.
                        t_str_valor = t_int_idValor
                    End If
                    t_rc.setA_str_valor(t_str_valor)
                    t_arr_camposValores.Add(t_rc)
                End If
            Next
            t_str_resp = "link|" & samm_web.web.f_str_pathReporte(t_int_idReporte, t_arr_camposValores, p_str_eid)
        Else
            t_str_resp = "error|No existe el reporte_codigo: " & t_str_codigoReporte
        End If
        Return t_str_resp
    End Function

End Class
