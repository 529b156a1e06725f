    Public Class CatalogoModels
        ''' <summary>Subtipos de catálogo con uso fijo (id de cat_subtipoCatalogo).</summary>
        Public Enum enu_cat_catalogoSubtipo
            serviciosProyecto = 20
        End Enum
    End Class
