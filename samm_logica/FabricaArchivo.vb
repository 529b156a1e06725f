    Public Class FabricaArchivo
        ''' <summary>Manejo de los archivos adjuntos de los registros (gen_archivo).</summary>
        Public Shared Function f_obj_obtenerArchivo() As Object
            Return New ArchivoAdjunto()
        End Function
    End Class
    ''' <summary>Archivos adjuntos de los registros (gen_archivo).</summary>
    Public Class ArchivoAdjunto
        ''' <summary>Número de archivos adjuntos activos del registro de la tabla (con "_" o "." en el nombre de la tabla).</summary>
        Public Function f_str_contarArchivos(ByVal p_obj_idObjeto As Object, ByVal p_str_tabla As String) As String
            Dim l_str_tabla As String = If(p_str_tabla, "")
            Return f_int_valor(f_obj_escalar("select count(*) from gen_archivo where active = 1 and idObjeto = @id and (tabla = @t or tabla = @t2)",
                                             "@id", f_int_valor(p_obj_idObjeto), "@t", l_str_tabla, "@t2", l_str_tabla.Replace("_", "."))).ToString()
        End Function
    End Class
