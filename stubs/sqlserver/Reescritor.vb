' Sustituto (stand-in) de SQL Server: reescribe el T-SQL que envía el código al dialecto de MariaDB (sql_mode MSSQL).
' No es un analizador completo de T-SQL: divide el texto en piezas, las agrupa por paréntesis y por case..end, y
' reescribe solo las formas que el código envía: top N, exec, isnull, convert/cast, getdate/sysdatetime,
' dateadd/datediff/datepart, len/charindex/datalength, concatenación con +, dbo., 'true'/'false' frente a bits, números
' frente a fechas (_ff, _fh).
' Los [corchetes] quedan como están (MariaDB los acepta en sql_mode MSSQL).
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

Public Module Reescritor

    Friend Enum enu_tipoNodo
        Espacio
        Comentario
        Cadena
        Identificador
        Palabra
        Numero
        Simbolo
        Grupo
        Caso
        Crudo
    End Enum

    ''' <summary>Una pieza del texto, o un grupo entre paréntesis (hijos sin los paréntesis), o un case..end.</summary>
    Friend Class Nodo
        Public a_int_tipo As enu_tipoNodo
        Public a_str_texto As String = ""
        Public a_lst_hijos As List(Of Nodo)
        Public a_bol_texto As Boolean   ' Crudo cuyo resultado es texto
        Public a_bol_abierto As Boolean  ' Grupo sin su paréntesis de cierre (fragmento)

        Public Sub New(ByVal p_int_tipo As enu_tipoNodo, ByVal p_str_texto As String)
            a_int_tipo = p_int_tipo
            a_str_texto = p_str_texto
        End Sub

        Public ReadOnly Property a_str_minuscula As String
            Get
                Return a_str_texto.ToLowerInvariant()
            End Get
        End Property

        Public Function f_bol_es(ByVal p_int_tipo As enu_tipoNodo, ByVal ParamArray p_str_textos As String()) As Boolean
            If a_int_tipo <> p_int_tipo Then Return False
            If p_str_textos.Length = 0 Then Return True
            Return Array.IndexOf(p_str_textos, a_str_minuscula) >= 0
        End Function
    End Class

    ' Palabras que separan expresiones: nunca son operandos de una concatenación.
    Private ReadOnly m_hsh_claves As New HashSet(Of String)(New String() {
        "select", "from", "where", "and", "or", "not", "as", "on", "when", "then", "else", "end", "like", "in", "is",
        "between", "by", "order", "group", "having", "union", "except", "intersect", "all", "distinct", "top", "set",
        "values", "into", "join", "inner", "outer", "cross", "left", "right", "full", "asc", "desc", "exists", "insert",
        "update", "delete", "with", "limit", "offset", "fetch", "rows", "only", "next", "over", "partition", "escape",
        "collate", "exec", "execute", "call", "declare", "begin", "if", "return", "percent", "ties", "any", "some"},
        StringComparer.OrdinalIgnoreCase)

    ' Funciones cuyo resultado es texto.
    Private ReadOnly m_hsh_funcionesTexto As New HashSet(Of String)(New String() {
        "concat", "concat_ws", "ltrim", "rtrim", "trim", "upper", "lower", "substring", "left", "right", "replace",
        "space", "char", "nchar", "reverse", "date_format", "lpad", "rpad"},
        StringComparer.OrdinalIgnoreCase)

    Private ReadOnly m_cul As CultureInfo = CultureInfo.InvariantCulture

    ' Dice si un nombre de columna es de texto en la base (para a + b sin literales); Nothing si no se sabe.
    <ThreadStatic> Private m_fnc_columnaTexto As Func(Of String, Boolean)

    ''' <summary>El T-SQL reescrito para MariaDB. p_fnc_columnaTexto (opcional) dice si una columna es de texto, para
    ''' convertir en concat() un + entre columnas de texto sin literales.</summary>
    Public Function f_str_reescribir(ByVal p_str_sql As String, Optional ByVal p_fnc_columnaTexto As Func(Of String, Boolean) = Nothing) As String
        If String.IsNullOrEmpty(p_str_sql) Then Return ""
        m_fnc_columnaTexto = p_fnc_columnaTexto
        Try
            Dim l_lst_tokens As List(Of Nodo) = f_lst_nombresLargos(f_lst_quitarDbo(f_lst_tokens(p_str_sql)))
            Dim l_int_pos As Integer = 0
            Dim l_lst As List(Of Nodo) = f_lst_secuencia(l_lst_tokens, l_int_pos, "")
            s_reescribir(l_lst, False)
            s_exec(l_lst)
            Return f_str_texto(l_lst)
        Finally
            m_fnc_columnaTexto = Nothing
        End Try
    End Function

    ''' <summary>Nombre de procedimiento para CommandType.StoredProcedure: sin corchetes ni dbo.</summary>
    Public Function f_str_nombreProcedimiento(ByVal p_str_nombre As String) As String
        Dim l_str As String = If(p_str_nombre, "").Trim().Replace("[", "").Replace("]", "")
        If l_str.StartsWith("dbo.", StringComparison.OrdinalIgnoreCase) Then l_str = l_str.Substring(4)
        Return l_str
    End Function

