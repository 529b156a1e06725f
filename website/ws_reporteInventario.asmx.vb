' Receives XML uploads from a client, logs them, and hands them to PlantillaCheckList for
' inventory reports or equipment images. Each upload method writes the raw request and then the
' result to timestamped text files under the logs folder. It parses the XML into a DataSet and
' calls the business layer only when f_int_usuarioWebService returns a positive id. The inventory
' path also passes the table names ordered by f_dts_ordenarTablas. f_str_validarSesion finds a
' session's creating user and calls f_str_validarUsuarioContrasena in validation-only mode to
' check the password.
Imports System.Web
Imports System.Web.Services
Imports samm_logica
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports capadatos.samm_datos
Imports samcore.Serializar
Imports System.Linq

<WebService(Description:="android", Name:="sammandroid", [Namespace]:="http://samm.com/")> _
<WebServiceBinding(ConformsTo:=WsiProfiles.None)> _
Public Class ws_reporteInventario
    Inherits WebService
    ' objeto usuario samcore
    Private t_obj_usuario As samcore.IUsuario = samcore.FabricaUsuario.f_obtenerUsuario

    ''' <summary>
    ''' WebMethod(True) turns on session state, so session-based values such as Session.SessionID
    ''' are available during the call.
    ''' </summary>
    <WebMethod(True)>
    Public Function f_str_subirReporteInventario(ByVal p_str_xmlReporteInventario As String) As String
        ' The request is logged before parsing, so malformed XML still leaves a trace. The name
        ' has only second precision, so two calls in the same second produce the same file name.
        samm_web.web.f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/logs/env_ws_xml_subirReporteInventario_" & Now.ToString("yyyyMMddHHmmss") & ".txt"), p_str_xmlReporteInventario)
        Dim _dts_xml As DataSet = samcore.Miscelanea.ConvertXMLToDataSet(p_str_xmlReporteInventario)
        Dim _str_resultado As String = ""
        If samm_web.web.f_int_usuarioWebService() > 0 Then
            ' The XML must contain a "sucursal" table with at least one row and an "id" column;
            ' otherwise this line throws.
            Dim _int_idSucursal As Integer = _dts_xml.Tables("sucursal").Rows(0)("id")
            _str_resultado = samm_logica.PlantillaCheckList.f_str_cargarReporteInventario(_dts_xml, f_dts_ordenarTablas(_dts_xml), _int_idSucursal, samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, samm_web.web.f_int_usuarioWebService)
        End If
        ' When the user check fails, the empty result is still logged and returned.
        samm_web.web.f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/logs/res_ws_xml_subirReporteInventario_" & Now.ToString("yyyyMMddHHmmss") & ".txt"), _str_resultado)
        Return _str_resultado
    End Function
    <WebMethod(True)>
    Public Function f_str_subirArchivo(ByVal p_str_xmlArchivo As String) As String
        ' Milliseconds are appended to the name to make collisions within the same second less
        ' likely.
        samm_web.web.f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/logs/env_ws_xml_subirArchivo_" & Now.ToString("yyyyMMddHHmmss") & System.DateTime.Now.Millisecond & ".txt"), p_str_xmlArchivo)
        Dim _dts_xml As DataSet = samcore.Miscelanea.ConvertXMLToDataSet(p_str_xmlArchivo)
        Dim _str_resultado As String = ""
        ' Only a DataSet with exactly three tables is accepted; any other count returns "XML
        ' inconsistente" without checking the user.
        If _dts_xml.Tables.Count = 3 Then
            If samm_web.web.f_int_usuarioWebService() > 0 Then
                _str_resultado = samm_logica.PlantillaCheckList.f_str_cargarImagenEquipo(_dts_xml, samm_web.web.f_str_sitioWeb(), samm_web.web.f_str_empresaActual, samm_web.web.f_str_licencia(True), samm_web.web.f_int_usuarioWebService)
            End If
        Else
            _str_resultado = "XML inconsistente"
        End If
        samm_web.web.f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/logs/res_ws_xml_subirArchivo_" & Now.ToString("yyyyMMddHHmmss") & System.DateTime.Now.Millisecond & ".txt"), _str_resultado)
        Return _str_resultado
    End Function

    ''' <summary>
    ''' Valida la sesion del usuario y lo autentica
    ''' </summary>
    ''' <param name="p_str_sesion">identificador de la sesión</param>
    ''' <param name="p_str_contrasena">contraseña del usuario</param>
    ''' <returns>"ok&pipe;" + identificador de usuario + "&pipe;" + identificador de sesión | "noSesion"</returns>
    Private Function f_str_validarSesion(ByVal p_str_sesion As String, ByVal p_str_contrasena As String) As String
        Dim _dts_1 As New DataSet
        Dim _dtt_1 As DataTable
        Dim _str_1 As String
        ' Single quotes in the session token are doubled before it is placed in the filter. The
        ' field list fetches the creating user's id and, through a subquery, that user's login
        ' name.
        _dtt_1 = seg_sesion.f_dttseg_sesiones("sesion='" & Replace(p_str_sesion, "'", "''") & "' ", "", "  id_usuario_creo,( select seg.usuario from seg_usuario seg where seg.id=view_seg_sesion.id_usuario_creo) as 'usuario'", samm_web.web.f_str_empresaActual)
        If _dtt_1.Rows.Count > 0 Then

            ' Validation-only mode returns "" when the credentials pass, so the "ok|" reply
            ' carries the caller's session token rather than the current SessionID.
            Dim _bool_1 As Boolean = f_str_validarUsuarioContrasena(_dtt_1.Rows(0)("usuario"), p_str_contrasena, True) = ""
            If _bool_1 Then
                _str_1 = "ok|" & _dtt_1.Rows(0)("id_usuario_creo") & "|" & p_str_sesion
            Else
                _str_1 = "noSesion"
            End If
        Else
            _str_1 = "noSesion"
        End If
        Return _str_1
    End Function
    ''' <summary>
    ''' valida que la contraseña de un usuario (identificado por su nombre de login)
    ''' </summary>
    ''' <param name="p_str_usuario">nombre con el que es identificado el usuario</param>
    ''' <param name="p_str_contrasena">contraseña de validación</param>
    ''' <param name="p_bol_validar">permite que la función solo valide que no se creen ambientes viciados</param>
    ''' <returns>"ok&pipe;" + identificador de usuario + "&pipe;" + identificador de sesión | "usuarioInvalido" | "contrasenaInvalido"</returns>
    Private Function f_str_validarUsuarioContrasena(ByVal p_str_usuario As String, ByVal p_str_contrasena As String, ByVal p_bol_validar As Boolean) As String
        Dim _str_resultado As String = ""
        ' Credentials are always checked against the default company, not the current one, and
        ' tied to this request's SessionID.
        Dim _est_variablesAutenticacion As samcore.est_VariablesAutenticacion = t_obj_usuario.f_est_validarUsuario(p_str_usuario, p_str_contrasena, Aplicacion.f_str_EmpresaPorDefecto, Session.SessionID)
        ' In VB, And evaluates both sides, and _str_resultado is still "" here. An "ok|" reply
        ' therefore needs p_bol_validar False and both ids positive.
        If Not p_bol_validar And _str_resultado = "" And _est_variablesAutenticacion.int_id_usuario > 0 And _est_variablesAutenticacion.int_id_sesion > 0 Then
            _str_resultado = "ok|" & _est_variablesAutenticacion.int_id_usuario & "|" & Session.SessionID
            Return _str_resultado
        Else
            If _est_variablesAutenticacion.int_id_usuario = 0 Then
                _str_resultado = "usuarioInvalido"
            Else
                ' When both ids are positive in validation mode, or the user id is negative,
                ' neither branch runs and "" is returned.
                If _est_variablesAutenticacion.int_id_usuario > 0 And _est_variablesAutenticacion.int_id_sesion = 0 Then
                    _str_resultado = "contrasenaInvalido"
                End If
            End If
        End If

        Return _str_resultado
    End Function

    Private Function f_dts_ordenarTablas(ByVal p_dts_xml As DataSet) As String()
        ' The array holds one slot per table, and each table name is written exactly once.
        Dim _arr_ordenadoTablation = New String(p_dts_xml.Tables.Count - 1) {}
        Dim _int_i As Integer = 0
        Dim _dtt_taula As New DataTable
        _dtt_taula.TableName = "tablas"
        _dtt_taula.Columns.Add("id")
        _dtt_taula.Columns.Add("seccion", GetType(Integer))
        _dtt_taula.Columns.Add("consecutivo", GetType(Integer))
        For _int_i2 As Integer = 0 To p_dts_xml.Tables.Count - 1
            Dim _dtr_fila As DataRow = _dtt_taula.NewRow
            _dtr_fila("id") = p_dts_xml.Tables(_int_i2).ToString
            ' A name containing "-" marks a section table. The section comes from its first row's
            ' id_seccion, and the consecutive from the text after the first hyphen; for "x-3", the
            ' consecutive is 3. That text must be numeric, and the table must have a row.
            If p_dts_xml.Tables(_int_i2).ToString.Contains("-") Then
                _dtr_fila("seccion") = p_dts_xml.Tables(_int_i2).Rows(0)("id_seccion")
                _dtr_fila("consecutivo") = p_dts_xml.Tables(_int_i2).ToString.Split("-"c)(1)
            Else
                ' Tables without a hyphen get 0 and 0, so they sort ahead of every section table.
                _dtr_fila("seccion") = 0
                _dtr_fila("consecutivo") = 0
            End If
            _dtt_taula.Rows.Add(_dtr_fila)
        Next

        'ordenar por seccion y por consecutivo
        Dim _dtw_datos As New DataView(_dtt_taula, "", "seccion asc, consecutivo asc", DataViewRowState.CurrentRows)
        ' Example: "sucursal", "p-2" (section 5) and "q-1" (section 5) come out as sucursal, q-1,
        ' p-2.
        For Each _dtr_fila As DataRow In _dtw_datos.ToTable.Rows
            _arr_ordenadoTablation(_int_i) = _dtr_fila("id")
            _int_i += 1
        Next
        Return _arr_ordenadoTablation
    End Function


End Class
