''' <summary>
''' <para>Botón de imagen de las barras de herramientas (Nuevo, Duplicar, Buscar, Eliminar, Imprimir, Columnas,
''' Compartir, Exportar, Girar, Ayuda...).</para>
''' <para>Es un ImageButton: su imagen la pone el tema del sitio según el SkinID del botón, o el código con ImageUrl.</para>
''' </summary>
Public Class BotonImagen
    Inherits ImageButton
End Class
