Imports System.IO
Imports System.Numerics
Imports System.Security.Cryptography
Imports Microsoft.Practices.EnterpriseLibrary.Security.Cryptography

Public Interface ICriptografia
    Function f_bol_existeArchivoEncripcionLogin() As Boolean
    Function f_str_decriptar(ByVal p_str_texto As Object, ByVal p_str_clave As String) As String
    Function f_str_encriptar(ByVal p_str_texto As Object, ByVal p_str_clave As String) As String
    Function f_str_getRSA(ByVal p_enu_parte As Object) As String
    Function f_str_crearHASH(ByVal p_str_texto As String) As String
    Function f_str_desencriptarLogin(ByRef p_str_usuario As String, ByRef p_str_clave As String, ByVal p_str_formulario As String) As String
    Function f_bol_esIgualTextoHASH(ByVal p_str_texto As String, ByVal p_str_hash As String) As Boolean
    Sub s_createChallengeString(ByVal p_bytV_reto() As Byte, ByRef p_str_reto As String)
    Function f_str_encriptarAutenticacion(ByVal p_str_usuario As String, ByVal p_str_clave As String, ByVal p_str_token As String, ByVal p_str_llave As String) As String
    Function f_str_encriptarSerial(ByVal p_str_serial As String, ByVal p_str_clave As String) As String
End Interface

Public NotInheritable Class FabricaCriptografia
    Private Sub New()
    End Sub
    Public Shared Function f_obj_obtenerCriptografia() As ICriptografia
        Return New Criptografia()
    End Function
End Class

