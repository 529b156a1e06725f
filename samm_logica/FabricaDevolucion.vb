    ''' <summary>Fábrica de la devolución de elementos alquilados (samcore).</summary>
    Public Class FabricaDevolucion
        Public Shared Function f_obj_obtenerDevolucion() As samcore.IDevolucion
            Return New samcore.Devolucion()
        End Function
    End Class
