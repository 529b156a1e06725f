' Answers template-service queries with JSON for the technician id taken from an AppSammPlantillas
' built from "t". When "p" is "lst", the service's own JSON string is written as-is. Every other
' code is mapped to a DataTable and serialized. A technician id of 0 or less gives an empty result
' on both paths.
Imports Newtonsoft.Json

Imports samcore

Partial Class servicios_json_serv_ServiciosPlantillas
    Inherits System.Web.UI.Page

    Private m_objAppPlantillas As samm_web.AppSammPlantillas

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        m_objAppPlantillas = New samm_web.AppSammPlantillas(Request.QueryString("t"))

        Dim str_json As String = ""
        ' Here the service already returns JSON text, so nothing is serialized.
        If Request.QueryString("p") = "lst" Then
            str_json = f_str_jsonRespuestas()
        Else
            Dim dttRespuesta As DataTable
            ' Calls the function of the same name, not the local variable.
            dttRespuesta = Me.dttRespuesta
            str_json = JsonConvert.SerializeObject(dttRespuesta, Formatting.Indented)
        End If

        Response.Clear()
        Response.ContentType = "application/json; charset=utf-8"
        Response.Write(str_json)
        Response.End()
    End Sub

    Private Function dttRespuesta() As DataTable
        Dim str_procedimiento As String = Request.QueryString("p")
        Dim int_tecnico As Integer = m_objAppPlantillas.a_idTecnico

        Dim dtt_respuesta As DataTable
        ' An empty DataTable serializes as "[]", so callers get an empty array instead of an
        ' error.
        If int_tecnico > 0 Then
            Dim i_objServicios As IServiciosPlantillas = FServiciosPlantillas.getServiciosPlantillas("01", "", int_tecnico)

            Select Case str_procedimiento
                Case "mde" : dtt_respuesta = i_objServicios.modelosEquipo
                Case "suc" : dtt_respuesta = i_objServicios.sucursales
                Case "pla" : dtt_respuesta = i_objServicios.buscarPlantillas(Request.QueryString("txt"))
                ' "idp" is passed as given; "rad" also forwards "ida" and "ids".
                Case "edt" : dtt_respuesta = i_objServicios.obtenerPlantilla(Request.QueryString("idp"))
                Case "aoa" : dtt_respuesta = i_objServicios.obtenerAtributoOpcionAtributo_checked(Request.QueryString("idp"))
                Case "rad" : dtt_respuesta = i_objServicios.obtenerAtributosAReplicar(Request.QueryString("idp"), Request.QueryString("ida"), Request.QueryString("ids"))
                Case Else : dtt_respuesta = New DataTable
            End Select
        Else
            dtt_respuesta = New DataTable
        End If

        Return dtt_respuesta
    End Function

    ''' <summary>
    ''' Page_Load calls this only when "p" is "lst", so the Else branch is not reached from there.
    ''' </summary>
    Private Function f_str_jsonRespuestas() As String
        Dim str_procedimiento As String = Request.QueryString("p")
        Dim int_tecnico As Integer = m_objAppPlantillas.a_idTecnico

        Dim str_jsonRespuesta As String
        If int_tecnico > 0 Then
            Dim i_objServiciosPlantillas As IServiciosPlantillas = FServiciosPlantillas.getServiciosPlantillas("01", "", int_tecnico)

            Select Case str_procedimiento
                Case "lst" : str_jsonRespuesta = i_objServiciosPlantillas.plantillaLtc(Request.QueryString("suc"))
                Case Else : str_jsonRespuesta = ""
            End Select

        Else
            ' An empty string produces an empty body even though the content type is JSON.
            str_jsonRespuesta = ""
        End If

        Return str_jsonRespuesta
    End Function
End Class