''' <summary>
''' Cifrado simétrico AES-256 (llave derivada del texto clave con PBKDF2, vector aleatorio al inicio),
''' salida en hexadecimal; hash SHA-1 de las claves; y descifrado RSA del formulario de ingreso cuando existe
''' el archivo de llave App_Data/encripcionLogin.xml (llave RSA en XML de .NET).
''' </summary>
Public Class Criptografia
    Implements ICriptografia

    Private Const c_str_archivoLlaveLogin As String = "encripcionLogin.xml"
    Private Shared ReadOnly m_bytV_sal() As Byte = Encoding.UTF8.GetBytes("samcore.Criptografia")
    Private Const c_int_iteraciones As Integer = 1000
    Private Const c_str_separadorLogin As String = vbLf

    Public Function f_str_encriptar(ByVal p_str_texto As Object, ByVal p_str_clave As String) As String Implements ICriptografia.f_str_encriptar
        Dim l_bytV_texto() As Byte = Encoding.UTF8.GetBytes(If(p_str_texto Is Nothing, "", CStr(p_str_texto)))
        Using l_obj_aes As Aes = f_obj_aes(p_str_clave)
            l_obj_aes.GenerateIV()
            Using l_obj_memoria As New MemoryStream
                l_obj_memoria.Write(l_obj_aes.IV, 0, l_obj_aes.IV.Length)
                Using l_obj_cifrador As New CryptoStream(l_obj_memoria, l_obj_aes.CreateEncryptor(), CryptoStreamMode.Write)
                    l_obj_cifrador.Write(l_bytV_texto, 0, l_bytV_texto.Length)
                End Using
                Return f_str_hexadecimal(l_obj_memoria.ToArray())
            End Using
        End Using
    End Function

    ''' <summary>Descifra lo cifrado por f_str_encriptar con la misma clave; CryptographicException si la clave no corresponde.</summary>
    Public Function f_str_decriptar(ByVal p_str_texto As Object, ByVal p_str_clave As String) As String Implements ICriptografia.f_str_decriptar
        Dim l_bytV_datos() As Byte = f_bytV_hexadecimal(If(p_str_texto Is Nothing, "", CStr(p_str_texto)).Trim())
        Using l_obj_aes As Aes = f_obj_aes(p_str_clave)
            Dim l_int_largoIV As Integer = l_obj_aes.BlockSize \ 8
            If l_bytV_datos.Length < l_int_largoIV * 2 Then Throw New CryptographicException("Texto cifrado incompleto.")
            Dim l_bytV_iv(l_int_largoIV - 1) As Byte
            Array.Copy(l_bytV_datos, l_bytV_iv, l_int_largoIV)
            l_obj_aes.IV = l_bytV_iv
            Using l_obj_descifrador As ICryptoTransform = l_obj_aes.CreateDecryptor()
                Dim l_bytV_texto() As Byte = l_obj_descifrador.TransformFinalBlock(l_bytV_datos, l_int_largoIV, l_bytV_datos.Length - l_int_largoIV)
                Return Encoding.UTF8.GetString(l_bytV_texto)
            End Using
        End Using
    End Function

    Private Shared Function f_obj_aes(ByVal p_str_clave As String) As Aes
        Dim l_obj_aes As Aes = Aes.Create()
        l_obj_aes.KeySize = 256
        l_obj_aes.Mode = CipherMode.CBC
        l_obj_aes.Padding = PaddingMode.PKCS7
        Using l_obj_derivador As New Rfc2898DeriveBytes(Encoding.UTF8.GetBytes(If(p_str_clave, "")), m_bytV_sal, c_int_iteraciones)
            l_obj_aes.Key = l_obj_derivador.GetBytes(32)
        End Using
        Return l_obj_aes
    End Function

    Private Shared Function f_str_hexadecimal(ByVal p_bytV() As Byte) As String
        Dim l_sb As New StringBuilder(p_bytV.Length * 2)
        For Each l_byt As Byte In p_bytV
            l_sb.Append(l_byt.ToString("X2"))
        Next
        Return l_sb.ToString()
    End Function

    Private Shared Function f_bytV_hexadecimal(ByVal p_str As String) As Byte()
        If p_str.Length Mod 2 <> 0 Then Throw New CryptographicException("Texto cifrado no válido.")
        Dim l_bytV(p_str.Length \ 2 - 1) As Byte
        For l_int_i As Integer = 0 To l_bytV.Length - 1
            If Not Byte.TryParse(p_str.Substring(l_int_i * 2, 2), Globalization.NumberStyles.HexNumber, Globalization.CultureInfo.InvariantCulture, l_bytV(l_int_i)) Then
                Throw New CryptographicException("Texto cifrado no válido.")
            End If
        Next
        Return l_bytV
    End Function

    Public Function f_str_crearHASH(ByVal p_str_texto As String) As String Implements ICriptografia.f_str_crearHASH
        Return Cryptographer.CreateHash("SHA1Managed", If(p_str_texto, ""))
    End Function

    Public Function f_bol_esIgualTextoHASH(ByVal p_str_texto As String, ByVal p_str_hash As String) As Boolean Implements ICriptografia.f_bol_esIgualTextoHASH
        If String.IsNullOrEmpty(p_str_hash) Then Return False
        Return String.Equals(f_str_crearHASH(p_str_texto), p_str_hash.Trim(), StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>Cifra el serial de una licencia con su clave (mismo cifrado que f_str_encriptar).</summary>
    Public Function f_str_encriptarSerial(ByVal p_str_serial As String, ByVal p_str_clave As String) As String Implements ICriptografia.f_str_encriptarSerial
        Return f_str_encriptar(p_str_serial, p_str_clave)
    End Function

    ''' <summary>
    ''' Autenticación para otra aplicación (LoginToken): "usr=&lt;usuario&gt;clv=&lt;clave&gt;" cifrado con la llave,
    ''' seguido de "tkn=&lt;token&gt;".
    ''' </summary>
    Public Function f_str_encriptarAutenticacion(ByVal p_str_usuario As String, ByVal p_str_clave As String, ByVal p_str_token As String, ByVal p_str_llave As String) As String Implements ICriptografia.f_str_encriptarAutenticacion
        Return f_str_encriptar("usr=" & p_str_usuario & "clv=" & p_str_clave, p_str_llave) & "tkn=" & If(p_str_token, "")
    End Function

#Region "Formulario de ingreso cifrado (RSA)"

    Private Shared Function f_str_rutaLlaveLogin() As String
        Dim l_str_raiz As String
        If HttpContext.Current IsNot Nothing Then
            l_str_raiz = HttpRuntime.AppDomainAppPath
        Else
            l_str_raiz = AppDomain.CurrentDomain.BaseDirectory
        End If
        Return Path.Combine(l_str_raiz, "App_Data", c_str_archivoLlaveLogin)
    End Function

    Public Function f_bol_existeArchivoEncripcionLogin() As Boolean Implements ICriptografia.f_bol_existeArchivoEncripcionLogin
        Return File.Exists(f_str_rutaLlaveLogin())
    End Function

    Private Shared Function f_obj_parametrosRSA() As RSAParameters
        Using l_obj_rsa As New RSACryptoServiceProvider
            l_obj_rsa.FromXmlString(File.ReadAllText(f_str_rutaLlaveLogin()))
            Return l_obj_rsa.ExportParameters(True)
        End Using
    End Function

    ''' <summary>Partes de la llave RSA del ingreso en hexadecimal (E, M = módulo, D) para el cifrado en el navegador.</summary>
    Public Function f_str_getRSA(ByVal p_enu_parte As Object) As String Implements ICriptografia.f_str_getRSA
        If Not f_bol_existeArchivoEncripcionLogin() Then Return ""
        Dim l_obj_parametros As RSAParameters = f_obj_parametrosRSA()
        Select Case If(p_enu_parte Is Nothing, "", p_enu_parte.ToString()).ToUpperInvariant()
            Case "E" : Return f_str_hexadecimal(l_obj_parametros.Exponent)
            Case "M" : Return f_str_hexadecimal(l_obj_parametros.Modulus)
            Case "D" : Return f_str_hexadecimal(l_obj_parametros.D)
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>Llena el arreglo con bytes aleatorios y devuelve su texto hexadecimal como reto.</summary>
    Public Sub s_createChallengeString(ByVal p_bytV_reto() As Byte, ByRef p_str_reto As String) Implements ICriptografia.s_createChallengeString
        Using l_obj_aleatorio As RandomNumberGenerator = RandomNumberGenerator.Create()
            l_obj_aleatorio.GetBytes(p_bytV_reto)
        End Using
        p_str_reto = f_str_hexadecimal(p_bytV_reto)
    End Sub

    ''' <summary>
    ''' Descifra el campo posx del formulario de ingreso: bloques RSA en hexadecimal separados por espacio
    ''' (cada bloque, en little-endian, son los caracteres del texto) con el texto "reto\nusuario\nclave".
    ''' El reto debe estar vigente en la caché (se consume). Devuelve "" o el error.
    ''' </summary>
    Public Function f_str_desencriptarLogin(ByRef p_str_usuario As String, ByRef p_str_clave As String, ByVal p_str_formulario As String) As String Implements ICriptografia.f_str_desencriptarLogin
        If String.IsNullOrWhiteSpace(p_str_formulario) Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "usuarioVacio")
        If Not f_bol_existeArchivoEncripcionLogin() Then Return "No existe la llave de ingreso."
        Dim l_obj_parametros As RSAParameters = f_obj_parametrosRSA()
        Dim l_big_modulo As BigInteger = f_big_numero(l_obj_parametros.Modulus)
        Dim l_big_privado As BigInteger = f_big_numero(l_obj_parametros.D)

        Dim l_sb As New StringBuilder
        Try
            For Each l_str_bloque As String In p_str_formulario.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                Dim l_big_bloque As BigInteger = f_big_numero(f_bytV_hexadecimal(If(l_str_bloque.Length Mod 2 = 0, l_str_bloque, "0" & l_str_bloque)))
                Dim l_bytV_texto() As Byte = BigInteger.ModPow(l_big_bloque, l_big_privado, l_big_modulo).ToByteArray()
                For Each l_byt As Byte In l_bytV_texto
                    If l_byt <> 0 Then l_sb.Append(ChrW(l_byt))
                Next
            Next
        Catch ex As CryptographicException
            Return ex.Message
        End Try

        Dim l_strV_partes() As String = l_sb.ToString().Split(New String() {c_str_separadorLogin}, 3, StringSplitOptions.None)
        If l_strV_partes.Length < 3 Then Return "Formulario de ingreso no válido."
        ' El reto lo guarda la página de ingreso en la caché de la aplicación web.
        If HttpContext.Current Is Nothing Then Return "El formulario de ingreso cifrado requiere una petición web."
        If HttpContext.Current.Cache(l_strV_partes(0)) Is Nothing Then Return "El reto del formulario de ingreso venció."
        HttpContext.Current.Cache.Remove(l_strV_partes(0))
        p_str_usuario = l_strV_partes(1)
        p_str_clave = l_strV_partes(2)
        Return ""
    End Function

    ' Número sin signo a partir de bytes big-endian.
    Private Shared Function f_big_numero(ByVal p_bytV_bigEndian() As Byte) As BigInteger
        Dim l_bytV(p_bytV_bigEndian.Length) As Byte
        For l_int_i As Integer = 0 To p_bytV_bigEndian.Length - 1
            l_bytV(l_int_i) = p_bytV_bigEndian(p_bytV_bigEndian.Length - 1 - l_int_i)
        Next
        Return New BigInteger(l_bytV)
    End Function

#End Region

End Class