#Region "piezas y árbol"

    Friend Function f_lst_tokens(ByVal p_str As String) As List(Of Nodo)
        Dim l_lst As New List(Of Nodo)
        Dim i As Integer = 0
        Dim n As Integer = p_str.Length
        While i < n
            Dim c As Char = p_str(i)
            Dim l_int_ini As Integer = i
            If Char.IsWhiteSpace(c) Then
                While i < n AndAlso Char.IsWhiteSpace(p_str(i))
                    i += 1
                End While
                l_lst.Add(New Nodo(enu_tipoNodo.Espacio, p_str.Substring(l_int_ini, i - l_int_ini)))
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso p_str(i + 1) = "-"c Then
                While i < n AndAlso p_str(i) <> vbLf(0) AndAlso p_str(i) <> vbCr(0)
                    i += 1
                End While
                l_lst.Add(New Nodo(enu_tipoNodo.Comentario, p_str.Substring(l_int_ini, i - l_int_ini)))
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso p_str(i + 1) = "*"c Then
                Dim l_int_fin As Integer = p_str.IndexOf("*/", i + 2, StringComparison.Ordinal)
                i = If(l_int_fin < 0, n, l_int_fin + 2)
                l_lst.Add(New Nodo(enu_tipoNodo.Comentario, p_str.Substring(l_int_ini, i - l_int_ini)))
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso p_str(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1
                i = f_int_finCita(p_str, i, "'"c)
                ' En T-SQL la barra invertida no escapa nada; en MariaDB sí: se duplica.
                l_lst.Add(New Nodo(enu_tipoNodo.Cadena, p_str.Substring(l_int_ini, i - l_int_ini).Replace("\", "\\")))
            ElseIf c = "["c Then
                i = f_int_finCita(p_str, i, "]"c)
                l_lst.Add(New Nodo(enu_tipoNodo.Identificador, p_str.Substring(l_int_ini, i - l_int_ini)))
            ElseIf c = """"c OrElse c = "`"c Then
                i = f_int_finCita(p_str, i, c)
                l_lst.Add(New Nodo(enu_tipoNodo.Identificador, p_str.Substring(l_int_ini, i - l_int_ini)))
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(p_str(i + 1))) Then
                If c = "0"c AndAlso i + 1 < n AndAlso (p_str(i + 1) = "x"c OrElse p_str(i + 1) = "X"c) Then
                    i += 2
                    While i < n AndAlso Uri.IsHexDigit(p_str(i))
                        i += 1
                    End While
                Else
                    While i < n AndAlso (Char.IsDigit(p_str(i)) OrElse p_str(i) = "."c)
                        i += 1
                    End While
                    If i + 1 < n AndAlso (p_str(i) = "e"c OrElse p_str(i) = "E"c) AndAlso
                            (Char.IsDigit(p_str(i + 1)) OrElse (i + 2 < n AndAlso "+-".IndexOf(p_str(i + 1)) >= 0 AndAlso Char.IsDigit(p_str(i + 2)))) Then
                        i += 2
                        While i < n AndAlso Char.IsDigit(p_str(i))
                            i += 1
                        End While
                    End If
                End If
                l_lst.Add(New Nodo(enu_tipoNodo.Numero, p_str.Substring(l_int_ini, i - l_int_ini)))
                ' T-SQL lee "eid=01and x" como 01 and x; MariaDB leería 01and como un nombre.
                If i < n AndAlso (Char.IsLetter(p_str(i)) OrElse p_str(i) = "_"c) Then l_lst.Add(New Nodo(enu_tipoNodo.Espacio, " "))
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c OrElse c = "$"c Then
                While i < n AndAlso (Char.IsLetterOrDigit(p_str(i)) OrElse "_@#$".IndexOf(p_str(i)) >= 0)
                    i += 1
                End While
                l_lst.Add(New Nodo(enu_tipoNodo.Palabra, p_str.Substring(l_int_ini, i - l_int_ini)))
            Else
                Dim l_str_dos As String = If(i + 1 < n, p_str.Substring(i, 2), "")
                If Array.IndexOf(New String() {"<>", "!=", "<=", ">=", "!<", "!>", "||", "::"}, l_str_dos) >= 0 Then
                    i += 2
                Else
                    i += 1
                End If
                l_lst.Add(New Nodo(enu_tipoNodo.Simbolo, p_str.Substring(l_int_ini, i - l_int_ini)))
            End If
        End While
        Return l_lst
    End Function

    ' Posición tras la comilla que cierra (la doble comilla es una comilla escapada).
    Private Function f_int_finCita(ByVal p_str As String, ByVal p_int_ini As Integer, ByVal p_chr_cierre As Char) As Integer
        Dim i As Integer = p_int_ini + 1
        While i < p_str.Length
            If p_str(i) = p_chr_cierre Then
                If i + 1 < p_str.Length AndAlso p_str(i + 1) = p_chr_cierre Then
                    i += 2
                Else
                    Return i + 1
                End If
            Else
                i += 1
            End If
        End While
        Return p_str.Length
    End Function

    ' dbo.x -> x, base.dbo.x -> base.x
    Private Function f_lst_quitarDbo(ByVal p_lst As List(Of Nodo)) As List(Of Nodo)
        Dim l_lst As New List(Of Nodo)
        Dim i As Integer = 0
        While i < p_lst.Count
            Dim t As Nodo = p_lst(i)
            If i + 1 < p_lst.Count AndAlso (t.f_bol_es(enu_tipoNodo.Palabra, "dbo") OrElse t.f_bol_es(enu_tipoNodo.Identificador, "[dbo]")) AndAlso
                    p_lst(i + 1).f_bol_es(enu_tipoNodo.Simbolo, ".") Then
                i += 2
            Else
                l_lst.Add(t)
                i += 1
            End If
        End While
        Return l_lst
    End Function

    ''' <summary>Nombre de columna de vista de más de 64 caracteres como lo guarda MariaDB (que no admite más): sus primeros
    ''' 55 caracteres, "_" y 8 hex del md5 del nombre en minúsculas. El generador de las vistas (20_views.sql) usa la misma regla.</summary>
    Friend Function f_str_nombreCorto(ByVal p_str_nombre As String) As String
        If p_str_nombre.Length <= 64 Then Return p_str_nombre
        Using l_obj_md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            Dim l_byt() As Byte = l_obj_md5.ComputeHash(Encoding.UTF8.GetBytes(p_str_nombre.ToLowerInvariant()))
            Return p_str_nombre.Substring(0, 55) & "_" & BitConverter.ToString(l_byt, 0, 4).Replace("-", "").ToLowerInvariant()
        End Using
    End Function

    ' Nombres de más de 64 caracteres -> su nombre corto. En la lista de un select, una columna sola (seguida de "," o from)
    ' conserva su nombre largo como alias, que es el que lee el código.
    Private Function f_lst_nombresLargos(ByVal p_lst As List(Of Nodo)) As List(Of Nodo)
        Dim l_stk_select As New Stack(Of Boolean)
        Dim l_bol_select As Boolean = False
        For i As Integer = 0 To p_lst.Count - 1
            Dim t As Nodo = p_lst(i)
            If t.f_bol_es(enu_tipoNodo.Simbolo, "(") Then
                l_stk_select.Push(l_bol_select) : l_bol_select = False
            ElseIf t.f_bol_es(enu_tipoNodo.Simbolo, ")") Then
                l_bol_select = If(l_stk_select.Count > 0, l_stk_select.Pop(), False)
            ElseIf t.f_bol_es(enu_tipoNodo.Palabra, "select") Then
                l_bol_select = True
            ElseIf t.f_bol_es(enu_tipoNodo.Palabra, "from") Then
                l_bol_select = False
            End If
            Dim l_bol_corchete As Boolean = t.a_int_tipo = enu_tipoNodo.Identificador AndAlso t.a_str_texto.StartsWith("[")
            If Not (t.a_int_tipo = enu_tipoNodo.Palabra OrElse l_bol_corchete) Then Continue For
            Dim l_str_largo As String = If(l_bol_corchete, t.a_str_texto.Substring(1, t.a_str_texto.Length - 2), t.a_str_texto)
            If l_str_largo.Length <= 64 Then Continue For
            t.a_str_texto = If(l_bol_corchete, "[" & f_str_nombreCorto(l_str_largo) & "]", f_str_nombreCorto(l_str_largo))
            If l_bol_select Then
                Dim l_int_sig As Integer = f_int_siguiente(p_lst, i + 1)
                If l_int_sig < 0 OrElse p_lst(l_int_sig).f_bol_es(enu_tipoNodo.Simbolo, ",") OrElse p_lst(l_int_sig).f_bol_es(enu_tipoNodo.Palabra, "from") Then
                    t.a_str_texto &= " AS [" & l_str_largo & "]"
                End If
            End If
        Next
        Return p_lst
    End Function

    ' Agrupa por paréntesis y case..end. p_str_fin: ")" dentro de un grupo, "end" dentro de un case, "" arriba.
    Private Function f_lst_secuencia(ByVal p_lst As List(Of Nodo), ByRef p_int_pos As Integer, ByVal p_str_fin As String,
                                     Optional ByRef p_bol_cerrado As Boolean = False) As List(Of Nodo)
        Dim l_lst As New List(Of Nodo)
        While p_int_pos < p_lst.Count
            Dim t As Nodo = p_lst(p_int_pos)
            p_int_pos += 1
            If t.f_bol_es(enu_tipoNodo.Simbolo, "(") Then
                Dim g As New Nodo(enu_tipoNodo.Grupo, "")
                Dim l_bol_cerrado As Boolean = False
                g.a_lst_hijos = f_lst_secuencia(p_lst, p_int_pos, ")", l_bol_cerrado)
                g.a_bol_abierto = Not l_bol_cerrado
                l_lst.Add(g)
            ElseIf t.f_bol_es(enu_tipoNodo.Simbolo, ")") AndAlso p_str_fin = ")" Then
                p_bol_cerrado = True
                Return l_lst
            ElseIf t.f_bol_es(enu_tipoNodo.Palabra, "case") Then
                Dim k As New Nodo(enu_tipoNodo.Caso, "")
                k.a_lst_hijos = New List(Of Nodo) From {t}
                k.a_lst_hijos.AddRange(f_lst_secuencia(p_lst, p_int_pos, "end"))
                l_lst.Add(k)
            ElseIf t.f_bol_es(enu_tipoNodo.Palabra, "end") AndAlso p_str_fin = "end" Then
                l_lst.Add(t)
                Return l_lst
            Else
                l_lst.Add(t)
            End If
        End While
        Return l_lst
    End Function

    Friend Function f_str_texto(ByVal p_lst As List(Of Nodo)) As String
        Dim l_sb As New StringBuilder
        For Each t As Nodo In p_lst
            s_texto(t, l_sb)
        Next
        Return l_sb.ToString()
    End Function

    Private Sub s_texto(ByVal t As Nodo, ByVal p_sb As StringBuilder)
        Select Case t.a_int_tipo
            Case enu_tipoNodo.Grupo
                p_sb.Append("(")
                For Each h As Nodo In t.a_lst_hijos
                    s_texto(h, p_sb)
                Next
                If Not t.a_bol_abierto Then p_sb.Append(")")
            Case enu_tipoNodo.Caso
                For Each h As Nodo In t.a_lst_hijos
                    s_texto(h, p_sb)
                Next
            Case Else
                p_sb.Append(t.a_str_texto)
        End Select
    End Sub

    Private Function f_bol_vacio(ByVal t As Nodo) As Boolean
        Return t.a_int_tipo = enu_tipoNodo.Espacio OrElse t.a_int_tipo = enu_tipoNodo.Comentario
    End Function

    ' Índice del siguiente nodo que no es espacio ni comentario desde p_int_i (inclusive), o -1.
    Private Function f_int_siguiente(ByVal p_lst As List(Of Nodo), ByVal p_int_i As Integer) As Integer
        For i As Integer = p_int_i To p_lst.Count - 1
            If Not f_bol_vacio(p_lst(i)) Then Return i
        Next
        Return -1
    End Function

    Private Function f_int_anterior(ByVal p_lst As List(Of Nodo), ByVal p_int_i As Integer) As Integer
        For i As Integer = p_int_i To 0 Step -1
            If Not f_bol_vacio(p_lst(i)) Then Return i
        Next
        Return -1
    End Function

    ' Argumentos de una llamada: los hijos del grupo separados por comas de primer nivel.
    Private Function f_lst_argumentos(ByVal p_grp As Nodo) As List(Of String)
        Dim l_lst As New List(Of String)
        Dim l_act As New List(Of Nodo)
        For Each h As Nodo In p_grp.a_lst_hijos
            If h.f_bol_es(enu_tipoNodo.Simbolo, ",") Then
                l_lst.Add(f_str_texto(l_act).Trim())
                l_act = New List(Of Nodo)
            Else
                l_act.Add(h)
            End If
        Next
        If l_lst.Count > 0 OrElse l_act.Exists(Function(x) Not f_bol_vacio(x)) Then l_lst.Add(f_str_texto(l_act).Trim())
        Return l_lst
    End Function

    Private Function f_nod_crudo(ByVal p_str As String, Optional ByVal p_bol_texto As Boolean = False) As Nodo
        Return New Nodo(enu_tipoNodo.Crudo, p_str) With {.a_bol_texto = p_bol_texto}
    End Function

#End Region

#Region "reescritura"

    Private Sub s_reescribir(ByVal p_lst As List(Of Nodo), ByVal p_bol_enIn As Boolean)
        For i As Integer = 0 To p_lst.Count - 1
            Dim t As Nodo = p_lst(i)
            If t.a_int_tipo = enu_tipoNodo.Grupo Then
                Dim a As Integer = f_int_anterior(p_lst, i - 1)
                Dim l_bol_in As Boolean = a >= 0 AndAlso p_lst(a).f_bol_es(enu_tipoNodo.Palabra, "in", "any", "all", "some")
                s_reescribir(t.a_lst_hijos, l_bol_in)
            ElseIf t.a_int_tipo = enu_tipoNodo.Caso Then
                s_reescribir(t.a_lst_hijos, False)
            End If
        Next
        s_funciones(p_lst)
        s_booleanos(p_lst)
        s_fechasNumero(p_lst)
        s_booleanosInsert(p_lst)
        s_concatenar(p_lst)
        s_top(p_lst, p_bol_enIn)
    End Sub

    ' Funciones de T-SQL -> MariaDB.
    Private Sub s_funciones(ByVal p_lst As List(Of Nodo))
        Dim i As Integer = 0
        While i < p_lst.Count
            Dim t As Nodo = p_lst(i)
            If t.a_int_tipo = enu_tipoNodo.Palabra Then
                Dim j As Integer = f_int_siguiente(p_lst, i + 1)
                If j > 0 AndAlso p_lst(j).a_int_tipo = enu_tipoNodo.Grupo Then
                    Dim l_nod As Nodo = f_nod_funcion(t, p_lst(j))
                    If l_nod IsNot Nothing Then
                        p_lst.RemoveRange(i, j - i + 1)
                        p_lst.Insert(i, l_nod)
                    End If
                End If
            End If
            i += 1
        End While
    End Sub

    ' La llamada reescrita, o Nothing si la función no cambia.
    Private Function f_nod_funcion(ByVal p_nod_nombre As Nodo, ByVal p_grp As Nodo) As Nodo
        Dim l_str_nombre As String = p_nod_nombre.a_str_minuscula
        ' Solo cambia el nombre (vale también en un fragmento sin cerrar).
        Dim l_str_nuevo As String = Nothing
        Select Case l_str_nombre
            Case "isnull" : l_str_nuevo = "ifnull"
            Case "datalength" : l_str_nuevo = "octet_length"
            Case "charindex" : l_str_nuevo = "locate"
        End Select
        If l_str_nuevo IsNot Nothing Then
            p_nod_nombre.a_str_texto = l_str_nuevo
            Return Nothing
        End If
        If p_grp.a_bol_abierto Then Return Nothing
        Select Case l_str_nombre
            Case "getdate"
                Return f_nod_crudo("now()")
            Case "sysdatetime"
                Return f_nod_crudo("now(6)")
            Case "scope_identity"
                Return f_nod_crudo("last_insert_id()")
            Case "len"
                Return f_nod_crudo("char_length(rtrim(" & f_str_texto(p_grp.a_lst_hijos) & "))")
            Case "dateadd"
                Dim a As List(Of String) = f_lst_argumentos(p_grp)
                If a.Count <> 3 Then Return Nothing
                ' Un literal de texto se vuelve fecha, para que el resultado sea una fecha como en T-SQL.
                Dim l_str_fecha As String = a(2)
                If Regex.IsMatch(l_str_fecha, "^N?'(?:[^']|'')*'$", RegexOptions.IgnoreCase) Then l_str_fecha = f_nod_convertir("datetime", l_str_fecha, -1).a_str_texto
                Return f_nod_crudo(f_str_dateadd(f_str_unidad(a(0)), a(1), l_str_fecha))
            Case "datediff"
                Dim a As List(Of String) = f_lst_argumentos(p_grp)
                If a.Count <> 3 Then Return Nothing
                Return f_nod_crudo(f_str_datediff(f_str_unidad(a(0)), a(1), a(2)))
            Case "datepart"
                Dim a As List(Of String) = f_lst_argumentos(p_grp)
                If a.Count <> 2 Then Return Nothing
                Return f_nod_crudo(f_str_datepart(f_str_unidad(a(0)), a(1)))
            Case "convert"
                Dim a As List(Of String) = f_lst_argumentos(p_grp)
                If a.Count < 2 OrElse a.Count > 3 Then Return Nothing
                Dim l_int_estilo As Integer = -1
                If a.Count = 3 AndAlso Not Integer.TryParse(a(2), l_int_estilo) Then Return Nothing
                Return f_nod_convertir(a(0), a(1), l_int_estilo)
            Case "cast"
                ' cast(x as tipo): el último "as" de primer nivel separa la expresión del tipo.
                Dim l_int_as As Integer = p_grp.a_lst_hijos.FindLastIndex(Function(x) x.f_bol_es(enu_tipoNodo.Palabra, "as"))
                If l_int_as < 0 Then Return Nothing
                Dim l_str_x As String = f_str_texto(p_grp.a_lst_hijos.GetRange(0, l_int_as)).Trim()
                Dim l_str_tipo As String = f_str_texto(p_grp.a_lst_hijos.GetRange(l_int_as + 1, p_grp.a_lst_hijos.Count - l_int_as - 1)).Trim()
                Return f_nod_convertir(l_str_tipo, l_str_x, -1)
        End Select
        Return Nothing
    End Function

    ' Unidad de fecha de T-SQL (con sus abreviaturas) en su nombre canónico.
    Private Function f_str_unidad(ByVal p_str As String) As String
        Select Case p_str.Trim("["c, "]"c, "'"c, """"c, " "c).ToLowerInvariant()
            Case "year", "yy", "yyyy" : Return "YEAR"
            Case "quarter", "qq", "q" : Return "QUARTER"
            Case "month", "mm", "m" : Return "MONTH"
            Case "dayofyear", "dy", "y" : Return "DAYOFYEAR"
            Case "day", "dd", "d" : Return "DAY"
            Case "week", "wk", "ww" : Return "WEEK"
            Case "weekday", "dw", "w" : Return "WEEKDAY"
            Case "hour", "hh" : Return "HOUR"
            Case "minute", "mi", "n" : Return "MINUTE"
            Case "second", "ss", "s" : Return "SECOND"
            Case "millisecond", "ms" : Return "MILLISECOND"
            Case "microsecond", "mcs" : Return "MICROSECOND"
            Case "iso_week", "isowk", "isoww" : Return "ISO_WEEK"
        End Select
        Throw New NotSupportedException("Unidad de fecha no reconocida: " & p_str)
    End Function

    Private Function f_str_dateadd(ByVal p_str_unidad As String, ByVal p_str_n As String, ByVal p_str_fecha As String) As String
        ' T-SQL trunca la parte decimal del número.
        Dim l_str_n As String = If(Regex.IsMatch(p_str_n, "^-?\d+$"), p_str_n, "truncate(" & p_str_n & ", 0)")
        Select Case p_str_unidad
            Case "DAYOFYEAR", "WEEKDAY" : p_str_unidad = "DAY"
            Case "MILLISECOND"
                p_str_unidad = "MICROSECOND"
                l_str_n = l_str_n & " * 1000"
            Case "ISO_WEEK" : p_str_unidad = "WEEK"
        End Select
        Return "timestampadd(" & p_str_unidad & ", " & l_str_n & ", " & p_str_fecha & ")"
    End Function

    ' datediff de T-SQL cuenta los límites de la unidad que se cruzan entre las dos fechas.
    Private Function f_str_datediff(ByVal p_str_unidad As String, ByVal a As String, ByVal b As String) As String
        Select Case p_str_unidad
            Case "YEAR" : Return "(year(" & b & ") - year(" & a & "))"
            Case "QUARTER" : Return "((year(" & b & ") * 4 + quarter(" & b & ")) - (year(" & a & ") * 4 + quarter(" & a & ")))"
            Case "MONTH" : Return "((year(" & b & ") * 12 + month(" & b & ")) - (year(" & a & ") * 12 + month(" & a & ")))"
            Case "DAY", "DAYOFYEAR", "WEEKDAY" : Return "datediff(" & b & ", " & a & ")"
            Case "WEEK", "ISO_WEEK" : Return "(((to_days(" & b & ") - dayofweek(" & b & ")) - (to_days(" & a & ") - dayofweek(" & a & "))) div 7)"
            Case "HOUR" : Return "timestampdiff(HOUR, date_format(" & a & ", '%Y-%m-%d %H:00:00'), date_format(" & b & ", '%Y-%m-%d %H:00:00'))"
            Case "MINUTE" : Return "timestampdiff(MINUTE, date_format(" & a & ", '%Y-%m-%d %H:%i:00'), date_format(" & b & ", '%Y-%m-%d %H:%i:00'))"
            Case "SECOND" : Return "timestampdiff(SECOND, date_format(" & a & ", '%Y-%m-%d %H:%i:%s'), date_format(" & b & ", '%Y-%m-%d %H:%i:%s'))"
            Case "MILLISECOND" : Return "(timestampdiff(MICROSECOND, " & a & ", " & b & ") div 1000)"
            Case Else : Return "timestampdiff(" & p_str_unidad & ", " & a & ", " & b & ")"
        End Select
    End Function

    Private Function f_str_datepart(ByVal p_str_unidad As String, ByVal d As String) As String
        Select Case p_str_unidad
            Case "YEAR" : Return "year(" & d & ")"
            Case "QUARTER" : Return "quarter(" & d & ")"
            Case "MONTH" : Return "month(" & d & ")"
            Case "DAYOFYEAR" : Return "dayofyear(" & d & ")"
            Case "DAY" : Return "dayofmonth(" & d & ")"
            ' Semana que empieza en domingo; el 1 de enero siempre está en la semana 1.
            Case "WEEK" : Return "(week(" & d & ", 0) + (dayofweek(makedate(year(" & d & "), 1)) <> 1))"
            Case "WEEKDAY" : Return "dayofweek(" & d & ")"
            Case "HOUR" : Return "hour(" & d & ")"
            Case "MINUTE" : Return "minute(" & d & ")"
            Case "SECOND" : Return "second(" & d & ")"
            Case "MILLISECOND" : Return "(microsecond(" & d & ") div 1000)"
            Case "MICROSECOND" : Return "microsecond(" & d & ")"
            Case Else : Return "week(" & d & ", 3)"
        End Select
    End Function

    ' convert(tipo, x[, estilo]) y cast(x as tipo).
    Private Function f_nod_convertir(ByVal p_str_tipo As String, ByVal p_str_x As String, ByVal p_int_estilo As Integer) As Nodo
        Dim l_mat As Match = Regex.Match(p_str_tipo.Replace("[", "").Replace("]", "").Trim(), "^(\w+)\s*(?:\(\s*([^)]*)\))?$")
        If Not l_mat.Success Then Return Nothing
        Dim l_str_tipo As String = l_mat.Groups(1).Value.ToLowerInvariant()
        Dim l_str_largo As String = l_mat.Groups(2).Value.Trim().ToLowerInvariant()
        Select Case l_str_tipo
            Case "varchar", "nvarchar", "char", "nchar", "sysname", "text", "ntext", "uniqueidentifier"
                ' Sin largo, T-SQL corta a 30 (char sin largo se deja como en MariaDB, que no corta).
                Dim l_int_largo As Integer = If(l_str_tipo = "char" OrElse l_str_tipo = "nchar", 0, 30)
                If l_str_tipo = "text" OrElse l_str_tipo = "ntext" OrElse l_str_largo = "max" Then
                    l_int_largo = 0
                ElseIf l_str_tipo = "uniqueidentifier" Then
                    l_int_largo = 36
                ElseIf l_str_largo <> "" Then
                    Integer.TryParse(l_str_largo, l_int_largo)
                End If
                Dim l_str_formato As String = f_str_formatoEstilo(p_int_estilo)
                Dim l_str As String
                If l_str_formato = "" Then
                    l_str = "cast(" & p_str_x & " as char)"
                ElseIf p_int_estilo = 121 OrElse p_int_estilo = 21 OrElse p_int_estilo = 25 Then
                    l_str = "left(date_format(" & p_str_x & ", '" & l_str_formato & "'), 23)"
                Else
                    l_str = "date_format(" & p_str_x & ", '" & l_str_formato & "')"
                End If
                If l_int_largo > 0 Then l_str = "left(" & l_str & ", " & l_int_largo & ")"
                Return f_nod_crudo(l_str, True)
            Case "datetime", "smalldatetime", "datetime2", "datetimeoffset", "date", "time"
                Dim l_str_maria As String = If(l_str_tipo = "date" OrElse l_str_tipo = "time", l_str_tipo, "datetime")
                Dim l_bol_numero As Boolean = Regex.IsMatch(p_str_x, "^-?\d+(\.\d+)?$")
                If l_bol_numero OrElse Regex.IsMatch(p_str_x, "^N?'(?:[^']|'')*'$", RegexOptions.IgnoreCase) Then
                    ' Un número es la cantidad de días desde 1900-01-01, como en SQL Server.
                    Dim l_dat As DateTime = If(l_bol_numero, New DateTime(1900, 1, 1).AddDays(Double.Parse(p_str_x, m_cul)), f_dat_literal(p_str_x, p_int_estilo))
                    Dim l_str_valor As String
                    Select Case l_str_maria
                        Case "date" : l_str_valor = l_dat.ToString("yyyy-MM-dd", m_cul)
                        Case "time" : l_str_valor = l_dat.ToString("HH:mm:ss.ffffff", m_cul)
                        Case Else : l_str_valor = l_dat.ToString("yyyy-MM-dd HH:mm:ss.ffffff", m_cul)
                    End Select
                    Return f_nod_crudo("cast('" & l_str_valor & "' as " & l_str_maria & If(l_str_maria = "date", "", "(6)") & ")")
                End If
                Return f_nod_crudo("cast(" & p_str_x & " as " & l_str_maria & ")")
            Case "int", "integer", "bigint", "smallint", "tinyint", "bit"
                ' T-SQL trunca al convertir a entero; MariaDB redondea.
                Return f_nod_crudo("cast(truncate(" & p_str_x & ", 0) as signed)")
            Case "decimal", "numeric"
                Return f_nod_crudo("cast(" & p_str_x & " as decimal(" & If(l_str_largo = "", "18,0", l_str_largo) & "))")
            Case "money" : Return f_nod_crudo("cast(" & p_str_x & " as decimal(19,4))")
            Case "smallmoney" : Return f_nod_crudo("cast(" & p_str_x & " as decimal(10,4))")
            Case "float" : Return f_nod_crudo("cast(" & p_str_x & " as double)")
            Case "real" : Return f_nod_crudo("cast(" & p_str_x & " as float)")
        End Select
        ' Otro tipo (o la forma de MariaDB convert(x, tipo)): queda como está.
        Return Nothing
    End Function

    ' Formato de date_format para un estilo de fecha de convert; "" si el estilo no es de fecha.
    Private Function f_str_formatoEstilo(ByVal p_int_estilo As Integer) As String
        Select Case p_int_estilo
            Case 0, 100 : Return "%b %d %Y %h:%i%p"
            Case 1 : Return "%m/%d/%y"
            Case 101 : Return "%m/%d/%Y"
            Case 2 : Return "%y.%m.%d"
            Case 102 : Return "%Y.%m.%d"
            Case 3 : Return "%d/%m/%y"
            Case 103 : Return "%d/%m/%Y"
            Case 4 : Return "%d.%m.%y"
            Case 104 : Return "%d.%m.%Y"
            Case 5 : Return "%d-%m-%y"
            Case 105 : Return "%d-%m-%Y"
            Case 6 : Return "%d %b %y"
            Case 106 : Return "%d %b %Y"
            Case 7 : Return "%b %d, %y"
            Case 107 : Return "%b %d, %Y"
            Case 8, 108 : Return "%H:%i:%s"
            Case 10 : Return "%m-%d-%y"
            Case 110 : Return "%m-%d-%Y"
            Case 11 : Return "%y/%m/%d"
            Case 111 : Return "%Y/%m/%d"
            Case 12 : Return "%y%m%d"
            Case 112 : Return "%Y%m%d"
            Case 20, 120 : Return "%Y-%m-%d %H:%i:%s"
            Case 21, 25, 121 : Return "%Y-%m-%d %H:%i:%s.%f"
            Case 23 : Return "%Y-%m-%d"
            Case 126, 127 : Return "%Y-%m-%dT%H:%i:%s"
        End Select
        Return ""
    End Function

    ''' <summary>Fecha de un literal de texto según el estilo de convert (103 = dd/MM/yyyy, 112 = yyyyMMdd...);
    ''' '' es 1900-01-01 como en SQL Server. Falla como SQL Server si el texto no es una fecha.</summary>
    Friend Function f_dat_literal(ByVal p_str_literal As String, ByVal p_int_estilo As Integer) As DateTime
        Dim l_str As String = p_str_literal.Substring(p_str_literal.IndexOf("'"c) + 1)
        l_str = l_str.Substring(0, l_str.Length - 1).Replace("''", "'").Replace("\\", "\").Trim()
        If l_str = "" Then Return New DateTime(1900, 1, 1)
        Dim l_mat As Match = Regex.Match(l_str,
            "^(?:(?<a>\d{4})[-/.](?<m>\d{1,2})[-/.](?<d>\d{1,2})|(?<a>\d{4})(?<m>\d{2})(?<d>\d{2})|(?<x>\d{1,2})[-/.](?<y>\d{1,2})[-/.](?<z>\d{2}|\d{4}))?" &
            "(?:(?:^|[ T]+)(?<h>\d{1,2}):(?<mi>\d{1,2})(?::(?<s>\d{1,2})(?:[.:,](?<f>\d{1,7}))?)?\s*(?<p>[AaPp]\.?\s*[Mm]\.?)?)?$")
        If Not l_mat.Success OrElse l_str = "" Then s_errorFecha(p_str_literal)
        Try
            Dim a, m, d As Integer
            If l_mat.Groups("a").Success Then
                a = CInt(l_mat.Groups("a").Value) : m = CInt(l_mat.Groups("m").Value) : d = CInt(l_mat.Groups("d").Value)
            ElseIf l_mat.Groups("x").Success Then
                Dim x As Integer = CInt(l_mat.Groups("x").Value)
                Dim y As Integer = CInt(l_mat.Groups("y").Value)
                a = CInt(l_mat.Groups("z").Value)
                If a < 100 Then a += If(a < 50, 2000, 1900)
                Select Case p_int_estilo
                    Case 1, 101, 10, 110 : m = x : d = y   ' mes primero
                    Case Else : d = x : m = y             ' día primero (103, 104, 105 y el idioma español)
                End Select
            Else
                a = 1900 : m = 1 : d = 1
            End If
            Dim l_dat As New DateTime(a, m, d)
            If l_mat.Groups("h").Success Then
                Dim h As Integer = CInt(l_mat.Groups("h").Value)
                Dim l_str_p As String = l_mat.Groups("p").Value.ToLowerInvariant()
                If l_str_p.StartsWith("p") AndAlso h < 12 Then h += 12
                If l_str_p.StartsWith("a") AndAlso h = 12 Then h = 0
                l_dat = l_dat.AddHours(h).AddMinutes(CInt(l_mat.Groups("mi").Value))
                If l_mat.Groups("s").Success Then l_dat = l_dat.AddSeconds(CInt(l_mat.Groups("s").Value))
                If l_mat.Groups("f").Success Then l_dat = l_dat.AddTicks(CLng(l_mat.Groups("f").Value.PadRight(7, "0"c)))
                If h > 23 OrElse CInt(l_mat.Groups("mi").Value) > 59 Then s_errorFecha(p_str_literal)
            End If
            Return l_dat
        Catch ex As ArgumentOutOfRangeException
            s_errorFecha(p_str_literal)
        End Try
        Return Nothing
    End Function

    Private Sub s_errorFecha(ByVal p_str_literal As String)
        Throw New FormatException("Error de conversión al convertir una cadena de caracteres en fecha y/u hora: " & p_str_literal)
    End Sub

    ' fecha_ff = 0 (columnas de fecha del código, que terminan en _ff o _fh): SQL Server convierte el número en la fecha de
    ' 1900-01-01 más esos días, la fecha vacía que guarda el código; MariaDB compararía con 0000-00-00.
    Private Sub s_fechasNumero(ByVal p_lst As List(Of Nodo))
        For i As Integer = 0 To p_lst.Count - 1
            If p_lst(i).a_int_tipo <> enu_tipoNodo.Numero OrElse Not Regex.IsMatch(p_lst(i).a_str_texto, "^\d+$") Then Continue For
            Dim a As Integer = f_int_anterior(p_lst, i - 1)
            Dim s As Integer = f_int_siguiente(p_lst, i + 1)
            Dim l_int_otro As Integer = -1
            If a >= 0 AndAlso p_lst(a).f_bol_es(enu_tipoNodo.Simbolo, "=", "<>", "!=", "<", ">", "<=", ">=") Then
                l_int_otro = f_int_anterior(p_lst, a - 1)
            ElseIf s >= 0 AndAlso p_lst(s).f_bol_es(enu_tipoNodo.Simbolo, "=", "<>", "!=", "<", ">", "<=", ">=") Then
                l_int_otro = f_int_siguiente(p_lst, s + 1)
            End If
            If l_int_otro >= 0 AndAlso (p_lst(l_int_otro).a_int_tipo = enu_tipoNodo.Palabra OrElse p_lst(l_int_otro).a_int_tipo = enu_tipoNodo.Identificador) AndAlso
                    Regex.IsMatch(p_lst(l_int_otro).a_str_texto, "_f[fh]\]?$", RegexOptions.IgnoreCase) Then
                p_lst(i) = f_nod_crudo("'" & New DateTime(1900, 1, 1).AddDays(Integer.Parse(p_lst(i).a_str_texto, m_cul)).ToString("yyyy-MM-dd", m_cul) & "'")
            End If
        Next
    End Sub

    ' bit = 'true' / 'false' (SQL Server convierte el texto a 1 / 0; MariaDB lo convertiría a 0).
    Private Sub s_booleanos(ByVal p_lst As List(Of Nodo))
        For i As Integer = 0 To p_lst.Count - 1
            Dim t As Nodo = p_lst(i)
            If t.f_bol_es(enu_tipoNodo.Cadena, "'true'", "'false'") Then
                Dim a As Integer = f_int_anterior(p_lst, i - 1)
                Dim s As Integer = f_int_siguiente(p_lst, i + 1)
                Dim l_int_otro As Integer = -1
                If a >= 0 AndAlso p_lst(a).f_bol_es(enu_tipoNodo.Simbolo, "=", "<>", "!=") Then
                    l_int_otro = f_int_anterior(p_lst, a - 1)
                ElseIf s >= 0 AndAlso p_lst(s).f_bol_es(enu_tipoNodo.Simbolo, "=", "<>", "!=") Then
                    l_int_otro = f_int_siguiente(p_lst, s + 1)
                Else
                    Continue For
                End If
                ' Frente a una columna de texto el literal se queda.
                If l_int_otro >= 0 AndAlso (p_lst(l_int_otro).a_int_tipo = enu_tipoNodo.Palabra OrElse p_lst(l_int_otro).a_int_tipo = enu_tipoNodo.Identificador) AndAlso
                        f_bol_columnaTexto(p_lst(l_int_otro).a_str_texto) Then Continue For
                p_lst(i) = f_nod_crudo(If(t.a_str_minuscula = "'true'", "1", "0"))
            End If
        Next
    End Sub

    ' insert ... (columnas) values ('True', ...): el 'true' / 'false' que va a una columna que no es de texto es 1 / 0.
    Private Sub s_booleanosInsert(ByVal p_lst As List(Of Nodo))
        For i As Integer = 0 To p_lst.Count - 1
            If Not p_lst(i).f_bol_es(enu_tipoNodo.Palabra, "values") Then Continue For
            Dim c As Integer = f_int_anterior(p_lst, i - 1)
            If c < 0 OrElse p_lst(c).a_int_tipo <> enu_tipoNodo.Grupo Then Continue For
            Dim l_lst_columnas As List(Of String) = f_lst_argumentos(p_lst(c))
            Dim j As Integer = f_int_siguiente(p_lst, i + 1)
            While j > 0 AndAlso p_lst(j).a_int_tipo = enu_tipoNodo.Grupo
                Dim l_int_arg As Integer = 0
                Dim l_lst_hijos As List(Of Nodo) = p_lst(j).a_lst_hijos
                For k As Integer = 0 To l_lst_hijos.Count - 1
                    Dim h As Nodo = l_lst_hijos(k)
                    If h.f_bol_es(enu_tipoNodo.Simbolo, ",") Then
                        l_int_arg += 1
                    ElseIf h.f_bol_es(enu_tipoNodo.Cadena, "'true'", "'false'") AndAlso l_int_arg < l_lst_columnas.Count Then
                        Dim a As Integer = f_int_anterior(l_lst_hijos, k - 1)
                        Dim s As Integer = f_int_siguiente(l_lst_hijos, k + 1)
                        If (a < 0 OrElse l_lst_hijos(a).f_bol_es(enu_tipoNodo.Simbolo, ",")) AndAlso
                                (s < 0 OrElse l_lst_hijos(s).f_bol_es(enu_tipoNodo.Simbolo, ",")) AndAlso
                                Not f_bol_columnaTexto(l_lst_columnas(l_int_arg)) Then
                            l_lst_hijos(k) = f_nod_crudo(If(h.a_str_minuscula = "'true'", "1", "0"))
                        End If
                    End If
                Next
                Dim l_int_coma As Integer = f_int_siguiente(p_lst, j + 1)
                If l_int_coma < 0 OrElse Not p_lst(l_int_coma).f_bol_es(enu_tipoNodo.Simbolo, ",") Then Exit While
                j = f_int_siguiente(p_lst, l_int_coma + 1)
            End While
        Next
    End Sub

    ' Si se sabe que el nombre (con o sin corchetes o prefijo) es una columna de texto.
    Private Function f_bol_columnaTexto(ByVal p_str_nombre As String) As Boolean
        If m_fnc_columnaTexto Is Nothing Then Return False
        Dim l_str As String = p_str_nombre.Trim()
        If l_str.EndsWith("]") AndAlso l_str.Contains("[") Then
            l_str = l_str.Substring(l_str.LastIndexOf("["c) + 1).TrimEnd("]"c)
        ElseIf l_str.Contains(".") Then
            l_str = l_str.Substring(l_str.LastIndexOf("."c) + 1)
        End If
        l_str = l_str.Trim("`"c, """"c)
        Return l_str <> "" AndAlso m_fnc_columnaTexto(l_str)
    End Function

    ' a + 'b' + c -> concat(a, 'b', c) cuando algún operando es texto.
    Private Sub s_concatenar(ByVal p_lst As List(Of Nodo))
        Dim i As Integer = 0
        While i < p_lst.Count
            Dim l_int_ini As Integer = f_int_siguiente(p_lst, i)
            If l_int_ini < 0 Then Exit While
            Dim l_lst_terminos As New List(Of Integer())
            Dim l_int_fin As Integer = f_int_finTermino(p_lst, l_int_ini)
            If l_int_fin < 0 Then
                i = l_int_ini + 1
                Continue While
            End If
            l_lst_terminos.Add(New Integer() {l_int_ini, l_int_fin})
            Do
                Dim l_int_mas As Integer = f_int_siguiente(p_lst, l_int_fin)
                If l_int_mas < 0 OrElse Not p_lst(l_int_mas).f_bol_es(enu_tipoNodo.Simbolo, "+") Then Exit Do
                Dim l_int_sig As Integer = f_int_siguiente(p_lst, l_int_mas + 1)
                If l_int_sig < 0 Then Exit Do
                Dim l_int_finSig As Integer = f_int_finTermino(p_lst, l_int_sig)
                If l_int_finSig < 0 Then Exit Do
                l_lst_terminos.Add(New Integer() {l_int_sig, l_int_finSig})
                l_int_fin = l_int_finSig
            Loop
            If l_lst_terminos.Count >= 2 AndAlso f_bol_concatenacion(p_lst, l_lst_terminos) Then
                Dim l_lst_textos As New List(Of String)
                For Each r As Integer() In l_lst_terminos
                    l_lst_textos.Add(f_str_texto(p_lst.GetRange(r(0), r(1) - r(0))).Trim())
                Next
                p_lst.RemoveRange(l_int_ini, l_int_fin - l_int_ini)
                p_lst.Insert(l_int_ini, f_nod_crudo("concat(" & String.Join(", ", l_lst_textos) & ")", True))
                i = l_int_ini + 1
            Else
                i = l_int_fin
            End If
        End While
    End Sub

    ' Una cadena de + es concatenación si ningún término es un número literal y alguno es texto: literal, función
    ' de texto o, si se sabe, una columna de texto.
    Private Function f_bol_concatenacion(ByVal p_lst As List(Of Nodo), ByVal p_lst_terminos As List(Of Integer())) As Boolean
        If p_lst_terminos.Exists(Function(r) r(1) = r(0) + 1 AndAlso p_lst(r(0)).a_int_tipo = enu_tipoNodo.Numero) Then Return False
        If p_lst_terminos.Exists(Function(r) f_bol_terminoTexto(p_lst, r(0), r(1))) Then Return True
        If m_fnc_columnaTexto Is Nothing Then Return False
        Return p_lst_terminos.Exists(
            Function(r)
                Dim l_str As String = f_str_columnaTermino(p_lst, r(0), r(1))
                Return l_str IsNot Nothing AndAlso m_fnc_columnaTexto(l_str)
            End Function)
    End Function

    ' Nombre de la columna si el término es solo un nombre (con o sin prefijo: t.[col]); si no, Nothing.
    Private Function f_str_columnaTermino(ByVal p_lst As List(Of Nodo), ByVal p_int_ini As Integer, ByVal p_int_fin As Integer) As String
        Dim l_str As String = Nothing
        Dim l_bol_nombre As Boolean = True
        For i As Integer = p_int_ini To p_int_fin - 1
            Dim t As Nodo = p_lst(i)
            If f_bol_vacio(t) Then Continue For
            If l_bol_nombre Then
                If t.a_int_tipo = enu_tipoNodo.Identificador Then
                    l_str = t.a_str_texto.Substring(1, t.a_str_texto.Length - 2)
                ElseIf t.a_int_tipo = enu_tipoNodo.Palabra AndAlso Not m_hsh_claves.Contains(t.a_str_texto) AndAlso Not t.a_str_texto.StartsWith("@") Then
                    l_str = t.a_str_texto
                Else
                    Return Nothing
                End If
            ElseIf Not t.f_bol_es(enu_tipoNodo.Simbolo, ".") Then
                Return Nothing
            End If
            l_bol_nombre = Not l_bol_nombre
        Next
        Return If(l_bol_nombre, Nothing, l_str)
    End Function

    ' Fin (exclusivo) del término que empieza en p_int_i: operandos unidos por operadores que no son +, o -1.
    Private Function f_int_finTermino(ByVal p_lst As List(Of Nodo), ByVal p_int_i As Integer) As Integer
        Dim i As Integer = p_int_i
        If p_lst(i).f_bol_es(enu_tipoNodo.Simbolo, "-", "~") Then
            i = f_int_siguiente(p_lst, i + 1)
            If i < 0 Then Return -1
        End If
        Do
            Dim l_int_fin As Integer = f_int_finOperando(p_lst, i)
            If l_int_fin < 0 Then Return -1
            Dim o As Integer = f_int_siguiente(p_lst, l_int_fin)
            If o < 0 OrElse Not p_lst(o).f_bol_es(enu_tipoNodo.Simbolo, ".", "*", "/", "%", "-", "&", "|", "^", "||") Then Return l_int_fin
            Dim s As Integer = f_int_siguiente(p_lst, o + 1)
            If s < 0 OrElse f_int_finOperando(p_lst, s) < 0 Then Return l_int_fin
            i = s
        Loop
    End Function

    ' Fin (exclusivo) de un operando (valor, nombre, llamada, grupo, case), o -1.
    Private Function f_int_finOperando(ByVal p_lst As List(Of Nodo), ByVal p_int_i As Integer) As Integer
        Dim t As Nodo = p_lst(p_int_i)
        Select Case t.a_int_tipo
            Case enu_tipoNodo.Cadena, enu_tipoNodo.Identificador, enu_tipoNodo.Numero, enu_tipoNodo.Grupo, enu_tipoNodo.Caso, enu_tipoNodo.Crudo
                Return p_int_i + 1
            Case enu_tipoNodo.Palabra
                Dim s As Integer = f_int_siguiente(p_lst, p_int_i + 1)
                Dim l_bol_llamada As Boolean = s > 0 AndAlso p_lst(s).a_int_tipo = enu_tipoNodo.Grupo
                If m_hsh_claves.Contains(t.a_str_texto) AndAlso Not (l_bol_llamada AndAlso (t.f_bol_es(enu_tipoNodo.Palabra, "left", "right"))) Then Return -1
                Return If(l_bol_llamada, s + 1, p_int_i + 1)
        End Select
        Return -1
    End Function

    ' Un término es texto si es un solo operando de texto: literal, conversión a texto, función de texto, o un
    ' grupo que solo contiene uno de ellos.
    Private Function f_bol_terminoTexto(ByVal p_lst As List(Of Nodo), ByVal p_int_ini As Integer, ByVal p_int_fin As Integer) As Boolean
        If f_int_finOperando(p_lst, p_int_ini) <> p_int_fin Then Return False
        Dim t As Nodo = p_lst(p_int_ini)
        Select Case t.a_int_tipo
            Case enu_tipoNodo.Cadena : Return True
            Case enu_tipoNodo.Crudo : Return t.a_bol_texto
            Case enu_tipoNodo.Palabra
                If m_hsh_funcionesTexto.Contains(t.a_str_texto) Then Return True
                If t.f_bol_es(enu_tipoNodo.Palabra, "ifnull", "coalesce") Then
                    Dim s As Integer = f_int_siguiente(p_lst, p_int_ini + 1)
                    Return f_lst_argumentos(p_lst(s)).Exists(Function(x) Regex.IsMatch(x, "^N?'(?:[^']|'')*'$", RegexOptions.IgnoreCase))
                End If
            Case enu_tipoNodo.Grupo
                Dim l_int_a As Integer = f_int_siguiente(t.a_lst_hijos, 0)
                If l_int_a < 0 Then Return False
                Dim l_int_b As Integer = f_int_finOperando(t.a_lst_hijos, l_int_a)
                If l_int_b < 0 OrElse f_int_siguiente(t.a_lst_hijos, l_int_b) >= 0 Then Return False
                Return f_bol_terminoTexto(t.a_lst_hijos, l_int_a, l_int_b)
        End Select
        Return False
    End Function

    ' select [distinct] top N ... -> select [distinct] ... limit N (al final de ese select). Dentro de in (...)
    ' MariaDB no admite limit: la subconsulta va dentro de una tabla derivada.
    Private Sub s_top(ByVal p_lst As List(Of Nodo), ByVal p_bol_enIn As Boolean)
        Dim l_bol_cambio As Boolean = False
        Dim i As Integer = 0
        While i < p_lst.Count
            If p_lst(i).f_bol_es(enu_tipoNodo.Palabra, "select") Then
                Dim l_int_select As Integer = i
                Dim k As Integer = f_int_siguiente(p_lst, i + 1)
                If k > 0 AndAlso p_lst(k).f_bol_es(enu_tipoNodo.Palabra, "distinct", "all") Then k = f_int_siguiente(p_lst, k + 1)
                If k > 0 AndAlso p_lst(k).f_bol_es(enu_tipoNodo.Palabra, "top") Then
                    Dim v As Integer = f_int_siguiente(p_lst, k + 1)
                    If v > 0 AndAlso (p_lst(v).a_int_tipo = enu_tipoNodo.Numero OrElse p_lst(v).a_int_tipo = enu_tipoNodo.Grupo OrElse
                                      (p_lst(v).a_int_tipo = enu_tipoNodo.Palabra AndAlso p_lst(v).a_str_texto.StartsWith("@"))) Then
                        Dim l_str_n As String = If(p_lst(v).a_int_tipo = enu_tipoNodo.Grupo, f_str_texto(p_lst(v).a_lst_hijos).Trim(), p_lst(v).a_str_texto)
                        Dim l_int_pct As Integer = f_int_siguiente(p_lst, v + 1)
                        If l_int_pct > 0 AndAlso p_lst(l_int_pct).f_bol_es(enu_tipoNodo.Palabra, "percent") Then
                            ' top 100 percent (vistas ordenadas): se quita sin límite.
                            p_lst.RemoveRange(k, l_int_pct - k + 1)
                            i += 1
                            Continue While
                        End If
                        p_lst.RemoveRange(k, v - k + 1)
                        If k < p_lst.Count AndAlso p_lst(k).a_int_tipo <> enu_tipoNodo.Espacio AndAlso
                                k > 0 AndAlso p_lst(k - 1).a_int_tipo <> enu_tipoNodo.Espacio Then
                            p_lst.Insert(k, New Nodo(enu_tipoNodo.Espacio, " "))
                        End If
                        ' Fin de este select: ; o union/except/intersect de este nivel, o el final.
                        Dim f As Integer = k
                        While f < p_lst.Count AndAlso Not p_lst(f).f_bol_es(enu_tipoNodo.Simbolo, ";") AndAlso
                                Not p_lst(f).f_bol_es(enu_tipoNodo.Palabra, "union", "except", "intersect")
                            f += 1
                        End While
                        Dim l_int_ins As Integer = f_int_anterior(p_lst, f - 1) + 1
                        p_lst.Insert(l_int_ins, f_nod_crudo(" limit " & l_str_n))
                        l_bol_cambio = True
                        i = l_int_ins
                        ' En un union, el select con limit va entre paréntesis.
                        Dim a As Integer = f_int_anterior(p_lst, l_int_select - 1)
                        If a >= 0 AndAlso p_lst(a).f_bol_es(enu_tipoNodo.Palabra, "all", "distinct") Then a = f_int_anterior(p_lst, a - 1)
                        If (f + 1 < p_lst.Count AndAlso p_lst(f + 1).a_int_tipo = enu_tipoNodo.Palabra) OrElse
                                (a >= 0 AndAlso p_lst(a).f_bol_es(enu_tipoNodo.Palabra, "union", "except", "intersect")) Then
                            p_lst.Insert(l_int_ins + 1, f_nod_crudo(")"))
                            p_lst.Insert(l_int_select, f_nod_crudo("("))
                            i = l_int_ins + 2
                        End If
                    End If
                End If
            End If
            i += 1
        End While
        If l_bol_cambio AndAlso p_bol_enIn Then
            Dim l_str As String = f_str_texto(p_lst)
            p_lst.Clear()
            p_lst.Add(f_nod_crudo("select * from (" & l_str & ") as t_top"))
        End If
    End Sub

    ' exec proc a, b -> call proc(a, b) al principio de cada sentencia de primer nivel.
    Private Sub s_exec(ByVal p_lst As List(Of Nodo))
        Dim l_int_ini As Integer = 0
        While l_int_ini <= p_lst.Count
            Dim l_int_fin As Integer = p_lst.FindIndex(l_int_ini, Function(x) x.f_bol_es(enu_tipoNodo.Simbolo, ";"))
            If l_int_fin < 0 Then l_int_fin = p_lst.Count
            Dim e As Integer = f_int_siguiente(p_lst, l_int_ini)
            If e >= 0 AndAlso e < l_int_fin AndAlso p_lst(e).f_bol_es(enu_tipoNodo.Palabra, "exec", "execute") Then
                Dim l_int_nombre As Integer = f_int_siguiente(p_lst, e + 1)
                If l_int_nombre >= 0 AndAlso l_int_nombre < l_int_fin AndAlso
                        (p_lst(l_int_nombre).a_int_tipo = enu_tipoNodo.Palabra OrElse p_lst(l_int_nombre).a_int_tipo = enu_tipoNodo.Identificador) AndAlso
                        Not p_lst(l_int_nombre).a_str_texto.StartsWith("@") Then
                    ' nombre: piezas seguidas sin espacio (esquema.nombre)
                    Dim l_int_finNombre As Integer = l_int_nombre + 1
                    While l_int_finNombre < l_int_fin AndAlso p_lst(l_int_finNombre).a_int_tipo <> enu_tipoNodo.Espacio AndAlso
                            Not p_lst(l_int_finNombre).f_bol_es(enu_tipoNodo.Simbolo, ",")
                        l_int_finNombre += 1
                    End While
                    Dim l_str_nombre As String = f_str_texto(p_lst.GetRange(l_int_nombre, l_int_finNombre - l_int_nombre))
                    Dim l_grp As New Nodo(enu_tipoNodo.Grupo, "") With {.a_lst_hijos = p_lst.GetRange(l_int_finNombre, l_int_fin - l_int_finNombre)}
                    Dim l_lst_args As New List(Of String)
                    For Each l_str_arg As String In f_lst_argumentos(l_grp)
                        ' @nombre = valor -> valor; output se quita
                        Dim l_str As String = Regex.Replace(l_str_arg, "^@\w+\s*=\s*", "")
                        l_str = Regex.Replace(l_str, "\s+(output|out)$", "", RegexOptions.IgnoreCase)
                        l_lst_args.Add(l_str)
                    Next
                    p_lst.RemoveRange(e, l_int_fin - e)
                    p_lst.Insert(e, f_nod_crudo("call " & l_str_nombre & "(" & String.Join(", ", l_lst_args) & ")"))
                    l_int_fin = e + 1
                End If
            End If
            l_int_ini = l_int_fin + 1
        End While
    End Sub

#End Region

End Module
