    Public Class Serializador
        ''' <summary>Lee el objeto guardado con f_str_serializar; Nothing si el archivo no existe.</summary>
        Public Function f_bol_desSerializar(ByVal p_str_archivo As String) As Object
            If Not IO.File.Exists(p_str_archivo) Then Return Nothing
            Using l_obj_lector As New IO.StreamReader(p_str_archivo, Text.Encoding.UTF8)
                Dim l_typ As Type = Type.GetType(l_obj_lector.ReadLine(), True)
                Return New Xml.Serialization.XmlSerializer(l_typ).Deserialize(l_obj_lector)
            End Using
        End Function
        ''' <summary>
        ''' Guarda el objeto (un registro sin guardar) en carpeta\nombre.dat: la primera línea es el tipo y el resto su XML.
        ''' Devuelve "" o el error.
        ''' </summary>
        Public Function f_str_serializar(ByVal p_str_carpeta As String, ByVal p_str_nombre As String, ByVal p_obj_objeto As Object) As String
            Try
                If Not IO.Directory.Exists(p_str_carpeta) Then IO.Directory.CreateDirectory(p_str_carpeta)
                Dim l_typ As Type = p_obj_objeto.GetType()
                Using l_obj_escritor As New IO.StreamWriter(IO.Path.Combine(p_str_carpeta, p_str_nombre & ".dat"), False, Text.Encoding.UTF8)
                    l_obj_escritor.WriteLine(l_typ.AssemblyQualifiedName)
                    Dim l_obj_serializador As New Xml.Serialization.XmlSerializer(l_typ)
                    l_obj_serializador.Serialize(l_obj_escritor, p_obj_objeto)
                End Using
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
    End Class
