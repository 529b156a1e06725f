' Exposes a SOAP web service over a licensing database, reached through samm_datos table helpers
' that take a filter text, an order, a column list and a code. Demo registration stores a licence
' row and then one parameter row per "demo_" parameter code, linked by the new licence id.
' Installation tracking keeps per-serial parameter rows for an installation counter, IP and
' computer name, which the registration, permission and first-install methods read or update.
' Licence evaluation compares values sent by a client against stored parameters and sends a mail
' alert on a mismatch. Lookups return fixed fallbacks ("noExiste", 0, False) instead of failing
' when nothing matches.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports samm_logica
Imports capadatos
<WebService(Namespace:="http://tempuri.org/")> _
<WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class ws_samm
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Parameter codes for the installation counter, IP and computer name;
    ''' f_bol_registrarInstalacion uses them both in its IN filter and to tell returned rows apart.
    ''' </summary>
    Private Const m_str_nombreParametroNumeroInstalaciones As String = "numInstalaciones"
    Private Const m_str_nombreParametroIp As String = "ip"
    Private Const m_str_nombreParametroNombrepc As String = "nomPc"


    ''' <summary>
    ''' True when any licence parameter of any kind has a value equal to the IP, so a matching value
    ''' in another parameter also counts; quotes are doubled before the IP goes into the filter.
    ''' </summary>
    <WebMethod()> _
    Public Function f_bol_IPExistente(ByVal p_str_IP As String) As Boolean

        'Si es menor o igual a cero significa que no hay licencias con valido para evaluar la IP
        Return samm_datos.lic_licencia_parametro.f_dttlic_licencia_parametros("valor = '" & Replace(p_str_IP, "'", "''") & "'", "", "valor", "").Rows.Count > 0

    End Function
    <WebMethod()> _
    Public Function f_str_registrarLicenciaDemo(ByVal p_str_razonSocial As String, ByVal p_str_nombre As String, ByVal p_str_nit As String, ByVal p_str_telefono As String, ByVal p_str_tipoUsuario As String, ByVal p_str_pais As String, ByVal p_str_ciudad As String, ByVal p_str_correo As String, ByVal p_str_interes As String, ByVal p_str_IP As String, ByVal p_str_serial As String, ByVal p_str_llave As String, ByVal p_str_catalogo As String, ByVal p_str_nombreEquipo As String) As String
        ' Stays empty on success; the catch replaces it with the exception message, so an empty
        ' return means every insert went through.
        Dim res = ""

        Try


            Dim lic = New samm_datos.lic_licencia(1, 1)
            lic.a_str_serial = p_str_serial
            lic.a_str_clave = p_str_llave
            lic.a_dat_fechaInicio_ff = Now
            ' Demo licences run 30 days from the moment of registration, e.g. registered on the
            ' 1st, they end on the 31st.
            lic.a_dat_fechaFin_ff = lic.a_dat_fechaInicio_ff.AddDays(30)
            lic.a_str_licencia = "Demo_" & p_str_razonSocial
            lic.a_str_licencia_codigo = "DEMO"
            lic.a_int_id_tercero = 0

            ''obtener catalogo
            Dim dttCatalogo As DataTable = samm_datos.cat_catalogo.f_dttcat_catalogos("catalogo_codigo='" & Replace(p_str_catalogo, "'", "''") & "'", "", "id", "01")
            ' An unknown catalogue code does not stop registration; the licence is stored with
            ' catalogue id 0.
            If dttCatalogo.Rows.Count > 0 Then
                lic.a_int_id_catalogo = dttCatalogo.Rows(0)("id")
            Else
                lic.a_int_id_catalogo = 0
            End If

            ' The licence must be inserted before the parameter loop, because its a_int_id is read
            ' afterwards to link each parameter row.
            lic.f_strInsertar(samm_web.web.f_str_licencia(True), "01", Nothing)

            'Validar los parametros de la licencia 
            'Obtener los parametros de creacion
            Dim dttCisInicial As DataTable = samm_datos.lic_parametro.f_dttlic_parametros("parametro_codigo like 'demo_%'", "", "id,parametro,parametro_codigo", "01")
            Dim intCantidadPametros As Integer = dttCisInicial.Rows.Count

            ' With no matching parameters the bound is -1, which gives empty arrays, and the
            ' insert loop below does not run.
            Dim strParametro(intCantidadPametros - 1) As String
            Dim intIdParametro(intCantidadPametros - 1) As Integer
            Dim drwCisIni As DataRow

            Dim inti As Integer = 0
            ' Ids and codes are copied into two parallel arrays by the same index, so
            ' intIdParametro(i) always belongs to strParametro(i).
            For Each drwCisIni In dttCisInicial.Rows
                intIdParametro(inti) = drwCisIni("id")
                strParametro(inti) = drwCisIni("parametro_codigo")
                inti += 1
            Next


            Dim intIdlicencia = lic.a_int_id
            Dim strPara As String

            For intj As Integer = 0 To strParametro.Length - 1
                strPara = strParametro(intj)

                Dim lic_licencia_parametro = New samm_datos.lic_licencia_parametro(1, 1)
                lic_licencia_parametro.a_int_id_licencia = intIdlicencia
                lic_licencia_parametro.a_bol_esParteSerial = False

                ' A "demo_" code not listed here still gets a row, but its value is left as the
                ' object's default.
                Select Case strPara
                    Case "demo_razonSocial" : lic_licencia_parametro.a_str_valor = p_str_razonSocial
                    Case "demo_nombreUsuario" : lic_licencia_parametro.a_str_valor = p_str_nombre
                    Case "demo_nit" : lic_licencia_parametro.a_str_valor = p_str_nit
                    Case "demo_telefono" : lic_licencia_parametro.a_str_valor = p_str_telefono
                    Case "demo_tipoUsuario" : lic_licencia_parametro.a_str_valor = p_str_tipoUsuario
                    Case "demo_pais" : lic_licencia_parametro.a_str_valor = p_str_pais
                    Case "demo_ciudad" : lic_licencia_parametro.a_str_valor = p_str_ciudad
                    Case "demo_correo" : lic_licencia_parametro.a_str_valor = p_str_correo
                    Case "demo_interes" : lic_licencia_parametro.a_str_valor = p_str_interes
                    Case "demo_ip" : lic_licencia_parametro.a_str_valor = p_str_IP
                    Case "demo_nombreEquipo" : lic_licencia_parametro.a_str_valor = p_str_nombreEquipo
                End Select

                lic_licencia_parametro.a_int_id_parametro = intIdParametro(intj)
                lic_licencia_parametro.f_strInsertar(samm_web.web.f_str_licencia(True), "01", Nothing)


            Next
        Catch ex As Exception

            res = ex.Message

        End Try


        Return res
    End Function
    ''' <summary>
    ''' Returns True when the stored rows were created or updated without an error message.
    ''' </summary>
    <WebMethod()> _
    Public Function f_bol_registrarInstalacion(ByVal p_str_serial As String, ByVal p_str_ip As String, ByVal p_str_Pc As String) As Boolean

        Dim res As Boolean

        Dim mStrRes = ""

        ' Reads up to three rows for this serial: the installation counter, the IP and the
        ' computer name.
        Dim dttParametros As DataTable = samm_datos.lic_licencia_parametro.f_dttlic_licencia_parametros("lic_licencia_serial='" & Replace(p_str_serial, "'", "''") & "' and lic_parametro_parametro_codigo in ('" & m_str_nombreParametroNumeroInstalaciones & "','" & m_str_nombreParametroIp & "','" & m_str_nombreParametroNombrepc & "')", "", "id,lic_parametro_parametro_codigo", "")
        Dim mLic_licencia_parametro As samm_datos.lic_licencia_parametro

        ' No rows yet: only the counter row is created, starting at "1"; IP and computer name rows
        ' are not written on this path.
        If dttParametros.Rows.Count = 0 Then
            'crear

            mLic_licencia_parametro = New samm_datos.lic_licencia_parametro(0)

            mLic_licencia_parametro.a_int_id_licencia = f_int_idLicenciaXSerial(p_str_serial)
            mLic_licencia_parametro.a_int_id_parametro = f_int_idParametroXcodigo(m_str_nombreParametroNumeroInstalaciones)
            mLic_licencia_parametro.a_str_valor = "1"

            ' Both ids come back as 0 when the serial or parameter code does not match exactly one
            ' row, and then nothing is inserted.
            If mLic_licencia_parametro.a_int_id_licencia > 0 And mLic_licencia_parametro.a_int_id_parametro > 0 Then
                res = mLic_licencia_parametro.f_strInsertar("", "01", Nothing) = ""
            Else
                res = False
            End If

        Else

            For Each drwParamtros As DataRow In dttParametros.Rows
                mLic_licencia_parametro = New samm_datos.lic_licencia_parametro(drwParamtros("id"), 0)

                If drwParamtros("lic_parametro_parametro_codigo") = m_str_nombreParametroIp Then
                    mLic_licencia_parametro.a_str_valor = p_str_ip
                ElseIf drwParamtros("lic_parametro_parametro_codigo") = m_str_nombreParametroNombrepc Then
                    mLic_licencia_parametro.a_str_valor = p_str_Pc
                ElseIf drwParamtros("lic_parametro_parametro_codigo") = m_str_nombreParametroNumeroInstalaciones Then
                    ' Increments the stored counter, e.g. "2" becomes "3"; the stored value must
                    ' parse as an integer or CInt throws.
                    mLic_licencia_parametro.a_str_valor = (CInt(mLic_licencia_parametro.a_str_valor) + 1).ToString
                Else
                    mLic_licencia_parametro.a_str_valor = mLic_licencia_parametro.a_str_valor
                End If

                mStrRes = mLic_licencia_parametro.f_strActualizar(Nothing)

            Next

            ' Only the result of the last update in the loop decides the return value.
            res = mStrRes = ""
        End If

        Return res

    End Function
    ''' <summary>
    ''' Gives the licence id for a serial, or 0 when zero or several licences share it.
    ''' </summary>
    Private Function f_int_idLicenciaXSerial(ByVal p_str_serial As String) As String
        Dim resultado As String
        Dim dttLic As DataTable
        dttLic = samm_datos.lic_licencia.f_dttlic_licencias("serial='" & Replace(p_str_serial, "'", "''") & "'", "", "id", "")
        If dttLic.Rows.Count = 1 Then
            resultado = dttLic.Rows(0)("id")
        Else
            resultado = 0
        End If
        Return resultado
    End Function
    ''' <summary>
    ''' Gives the parameter id for a code, or 0 unless exactly one parameter has that code.
    ''' </summary>
    Private Function f_int_idParametroXcodigo(ByVal p_str_parametro As String) As String
        Dim resultado As String
        Dim dttPar As DataTable
        dttPar = samm_datos.lic_parametro.f_dttlic_parametros("parametro_codigo='" & p_str_parametro & "'", "", "id", "")
        If dttPar.Rows.Count = 1 Then
            resultado = dttPar.Rows(0)("id")
        Else
            resultado = 0
        End If
        Return resultado
    End Function
    ''' <summary>
    ''' Permits the install when the first matching counter value is "0" or empty, or when no row
    ''' matches at all.
    ''' </summary>
    <WebMethod()> _
    Public Function f_bol_instalacionPermitida(ByVal p_str_serial As String) As Boolean

        Dim dttInstalaciones As DataTable = samm_datos.lic_licencia_parametro.f_dttlic_licencia_parametros("lic_licencia_serial='" & Replace(p_str_serial, "'", "''") & "'and lic_parametro_parametro='numInstalaciones'", "", "id,valor", "")

        Dim strNumInstalaciones = "0"
        If dttInstalaciones.Rows.Count > 0 Then strNumInstalaciones = dttInstalaciones.Rows(0)("valor")

        Return (strNumInstalaciones = "0" Or strNumInstalaciones = "")

    End Function
    <WebMethod()> _
    Public Function f_str_obtenerLlave(p_str_serial As String) As String

        ' Returned unchanged when no licence has this serial.
        Dim s_str_key = "noExiste"

        Dim dttLic As DataTable = samm_datos.lic_licencia.f_dttlic_licencias("serial = '" & Replace(p_str_serial, "'", "''") & "'", "", "clave", "")

        If dttLic.Rows.Count > 0 Then
            s_str_key = dttLic.Rows(0)("clave")
        End If

        Return s_str_key

    End Function
    ''' <summary>
    ''' p_strV is positional, read through m_enu_posParamEnv: index 0 company, 1 licence, 8 serial.
    ''' Returns False only when a compared value differs.
    ''' </summary>
    <WebMethod()> _
    Public Function f_bol_evaluarLicencia(ByVal p_strV As String()) As Boolean
        Dim mReturn As Boolean = True

        Dim mMensaje As Net.Mail.MailMessage = New Net.Mail.MailMessage
        ' A client reporting the basic licence is not compared; the service mails an alert,
        ' appends it to a log file and still returns True.
        If p_strV(1) = New samm_logica.Seguridad().a_str_licenciaBasica Then
            Dim mStr As String = String.Empty
            mMensaje.Body = "Este mensaje notifica que se esta realizando uso de copia de SammWeb Basica <br/>El nombre de empresa configurado en la aplicacion es: " & p_strV(0) & ". <br/>La IP origen es: " & HttpContext.Current.Request.UserHostAddress
            mMensaje.Subject = "Alerta de copia no licenciada"
            mMensaje.IsBodyHtml = True
            mStr = New samm_logica.samm_notificacion.Correo(samm_logica.Aplicacion.f_str_sitioWeb, "01").f_str_enviarEMail(mMensaje)
            ' The log file is opened in append mode, so each alert adds a block: the mail result,
            ' a date and time line, then the body with HTML breaks turned into line breaks.
            Dim strArchivo = Server.MapPath("../../plantillas/logs/logLicencias")
            Dim SW As New System.IO.StreamWriter(strArchivo, True)

            SW.WriteLine(mStr & "****")
            SW.WriteLine(FormatDateTime(Now, DateFormat.LongDate) & " " & FormatDateTime(Now, DateFormat.LongTime))
            SW.WriteLine(mMensaje.Body.Replace("<br/>", vbCrLf))
            SW.WriteLine(vbCrLf)
            SW.Close()
        Else

            ' Loads all active parameters of every licence that has some active parameter whose
            ' value equals the sent serial.
            Dim mDvLicParam As DataView = New DataView(samm_datos.lic_licencia_parametro.f_dttlic_licencia_parametros("active=1 and " & "  id_licencia in " _
            & " ( select id_licencia from lic_licencia_parametro where active=1 and valor = '" & Replace(p_strV(m_enu_posParamEnv.serial), "'", "''") & "')", "", "lic_parametro_parametro_codigo,valor", ""))

            Dim mStrValorQuavavan As String = ""
            Dim mStrparamEnViewQuavavan As String = ""
            Dim mStrResultadoDeCompararValoresDeConfigQuavavanEnView As String = ""

            ' Walks every configuration key; keys without a Case here keep an empty value and are
            ' skipped by the check below.
            For Each pid As samm_logica.enu_claveConfiguracion In System.Enum.GetValues(GetType(samm_logica.enu_claveConfiguracion))

                mStrValorQuavavan = ""

                mStrparamEnViewQuavavan = ""
                Select Case pid
                    Case samm_logica.enu_claveConfiguracion.res_MaximoNumeroEquiposConcurrentes

                        mStrValorQuavavan = p_strV(m_enu_posParamEnv.maximoEquipos)

                    Case samm_logica.enu_claveConfiguracion.res_MaximoNumeroMinutosConcurrencia

                        mStrValorQuavavan = p_strV(m_enu_posParamEnv.maximoMinutos)


                    Case samm_logica.enu_claveConfiguracion.res_MaximoNumeroSucursales

                        mStrValorQuavavan = p_strV(m_enu_posParamEnv.maximoSucursales)

                    Case samm_logica.enu_claveConfiguracion.res_MaximoNumeroUsuarios
                        mStrValorQuavavan = p_strV(m_enu_posParamEnv.maximoUsuarios)


                    Case samm_logica.enu_claveConfiguracion.res_maximoDocumentosMes

                        mStrValorQuavavan = p_strV(m_enu_posParamEnv.maximoDocumentos)


                    Case samm_logica.enu_claveConfiguracion.res_Modulos_habilitados_por_licencia

                        mStrValorQuavavan = p_strV(m_enu_posParamEnv.modulos)

                End Select

                'Evaluando parametros
                If mStrValorQuavavan <> "" Then

                    ' The filter narrows the view to this key's parameter code; only a single
                    ' match is used, otherwise the stored value stays "".
                    mDvLicParam.RowFilter = "lic_parametro_parametro_codigo='" & pid.ToString & "'"

                    If mDvLicParam.Count = 1 Then
                        mStrparamEnViewQuavavan = mDvLicParam.Item(0)("valor")
                    End If

                    ' Each compared key is ANDed in, so one mismatch makes the result False, e.g.
                    ' client "5" users against stored "3". A key sent with a value but not stored
                    ' (or stored twice) compares against "" and fails.
                    mReturn = mReturn And mStrValorQuavavan = mStrparamEnViewQuavavan
                    mStrResultadoDeCompararValoresDeConfigQuavavanEnView &= "<tr><td>" & pid.ToString & " </td><td>" & mStrValorQuavavan & "</td><td>" & mStrparamEnViewQuavavan & "</td></tr>"

                End If

            Next

            If mReturn = False Then
                mMensaje.Body = "Este mensaje notifica que no coinciden algunos par&aacute;metros de la licencia con la configuraci&oacute;n de quavavan. <br/><table border=""1""><tr><td>KEY</td><td>Vr cliente</td><td>Vr QUAVAVAN</td></tr>" & mStrResultadoDeCompararValoresDeConfigQuavavanEnView & "</table><br/><br/>La IP origen es: " & HttpContext.Current.Request.UserHostAddress & "<br/>La empresa origen es: " & p_strV(0) & "<br/>La licencia origen es: " & p_strV(1)
                mMensaje.Subject = "Alerta de licencia diferente"
                mMensaje.IsBodyHtml = True
                Dim mStr As String = New samm_logica.samm_notificacion.Correo(samm_logica.Aplicacion.f_str_sitioWeb, "01").f_str_enviarEMail(mMensaje)
            End If
        End If

        Return mReturn
    End Function
    ''' <summary>
    ''' Index of each value in the array that f_bol_evaluarLicencia receives; the order here must
    ''' match the order the caller fills the array.
    ''' </summary>
    Private Enum m_enu_posParamEnv As Integer
        empresa = 0
        licencia
        modulos
        maximoDocumentos
        maximoSucursales
        maximoUsuarios
        maximoEquipos
        maximoMinutos
        serial
    End Enum
    <WebMethod()> _
    Public Function f_str_obtenerSerial(ByVal p_str_licencia As String) As String

        Dim s_str_serial = "noExiste"

        ' Takes the first parameter row whose value equals the licence text, then reads the serial
        ' of that row's licence.
        Dim dttLicParam As DataTable = samm_datos.lic_licencia_parametro.f_dttlic_licencia_parametros("valor ='" & Replace(p_str_licencia, "'", "''") & "'", "", " id_licencia", "01")

        If dttLicParam.Rows.Count > 0 Then
            Dim dttLic As DataTable = samm_datos.lic_licencia.f_dttlic_licencias("id = " & dttLicParam.Rows(0)("id_licencia").ToString, "", " serial ", "01")
            If dttLic.Rows.Count > 0 Then
                s_str_serial = dttLic.Rows(0)("serial")
            End If
        End If

        Return s_str_serial

    End Function
    <WebMethod()> _
    Public Function f_bol_primeraInstalacion(ByVal p_str_serial As String) As String

        Dim s_int_numeroInstalaciones = 0

        Dim dttLicParam As DataTable = samm_datos.lic_licencia_parametro.f_dttlic_licencia_parametros("lic_licencia_serial ='" & Replace(p_str_serial, "'", "''") & "' and lic_parametro_parametro_codigo = 'numInstalaciones'", "", " valor ", "01")

        If dttLicParam.Rows.Count > 0 Then
            ' The stored counter is converted to the integer inferred from the initial 0; a
            ' missing row leaves it at 0, which counts as a first installation.
            s_int_numeroInstalaciones = dttLicParam.Rows(0)("valor")
        End If


        If s_int_numeroInstalaciones > 0 Then
            Return False
        Else
            Return True
        End If


    End Function
    <WebMethod()> _
    Public Function f_str_datosTablaClave() As String()
        Dim inti As Integer
        Dim arrFila As String()
        Dim intNumColumnas As Double
        Dim TableArray As String(,)

        ' The keys table has two rows; only the first row is returned.
        TableArray = samm_datos.Quavavan.f_strV_getKeys()

        ' For a 2 by 5 table Length is 10, so the last index is 10 / 2 - 1 = 4 and columns 0 to 4
        ' of row 0 are copied.
        intNumColumnas = (TableArray.Length / 2) - 1
        ReDim arrFila(intNumColumnas)
        For inti = 0 To intNumColumnas
            arrFila(inti) = TableArray(0, inti)
        Next
        Return arrFila

    End Function
    <WebMethod()> _
    Public Function f_str_linkDetalleVersion(ByVal p_str_version As String) As String
        Dim liga As String
        Dim version As String
        ' Only the first three characters of the version are used, e.g. "2.5.1" gives "2.5"; a
        ' shorter string makes Substring throw.
        version = p_str_version.Substring(0, 3)
        liga = "http://www.vendor.example/posv/version.aspx?v=" & version
        Return liga

    End Function
    <WebMethod()> _
    Public Function f_str_registrarError(ByVal p_str_error As String, ByVal p_str_codigo As String, ByVal p_str_seguimiento As String, ByVal p_str_version As String, ByVal p_str_cliente As String, ByVal p_str_usuario As String) As String

        Dim err = New samm_datos.errores()

        ' Returns whatever text samm_datos.errores gives back from storing the reported error.
        Return err.f_str_insertarError(p_str_error, p_str_codigo, p_str_seguimiento, p_str_version, p_str_cliente, p_str_usuario)

    End Function
End Class
