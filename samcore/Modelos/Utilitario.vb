Namespace Modelos.Utilitario

    ''' <summary>Conteos de una migración de recursos.</summary>
    Public Class ResultadoMigracionRecursos
        Public Property m_int_cantidadValoresNuevos As Integer
        Public Property m_int_cantidadValoresActualizados As Integer
        Public Property m_int_cantidadValoresIguales As Integer
        Public Property m_int_cantidadValoresOmitidos As Integer
        Public Property m_int_cantidadImagenesAgregadas As Integer
        Public Property m_int_cantidadPlantillasAgregadas As Integer
    End Class

    ''' <summary>Un texto de un archivo de recursos.</summary>
    Public Class RecursoArchivo
        Public Property m_str_archivo As String
        Public Property m_str_key As String
        Public Property m_str_valor As String
    End Class

    ''' <summary>Textos leídos de los archivos de recursos y archivos que no se pudieron leer.</summary>
    Public Class ResultadoRecursosArchivo
        Public Property m_lst_recursos As New List(Of RecursoArchivo)
        Public Property m_lst_archivosIgnorados As New List(Of String)
        Public Property m_int_cantidadArchivos As Integer
    End Class

End Namespace
