' Lets a user upload a spreadsheet of periodic visits, map its columns onto ten fixed fields, and
' send the rows to the SAMM API for projection. The upload click saves the file under a per-user
' name and loads the sheet through the inherited f_str_cargarHoja. It then binds a grid of the ten
' target fields and fills each row's dropdown with the sheet's column names. The table is kept in
' ViewState so that the later accept click can read it on its postback. That click builds a
' normalized table from the chosen columns, posts it as JSON, shows the outcome in txtLog and
' writes it to a per-user log file that hprLog links to.
Imports samm_logica
Imports System.Data
Imports System.Data.OleDb
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports capaDatos
Imports interfaces.componentes
Imports System.Web
Imports System.Web.UI.WebControls
Imports website.samm_web

Partial Class controles_cnt_pop_cargarVisitas
    Inherits samm_controles.cargueArchivos

    ''' <summary>
    ''' Set to Now when the control instance is created, so on each request.
    ''' </summary>
    Private t_datt_fechaactual As Date = Now
    Private Property a_str_archivoSeleccionado() As String
        Get
            Return ViewState("a_str_archivoSeleccionado")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_archivoSeleccionado") = value
        End Set
    End Property
    ''' <summary>
    ''' The sheet table, kept in ViewState so it survives from the upload postback to the accept
    ''' postback; s_marcarDrops sets it and imbAceptarIniciar_Click reads it.
    ''' </summary>
    Private Property a_dtt_archivo() As DataTable
        Get
            Return ViewState("a_dtt_archivo")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_archivo") = value
        End Set
    End Property

#Region "Inicialización"
    ''' <summary>
    ''' Carga inicial de la web
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The user id in the temp file name keeps each user's upload separate.
        m_str_nombreArchivo = Server.MapPath("../../plantillas/temp/") & "importarVisitas_" & web.f_int_usuarioActual() & ".xls"
        m_str_tabla = "cnt_contrato_catalogo.tempario"

        ' Right(m_str_tabla, Length - 4) drops the first four characters:
        ' "cnt_contrato_catalogo.tempario" (30 chars) keeps the last 26,
        ' "contrato_catalogo.tempario", so the link points to
        ' "contrato_catalogo.tempario_<user>.txt", the same path the accept click writes.
        hprLog.NavigateUrl = "../../plantillas/temp/log/" & Right(m_str_tabla, m_str_tabla.Length - 4) & "_" & web.f_int_usuarioActual() & ".txt"
    End Sub

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' An empty return from the upload is treated as success; any text is left in the log and
        ' the handler stops.
        txtLog.Text = web.f_str_subirArchivo(m_str_nombreArchivo, ful_archivo.PostedFile, "*")

        If txtLog.Text = "" Then
            txt_hoja.ReadOnly = True
        Else
            Exit Sub
        End If

        ' Must run before s_marcarDrops, which reads m_dtt_archivo to fill the dropdowns.
        s_cargarInformacion()


        ' The grid rows follow this order, and imbAceptarIniciar_Click reads the selections by
        ' position, so row 0 is Plan and row 9 is Proveedor.
        Dim t_dtt_archivoColumnas As New DataTable
        t_dtt_archivoColumnas.Columns.Add("columna", GetType(String))
        t_dtt_archivoColumnas.Columns.Add("tipo", GetType(String))
        t_dtt_archivoColumnas.Columns.Add("requerido", GetType(Boolean))

        t_dtt_archivoColumnas.Rows.Add("Plan", "String", True)
        t_dtt_archivoColumnas.Rows.Add("Oficina", "String", True)
        t_dtt_archivoColumnas.Rows.Add("Rutina", "String", True)
        t_dtt_archivoColumnas.Rows.Add("Fecha inicial", "String", True)
        t_dtt_archivoColumnas.Rows.Add("Tipo Periodo", "String", True)
        t_dtt_archivoColumnas.Rows.Add("Periodo", "String", True)
        t_dtt_archivoColumnas.Rows.Add("Dia", "String", True)
        t_dtt_archivoColumnas.Rows.Add("Estrategia", "String", True)
        t_dtt_archivoColumnas.Rows.Add("Día Habil", "String", True)
        t_dtt_archivoColumnas.Rows.Add("Proveedor", "String", True)

        With gvColumnas
            .DataSource = t_dtt_archivoColumnas
            .DataBind()
        End With

        s_marcarDrops()

        imbAceptarIniciar.Visible = True
    End Sub

    Public Sub s_cargarInformacion()
        txtLog.Text += f_str_cargarHoja("*", txt_hoja.Text)
    End Sub

    Public Sub s_marcarDrops()
        Dim t_drp_columna As DropDownList
        ' Copies the loaded table into ViewState, because the accept click reads the rows from
        ' a_dtt_archivo.
        Dim t_dtt_archivo As DataTable = m_dtt_archivo
        Me.a_dtt_archivo = t_dtt_archivo

        For Each t_grv_fila As GridViewRow In gvColumnas.Rows
            t_drp_columna = t_grv_fila.FindControl("drpColumna")
            ' A leading blank item lets a field stay unmapped; a blank choice makes the accept
            ' click refuse to run.
            t_drp_columna.Items.Add(New ListItem("", ""))

            For Each t_dtc_columna As DataColumn In t_dtt_archivo.Columns
                Dim t_str_columna As String = t_dtc_columna.ColumnName
                t_drp_columna.Items.Add(New ListItem(t_str_columna, t_str_columna))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Reemplaza los nombres de las columnas del archivo, por el estándar para inserción
    ''' </summary>
    ''' <remarks>Se usa para normalizar el archivo antes de proceder con la inserción del mismo</remarks>
    Public Sub s_normalizarNombreColumnas()
        ' Columns("x") returns Nothing for a missing header, so renaming it throws; the message is
        ' appended to the log and any renames done before the failure stay in place.
        Try
            m_dtt_archivo.Columns("Plan").ColumnName = "NumeroContrato"
            m_dtt_archivo.Columns("Oficina").ColumnName = "SerialEquipo"
            m_dtt_archivo.Columns("Rutina").ColumnName = "CodigoInventarioCatalogo"
            m_dtt_archivo.Columns("Fecha inicial").ColumnName = "FechaInicial"
            m_dtt_archivo.Columns("Tipo Periodo").ColumnName = "TipoPeriodo"
            m_dtt_archivo.Columns("Periodo").ColumnName = "Periodo"
            m_dtt_archivo.Columns("Dia").ColumnName = "Dia"
            m_dtt_archivo.Columns("Estrategia").ColumnName = "Estrategia"
            m_dtt_archivo.Columns("Día Habil").ColumnName = "DiaHabil"
            m_dtt_archivo.Columns("Proveedor").ColumnName = "NitTercero"
            m_dtt_archivo.AcceptChanges()
        Catch ex As Exception
            txtLog.Text += ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Consume el servicio para ejecutar la importacion de las visitas
    ''' </summary>
    ''' <param name="p_str_body">la informacion de las visitas en formato JSON</param>
    ''' <returns>Texto con el resultado de las inserciones</returns>
    ''' <remarks>Debe utilizarse en carga de archivos cuya información será procesada de golpe, para reportes o actualizaciones independientes de registro por registro, buscar función alternativa</remarks>
    Private Function f_str_cargarVisitasSammApi(ByVal p_str_body As String) As String
        ' The Basic credential is the base64 of "token@cargarVisitasExcel:" plus the session id,
        ' encoded with the system ANSI code page.
        Dim t_bas_token As String = "Basic " & System.Convert.ToBase64String(System.Text.Encoding.Default.GetBytes("token@cargarVisitasExcel:" & HttpContext.Current.Session.SessionID))

        Dim t_webService As New samm_logica.samm_notificacion.WebServices
        Dim t_str_respuesta As String = t_webService.f_str_consumirSAMMAPI("POST", "/api/cnt/proyectarVisitasPeriodicas", p_str_body, True, t_bas_token)
        ' If the call fails or respuesta is not 200, the raw response text is returned unchanged
        ' for the caller to show.
        If t_webService.m_bol_exitoso Then
            'si la información retornada esta bien estrutrada, la convierte para su interpretación
            Dim t_obj_json As JObject = JObject.Parse(t_str_respuesta)
            If t_obj_json("respuesta").ToString() = 200 Then
                Dim t_lst_respuesta As List(Of String) = New List(Of String)
                ' Each log entry must have posicion and mensaje fields; each becomes "Fila:
                ' <posicion>" followed by the message on the next line.
                For Each x_ff As JObject In JArray.Parse(t_obj_json("log").ToString())
                    t_lst_respuesta.Add("Fila: " & x_ff("posicion").ToString() & Environment.NewLine & x_ff("mensaje").ToString())
                Next
                t_str_respuesta = String.Join(Environment.NewLine, t_lst_respuesta.ToArray())
            End If
        End If
        ' A 200 response with an empty log array yields "", which the caller reports as full
        ' success.
        Return t_str_respuesta
    End Function


#End Region
    ''' <summary>
    ''' Valida todas las columnas requeridas para guardar visitas en el archivo fuente
    ''' </summary>
    ''' <returns>Una cadena, vacía si las columnas existen, o listado de columnas que no existen</returns>
    ''' <remarks></remarks>
    Private Function f_str_validarColumnas() As String
        ' Each missing column adds a message that starts with a line break, so a non-empty result
        ' begins with vbCrLf.
        Dim t_str_error As String = ""

        If Not m_dtt_archivo.Columns.Contains("Plan") Then
            t_str_error &= vbCrLf & "No existe la columna Plan"
        End If

        If Not m_dtt_archivo.Columns.Contains("Oficina") Then
            t_str_error &= vbCrLf & "No existe la columna Oficina"
        End If
        If Not m_dtt_archivo.Columns.Contains("Rutina") Then
            t_str_error &= vbCrLf & "No existe la columna Rutina"
        End If
        If Not m_dtt_archivo.Columns.Contains("Fecha inicial") Then
            t_str_error &= vbCrLf & "No existe la columna Fecha inicial"
        End If
        If Not m_dtt_archivo.Columns.Contains("Tipo Periodo") Then
            t_str_error &= vbCrLf & "No existe la columna Tipo Periodo"
        End If
        If Not m_dtt_archivo.Columns.Contains("Periodo") Then
            t_str_error &= vbCrLf & "No existe la columna Periodo"
        End If
        If Not m_dtt_archivo.Columns.Contains("Dia") Then
            t_str_error &= vbCrLf & "No existe la columna Dia"
        End If
        If Not m_dtt_archivo.Columns.Contains("Estrategia") Then
            t_str_error &= vbCrLf & "No existe la columna Estrategia"
        End If
        If Not m_dtt_archivo.Columns.Contains("Día Habil") Then
            t_str_error &= vbCrLf & "No existe la columna Día Habil"
        End If
        If Not m_dtt_archivo.Columns.Contains("Proveedor") Then
            t_str_error &= vbCrLf & "No existe la columna Proveedor"
        End If

        Return t_str_error
    End Function

