    ''' <summary>Tipo de documento cuyo consecutivo se usa al entregar requisiciones.</summary>
    Public Class peeEnumContador
        Public Const requisiciones As Integer = enu_tipoDocumento.requisicion
    End Class
