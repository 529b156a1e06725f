''' <summary>
''' <para>Botón de imagen de las barras de herramientas (Nuevo, Duplicar, Buscar, Eliminar, Imprimir, Columnas,
''' Compartir, Exportar, Girar, Ayuda...).</para>
''' <para>Es un ImageButton: su imagen la pone el tema del sitio según el SkinID del botón, o el código con ImageUrl.</para>
''' <para>El clic solo valida en el cliente y el envío lo hace el botón mismo, una vez (el ImageButton de Mono también
''' envía desde el script del clic, y el formulario llegaba dos veces).</para>
''' </summary>
Public Class BotonImagen
    Inherits ImageButton

    Protected Overrides Function GetPostBackOptions() As System.Web.UI.PostBackOptions
        Dim l_obj_opciones As System.Web.UI.PostBackOptions = MyBase.GetPostBackOptions()
        l_obj_opciones.ClientSubmit = False
        Return l_obj_opciones
    End Function
End Class
