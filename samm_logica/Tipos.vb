    Public Class Tipos
        ''' <summary>Usos de las secciones de atributos (id de cat_usoSeccionAtributo).</summary>
        Public Enum e_categoria
            modelos = 1
        End Enum
    End Class
