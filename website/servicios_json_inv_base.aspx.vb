' Returns one DataTable as JSON, chosen by the "bd" query value from an AppSamm object built from
' the "t" query value; any other "bd" value returns element data filtered by a timestamp and the
' "k" value.
Imports Newtonsoft.Json

Partial Class servicios_json_inv_base
    Inherits System.Web.UI.Page

    Private m_objApp As samm_web.AppSamm

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        m_objApp = New samm_web.AppSamm(Request.QueryString("t"))

        Dim str_json As String
        Dim dttcdc As DataTable

        Select Case Request.QueryString("bd")
            Case "bod"
                dttcdc = m_objApp.bodegas
            Case "cdc"
                dttcdc = m_objApp.centrosCosto
            Case "opc"
                dttcdc = m_objApp.opcionesSugeridos
            Case "sug"
                ' CInt turns a missing "idOT" into 0 but throws on non-numeric text.
                Dim int_ordenTrabajo As Integer = CInt(Request.QueryString("idOT"))
                dttcdc = m_objApp.repuestosSugeridos(int_ordenTrabajo)
            Case Else
                Dim dtt_fecha As Date
                ' The date is used only as 14 digits read as year(4), month, day, hour, minute,
                ' second (2 each); anything else falls back to ten years before now. Out-of-range
                ' parts make the Date constructor throw.
                If Request.QueryString("f") = "" OrElse (Not IsNumeric(Request.QueryString("f")) Or Not Request.QueryString("f").Length = 14) Then
                    dtt_fecha = Now.AddYears(-10)
                Else
                    dtt_fecha = New Date(CInt(Request.QueryString("f").Substring(0, 4)), CInt(Request.QueryString("f").Substring(4, 2)), CInt(Request.QueryString("f").Substring(6, 2)),
                                         CInt(Request.QueryString("f").Substring(8, 2)), CInt(Request.QueryString("f").Substring(10, 2)), CInt(Request.QueryString("f").Substring(12, 2)))
                End If
                dttcdc = m_objApp.elementos(dtt_fecha, Request.QueryString("k"))
        End Select

        ' Json.NET writes a DataTable as an array of row objects keyed by column name.
        str_json = JsonConvert.SerializeObject(dttcdc, Formatting.Indented)
        Response.Clear()
        Response.ContentType = "application/json; charset=utf-8"
        Response.Write(str_json)
        ' Ending the response stops the page's markup from being appended after the JSON.
        Response.End()
    End Sub
End Class
