' Tests the samcore cryptography object. It covers round trips keyed by a licence string, the
' login authentication string, password hash comparison, and the RSA-encrypted login form. That
' form depends on a key file under App_Data. The last test writes the file and encrypts a form
' through f_str_cifrarComoNavegador. It deletes the file in Finally so other tests start without
' it.
Imports System.IO
Imports System.Numerics
Imports System.Security.Cryptography
Imports System.Text
Imports Xunit
Imports samcore

Namespace samcore_pruebas

    ''' <summary>Cifrado con la licencia como llave, hash de claves y formulario de ingreso cifrado.</summary>
    Public Class PruebasCriptografia

        <Fact>
        Public Sub Cifrado_IdaYVueltaConLaMismaLlave()
            Dim l_obj As ICriptografia = FabricaCriptografia.f_obj_obtenerCriptografia()
            Dim l_str_cifrado As String = l_obj.f_str_encriptar("admin|||clave ñ", "ABCD-1234")

            Assert.NotEqual("admin|||clave ñ", l_str_cifrado)
            Assert.Equal("admin|||clave ñ", l_obj.f_str_decriptar(l_str_cifrado, "ABCD-1234"))
            ' ThrowsAny accepts CryptographicException or any subclass of it, so decrypting with a
            ' different key must throw.
            Assert.ThrowsAny(Of CryptographicException)(Function() l_obj.f_str_decriptar(l_str_cifrado, "otra-llave"))
        End Sub

        <Fact>
        Public Sub Autenticacion_TieneElFormatoQueLeeLoginToken()
            Dim l_obj As ICriptografia = FabricaCriptografia.f_obj_obtenerCriptografia()
            Dim l_str_aut As String = l_obj.f_str_encriptarAutenticacion("admin", "s3cr3t", "TOK", "LIC")

            ' The result is the encrypted credentials, then tkn= and the token. Turning the marker
            ' into # and splitting puts the ciphertext in part 0 and the token in part 1.
            Dim l_strV() As String = l_str_aut.Replace("tkn=", "#").Split("#"c)
            Assert.Equal("TOK", l_strV(1))
            ' The plain text puts usr= and clv= with their values back to back, with no separator.
            Assert.Equal("usr=adminclv=s3cr3t", l_obj.f_str_decriptar(l_strV(0), "LIC"))
        End Sub

        <Fact>
        Public Sub Hash_ComparaLaClaveConLaGuardada()
            Dim l_obj As ICriptografia = FabricaCriptografia.f_obj_obtenerCriptografia()
            Dim l_str_guardada As String = CStr(f_obj_escalar("select clave from seg_usuario where id = 1"))

            Assert.True(l_obj.f_bol_esIgualTextoHASH("admin", l_str_guardada))
            ' The stored hash of user 1 matches only the exact-case text; changing the case of one
            ' letter fails.
            Assert.False(l_obj.f_bol_esIgualTextoHASH("Admin", l_str_guardada))
        End Sub

        <Fact>
        Public Sub FormularioCifrado_SoloConArchivoDeLlaveYDentroDeUnaPeticionWeb()
            Dim l_obj As ICriptografia = FabricaCriptografia.f_obj_obtenerCriptografia()
            Dim l_str_carpeta As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App_Data")
            Dim l_str_archivo As String = Path.Combine(l_str_carpeta, "encripcionLogin.xml")
            ' Until the key file exists, the feature reports off and the modulus is empty. The
            ' test therefore needs App_Data without that file when it starts.
            Assert.False(l_obj.f_bol_existeArchivoEncripcionLogin())
            Assert.Equal("", l_obj.f_str_getRSA("M"))

            Directory.CreateDirectory(l_str_carpeta)
            Using l_obj_rsa As New RSACryptoServiceProvider(1024)
                File.WriteAllText(l_str_archivo, l_obj_rsa.ToXmlString(True))
            End Using
            Try
                Assert.True(l_obj.f_bol_existeArchivoEncripcionLogin())
                Assert.Equal("010001", l_obj.f_str_getRSA("E"))
                Dim l_bytV(63) As Byte
                Dim l_str_reto As String = ""
                l_obj.s_createChallengeString(l_bytV, l_str_reto)
                ' The 64-byte buffer is expected to give a 128-character challenge, two characters
                ' per byte.
                Assert.Equal(128, l_str_reto.Length)

                ' Fuera de una petición web no hay reto guardado: el formulario no se acepta.
                Dim l_str_formulario As String = f_str_cifrarComoNavegador(l_str_reto & vbLf & "admin" & vbLf & "admin",
                                                                           l_obj.f_str_getRSA("E"), l_obj.f_str_getRSA("M"))
                Dim l_str_usuario As String = "", l_str_clave As String = ""
                ' A non-empty error and an unchanged user name show that the form is refused when
                ' no web request holds the challenge.
                Assert.NotEqual("", l_obj.f_str_desencriptarLogin(l_str_usuario, l_str_clave, l_str_formulario))
                Assert.Equal("", l_str_usuario)
            Finally
                File.Delete(l_str_archivo)
            End Try
        End Sub

        ' Cifra como el script del navegador: bloques de caracteres en little-endian, m^e mod n, hexadecimal separado por espacios.
        Private Shared Function f_str_cifrarComoNavegador(ByVal p_str_texto As String, ByVal p_str_e As String, ByVal p_str_m As String) As String
            ' The leading 0 stops the hex parse from reading a high first digit as a negative
            ' sign.
            Dim l_big_e As BigInteger = BigInteger.Parse("0" & p_str_e, Globalization.NumberStyles.HexNumber)
            Dim l_big_m As BigInteger = BigInteger.Parse("0" & p_str_m, Globalization.NumberStyles.HexNumber)
            ' Two hex digits make one byte, and two bytes are held back so each block stays below
            ' the modulus. A 256-digit modulus gives 126-byte blocks.
            Dim l_int_bloque As Integer = (p_str_m.Length \ 2) - 2
            Dim l_lst As New List(Of String)
            Dim l_bytV_texto() As Byte = Encoding.ASCII.GetBytes(p_str_texto)
            For l_int_i As Integer = 0 To l_bytV_texto.Length - 1 Step l_int_bloque
                Dim l_int_largo As Integer = Math.Min(l_int_bloque, l_bytV_texto.Length - l_int_i)
                ' A VB array is sized by its upper bound, so it has one byte more than is copied.
                ' That trailing zero is the most significant byte in little-endian order, which
                ' keeps the number positive.
                Dim l_bytV(l_int_largo) As Byte
                Array.Copy(l_bytV_texto, l_int_i, l_bytV, 0, l_int_largo)
                l_lst.Add(BigInteger.ModPow(New BigInteger(l_bytV), l_big_e, l_big_m).ToString("x"))
            Next
            Return String.Join(" ", l_lst)
        End Function

    End Class

End Namespace
