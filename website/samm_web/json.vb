' Turns objects into JSON text through Newtonsoft.Json, with custom output for DataTable and
' DataRow values. Serializar.Serialize sets up one serializer. When the value is exactly a
' DataTable, it registers DataTableConverter, which writes the table name as the single property
' of an object holding an array of rows. Each row goes through DataRowConverter.WriteJson, which
' writes one property per column.
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Serialization
Imports System.IO

Namespace samm_web
Public Class DataRowConverter
    Inherits JsonConverter

    Public Overrides Function CanConvert(objectType As Type) As Boolean
        Return GetType(DataRow).IsAssignableFrom(objectType)
    End Function

    Public Overrides Function ReadJson(reader As JsonReader, objectType As Type, existingValue As Object, serializer As JsonSerializer) As Object
        Return Nothing
    End Function

    Public Overrides Sub WriteJson(writer As JsonWriter, value As Object, serializer As JsonSerializer)
        ' Routes to the two-argument overload, so the serializer passed in is not used for this
        ' row, and neither are its settings or converters.
        WriteJson(writer, value)
    End Sub

    Public Overloads Sub WriteJson(writer As JsonWriter, dataRow As Object)
        Dim value As DataRow = dataRow

        ' Column values are written by a fresh serializer with default settings, so the null and
        ' date options chosen in Serializar do not apply to cells.
        Dim oSerializador As New JsonSerializer
        Dim oCol As DataColumn

        writer.WriteStartObject()
        ' Columns come from the row's table, so every row writes the same property names in column
        ' order.
        For Each oCol In value.Table.Columns
            writer.WritePropertyName(oCol.ColumnName)

            oSerializador.Serialize(writer, value(oCol))
        Next
        writer.WriteEndObject()
    End Sub
End Class


Public Class DataTableConverter
    Inherits JsonConverter

    Public Overrides Function CanConvert(objectType As Type) As Boolean
        Return GetType(DataTable).IsAssignableFrom(objectType)
    End Function

    Public Overrides Function ReadJson(reader As JsonReader, objectType As Type, existingValue As Object, serializer As JsonSerializer) As Object
        Return Nothing
    End Function

    Public Overrides Sub WriteJson(writer As JsonWriter, value As Object, serializer As JsonSerializer)

        WriteJson(writer, value)
    End Sub

    Public Overloads Sub WriteJson(writer As JsonWriter, dataTable As Object)
        Dim value As DataTable = dataTable
        Dim converter As New DataRowConverter
        Dim oRow As DataRow
        writer.WriteStartObject()
        ' A table named "t" with column "id" and rows 1 and 2 gives {"t":[{"id":1},{"id":2}]}, and
        ' an empty table gives {"t":[]}.
        writer.WritePropertyName(value.TableName)
        writer.WriteStartArray()
        For Each oRow In value.Rows
            converter.WriteJson(writer, oRow)
        Next
        writer.WriteEndArray()
        writer.WriteEndObject()
    End Sub
End Class
Public Class Serializar
    Public Function Serialize(ByVal value As Object) As String
        Dim sSerializado As String
        Dim oclase As Type = value.GetType
        Dim jSerializador As New JsonSerializer
        jSerializador.NullValueHandling = NullValueHandling.Ignore
        jSerializador.ObjectCreationHandling = ObjectCreationHandling.Replace
        jSerializador.MissingMemberHandling = MissingMemberHandling.Ignore
        jSerializador.ReferenceLoopHandling = ReferenceLoopHandling.Ignore


        ' The check is on the exact runtime type, so a class derived from DataTable does not get
        ' this converter. Once the converter is added, it also handles DataTables nested inside
        ' the value.
        If oclase Is GetType(DataTable) Then jSerializador.Converters.Add(New DataTableConverter())

        Dim oSw = New StringWriter
        Dim oJwriter As New JsonTextWriter(oSw)
        ' DateTime values are converted to local time before they are written.
        oJwriter.DateTimeZoneHandling = DateTimeZoneHandling.Local
        oJwriter.QuoteChar = Chr(34)

        jSerializador.Serialize(oJwriter, value)
        sSerializado = oSw.ToString
        oJwriter.Close()
        oSw.Close()

        Return sSerializado
    End Function
End Class
End Namespace
