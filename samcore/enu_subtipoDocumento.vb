Namespace enu_subtipoDocumento

    ''' <summary>Subtipos de documento por defecto (ids de doc_subtipoDocumento) que usan los servicios web.</summary>
    Public Module ModuloSubtipoDocumento
        Public Const Cotizacion As String = "4"
        Public Const alquilerEquipo As Integer = 14
        Public Const contrato As Integer = 13
        Public Const requisicion As Integer = 4
    End Module

End Namespace