#Region "Procesamiento"
    Private Sub imbAceptarIniciar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAceptarIniciar.Click

        ' Target table whose column names become the JSON property names the API receives.
        Dim d_pla As New DataTable
        d_pla.Columns.Add("NumeroContrato", GetType(String))
        d_pla.Columns.Add("SerialEquipo", GetType(String))
        d_pla.Columns.Add("CodigoInventarioCatalogo", GetType(String))
        d_pla.Columns.Add("FechaInicial", GetType(String))
        d_pla.Columns.Add("TipoPeriodo", GetType(String))
        d_pla.Columns.Add("Periodo", GetType(String))
        d_pla.Columns.Add("Dia", GetType(String))
        d_pla.Columns.Add("Estrategia", GetType(String))
        d_pla.Columns.Add("DiaHabil", GetType(String))
        d_pla.Columns.Add("NitTercero", GetType(String))

        'Verificando si todas las drop fueron seleccionadas
        Dim t_dtt_valores As New DataTable
        t_dtt_valores.Columns.Add(New DataColumn("columna"))

        ' Only non-blank choices are kept, in grid row order, so position i in t_dtt_valores
        ' matches grid row i.
        For Each t_grv_fila As GridViewRow In gvColumnas.Rows
            Dim t_drp_columna As DropDownList = t_grv_fila.FindControl("drpColumna")
            If Not t_drp_columna.SelectedValue = "" Then
                t_dtt_valores.Rows.Add(t_drp_columna.SelectedValue)
            End If
        Next

        ' All ten must be chosen. With one blank the count is 9 and every later position would
        ' shift, so the handler stops instead. The same sheet column may be picked for several
        ' fields and still count.
        If t_dtt_valores.Rows.Count = 10 Then
            'Limpieza del archivo de log
            txtLog.Text = ""


            ' Reads the ViewState copy saved at upload time.
            For Each t_dtr_fila As DataRow In Me.a_dtt_archivo.Rows
                'Recorriendo información del archivo
                Dim t_str_plan, t_str_oficina, t_str_rutina, t_str_fechInicial, t_str_tipoPeriodo, t_str_periodo, t_str_dia, t_str_estrategia, t_str_diaHabil, t_str_nitTercero As String

                ' IIf evaluates both branches, so the cell is read twice; a DBNull cell becomes
                ' "".
                t_str_plan = IIf(Not IsDBNull(t_dtr_fila(t_dtt_valores.Rows(0).Item("columna"))), t_dtr_fila(t_dtt_valores.Rows(0).Item("columna")), "")
                t_str_oficina = IIf(Not IsDBNull(t_dtr_fila(t_dtt_valores.Rows(1).Item("columna"))), t_dtr_fila(t_dtt_valores.Rows(1).Item("columna")), "")
                t_str_rutina = IIf(Not IsDBNull(t_dtr_fila(t_dtt_valores.Rows(2).Item("columna"))), t_dtr_fila(t_dtt_valores.Rows(2).Item("columna")), "")
                t_str_fechInicial = IIf(Not IsDBNull(t_dtr_fila(t_dtt_valores.Rows(3).Item("columna"))), t_dtr_fila(t_dtt_valores.Rows(3).Item("columna")), "")
                t_str_tipoPeriodo = IIf(Not IsDBNull(t_dtr_fila(t_dtt_valores.Rows(4).Item("columna"))), t_dtr_fila(t_dtt_valores.Rows(4).Item("columna")), "")
                t_str_periodo = IIf(Not IsDBNull(t_dtr_fila(t_dtt_valores.Rows(5).Item("columna"))), t_dtr_fila(t_dtt_valores.Rows(5).Item("columna")), "")
                t_str_dia = IIf(Not IsDBNull(t_dtr_fila(t_dtt_valores.Rows(6).Item("columna"))), t_dtr_fila(t_dtt_valores.Rows(6).Item("columna")), "")
                t_str_estrategia = IIf(Not IsDBNull(t_dtr_fila(t_dtt_valores.Rows(7).Item("columna"))), t_dtr_fila(t_dtt_valores.Rows(7).Item("columna")), "")
                t_str_diaHabil = IIf(Not IsDBNull(t_dtr_fila(t_dtt_valores.Rows(8).Item("columna"))), t_dtr_fila(t_dtt_valores.Rows(8).Item("columna")), "")
                t_str_nitTercero = IIf(Not IsDBNull(t_dtr_fila(t_dtt_valores.Rows(9).Item("columna"))), t_dtr_fila(t_dtt_valores.Rows(9).Item("columna")), "")

                ' A row with any empty field is skipped without a log entry, and the success count
                ' includes only the rows that were kept.
                If Not String.IsNullOrEmpty(t_str_plan) AndAlso
                   Not String.IsNullOrEmpty(t_str_oficina) AndAlso
                   Not String.IsNullOrEmpty(t_str_rutina) AndAlso
                   Not String.IsNullOrEmpty(t_str_fechInicial) AndAlso
                   Not String.IsNullOrEmpty(t_str_tipoPeriodo) AndAlso
                   Not String.IsNullOrEmpty(t_str_periodo) AndAlso
                   Not String.IsNullOrEmpty(t_str_dia) AndAlso
                   Not String.IsNullOrEmpty(t_str_estrategia) AndAlso
                   Not String.IsNullOrEmpty(t_str_diaHabil) AndAlso
                   Not String.IsNullOrEmpty(t_str_nitTercero) Then
                    d_pla.Rows.Add(t_str_plan, t_str_oficina, t_str_rutina, t_str_fechInicial, t_str_tipoPeriodo, t_str_periodo, t_str_dia, t_str_estrategia, t_str_diaHabil, t_str_nitTercero)
                End If
            Next

            ' Newtonsoft writes a DataTable as an array of objects keyed by column name, e.g.
            ' [{"NumeroContrato":"...","SerialEquipo":"...",...}].
            Dim t_str_json = JsonConvert.SerializeObject(d_pla)
            Dim t_str_resultado, Str_atxt As String
            Str_atxt = ""
            t_str_resultado = f_str_cargarVisitasSammApi(t_str_json)

            ' An empty result from the API means no row messages, so the standard success text
            ' replaces the log.
            If t_str_resultado = "" Then
                txtLog.Text = Resources.res_mensajes.actualizacionSatisfactoria
            End If

            ' On messages, the whole log text goes to the file. Otherwise the file gets a count of
            ' the rows sent and a fixed line of zero not found.
            If t_str_resultado <> "" Then
                txtLog.Text += vbCrLf & t_str_resultado
                t_str_resultado = txtLog.Text
            Else
                Str_atxt += d_pla.Rows.Count & " registro(s) insertados o actualizados" & vbCrLf
                Str_atxt += "0 registro(s) no encontrados" & vbCrLf
                t_str_resultado = Str_atxt
            End If
            ' Same path as hprLog's link, built with the same Right trim and user id; the save
            ' call's return text is appended to the log.
            txtLog.Text += web.f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/temp") & "/log/" & Right(m_str_tabla, m_str_tabla.Length - 4) & "_" & web.f_int_usuarioActual() & ".txt", t_str_resultado)
        Else
            txtLog.Text = "Debe seleccionar todas las columnas"
        End If
    End Sub
    ''' <summary>
    ''' Returns "" for a null cell, otherwise the cell's ToString.
    ''' </summary>
    Private Function GetDataAsString(ByVal row As DataRow, ByVal columnName As String) As String
        If row.IsNull(columnName) Then
            Return String.Empty
        Else
            Return row(columnName).ToString()
        End If
    End Function
#End Region
End Class
