' Accepts technical reports from clients, either as an XML batch or as one report passed in plain
' parameters. Both paths validate the user with the current session id, get a technical-diary
' object for that user and licence, and turn comma-separated OT, activity and technician lists
' into ArrayLists before creating a report. The batch path answers with a numeric status, a pipe,
' and an XML table that maps each client id to a server id or an error message.
Imports System.Data
Imports System.Web
Imports System.Web.Services
Imports samm_logica
Imports System.Collections
Imports samcore

<WebService(Namespace:="http://mantenimiento.example/", Description:="samm", Name:="sammandroid")> _
<WebServiceBinding(ConformsTo:=WsiProfiles.None)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class ws_reporte
    Inherits WebService


    ''' <summary>
    ''' Session state is enabled because validation uses the current session id; without it
    ''' HttpContext.Current.Session would be Nothing.
    ''' </summary>
    <WebMethod(True)> _
    Public Function f_str_registrarReportes(ByVal p_str_xml As String) As String
        Dim p_obj_diario As IDiarioTecnico
        Dim ler As ILicencia = FabricaLicencia.f_obj_obtenerLicencia
        Dim p_est_autentica As New est_VariablesAutenticacion
        Dim rsp As String = ""

        ' Expects a "sesion" table whose first row carries usuario and clave, and a "reporte"
        ' table with one report per row.
        Dim dts_equipsOts As DataSet = Miscelanea.ConvertXMLToDataSet(p_str_xml)
        Dim res As String = ""
        Dim ots As New ArrayList
        Dim actividades As New ArrayList
        Dim tecnicos As New ArrayList

        Dim tblres As New DataTable
        tblres.Columns.Add("idmob")
        tblres.Columns.Add("idsamm")
        tblres.Columns.Add("mensaje")

        ' Without a sesion table, the freshly created authentication value is checked as it is.
        If dts_equipsOts.Tables.Contains("sesion") Then

            p_est_autentica = FabricaUsuario.f_obtenerUsuario.f_est_validarUsuario(dts_equipsOts.Tables("sesion").Rows(0).Item("usuario"), _
                                                                                   dts_equipsOts.Tables("sesion").Rows(0).Item("clave"), "01", HttpContext.Current.Session.SessionID)
        End If

        If p_est_autentica.int_id_usuario > 0 Then

            p_obj_diario = FabricaDiarioTecnico.f_obj_obtenerDiario(p_est_autentica.int_id_usuario, "01", ler.f_str_obtenerLicencia(False))


            If dts_equipsOts.Tables.Contains("reporte") Then
                ' The lists are recreated for each row so that one report's OTs, activities and
                ' technicians never carry over into the next.
                For Each dr As DataRow In dts_equipsOts.Tables("reporte").Rows
                    res = ""
                    tecnicos = New ArrayList
                    ots = New ArrayList()
                    actividades = New ArrayList()

                    Dim arr = dr.Item("ots").ToString.Split(",")
                    Dim e1 As String
                    For Each e1 In arr
                        ots.Add(e1)
                    Next

                    Dim arr2 = dr.Item("actividad").ToString.Split(",")
                    Dim e2 As String
                    For Each e2 In arr2
                        actividades.Add(e2)
                    Next

                    Dim arr3 = dr.Item("usuarios").ToString.Split(",")
                    Dim e3 As String
                    For Each e3 In arr3
                        tecnicos.Add(e3)
                    Next

                    ' Only trabajos comes from the row; the other text fields are empty, the flags
                    ' are false, and the last two arguments are "0".
                    res = p_obj_diario.f_str_crearReporteTecnico(ots, actividades, tecnicos, dr.Item("fechainicio"), dr.Item("duracion"), _
                                                        dr.Item("trabajos").ToString, "", "", False, False, "", "", "", "0", "0")

                    ' A result row is added for every report so that the client can match replies
                    ' by idmob.
                    tblres.Rows.Add(tblres.NewRow())
                    tblres.Rows(tblres.Rows.Count - 1)("idmob") = dr.Item("idmob")

                    ' A reply such as "<status>|<value>" counts as success only when its first
                    ' segment equals the text of respuesta.exitoso, and the value then becomes
                    ' idsamm. Any other status stores 0 and puts the value in mensaje. Replies
                    ' without a pipe leave idsamm and mensaje empty.
                    If res.Contains("|") Then
                        If res.Split("|")(0).ToString.Equals(respuesta.exitoso.ToString) Then
                            tblres.Rows(tblres.Rows.Count - 1)("idsamm") = res.Split("|")(1).ToString
                        Else
                            tblres.Rows(tblres.Rows.Count - 1)("idsamm") = 0
                            tblres.Rows(tblres.Rows.Count - 1)("mensaje") = res.Split("|")(1)
                        End If
                    End If
                Next
            End If

            Dim ds As New DataSet
            ds.Tables.Add(tblres)
            ' The overall status is the numeric value of respuesta.exitoso, followed by the XML of
            ' the one-table DataSet.
            rsp = CInt(respuesta.exitoso).ToString + "|" + ds.GetXml
        Else
            ' An authentication failure returns the numeric fallo code and the validator's
            ' message, with no table.
            rsp = CInt(respuesta.fallo).ToString + "|" + p_est_autentica.str_mensaje
        End If

        Return rsp

    End Function


    <WebMethod(EnableSession:=True)> _
    Public Function f_str_registrarReporte(ByVal p_str_usuario As String, ByVal p_str_clave As String, ByVal p_str_ot As String, ByVal p_str_actividad As String, ByVal p_str_tecnico As String, ByVal _
                                           p_dat_fechainicio As Date, ByVal p_dbl_duracion As Double, ByVal p_str_trabajos As String, ByVal p_str_compromisos As String, ByVal p_str_recomendaciones As String, _
                                           ByVal p_bol_recrec As Boolean, ByVal p_bol_reccom As Boolean) As String

        Dim ots As New ArrayList
        Dim actividades As New ArrayList
        Dim tecnicos As New ArrayList

        ' Each comma-separated list becomes an ArrayList of strings, the same shape the batch path
        ' builds.
        For Each e1 In p_str_ot.Split(",")
            ots.Add(e1)
        Next

        For Each e2 In p_str_actividad.Split(",")
            actividades.Add(e2)
        Next

        For Each e3 In p_str_tecnico.Split(",")
            tecnicos.Add(e3)
        Next


        '    Valida usuario
        Dim p_str_mensaje As String
        Dim p_est_autentica As New est_VariablesAutenticacion
        Dim p_obj_diario As IDiarioTecnico
        Dim ler As ILicencia = FabricaLicencia.f_obj_obtenerLicencia

        p_est_autentica = FabricaUsuario.f_obtenerUsuario.f_est_validarUsuario(p_str_usuario, p_str_clave, "01", HttpContext.Current.Session.SessionID)
        ' The diary object is obtained before the profile check, using whatever user id validation
        ' returned.
        p_obj_diario = FabricaDiarioTecnico.f_obj_obtenerDiario(p_est_autentica.int_id_usuario, "01", ler.f_str_obtenerLicencia(False))

        ' A profile id of zero marks a failed login, and the reply then follows the batch path's
        ' failure format.
        If p_est_autentica.int_id_perfil = 0 Then
            p_str_mensaje = CInt(respuesta.fallo) & "|" + p_est_autentica.str_mensaje
        Else

            p_str_mensaje = p_obj_diario.f_str_crearReporteTecnico(ots, _
                                                                       actividades, _
                                                                       tecnicos, _
                                                                       p_dat_fechainicio, _
                                                                       p_dbl_duracion, _
                                                                       p_str_trabajos, _
                                                                       p_str_recomendaciones, _
                                                                       p_str_compromisos, _
                                                                       p_bol_recrec, _
                                                                       p_bol_reccom, _
                                                                       "", "", "", "0", "0")

        End If

        Return p_str_mensaje


    End Function


End Class
