Imports System.Net
Imports System.IO
Imports Newtonsoft.Json.Linq

''' <summary>Llaves de configuración que la licencia guarda cifradas en _idae.</summary>
Public Enum enu_claveConfiguracion
    defaultByMethod
    segundaClave
    num_empresas
    modulos
    minutosConsumidos
    minutosDisponibles
    res_maximoDocumentosMes
    res_MaximoNumeroEquiposConcurrentes
    res_MaximoNumeroMinutosConcurrencia
    res_MaximoNumeroSucursales
    res_MaximoNumeroUsuarios
    res_Modulos_habilitados_por_licencia
End Enum

Public Interface ILicencia
    Function f_str_obtenerLicencia(ByVal p_bol_bas As Boolean) As String
    Function f_str_actualizarKeySuperAdministrador(ByVal p_int_idUsuario As Integer, ByVal p_int_perfilNuevo As Integer, ByVal p_int_perfilAnterior As Integer, ByVal p_bol_desdeFormulario As Boolean, ByVal p_obj_usuario As Object) As String
    Function f_str_obtenerValorConfiguracion(ByVal p_enu_clave As Object) As String
    Function f_bln_licenciaApp() As Boolean
    Function f_bol_actualizarvalorlicencia() As String
    Function f_bol_usuarioEstaActivoPorLicencia(ByVal p_int_idUsuario As Integer, ByVal p_enu_estado As Object, ByVal p_str_eid As String) As Boolean
    Function f_str_guardarValorConfiguracion(ByVal p_enu_clave As Object, ByVal p_str_valor As String, ByVal p_int_usuario As Integer) As String
End Interface

Public NotInheritable Class FabricaLicencia
    Private Sub New()
    End Sub
    Public Shared Function f_obj_obtenerLicencia() As ILicencia
        Return New Licencia()
    End Function
End Class

''' <summary>
''' Cliente del servicio de licencias (appSetting urlLicencia) y valores de la licencia guardados en _idae
''' (llave = hash del nombre, valor cifrado con la licencia).
''' La licencia es válida solo cuando el servicio la acepta; ningún valor local la reemplaza.
''' </summary>
Public Class Licencia
    Implements ILicencia

    Private Const c_str_metodoServicio As String = "obtenerSwl.ashx"
    Private Const c_str_claveSuperAdministradores As String = "superAdministradores"
    Private Const c_int_espera As Integer = 15000

    ''' <summary>La licencia de esta instalación (appSetting licencia), sin espacios.</summary>
    Public Function f_str_obtenerLicencia(ByVal p_bol_bas As Boolean) As String Implements ILicencia.f_str_obtenerLicencia
        Return If(ConfigurationManager.AppSettings("licencia"), "").Trim()
    End Function

    ''' <summary>
    ''' Pregunta al servicio de licencias por la licencia de esta instalación.
    ''' Devuelve "" si el servicio la acepta; si no, la respuesta del servicio o el error.
    ''' </summary>
    Public Function f_str_consultarServicioLicencia() As String
        Dim l_obj_respuesta As JObject = Nothing
        Return f_str_consultarServicioLicencia(l_obj_respuesta)
    End Function

    Private Function f_str_consultarServicioLicencia(ByRef p_obj_respuesta As JObject) As String
        Dim l_str_url As String = If(ConfigurationManager.AppSettings("urlLicencia"), "").Trim()
        If l_str_url = "" Then
            Return "Error al obtener el SWL: falta la dirección del servicio de licencias (urlLicencia)."
        End If
        If Not l_str_url.EndsWith("/") Then l_str_url &= "/"
        Dim l_str_licencia As String = f_str_obtenerLicencia(False)
        l_str_url &= c_str_metodoServicio & "?licencia=" & Uri.EscapeDataString(l_str_licencia)

        Dim l_str_cuerpo As String
        Try
            Dim l_obj_peticion As HttpWebRequest = CType(WebRequest.Create(l_str_url), HttpWebRequest)
            l_obj_peticion.Method = "GET"
            l_obj_peticion.Timeout = c_int_espera
            l_obj_peticion.Accept = "application/json"
            Using l_obj_http As HttpWebResponse = CType(l_obj_peticion.GetResponse(), HttpWebResponse)
                Using l_obj_lector As New StreamReader(l_obj_http.GetResponseStream(), Encoding.UTF8)
                    l_str_cuerpo = l_obj_lector.ReadToEnd()
                End Using
            End Using
        Catch ex As WebException
            Dim l_str_detalle As String = ""
            If ex.Response IsNot Nothing Then
                Try
                    Using l_obj_lector As New StreamReader(ex.Response.GetResponseStream(), Encoding.UTF8)
                        l_str_detalle = l_obj_lector.ReadToEnd()
                    End Using
                Catch exLectura As Exception
                End Try
            End If
            Return "Error al obtener el SWL (/obtenerSwl): " & ex.Message & If(l_str_detalle = "", "", " " & l_str_detalle)
        Catch ex As UriFormatException
            Return "Error al obtener el SWL (/obtenerSwl): URI no válido: " & ex.Message
        End Try

        Try
            p_obj_respuesta = JObject.Parse(l_str_cuerpo)
        Catch ex As Newtonsoft.Json.JsonReaderException
            Return "Error al obtener el SWL (/obtenerSwl): respuesta no válida: " & l_str_cuerpo
        End Try

        ' Aceptada solo si el servicio dice activa = true para esta misma licencia.
        Dim l_obj_activa As JToken = p_obj_respuesta("activa")
        Dim l_obj_licencia As JToken = p_obj_respuesta("licencia")
        If l_obj_activa IsNot Nothing AndAlso l_obj_activa.Type = JTokenType.Boolean AndAlso CBool(l_obj_activa) AndAlso
           l_obj_licencia IsNot Nothing AndAlso l_str_licencia <> "" AndAlso String.Equals(l_obj_licencia.ToString(), l_str_licencia, StringComparison.OrdinalIgnoreCase) Then
            Return ""
        End If
        Return l_str_cuerpo
    End Function

    ''' <summary>
    ''' Actualiza desde el servicio los valores de la licencia (objeto "valores" de la respuesta) en _idae.
    ''' Devuelve "" si se actualizó; si no, el mensaje del servicio.
    ''' </summary>
    Public Function f_bol_actualizarvalorlicencia() As String Implements ILicencia.f_bol_actualizarvalorlicencia
        Dim l_obj_respuesta As JObject = Nothing
        Dim l_str_mensaje As String = f_str_consultarServicioLicencia(l_obj_respuesta)
        If l_str_mensaje <> "" Then Return l_str_mensaje
        Dim l_obj_valores As JObject = TryCast(l_obj_respuesta("valores"), JObject)
        If l_obj_valores IsNot Nothing Then
            For Each l_obj_valor As JProperty In l_obj_valores.Properties()
                Dim l_str_error As String = f_str_guardarValor(l_obj_valor.Name, l_obj_valor.Value.ToString())
                If l_str_error <> "" Then Return "Error al actualizar datos del SWL: " & l_str_error
            Next
        End If
        Return ""
    End Function

    ''' <summary>La licencia habilita el acceso desde aplicaciones externas (la acepta el servicio).</summary>
    Public Function f_bln_licenciaApp() As Boolean Implements ILicencia.f_bln_licenciaApp
        Return f_str_consultarServicioLicencia() = ""
    End Function

    ''' <summary>Valor descifrado de la llave (enumeración o nombre); "" si no está guardada o no se puede descifrar.</summary>
    Public Function f_str_obtenerValorConfiguracion(ByVal p_enu_clave As Object) As String Implements ILicencia.f_str_obtenerValorConfiguracion
        Dim l_str_clave As String = If(p_enu_clave Is Nothing, "", p_enu_clave.ToString())
        Dim l_str_k As String = f_str_llaveGuardada(l_str_clave)
        If l_str_k = "" Then Return ""
        Dim l_str_v As String = f_str_valor(f_obj_escalar("select v from _idae where k = @k", "@k", l_str_k))
        If l_str_v = "" Then Return ""
        Try
            Return New Criptografia().f_str_decriptar(l_str_v, f_str_obtenerLicencia(True))
        Catch ex As System.Security.Cryptography.CryptographicException
            Return ""
        Catch ex As FormatException
            Return ""
        End Try
    End Function

    Public Function f_str_guardarValorConfiguracion(ByVal p_enu_clave As Object, ByVal p_str_valor As String, ByVal p_int_usuario As Integer) As String Implements ILicencia.f_str_guardarValorConfiguracion
        Return f_str_guardarValor(If(p_enu_clave Is Nothing, "", p_enu_clave.ToString()), p_str_valor)
    End Function

    ' Guarda el valor cifrado con la licencia, en la fila cuya llave es el hash del nombre. Devuelve "" o el error.
    Private Function f_str_guardarValor(ByVal p_str_clave As String, ByVal p_str_valor As String) As String
        If p_str_clave = "" Then Return "Llave vacía"
        Dim l_str_licencia As String = f_str_obtenerLicencia(True)
        If l_str_licencia = "" Then Return "No hay licencia configurada"
        Try
            Dim l_obj_cripto As New Criptografia
            Dim l_str_v As String = l_obj_cripto.f_str_encriptar(If(p_str_valor, ""), l_str_licencia)
            Dim l_str_k As String = f_str_llaveGuardada(p_str_clave)
            If l_str_k = "" Then
                f_int_ejecutar("insert into _idae (k, v) values (@k, @v)", "@k", l_obj_cripto.f_str_crearHASH(p_str_clave), "@v", l_str_v)
            Else
                f_int_ejecutar("update _idae set v = @v where k = @k", "@v", l_str_v, "@k", l_str_k)
            End If
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ' La llave guardada en _idae que corresponde al nombre (se compara por hash); "" si no hay.
    Private Function f_str_llaveGuardada(ByVal p_str_clave As String) As String
        If p_str_clave = "" Then Return ""
        Dim l_obj_cripto As New Criptografia
        For Each l_drw As DataRow In f_dtt_consultar("select k from _idae").Rows
            Dim l_str_k As String = f_str_valor(l_drw(0))
            If l_str_k <> "" AndAlso l_obj_cripto.f_bol_esIgualTextoHASH(p_str_clave, l_str_k) Then Return l_str_k
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Cuando un usuario entra o sale del perfil de super administrador (perfil 1), guarda en la licencia
    ''' la lista de super administradores activos. Devuelve "" o el error.
    ''' </summary>
    Public Function f_str_actualizarKeySuperAdministrador(ByVal p_int_idUsuario As Integer, ByVal p_int_perfilNuevo As Integer, ByVal p_int_perfilAnterior As Integer, ByVal p_bol_desdeFormulario As Boolean, ByVal p_obj_usuario As Object) As String Implements ILicencia.f_str_actualizarKeySuperAdministrador
        If p_int_perfilNuevo <> 1 AndAlso p_int_perfilAnterior <> 1 AndAlso Not p_bol_desdeFormulario Then Return ""
        Dim l_lst_ids As New List(Of String)
        For Each l_drw As DataRow In f_dtt_consultar("select id from seg_usuario where id_perfil = 1 and active = 1 order by id").Rows
            l_lst_ids.Add(f_str_valor(l_drw(0)))
        Next
        Return f_str_guardarValor(c_str_claveSuperAdministradores, String.Join(",", l_lst_ids))
    End Function

    ''' <summary>
    ''' True cuando la licencia no permite otro usuario con acceso activo: se alcanzó el máximo de usuarios
    ''' (res_MaximoNumeroUsuarios) o la licencia no tiene ese valor.
    ''' </summary>
    Public Function f_bol_usuarioEstaActivoPorLicencia(ByVal p_int_idUsuario As Integer, ByVal p_enu_estado As Object, ByVal p_str_eid As String) As Boolean Implements ILicencia.f_bol_usuarioEstaActivoPorLicencia
        Dim l_str_maximo As String = f_str_obtenerValorConfiguracion(enu_claveConfiguracion.res_MaximoNumeroUsuarios)
        If Not IsNumeric(l_str_maximo) Then Return True
        ' Los usuarios 1 y 2 son de la instalación y no cuentan.
        Dim l_int_activos As Integer = f_int_valor(f_obj_escalar("select count(*) from seg_usuario where active = 1 and accesoActivo = 1 and id > 2 and id <> @id", "@id", p_int_idUsuario))
        Return l_int_activos >= CInt(l_str_maximo)
    End Function
End Class
