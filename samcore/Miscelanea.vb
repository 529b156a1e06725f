Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Collections.Specialized

Namespace Miscelanea

    ''' <summary>Funciones auxiliares de texto, números, listas y XML.</summary>
    Public Module ModuloMiscelanea

        ''' <summary>El valor es un número (acepta punto o coma decimal).</summary>
        Public Function f_bol_esnumero(ByVal p_obj_valor As Object) As Boolean
            If p_obj_valor Is Nothing OrElse IsDBNull(p_obj_valor) Then Return False
            Dim l_str As String = CStr(p_obj_valor).Trim()
            If l_str = "" Then Return False
            Dim l_dbl As Double
            Return Double.TryParse(l_str, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, l_dbl) OrElse
                   Double.TryParse(l_str, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, l_dbl)
        End Function

        ''' <summary>Todos los valores de la colección (p. ej. QueryString) son números.</summary>
        Public Function EsNumero(ByVal p_obj_valores As Object) As Boolean
            If p_obj_valores Is Nothing Then Return False
            If TypeOf p_obj_valores Is NameValueCollection Then
                Dim l_col As NameValueCollection = CType(p_obj_valores, NameValueCollection)
                If l_col.Count = 0 Then Return False
                For Each l_str_llave As String In l_col.AllKeys
                    If Not f_bol_esnumero(l_col(l_str_llave)) Then Return False
                Next
                Return True
            End If
            Return f_bol_esnumero(p_obj_valores)
        End Function

        ''' <summary>Valores de la columna separados por comas ("" si no hay filas).</summary>
        Public Function f_str_campoToComas(ByVal p_dtt As DataTable, ByVal p_str_campo As String) As String
            If p_dtt Is Nothing Then Return ""
            Dim l_lst As New List(Of String)
            For Each l_drw As DataRow In p_dtt.Rows
                l_lst.Add(f_str_valor(l_drw(p_str_campo)))
            Next
            Return String.Join(",", l_lst)
        End Function

        ''' <summary>Número a partir de texto con punto o coma decimal; 0 si no es número.</summary>
        Public Function f_dbl_stringADouble(ByVal p_str_valor As String) As Double
            If String.IsNullOrWhiteSpace(p_str_valor) Then Return 0
            Dim l_str As String = p_str_valor.Trim()
            Dim l_int_punto As Integer = l_str.LastIndexOf("."c)
            Dim l_int_coma As Integer = l_str.LastIndexOf(","c)
            ' El separador que aparece de último es el decimal; el otro es de miles.
            If l_int_coma > l_int_punto Then
                l_str = l_str.Replace(".", "").Replace(",", ".")
            Else
                l_str = l_str.Replace(",", "")
            End If
            Dim l_dbl As Double
            If Double.TryParse(l_str, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, l_dbl) Then Return l_dbl
            Return 0
        End Function

        ''' <summary>DataSet leído de un texto XML (con o sin esquema).</summary>
        Public Function ConvertXMLToDataSet(ByVal p_str_xml As String) As DataSet
            Dim l_dts As New DataSet
            Using l_obj_lector As New StringReader(If(p_str_xml, ""))
                l_dts.ReadXml(l_obj_lector)
            End Using
            Return l_dts
        End Function

        ''' <summary>Plural en español del nombre: vocal + s; z -> ces; consonante + es.</summary>
        Public Function f_str_plural(ByVal p_str_nombre As String) As String
            If String.IsNullOrEmpty(p_str_nombre) Then Return ""
            Dim l_chr As Char = Char.ToLowerInvariant(p_str_nombre(p_str_nombre.Length - 1))
            If "aeiouáéíóú".IndexOf(l_chr) >= 0 Then Return p_str_nombre & "s"
            If l_chr = "z"c Then Return p_str_nombre.Substring(0, p_str_nombre.Length - 1) & "ces"
            Return p_str_nombre & "es"
        End Function

        ''' <summary>Campo principal de una tabla sin prefijo de módulo (p. ej. "tercero" -> "tercero_codigo").</summary>
        Public Function fp_nomCampoPrincipal(ByVal p_str_tabla As Object) As String
            Return CStr(p_str_tabla) & "_codigo"
        End Function

        ''' <summary>Arreglo de enteros de una lista separada por comas (omite lo que no es número).</summary>
        Public Function f_intV_crearLista(ByVal p_str_lista As Object) As Integer()
            Dim l_lst As New List(Of Integer)
            For Each l_str As String In f_strV_crearLista(p_str_lista)
                Dim l_int As Integer
                If Integer.TryParse(l_str, l_int) Then l_lst.Add(l_int)
            Next
            Return l_lst.ToArray()
        End Function

        ''' <summary>Arreglo de textos de una lista separada por comas (sin vacíos, sin espacios a los lados).</summary>
        Public Function f_strV_crearLista(ByVal p_str_lista As Object) As String()
            If p_str_lista Is Nothing OrElse IsDBNull(p_str_lista) Then Return New String() {}
            Dim l_lst As New List(Of String)
            For Each l_str As String In CStr(p_str_lista).Split(","c)
                If l_str.Trim() <> "" Then l_lst.Add(l_str.Trim())
            Next
            Return l_lst.ToArray()
        End Function

    End Module

End Namespace
