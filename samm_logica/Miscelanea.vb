    Public Class Miscelanea
        ''' <summary>Valores de una columna de la tabla unidos por el separador (por defecto ","). Tabla vacía: "".</summary>
        Public Shared Function f_str_campoToComas(ByVal p_dtt_datos As DataTable, ByVal p_str_campo As String, Optional ByVal p_str_separador As String = ",") As String
            If p_dtt_datos Is Nothing OrElse Not p_dtt_datos.Columns.Contains(p_str_campo) Then Return ""
            If p_str_separador Is Nothing Then p_str_separador = ","
            Dim l_lst_valores As New List(Of String)
            For Each l_drw As DataRow In p_dtt_datos.Rows
                If l_drw.RowState = DataRowState.Deleted Then Continue For
                l_lst_valores.Add(f_str_valor(l_drw(p_str_campo)))
            Next
            Return String.Join(p_str_separador, l_lst_valores)
        End Function
        ''' <summary>
        ''' El texto es un número (entero o decimal, con signo, con el separador decimal de la cultura actual o punto).
        ''' Para una colección (parámetros de la petición) se exige que todos sus valores lo sean.
        ''' </summary>
        Public Shared Function EsNumero(ByVal p_obj_valor As Object) As Boolean
            If p_obj_valor Is Nothing OrElse IsDBNull(p_obj_valor) Then Return False
            If TypeOf p_obj_valor Is System.Collections.Specialized.NameValueCollection Then
                Dim l_col As System.Collections.Specialized.NameValueCollection = p_obj_valor
                If l_col.Count = 0 Then Return False
                For Each l_str_llave As String In l_col.AllKeys
                    If Not EsNumero(l_col(l_str_llave)) Then Return False
                Next
                Return True
            End If
            Dim l_str_valor As String = CStr(p_obj_valor).Trim()
            If l_str_valor = "" Then Return False
            Dim l_dbl As Double
            Return Double.TryParse(l_str_valor, Globalization.NumberStyles.Number, Globalization.CultureInfo.CurrentCulture, l_dbl) OrElse
                   Double.TryParse(l_str_valor, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, l_dbl)
        End Function
        ''' <summary>n espacios que no se contraen (sangría de los hijos en listas).</summary>
        Public Shared Function f_str_espacios(ByVal p_int_cantidad As Integer) As String
            If p_int_cantidad <= 0 Then Return ""
            Return New String(ChrW(160), p_int_cantidad)
        End Function
        ''' <summary>Lista de enteros a partir de un texto separado por comas ("3,7,12" da {3, 7, 12}); se omiten los vacíos.</summary>
        Public Shared Function f_intV_crearLista(ByVal p_str_lista As String) As Integer()
            Dim l_lst As New List(Of Integer)
            For Each l_str_valor As String In If(p_str_lista, "").Split(","c)
                If l_str_valor.Trim() <> "" AndAlso IsNumeric(l_str_valor) Then l_lst.Add(CInt(l_str_valor))
            Next
            Return l_lst.ToArray()
        End Function
        ''' <summary>DataSet a partir de un XML (con o sin esquema).</summary>
        Public Shared Function ConvertXMLToDataSet(ByVal p_str_xml As String) As DataSet
            Dim l_dts As New DataSet
            Using l_obj_lector As New IO.StringReader(p_str_xml)
                l_dts.ReadXml(l_obj_lector)
            End Using
            Return l_dts
        End Function
        ''' <summary>Plural de un nombre de tabla: +s si termina en vocal, +es si no (gen_config → gen_configes).</summary>
        Public Shared Function f_str_plural(ByVal p_str_palabra As String) As String
            If String.IsNullOrEmpty(p_str_palabra) Then Return ""
            Dim l_chr_ultima As Char = Char.ToLowerInvariant(p_str_palabra(p_str_palabra.Length - 1))
            If "aeiouáéíóú".IndexOf(l_chr_ultima) >= 0 Then Return p_str_palabra & "s"
            Return p_str_palabra & "es"
        End Function
        ''' <summary>Texto recortado a la longitud máxima con "..." al final; 0 o menos: sin recorte.</summary>
        Public Shared Function f_str_textoLargoCompleto(ByVal p_obj_texto As Object, ByVal p_int_maximo As Integer) As String
            Dim l_str_texto As String = f_str_valor(p_obj_texto)
            If p_int_maximo <= 0 OrElse l_str_texto.Length <= p_int_maximo Then Return l_str_texto
            Return l_str_texto.Substring(0, p_int_maximo) & "..."
        End Function
        ''' <summary>El tipo del valor es DBNull.</summary>
        Public Shared Function f_bol_esDBNULL(ByVal p_obj_tipo As System.Type) As Boolean
            Return p_obj_tipo Is GetType(DBNull)
        End Function
        ''' <summary>Reduce la imagen del archivo para que quepa en ancho × alto, conservando la proporción. Devuelve "" o el error.</summary>
        Public Shared Function f_str_redimencionarImagen(ByVal p_str_archivo As String, ByVal p_int_ancho As Integer, ByVal p_int_alto As Integer) As String
            Try
                Dim l_img As System.Drawing.Image
                Using l_obj_flujo As New IO.MemoryStream(IO.File.ReadAllBytes(p_str_archivo))
                    l_img = System.Drawing.Image.FromStream(l_obj_flujo)
                End Using
                Using l_img
                    Dim l_dbl_escala As Double = Math.Min(p_int_ancho / l_img.Width, p_int_alto / l_img.Height)
                    If l_dbl_escala >= 1 Then Return ""
                    Dim l_obj_formato As System.Drawing.Imaging.ImageFormat = l_img.RawFormat
                    Using l_bmp As New System.Drawing.Bitmap(l_img, Math.Max(1, CInt(l_img.Width * l_dbl_escala)), Math.Max(1, CInt(l_img.Height * l_dbl_escala)))
                        l_bmp.Save(p_str_archivo, l_obj_formato)
                    End Using
                End Using
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>La primera fila de cada valor distinto de un campo, con todas sus columnas (los trabajos de la OT leen el nombre
        ''' del técnico o de la actividad de cada id distinto).</summary>
        Public Shared Function f_dtt_distinctxcampo(ByVal p_dtt_datos As DataTable, ByVal p_str_campo As String) As DataTable
            Dim l_dtt As DataTable = p_dtt_datos.Clone()
            Dim l_hst_valores As New HashSet(Of String)
            For Each l_drw As DataRow In p_dtt_datos.Rows
                If l_hst_valores.Add(f_str_valor(l_drw(p_str_campo))) Then l_dtt.ImportRow(l_drw)
            Next
            Return l_dtt
        End Function
        ''' <summary>
        ''' Agrega una programación del técnico (desde la fecha, con la duración en horas dada como texto) para la OT, con el
        ''' comentario y el tipo de programación del código dado (si no existe: OT si hay orden, si no programado), y sus
        ''' actividades ("id@horas|...") como programaciones hijas. Si el técnico ya tiene otra programación que se cruza no
        ''' agrega nada y devuelve el id de esa programación; si agrega devuelve 0.
        ''' </summary>
        Public Shared Function f_bln_agregarProgramacionUnitaria(ByVal p_obj_ot As Object, ByVal p_str_tecnico As String, ByVal p_dat_desde As Date, ByVal p_obj_duracion As Object, ByVal p_str_comentario As String, ByVal p_str_codigoTipo As String,
                                                                 ByVal p_int_usuario As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String, ByVal p_str_carpetaTemporal As String, ByVal p_obj_actividades As Object) As Integer
            Dim l_int_ot As Integer = f_int_valor(p_obj_ot)
            Dim l_int_tecnico As Integer = f_int_valor(p_str_tecnico)
            Dim l_dbl_horas As Double = 0
            If p_obj_duracion IsNot Nothing AndAlso IsNumeric(p_obj_duracion) Then l_dbl_horas = CDbl(p_obj_duracion)
            Dim l_obj_prog As New capadatos.samm_datos.ort_programacion(p_int_usuario)
            With l_obj_prog
                .a_int_id_usuario = l_int_tecnico
                .a_dat_desde_fh = p_dat_desde
                .a_dbl_duracion = l_dbl_horas
                .a_int_id_documento_ot = l_int_ot
                .a_str_comentario = p_str_comentario
                .a_int_id_tipoProgramacion = f_int_valor(f_obj_escalar("select id from ort_tipoProgramacion where tipoprogramacion_codigo = @c and active = 1 order by id", "@c", If(p_str_codigoTipo, "")))
                If .a_int_id_tipoProgramacion <= 0 Then .a_int_id_tipoProgramacion = If(l_int_ot > 0, CInt(enu_tipoProgramacion.ot), CInt(enu_tipoProgramacion.programado))
            End With
            Dim l_int_cruce As Integer = Programacion.f_int_validarHorario(l_obj_prog, String.Join(",", [Enum].GetValues(GetType(enu_tipoProgramacion)).Cast(Of Integer)()), p_str_eid, False)
            If l_int_cruce > 0 Then Return l_int_cruce
            If l_obj_prog.f_strInsertar(p_str_uid, p_str_eid, Nothing) <> "" Then Return 0
            For Each l_str As String In f_str_valor(p_obj_actividades).Split({"|"c, ","c}, StringSplitOptions.RemoveEmptyEntries)
                Dim l_strV As String() = l_str.Split("@"c)
                If Not IsNumeric(l_strV(0)) OrElse CInt(l_strV(0)) <= 0 Then Continue For
                f_int_ejecutar("insert into ort_programacion (eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, id_programacion, id_usuario, `id_documento.ot`, id_tipoProgramacion, `id_catalogo.actividad`, desde_fh, duracion)" &
                               " values (@eid, @uid, 1, @ahora, @ahora, @u, @u, @p, @t, @ot, @tipo, @a, @d, @h)",
                               "@eid", p_str_eid, "@uid", p_str_uid, "@ahora", Now, "@u", p_int_usuario, "@p", l_obj_prog.a_int_id, "@t", l_int_tecnico, "@ot", l_int_ot, "@tipo", l_obj_prog.a_int_id_tipoProgramacion,
                               "@a", CInt(l_strV(0)), "@d", p_dat_desde, "@h", If(l_strV.Length > 1 AndAlso IsNumeric(l_strV(1)), CDbl(l_strV(1)), 0.0))
            Next
            Return 0
        End Function
        ''' <summary>Días de la semana (dia = DayOfWeek, 0 = domingo; textoDia = nombre en la cultura actual) desde el día dado.</summary>
        Public Shared Function f_dtt_diasSemana(ByVal p_int_primerDia As Integer) As DataTable
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("dia", GetType(Integer))
            l_dtt.Columns.Add("textoDia", GetType(String))
            For l_int_i As Integer = 0 To 6
                Dim l_int_dia As Integer = (((p_int_primerDia + l_int_i) Mod 7) + 7) Mod 7
                l_dtt.Rows.Add(l_int_dia, Globalization.CultureInfo.CurrentCulture.DateTimeFormat.GetDayName(CType(l_int_dia, DayOfWeek)))
            Next
            Return l_dtt
        End Function
        ''' <summary>
        ''' Grupo de la programación: la programación padre (id_programacion) o ella misma si otras dependen de ella; 0 si no
        ''' está en un grupo.
        ''' </summary>
        Public Shared Function f_int_perteneceAGrupo(ByVal p_obj_programacion As capadatos.samm_datos.ort_programacion, ByVal p_str_eid As String) As Integer
            If p_obj_programacion Is Nothing Then Return 0
            If p_obj_programacion.a_int_id_programacion > 0 Then Return p_obj_programacion.a_int_id_programacion
            If p_obj_programacion.a_int_id > 0 AndAlso f_int_valor(f_obj_escalar("select count(*) from ort_programacion where id_programacion = @id and active = 1", "@id", p_obj_programacion.a_int_id)) > 0 Then
                Return p_obj_programacion.a_int_id
            End If
            Return 0
        End Function
        ''' <summary>El campo está en la lista separada por comas (sin distinguir mayúsculas).</summary>
        Public Shared Function f_bol_campoEnListado(ByVal p_str_campo As String, ByVal p_str_listado As String) As Boolean
            For Each l_str As String In If(p_str_listado, "").Split(","c)
                If String.Equals(l_str.Trim(), If(p_str_campo, "").Trim(), StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function
        ''' <summary>Igual que EsNumero para un texto.</summary>
        Public Shared Function f_bol_esnumero(ByVal p_str_valor As String) As Boolean
            Return EsNumero(p_str_valor)
        End Function
        ''' <summary>Horas reportadas de la programación: la suma de sus actividades (programaciones hijas); si no tiene, su duración.</summary>
        Public Shared Function f_dbl_duracionRealDelReporte(ByVal p_int_idProgramacion As Integer, ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As Double
            Dim l_obj_suma As Object = f_obj_escalar("select sum(duracion) from ort_programacion where id_programacion = @id and active = 1", "@id", p_int_idProgramacion)
            If l_obj_suma IsNot Nothing AndAlso Not IsDBNull(l_obj_suma) Then Return CDbl(l_obj_suma)
            Dim l_obj_propia As Object = f_obj_escalar("select duracion from ort_programacion where id = @id", "@id", p_int_idProgramacion)
            Return If(l_obj_propia Is Nothing OrElse IsDBNull(l_obj_propia), 0, CDbl(l_obj_propia))
        End Function
        ''' <summary>Número de semana del año (regla de la cultura actual).</summary>
        Public Shared Function f_int_numerosemanaAño(ByVal p_dat_fecha As Date) As Integer
            Dim l_obj_cultura As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
            Return l_obj_cultura.Calendar.GetWeekOfYear(p_dat_fecha, l_obj_cultura.DateTimeFormat.CalendarWeekRule, l_obj_cultura.DateTimeFormat.FirstDayOfWeek)
        End Function
        ''' <summary>Veces que el texto aparece en la lista.</summary>
        Public Shared Function f_int_repeticiones(ByVal p_str_valor As String, ByVal p_arl_lista As System.Collections.ArrayList) As Integer
            Dim l_int_veces As Integer = 0
            For Each l_obj In p_arl_lista
                If f_str_valor(l_obj) = p_str_valor Then l_int_veces += 1
            Next
            Return l_int_veces
        End Function
        ''' <summary>Lista de textos a partir de un texto separado por comas.</summary>
        Public Shared Function f_strV_crearLista(ByVal p_str_lista As String) As String()
            Dim l_lst As New List(Of String)
            For Each l_str_valor As String In If(p_str_lista, "").Split(","c)
                If l_str_valor.Trim() <> "" Then l_lst.Add(l_str_valor.Trim())
            Next
            Return l_lst.ToArray()
        End Function
        ''' <summary>Texto en Base64 con la codificación dada.</summary>
        Public Shared Function f_str_stringToBase64(ByVal p_str_texto As String, ByVal p_obj_codificacion As System.Text.Encoding) As String
            Return Convert.ToBase64String(p_obj_codificacion.GetBytes(If(p_str_texto, "")))
        End Function
        ''' <summary>Fechas del mes (d/M/yyyy) separadas por coma, para el tooltip del calendario.</summary>
        Public Shared Function f_str_tooltipfechas_mes(ByVal p_int_mes As Integer, ByVal p_int_anio As Integer) As String
            Dim l_lst As New List(Of String)
            For l_int_dia As Integer = 1 To Date.DaysInMonth(p_int_anio, p_int_mes)
                l_lst.Add(New Date(p_int_anio, p_int_mes, l_int_dia).ToShortDateString())
            Next
            Return String.Join(",", l_lst)
        End Function
    End Class
