' Sustituto (stand-in) de la parte de criptografía de Microsoft Enterprise Library: no es la biblioteca original.
' Hash sin sal y determinista, porque el login compara el resultado con seg_usuario.clave.
Imports System.Security.Cryptography
Imports System.Text

Namespace Global.Microsoft.Practices.EnterpriseLibrary.Security.Cryptography

    Public NotInheritable Class Cryptographer
        Private Sub New()
        End Sub

        ''' <summary>Hash del texto (bytes Unicode) en hexadecimal en mayúsculas: SHA-256 si el nombre del proveedor
        ''' tiene "256", SHA-1 si es un SHA1 ("SHA1Managed").</summary>
        Public Shared Function CreateHash(ByVal p_str_proveedor As String, ByVal p_str_texto As String) As String
            Dim l_str_proveedor As String = If(p_str_proveedor, "").ToUpperInvariant()
            Dim l_obj_algoritmo As HashAlgorithm
            If l_str_proveedor.Contains("256") Then
                l_obj_algoritmo = New SHA256Managed()
            ElseIf l_str_proveedor.Contains("SHA1") Then
                l_obj_algoritmo = New SHA1Managed()
            Else
                Throw New ArgumentException("Proveedor de hash desconocido: " & p_str_proveedor, "p_str_proveedor")
            End If
            Using l_obj_algoritmo
                Dim l_byt_hash As Byte() = l_obj_algoritmo.ComputeHash(Encoding.Unicode.GetBytes(If(p_str_texto, "")))
                Dim l_sb As New StringBuilder(l_byt_hash.Length * 2)
                For Each l_byt As Byte In l_byt_hash
                    l_sb.Append(l_byt.ToString("X2"))
                Next
                Return l_sb.ToString()
            End Using
        End Function
    End Class

End Namespace
