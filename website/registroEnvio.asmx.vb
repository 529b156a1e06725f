Imports System.Web
Imports System.Web.Services
Imports System.Web.Script.Services
Imports samm_logica
Imports System.Web.Services.Protocols
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Linq
Imports capadatos.samm_datos
Imports samcore.Serializar


<WebService(Namespace:="http://www.loquesea.org/")> _
<WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
    <ScriptService()> _
    Public Class registroEnvio
    Inherits System.Web.Services.WebService

    <WebMethod(True)>
    Public Function consultarBaseDatos(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_campos As String, ByVal p_str_tabla As String, ByVal p_int_pagina As Integer, ByVal p_str_tablaCompleja As String) As String

        If p_str_campos = "" Then
            p_str_campos = "*"
        End If

        ' la tabla es una vista de la base (f_dtt_datosXtabla rechaza un nombre no válido), y los campos y el orden, columnas suyas
        Dim _dtt_vista As DataTable = samm_logica.Aplicacion.f_dtt_datosXtabla(p_str_tabla, "1=0", "", "")
        For Each _str_columna As String In (p_str_campos & "," & p_str_orden).Split(","c)
            _str_columna = System.Text.RegularExpressions.Regex.Replace(_str_columna, "\s+(asc|desc)\s*$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Trim().Trim("["c, "]"c)
            If _str_columna <> "" AndAlso _str_columna <> "*" AndAlso Not _dtt_vista.Columns.Contains(_str_columna) Then Throw New ArgumentException("Columna no válida: " & _str_columna)
        Next
        ' el SQL que se antepone a la consulta solo si una página de esta sesión lo emitió (web.f_str_registrarFiltro)
        p_str_tablaCompleja = samm_web.web.f_str_filtroRegistrado(p_str_tablaCompleja)

        Dim _str_ordenen_1 As String = "id"
        If p_str_orden <> "" Then
            _str_ordenen_1 = p_str_orden
            p_str_orden = "order by " & p_str_orden
        End If

        If p_str_filtro <> "" Then
            p_str_filtro = " where " & p_str_filtro
        End If


        Dim _int_regPagina As Integer = 20
        Dim _str_regPagina As String = samm_web.web.f_str_leerPreferencia(enu_preferencias.Registros_por_pagina.ToString)
        If _str_regPagina <> "" Then _int_regPagina = _str_regPagina


        Dim _str_consulta_1 As String = ""
        If p_str_tablaCompleja = "" Then
            _str_consulta_1 = "view_" & p_str_tabla & " " & p_str_filtro
        Else
            _str_consulta_1 = "@tablaCompleja"
        End If

        Dim _dtt_1 As DataTable
        Dim _str_1 As String

        If p_int_pagina = -1 Then
            _dtt_1 = tablas.f_dtt_ejecutarcomando(p_str_tablaCompleja & "select count(*) as cantidad from " & _str_consulta_1)
            _str_1 = (_dtt_1.Rows(0)("cantidad") & "-" & _int_regPagina)
        Else
            Dim _int_inf As Integer = (p_int_pagina * _int_regPagina)
            Dim _int_sup As Integer = _int_inf + _int_regPagina
            _dtt_1 = tablas.f_dtt_ejecutarcomando(p_str_tablaCompleja & "SELECT " & p_str_campos & " FROM (SELECT *, ROW_NUMBER() OVER (ORDER BY " & _str_ordenen_1 & ") as row FROM " & _str_consulta_1 & " ) a WHERE row >  " & _int_inf & "  and row <= " & _int_sup & " " & p_str_orden)

            Dim serial As New samcore.Serializar
            _str_1 = serial.Serialize(_dtt_1)
        End If

        Return _str_1
    End Function

    ''' <summary>
    ''' Obtiene el valor de una columna de una sección, en caso de no existir en la sección, la obtiene del nombre de la tabla
    ''' </summary>
    ''' <param name="p_nombre_columna">Nombre de la columna</param>
    ''' <param name="p_nombre_tabla">Nombre de la tabla</param>
    ''' <returns>Cadena en string del valor de la columna</returns>
    <WebMethod(True)>
    Public Function capturarRecursosGrilla(ByVal p_nombre_columna As String, ByVal p_nombre_tabla As String) As String
        If samm_web.web.f_bln_empresaActualEsHoja Then
            If p_nombre_columna = enu_multiempresa.nombre.ToString Then
                Return p_nombre_columna
            Else
                Return samm_web.web.f_str_textoRecurso(p_nombre_columna.ToLower, p_nombre_tabla.ToLower)
            End If
        Else
            Return samm_web.web.f_str_textoRecurso(p_nombre_columna.ToLower, p_nombre_tabla.ToLower)
        End If
    End Function

    ''' <summary>
    ''' Permite capturar los recursos requeridos desde javascript
    ''' </summary>
    ''' <param name="p_str_archivoRecurso">Ruta en donde esta el archivo .RESX</param>
    ''' <param name="p_str_recurso">Recurso que se va a obtener del .RESX</param>
    <WebMethod(True)>
    Public Function capturarRecursos(ByVal p_str_archivoRecurso As String, ByVal p_str_recurso As String) As String
        Return samm_web.web.f_str_textoDesdeArchivoRecurso(p_str_archivoRecurso, p_str_recurso)
    End Function

End Class
