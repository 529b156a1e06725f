    ''' <summary>Estados de un detalle de alquiler (equ_detalleAlquiler.estadoalquiler).</summary>
    Public Class estadoDetalleAlquiler
        Public Const Activo As Integer = enu_estadosAlquiler.Activo
        Public Const FueraServicio As Integer = 14
    End Class
