' Receives maintenance data from remote clients as XML, namely variable readings and failure
' reports. Each public method logs the raw XML to a daily file, turns it into a DataSet, checks
' that the expected tables and columns exist, and passes valid rows to a business object taken
' from a factory. Replies are pipe-separated strings: "OK", "fallo|" plus collected messages,
' "faltaDatos|" plus missing columns, or "estructuraInvalida|" when fewer than two tables arrive.
Imports System.Data
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports samm_logica
Imports samcore
Imports system.Collections
Imports System.Collections.Generic


<System.Web.Services.WebService(Namespace:="http://mantenimiento.example/")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class ws_mantenimiento
    Inherits System.Web.Services.WebService


    <WebMethod()> _
    Public Function Ping() As String
        ' Returns a fixed "1" so that clients can check the service answers.
        Return "1"
    End Function


#Region "metodos"
    <WebMethod()> _
      Public Function f_str_registrarVariable(ByVal xml As String) As String

        ' The log file name is logXML- followed by the four-digit year and the two-digit month and
        ' day, so one file per day collects every request body.
        Log.s_escribirLog(xml, "", Server.MapPath("../../../plantillas/logs/logXML-" & Now.Year & Format(Now.Month, "00") + Format(Now.Day, "00") + ".txt"), HttpContext.Current.Request.RawUrl, 0)

        Dim ds As DataSet = Miscelanea.ConvertXMLToDataSet(xml)
        Dim faltantes As String = ""
        Dim resultado As String

        ' The XML must yield at least two tables: the first holds one reading per row, and the
        ' second holds the attribute structure shared by every row.
        If ds.Tables.Count > 1 Then
            Dim variables As DataTable = ds.Tables(0)
            Dim estructura As DataTable = ds.Tables(1)
            Dim validarV As String = p_str_validarObligatorio(variables, "equipo,documento_ot,fecha_ff,horometro")
            Dim validarEstructura As String = p_str_validarObligatorio(estructura, "atributo,equipoAtributo")

            If validarV = "" And validarEstructura = "" Then

                For Each dr As DataRow In variables.Rows
                    If dr.Item("horometro").ToString() = "" Then
                        faltantes &= "faltaDatos: horometro"
                    Else
                        ' Each row's message is appended without a separator, so an empty
                        ' faltantes after the loop means every row succeeded.
                        faltantes &= p_str_registrarVariable(estructura, dr.Item("fecha_ff").ToString(), _
                                                   dr.Item("equipo"), dr.Item("documento_ot"), dr.Item("reporteTecnico"), dr.Item("horometro"))
                    End If
                Next
            Else
                ' The validator already prefixes its own text, so a payload missing horometro
                ' returns "faltaDatos|faltaDatos: horometro"; missing variable columns are
                ' reported before missing structure columns.
                Return "faltaDatos|" & If(validarV <> "", validarV, validarEstructura)
            End If
        Else
            Return "estructuraInvalida|"
        End If

        If faltantes = "" Then
            resultado = "OK"
        Else
            resultado = "fallo|" & faltantes
        End If

        Return resultado
    End Function


    <WebMethod()> _
      Public Function f_str_registrarFallas(ByVal xml As String) As String

        Log.s_escribirLog(xml, "", Server.MapPath("../../../plantillas/logs/logXML-" & Now.Year & Format(Now.Month, "00") + Format(Now.Day, "00") + ".txt"), HttpContext.Current.Request.RawUrl, 0)

        Dim ds As DataSet = Miscelanea.ConvertXMLToDataSet(xml)
        Dim faltantes As String = ""
        Dim resultado As String

        If ds.Tables.Count > 1 Then
            Dim fallas As DataTable = ds.Tables(0)
            Dim detalle As DataTable = ds.Tables(1)
            Dim validarF As String = p_str_validarObligatorio(fallas, "equipo,reporteTecnico,fechaHoraInicio_ff")
            Dim validardet As String = p_str_validarObligatorio(detalle, "falla")

            If validarF = "" And validardet = "" Then

                ' Only the first failure row is registered, and the whole detail table goes with
                ' it; an empty failure table ends as "OK".
                If fallas.Rows.Count > 0 Then
                    With fallas.Rows(0)
                        '               equipo, falla,     diarioTecnico,   fecha,   horometro
                        If .Item("horometro").ToString() = "" Then
                            faltantes &= "faltaDatos: horometro"
                        Else
                            faltantes &= p_str_registrarFalla(.Item("equipo"), _
                               detalle, .Item("reporteTecnico"), .Item("fechaHoraInicio_ff"), .Item("horometro"))
                        End If
                    End With
                End If
            Else
                Return "faltaDatos|" & If(validarF <> "", validarF, validardet)
            End If

        Else
            Return "estructuraInvalida|"
        End If

        If faltantes = "" Then
            resultado = "OK"
        Else
            resultado = "fallo|" & faltantes
        End If

        Return resultado
    End Function

