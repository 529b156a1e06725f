Namespace ItemDocumentoModels

    ''' <summary>Genealogía de un ítem de documento: los ítems relacionados por id_itemDocumento_superior, por nivel.</summary>
    Public Class GenealogiaItemDocumento
        ''' <summary>Ítem desde el que se calcula la genealogía.</summary>
        Public Property id_itemDocumento As Integer
        ''' <summary>Ítems relacionados (el primero es el más cercano).</summary>
        Public Property genealogia As New List(Of DataItemsDocumento)
    End Class

    ''' <summary>Un ítem de la genealogía con su documento, el código del estado del documento y su nivel.</summary>
    Public Class DataItemsDocumento
        Public Property id_itemDocumento As Integer
        Public Property id_documento As Integer
        ''' <summary>Código del estado del documento del ítem (NUE, CER...).</summary>
        Public Property id_estadoDocumento As String
        ''' <summary>Nivel jerárquico: 1 el ítem de partida, 2 sus hijos (o su padre, hacia arriba), etc.</summary>
        Public Property id_nivelJerarquico As Integer
        ''' <summary>Datos para mostrar: documento_withLink, itemDocumento, cantidades, estado (las columnas id_ no se muestran).</summary>
        Public Property datosAdicionales As DataRow
    End Class

End Namespace
