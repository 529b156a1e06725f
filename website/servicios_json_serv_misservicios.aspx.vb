' Returns a technician's service data as JSON. The "p" code selects a service tray, the activities
' to report, a checklist, definitions or default texts, for the technician id held by an AppSamm
' built from "t". Without a positive technician id, or for an unknown code, the result is an empty
' array.
Imports Newtonsoft.Json

Imports samcore
Partial Class servicios_json_serv_misservicios
    Inherits System.Web.UI.Page

    Private m_objApp As samm_web.AppSamm

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        m_objApp = New samm_web.AppSamm(Request.QueryString("t"))

        Dim str_json As String
        Dim dttRespuesta As DataTable
        dttRespuesta = Me.dttRespuesta
        str_json = JsonConvert.SerializeObject(dttRespuesta, Formatting.Indented)
        Response.Clear()
        Response.ContentType = "application/json; charset=utf-8"
        Response.Write(str_json)
        Response.End()
    End Sub

    Private Function dttRespuesta() As DataTable
        Dim str_procedimiento As String = Request.QueryString("p")
        Dim int_tecnico As Integer = m_objApp.a_idTecnico

        Dim dtt_respuesta As DataTable

        ' A missing "ot" becomes 0, but non-numeric text throws here, before the technician check.
        Dim int_ordenTrabajo As Integer = CInt(Request.QueryString("ot"))

        ' A missing "prog" is replaced by 0 before conversion.
        Dim int_programacion As Integer = CInt(If(Request.QueryString("prog"), 0))

        If int_tecnico > 0 Then
            Dim i_objServicios As IServicios = FServicios.getServicios("01", "", int_tecnico)

            Select Case str_procedimiento
                Case "bnj" : dtt_respuesta = i_objServicios.bandejaServicios(int_programacion)
                Case "act" : dtt_respuesta = i_objServicios.actividadesReportar(int_ordenTrabajo, int_programacion)
                Case "lst" : dtt_respuesta = i_objServicios.listaChequeo(int_ordenTrabajo)
                ' "img" and "tdf" come from AppSamm rather than the service, yet still require a
                ' technician.
                Case "img" : dtt_respuesta = m_objApp.definiciones
                Case "tdf" : dtt_respuesta = m_objApp.textosDefecto
                Case Else : dtt_respuesta = New DataTable
            End Select
        Else
            dtt_respuesta = New DataTable
        End If

        Return dtt_respuesta
    End Function
End Class