#End Region


#Region "metodos privados"
    Private Function p_str_registrarFalla(ByVal equipo As String, ByVal falla As DataTable, _
                                           ByVal reporteTecnico As String, ByVal fechaInicio_ff As String, ByVal horometro As Double) As String
        ' Rejects the start time before the business layer is called when IsDate cannot parse it.
        If Not IsDate(fechaInicio_ff) Then
            Return "fechaInvalida"
        Else
            Return FabricaFalla.obtenerFalla.f_str_registrarFalla(equipo, falla, fechaInicio_ff, reporteTecnico, horometro)
        End If

    End Function


    ''' <summary>
    ''' Returns "" when every comma-separated name matches a column name, otherwise "faltaDatos: "
    ''' plus the missing names. For example, required "equipo,documento_ot,fecha_ff,horometro"
    ''' against a table lacking the last two builds ",fecha_ff,horometro", whose leading comma is
    ''' then removed.
    ''' </summary>
    Private Function p_str_validarObligatorio(ByRef t_dtt As DataTable, ByVal p_str_camposObligatorios As String) As String
        Dim resultado As String = ""
        Dim _str_obli() As String = p_str_camposObligatorios.Split(",")
        Dim encontrado As Boolean = True

        For Each _str As String In _str_obli
            For Each _dc As DataColumn In t_dtt.Columns
                If _dc.ColumnName <> _str Then
                    encontrado = False
                Else
                    encontrado = True
                    Exit For
                End If
            Next
            If encontrado = False Then
                resultado &= "," & _str
            End If
            ' Reset so that the next required name starts its search fresh.
            encontrado = True
        Next

        If resultado <> "" Then
            resultado = "faltaDatos: " & resultado.Remove(0, 1)
        End If
        Return resultado
    End Function

    Private Function p_str_registrarVariable(ByVal equipoAtributo As DataTable, ByVal fecha_ff As String, ByVal equipo As String, ByVal documento_ot As String, ByVal reporteTecnico As String, ByVal horometro As Double) As String
        Dim resultado As String = ""

        Dim datosIncorrectos As String = ""
        ' Only the date and the OT format are checked here, and any complaint stops the call
        ' before the business object is reached.
        validarFormatoDatosEnviados(datosIncorrectos, fecha_ff, documento_ot)

        If datosIncorrectos = "" Then
            resultado = FabricaVariable.f_obj_obtenerVariable.f_str_registrarVariable(equipoAtributo, fecha_ff, equipo, documento_ot, reporteTecnico, horometro)
        Else
            Return "fallo|datosIncorrectos|" & datosIncorrectos
        End If

        Return resultado
    End Function

    Private Function validarFormatoDatosEnviados(ByRef datosIncorrectos As String, ByRef fecha_ff As String, ByRef documento_ot As String) As String

        ' Messages are joined without a separator, so a bad date together with an OT that has no
        ' hyphen gives "fechadocumento_ot".
        If Not IsDate(fecha_ff) Then datosIncorrectos = "fecha"

        If Not documento_ot.Contains("-") Then datosIncorrectos &= "documento_ot"

        Return ""
    End Function
#End Region


End Class
