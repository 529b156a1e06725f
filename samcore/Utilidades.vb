Imports System.Text.RegularExpressions
Imports Newtonsoft.Json

''' <summary>Resultados con los que los servicios marcan sus respuestas ("exitoso|...", "fallo|...").</summary>
Public Enum respuesta
    fallo = 0
    exitoso = 1
    warning = 2
    success = 3
    correcto = 4
    exito = 5
    OK = 6
    incorrecto = 7
    multiple = 8
    ok_insert = 9
    fallido = 10
    no = 11
    _exitoso = 12
End Enum

''' <summary>Estados de un elemento alquilado (equ_detalleAlquiler.estadoalquiler).</summary>
Public Enum estadoalquiler
    Despachado = 2
    totaldespachado = 2
    Historico = 4
End Enum

''' <summary>Tipos de tarifa de alquiler (alq_tipotarifa.id; alq_tarifa.id_tipotarifa).</summary>
Public Enum tipotarifa
    produccion = 2
End Enum

''' <summary>Grupo (prefijo numérico de gen_envioCorreo.envioCorreo_codigo) de los envíos de correo por tabla de origen.</summary>
Public Enum grupo_email
    doc_documento = 4
    ort_programacion = 5
End Enum

''' <summary>Limpieza de texto SQL recibido de fuera.</summary>
Public NotInheritable Class MiscelaneaBD
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Dobla las comillas simples. Si no es clave (p_bol_esClave = False) quita además comentarios,
    ''' separadores de sentencia y llamadas a procedimientos extendidos.
    ''' </summary>
    Public Shared Function f_str_AsegurarSQL(ByVal p_str_texto As String, ByVal p_bol_esClave As Boolean) As String
        If p_str_texto Is Nothing Then Return ""
        Dim l_str As String = p_str_texto.Replace("'", "''")
        If Not p_bol_esClave Then
            l_str = l_str.Replace("--", "").Replace(";", "").Replace("/*", "").Replace("*/", "")
            l_str = Regex.Replace(l_str, "\bxp_", "", RegexOptions.IgnoreCase)
        End If
        Return l_str
    End Function
End Class

''' <summary>Búsquedas puntuales por valor.</summary>
Public Class ConsultaBD

    ''' <summary>Id de la fila de la tabla cuyo campo tiene el valor: 0 si no hay, -1 si hay varias.</summary>
    Public Function f_int_buscarValor(ByVal p_str_campo As Object, ByVal p_str_valor As String, ByVal p_str_tabla As String, ByVal p_bol_soloActivos As Boolean) As Integer
        Dim l_str_campo As String = CStr(p_str_campo)
        If Not Regex.IsMatch(l_str_campo, "^[A-Za-z0-9_.]+$") OrElse Not Aplicacion.f_bol_existeTabla(p_str_tabla) Then Return 0
        Dim l_dtt As DataTable = f_dtt_consultar("select id from `" & p_str_tabla & "` where `" & l_str_campo & "` = @valor" & If(p_bol_soloActivos, " and active = 1", ""),
                                                 "@valor", p_str_valor)
        If l_dtt.Rows.Count = 0 Then Return 0
        If l_dtt.Rows.Count > 1 Then Return -1
        Return f_int_valor(l_dtt.Rows(0)(0))
    End Function
End Class

''' <summary>DataTable a JSON (arreglo de objetos).</summary>
Public Class Serializar
    Public Function Serialize(ByVal p_dtt As DataTable) As String
        Return JsonConvert.SerializeObject(p_dtt)
    End Function
End Class

''' <summary>JSON (arreglo de objetos) a DataTable.</summary>
Public Class Deserializar
    Public Function f_dtt_convertJSONtoDatatable2(ByVal p_str_json As String) As DataTable
        If String.IsNullOrWhiteSpace(p_str_json) Then Return New DataTable
        Return JsonConvert.DeserializeObject(Of DataTable)(p_str_json)
    End Function
End Class

''' <summary>Texto plano y HTML seguro a partir de texto enriquecido.</summary>
Public NotInheritable Class HtmlSanitizerHelper
    Private Sub New()
    End Sub

    Private Shared ReadOnly m_rgx_elementosPeligrosos As New Regex("<\s*(script|style|iframe|object|embed|frame|frameset|applet|meta|link|base|form)\b[^>]*>.*?<\s*/\s*\1\s*>|<\s*(script|style|iframe|object|embed|frame|frameset|applet|meta|link|base|form)\b[^>]*/?>",
                                                                    RegexOptions.IgnoreCase Or RegexOptions.Singleline)
    Private Shared ReadOnly m_rgx_eventos As New Regex("\s+on[a-z]+\s*=\s*(""[^""]*""|'[^']*'|[^\s>]+)", RegexOptions.IgnoreCase)
    Private Shared ReadOnly m_rgx_urlScript As New Regex("(href|src|action)\s*=\s*([""']?)\s*(javascript|vbscript|data)\s*:[^""'\s>]*\2", RegexOptions.IgnoreCase)

    ''' <summary>HTML sin elementos activos, atributos de evento ni URLs de script.</summary>
    Public Shared Function SanitizeInput(ByVal p_str_html As String) As String
        If String.IsNullOrEmpty(p_str_html) Then Return ""
        Dim l_str As String = m_rgx_elementosPeligrosos.Replace(p_str_html, "")
        l_str = m_rgx_eventos.Replace(l_str, "")
        l_str = m_rgx_urlScript.Replace(l_str, "$1=""#""")
        Return l_str
    End Function

    ''' <summary>Texto sin etiquetas; con p_bol_conservarSaltos los saltos de línea de br/p/div/li se mantienen.</summary>
    Public Shared Function ExtractPlainText(ByVal p_str_html As String, ByVal p_bol_conservarSaltos As Boolean) As String
        If String.IsNullOrEmpty(p_str_html) Then Return ""
        Dim l_str As String = m_rgx_elementosPeligrosos.Replace(p_str_html, "")
        If p_bol_conservarSaltos Then
            l_str = Regex.Replace(l_str, "<\s*br\s*/?>|<\s*/\s*(p|div|li|tr|h[1-6])\s*>", vbCrLf, RegexOptions.IgnoreCase)
        End If
        l_str = Regex.Replace(l_str, "<[^>]*>", "")
        l_str = System.Net.WebUtility.HtmlDecode(l_str)
        If Not p_bol_conservarSaltos Then l_str = Regex.Replace(l_str, "\s+", " ")
        Return l_str.Trim()
    End Function

    ''' <summary>El texto plano y el HTML seguro del mismo contenido.</summary>
    Public Shared Function ExtractTextAndHtml(ByVal p_str_html As String) As (Texto As String, TextoEnriquecido As String)
        Return (ExtractPlainText(p_str_html, True), SanitizeInput(p_str_html))
    End Function
End Class
