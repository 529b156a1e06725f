    ''' <summary>Tipo de documento de las programaciones (órdenes de trabajo).</summary>
    Public Class pre_tipodocumento
        Public Const PROGRAMACION As Integer = enu_tipoDocumento.ot
    End Class
