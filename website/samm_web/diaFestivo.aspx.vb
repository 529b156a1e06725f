' Maintains a company's holiday calendar. Twelve month calendars show one year, and holiday dates
' read from the data layer are highlighted with their reason as a tooltip. Clicking a day opens a
' popup to create, edit or remove that day's holiday. Page_Init lays out the calendars and the
' country list, and Page_Load reloads the holiday lists on every request so that the DayRender and
' SelectionChanged handlers can read them. The clicked date is kept in view state so that the
' popup's accept event, which arrives on a later postback, knows which day to change. A holiday
' file chosen from the list can also be imported, inserting or reactivating one holiday per line.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Web.UI.WebControls

Imports Microsoft.VisualBasic

Namespace samm_web
Partial Class forms_gen_diaFestivo

    Inherits FormularioASPX


    ''' <summary>
    ''' Date that the popup and the insert, edit and remove helpers act on. It is kept in view state
    ''' because the day click and the popup's answer arrive on separate postbacks. The import loop
    ''' also overwrites it once per file line, so after an import it holds the last imported date.
    ''' </summary>
    Public Property a_dat_fechaSeleccionada As DateTime
        Set(ByVal value As DateTime)
            ViewState("a_dat_fechaSeleccionada") = value
        End Set
        Get
            Return CDate(ViewState("a_dat_fechaSeleccionada"))
        End Get
    End Property

    ''' <summary>
    ''' Parallel lists filled by s_crearArregloFechas: index i here (a holiday date, time part
    ''' dropped) matches index i of m_datV_motivoFestivos (its reason). As plain fields they are
    ''' empty at the start of each request, so Page_Load must fill them before any handler reads
    ''' them.
    ''' </summary>
    Dim m_datV_festivos As ArrayList
    Dim m_datV_motivoFestivos As ArrayList

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        ' s_inicializarCalendarios must run before s_sincronizarCalendarios, because the other
        ' months are derived from January's VisibleDate.
        s_inicializarCalendarios()
        s_sincronizarCalendarios()
        s_inicializarDrop()

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs on every request, postbacks included, because SelectionChanged, the popup handler
        ' and DayRender all read these lists and the lists last for one request only.
        s_crearArregloFechas()

        If Not Me.IsPostBack Then
            System.Web.UI.ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(System.Web.UI.Page), "grilla", "../../js/interfaz/grilla.js?" & samm_logica.Aplicacion.f_str_version)
        End If

        Me.popup = pop_motivoFestivo

    End Sub

    Protected Sub siguienteAño_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbSiguiente.Click

       s_adelantarAño()

    End Sub

    Protected Sub anteriorAño_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAnterior.Click

        s_retrocederAño()

    End Sub

    Protected Sub DayRender(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DayRenderEventArgs) Handles cld_enero.DayRender, cld_febrero.DayRender, cld_marzo.DayRender, cld_abril.DayRender, cld_mayo.DayRender, cld_junio.DayRender, cld_julio.DayRender, cld_agosto.DayRender, cld_septiembre.DayRender, cld_octubre.DayRender, cld_noviembre.DayRender, cld_diciembre.DayRender

        s_marcarFestivos(e)

    End Sub

    Protected Sub btn_guardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_guardar.Click

        ' "0" is the placeholder item that s_inicializarDrop adds first, so nothing is imported
        ' until a real file is chosen.
        If drp_paises.SelectedValue <> "0" Then

            s_insertarFestivosDesdeArchivo()

        End If

    End Sub

    Protected Sub SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cld_enero.SelectionChanged, cld_febrero.SelectionChanged, cld_marzo.SelectionChanged, cld_abril.SelectionChanged, cld_mayo.SelectionChanged, cld_junio.SelectionChanged, cld_julio.SelectionChanged, cld_septiembre.SelectionChanged, cld_agosto.SelectionChanged, cld_octubre.SelectionChanged, cld_noviembre.SelectionChanged, cld_diciembre.SelectionChanged

        ' The comparison is with the default Date, so an empty selection does not open the popup.
        If DirectCast(sender, Calendar).SelectedDate <> Nothing Then


            'guardar la fecha y desactivar el calendario 
            a_dat_fechaSeleccionada = (DirectCast(sender, Calendar)).SelectedDate
            ' Clearing the selection means no day stays drawn as selected; only the stored date
            ' remembers the click.
            DirectCast(sender, Calendar).SelectedDate = Nothing
            DirectCast(sender, Calendar).SelectedDayStyle.CssClass = "td_diaFestivo"

            'mostrar el popup
            'mostrar el motivo si es una edicion

            If m_datV_festivos.Contains(a_dat_fechaSeleccionada) Then

                pop_motivoFestivo.a_str_control = "gen/pop_motivoFestivo.ascx"
                pop_motivoFestivo.a_str_titulo = Resources.res_etiquetas_gen.motivoFestivo
                ' The reason is found by position: the date's index in m_datV_festivos points at
                ' its reason. With duplicate dates, IndexOf returns the first one.
                pop_motivoFestivo.a_str_parametro = m_datV_motivoFestivos(m_datV_festivos.IndexOf(a_dat_fechaSeleccionada))
                pop_motivoFestivo.a_bol_visible = True

            Else

                pop_motivoFestivo.a_str_control = "gen/pop_motivoFestivo.ascx"
                pop_motivoFestivo.a_str_titulo = Resources.res_etiquetas_gen.motivoFestivo
                ' "-1" is passed instead of a reason for a day that has no holiday yet.
                pop_motivoFestivo.a_str_parametro = "-1"
                pop_motivoFestivo.a_bol_visible = True

            End If

        End If

    End Sub

    Protected Sub pop_motivoFestivo_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles pop_motivoFestivo.aceptar

        ' A Nothing argument is the popup's cancel. Otherwise CommandName picks the action and
        ' CommandArgument carries the reason that was typed.
        If e IsNot Nothing Then

            'si es nuevacia 
            If DirectCast(e, CommandEventArgs).CommandName = "crear" Then


                ' The lists are reloaded after each write so that this same postback renders the
                ' new state. For "quitar", s_quitarFechaFestivo reloads them itself.
                s_agregarFechaFestivo(DirectCast(e, CommandEventArgs).CommandArgument)

                'actualizar el arreglo 
                s_crearArregloFechas()

                ''si es editar 
            ElseIf DirectCast(e, CommandEventArgs).CommandName = "editar" Then

                s_editarFechaFestivo(DirectCast(e, CommandEventArgs).CommandArgument)

                'actualizar el arreglo 
                s_crearArregloFechas()

            ElseIf DirectCast(e, CommandEventArgs).CommandName = "quitar" Then

                s_quitarFechaFestivo()


            End If


        Else

            'cancelar en los dos casos 

        End If
    End Sub


#Region "metodos"

    ''' <summary>
    ''' Applies the same display settings to all twelve calendars, then points January at the
    ''' current year. VisibleDate starts at DateTime.MinValue, which is January of year 1. Adding (Y
    ''' − 1) years therefore lands on January of the current year Y.
    ''' </summary>
    Private Sub s_inicializarCalendarios()

        'otros mostrar los dias 
        cld_enero.ShowNextPrevMonth = False
        cld_febrero.ShowNextPrevMonth = False
        cld_marzo.ShowNextPrevMonth = False
        cld_abril.ShowNextPrevMonth = False
        cld_mayo.ShowNextPrevMonth = False
        cld_junio.ShowNextPrevMonth = False
        cld_julio.ShowNextPrevMonth = False
        cld_agosto.ShowNextPrevMonth = False
        cld_septiembre.ShowNextPrevMonth = False
        cld_octubre.ShowNextPrevMonth = False
        cld_noviembre.ShowNextPrevMonth = False
        cld_diciembre.ShowNextPrevMonth = False

        'mostrar los titulosdel mes 
        cld_enero.TitleFormat = TitleFormat.Month
        cld_febrero.TitleFormat = TitleFormat.Month
        cld_marzo.TitleFormat = TitleFormat.Month
        cld_abril.TitleFormat = TitleFormat.Month
        cld_mayo.TitleFormat = TitleFormat.Month
        cld_junio.TitleFormat = TitleFormat.Month
        cld_julio.TitleFormat = TitleFormat.Month
        cld_agosto.TitleFormat = TitleFormat.Month
        cld_septiembre.TitleFormat = TitleFormat.Month
        cld_octubre.TitleFormat = TitleFormat.Month
        cld_noviembre.TitleFormat = TitleFormat.Month
        cld_diciembre.TitleFormat = TitleFormat.Month

        'mostrar abreviacion de los dias
        cld_enero.DayNameFormat = DayNameFormat.FirstLetter
        cld_febrero.DayNameFormat = DayNameFormat.FirstLetter
        cld_marzo.DayNameFormat = DayNameFormat.FirstLetter
        cld_abril.DayNameFormat = DayNameFormat.FirstLetter
        cld_mayo.DayNameFormat = DayNameFormat.FirstLetter
        cld_junio.DayNameFormat = DayNameFormat.FirstLetter
        cld_julio.DayNameFormat = DayNameFormat.FirstLetter
        cld_agosto.DayNameFormat = DayNameFormat.FirstLetter
        cld_septiembre.DayNameFormat = DayNameFormat.FirstLetter
        cld_octubre.DayNameFormat = DayNameFormat.FirstLetter
        cld_noviembre.DayNameFormat = DayNameFormat.FirstLetter
        cld_diciembre.DayNameFormat = DayNameFormat.FirstLetter

        'primer dia de la semana
        cld_enero.FirstDayOfWeek = System.Web.UI.WebControls.FirstDayOfWeek.Monday
        cld_febrero.FirstDayOfWeek = System.Web.UI.WebControls.FirstDayOfWeek.Monday
        cld_marzo.FirstDayOfWeek = System.Web.UI.WebControls.FirstDayOfWeek.Monday
        cld_abril.FirstDayOfWeek = System.Web.UI.WebControls.FirstDayOfWeek.Monday
        cld_mayo.FirstDayOfWeek = System.Web.UI.WebControls.FirstDayOfWeek.Monday
        cld_junio.FirstDayOfWeek = System.Web.UI.WebControls.FirstDayOfWeek.Monday
        cld_julio.FirstDayOfWeek = System.Web.UI.WebControls.FirstDayOfWeek.Monday
        cld_agosto.FirstDayOfWeek = System.Web.UI.WebControls.FirstDayOfWeek.Monday
        cld_septiembre.FirstDayOfWeek = System.Web.UI.WebControls.FirstDayOfWeek.Monday
        cld_octubre.FirstDayOfWeek = System.Web.UI.WebControls.FirstDayOfWeek.Monday
        cld_noviembre.FirstDayOfWeek = System.Web.UI.WebControls.FirstDayOfWeek.Monday
        cld_diciembre.FirstDayOfWeek = System.Web.UI.WebControls.FirstDayOfWeek.Monday

        'establecer el año actual 
        cld_enero.VisibleDate = cld_enero.VisibleDate.AddYears(f_dat_añoActual() - 1)

        ' The selected date starts as today until a day is clicked.
        a_dat_fechaSeleccionada = cld_enero.TodaysDate

    End Sub

    Private Sub s_sincronizarCalendarios()

        ' January's VisibleDate is the only source of the year shown. The year buttons therefore
        ' move only January and then call this method again.
        lbl_año.Text = cld_enero.VisibleDate.Year & String.Empty

        ' Each month is set one month after the previous one. January of year Y gives February of
        ' Y, and so on up to December of Y.
        cld_febrero.VisibleDate = cld_enero.VisibleDate.AddMonths(1)
        cld_marzo.VisibleDate = cld_febrero.VisibleDate.AddMonths(1)
        cld_abril.VisibleDate = cld_marzo.VisibleDate.AddMonths(1)
        cld_mayo.VisibleDate = cld_abril.VisibleDate.AddMonths(1)
        cld_junio.VisibleDate = cld_mayo.VisibleDate.AddMonths(1)
        cld_julio.VisibleDate = cld_junio.VisibleDate.AddMonths(1)
        cld_agosto.VisibleDate = cld_julio.VisibleDate.AddMonths(1)
        cld_septiembre.VisibleDate = cld_agosto.VisibleDate.AddMonths(1)
        cld_octubre.VisibleDate = cld_septiembre.VisibleDate.AddMonths(1)
        cld_noviembre.VisibleDate = cld_octubre.VisibleDate.AddMonths(1)
        cld_diciembre.VisibleDate = cld_noviembre.VisibleDate.AddMonths(1)

    End Sub

    Private Sub s_inicializarDrop()

        drp_paises.Items.Add(Resources.res_controles.seleccione)
        drp_paises.Items(0).Value = "0"
        ' Lists the files in the holiday template folder and compares the text after the last dot,
        ' case-sensitively, with "hol".
        For Each f_str_ruta As String In System.IO.Directory.GetFiles(Server.MapPath("../../plantillas/festivos"))
            If f_str_ruta.Split(".")(f_str_ruta.Split(".").Length - 1) = "hol" Then
                ' The item text is the file name without folder and extension. It is reused to
                ' rebuild the file path when importing.
                drp_paises.Items.Add(Path.GetFileNameWithoutExtension(f_str_ruta))
            End If
        Next

    End Sub

    Private Sub s_retrocederAño()

        ' Moves January only; the resync below carries the other eleven months and the year label
        ' along.
        cld_enero.VisibleDate = cld_enero.VisibleDate.AddYears(-1)
        s_sincronizarCalendarios()

    End Sub

    Private Sub s_adelantarAño()

        cld_enero.VisibleDate = cld_enero.VisibleDate.AddYears(1)
        s_sincronizarCalendarios()

    End Sub

    Private Function f_dat_añoActual() As Integer

        ' The year comes from the calendar's TodaysDate, which defaults to the server's current
        ' date.
        Return cld_enero.TodaysDate.Year

    End Function

    Private Sub s_crearArregloFechas()

        Dim f_dtt_festivos As DataTable


        ' Loads the company's holidays and keeps only each row's date and reason, in the same
        ' order in both lists. The time part is dropped so that comparisons with calendar cell
        ' dates match by day.
        f_dtt_festivos = capadatos.samm_datos.gen_diaFestivo.f_dttgen_diaFestivos("", "", " diaFestivo, fecha_ff", web.f_str_empresaActual)
        m_datV_festivos = New ArrayList
        m_datV_motivoFestivos = New ArrayList

        For Each f_drw_filaFecha As DataRow In f_dtt_festivos.Rows

            m_datV_festivos.Add(CDate(f_drw_filaFecha("fecha_ff")).Date)
            m_datV_motivoFestivos.Add(f_drw_filaFecha("diaFestivo"))

        Next

    End Sub

    Private Sub s_marcarFestivos(ByVal p_dat As DayRenderEventArgs)

        'determinar si la fecha que se está pintando tiene un festivo 
        If m_datV_festivos.Contains(p_dat.Day.Date) And p_dat.Day.IsOtherMonth = False Then
            ' Only days of the calendar's own month are marked. The spill-over days from
            ' neighbouring months, which each calendar also draws, stay plain so a holiday is
            ' highlighted once.
            p_dat.Cell.CssClass = "td_diaFestivo"
            p_dat.Cell.ToolTip = m_datV_motivoFestivos(m_datV_festivos.IndexOf(p_dat.Day.Date))
        Else
            ' The tooltip is emptied for days that are not holidays.
            p_dat.Cell.ToolTip = ""
        End If
    End Sub

    Private Sub s_quitarFechaFestivo()

        Dim f_obj_festivo As capadatos.samm_datos.gen_diaFestivo
        Dim f_dtt_filahelp As DataTable
        Dim f_dat_fecha As Date

        f_obj_festivo = New capadatos.samm_datos.gen_diaFestivo(web.f_int_usuarioActual)
        f_dat_fecha = a_dat_fechaSeleccionada.Date


        ' SQL Server style 103 reads dd/mm/yyyy, which matches the Format pattern, so the filter
        ' selects the rows on the selected day.
        f_dtt_filahelp = capadatos.samm_datos.gen_diaFestivo.f_dttgen_diaFestivos("[fecha_ff] = convert(smalldatetime, '" + Format(a_dat_fechaSeleccionada, "dd/MM/yyyy") + "',103)", "", "", web.f_str_empresaActual)

        ' Each matching row is set inactive through f_strActivar rather than deleted. One data
        ' object is reused, with its id changed on each pass.
        For i = 0 To f_dtt_filahelp.Rows.Count - 1

            f_obj_festivo.a_int_id = CInt(f_dtt_filahelp.Rows(i)("id"))
            f_obj_festivo.a_bol_active = False
            f_obj_festivo.f_strActivar(Nothing)

        Next

        'actualizar el arreglo 
        s_crearArregloFechas()


    End Sub

    Private Sub s_insertarFestivosDesdeArchivo()


        'abrir el archivo
        Dim f_str_festivos As StreamReader
        ' The path is rebuilt from the chosen item's text plus ".hol", and the file is read as
        ' UTF-8.
        f_str_festivos = New StreamReader(Server.MapPath("../../plantillas/festivos/" & Me.drp_paises.SelectedItem.Text & ".hol"), Encoding.UTF8)

        Dim f_strV_linea As New List(Of String)

        'Razon, fecha, dia semana 
        Dim f_str_motivo As String
        Dim f_dat_fecha As Date
        Dim f_int_existeFestivo As Integer
        Dim f_dfi_fecha As Globalization.DateTimeFormatInfo = CType(Globalization.CultureInfo.InvariantCulture.DateTimeFormat.Clone(), Globalization.DateTimeFormatInfo)
        f_dfi_fecha.ShortDatePattern = "dd/MM/yyyy"

        'consultar los festivos qever 

        Dim f_dtt_festivos As DataTable

        ' Existing holidays are read once, before the loop, and then used to decide between
        ' reactivating and inserting.
        f_dtt_festivos = capadatos.samm_datos.gen_diaFestivo.f_dttgen_diaFestivos("", "", "", web.f_str_empresaActual("gen_diaFestivo"))

        While Not f_str_festivos.EndOfStream
            ' All lines are read first so that the file can be closed before any database writes
            ' start.
            f_strV_linea.Add(f_str_festivos.ReadLine())
        End While

        f_str_festivos.Close()

        'recorrer el archivo

        For Each f_str_Linea As String In f_strV_linea

            ' Each line is expected as "reason, date". Lines with fewer than two comma-separated
            ' fields are skipped.
            If f_str_Linea.Split(",").Length < 2 Then Continue For
            f_str_motivo = f_str_Linea.Split(",")(0)
            ' The date is read day first and month second (dd/MM/yyyy) with invariant culture
            ' settings, so 05/06/yyyy means the fifth of June whatever the server culture is.
            f_dat_fecha = DateTime.Parse("#" + f_str_Linea.Split(",")(1).Trim + "#", f_dfi_fecha).Date
            ' f_int_existeBD and s_agregarFechaFestivo both read the date from this property, so
            ' it has to be set before either is called.
            a_dat_fechaSeleccionada = f_dat_fecha

            f_int_existeFestivo = f_int_existeBD(f_dtt_festivos)

            ' A matching row gets the file's reason and is set active again, instead of a second
            ' row being inserted for that day.
            If f_int_existeFestivo > 0 Then
                Dim f_obj_festivo As New capadatos.samm_datos.gen_diaFestivo(f_int_existeFestivo, web.f_int_usuarioActual)

                f_obj_festivo.a_bol_active = True
                f_obj_festivo.a_str_diaFestivo = f_str_motivo
                f_obj_festivo.f_strActualizar(Nothing)
                f_obj_festivo.f_strActivar(Nothing)

            Else
                s_agregarFechaFestivo(f_str_motivo)
            End If


        Next

        'actualizar el arreglo 
        s_crearArregloFechas()

    End Sub

    ''' <summary>
    ''' Returns the id of the first row whose fecha_ff falls on the selected day, comparing dates
    ''' only, or 0 when no row does. The caller treats any positive result as a match.
    ''' </summary>
    Private Function f_int_existeBD(ByVal p_dtt_tabla As DataTable) As Integer


        For Each f_drw_fila As DataRow In p_dtt_tabla.Rows
            If CDate(f_drw_fila("fecha_ff")).Date = a_dat_fechaSeleccionada.Date Then

                Return CInt(f_drw_fila("id"))

            End If
        Next

        Return 0
    End Function

    Private Sub s_agregarFechaFestivo(ByVal p_str_motivoFestivo As String)

        ' Inserts a new holiday for a_dat_fechaSeleccionada with the given reason. The caller must
        ' set that date first.
        Dim f_obj_diaFestivo As New capadatos.samm_datos.gen_diaFestivo(web.f_int_usuarioActual)

        f_obj_diaFestivo.a_dat_fecha_ff = a_dat_fechaSeleccionada
        f_obj_diaFestivo.a_str_diaFestivo = p_str_motivoFestivo
        f_obj_diaFestivo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

    End Sub

    Private Sub s_editarFechaFestivo(ByVal p_str_motivoFestivo As String)

        Dim f_obj_diaFestivo As capadatos.samm_datos.gen_diaFestivo
        Dim f_dtt_datos As DataTable


        f_dtt_datos = capadatos.samm_datos.gen_diaFestivo.f_dttgen_diaFestivos("fecha_ff=convert(smalldatetime,'" + Format(a_dat_fechaSeleccionada, "dd/MM/yyyy") + "',103)", "", "id", web.f_str_empresaActual("gen_diaFestivo"))

        ' The update happens only when exactly one row has the selected date. With no row or with
        ' several rows, nothing is changed.
        If f_dtt_datos.Rows.Count = 1 Then
            f_obj_diaFestivo = New capadatos.samm_datos.gen_diaFestivo(CInt(f_dtt_datos.Rows(0)("id")), web.f_int_usuarioActual)

            f_obj_diaFestivo.a_str_diaFestivo = p_str_motivoFestivo

            f_obj_diaFestivo.f_strActualizar(Nothing)

        End If

    End Sub

    Private Sub s_limpiarFestivos()

        Dim f_obj_diaFestivo As New capadatos.samm_datos.gen_diaFestivo(web.f_int_usuarioActual)
        Dim f_dat_fecha As Date
        f_dat_fecha = a_dat_fechaSeleccionada.Date

        Dim f_dtt_filahelp As DataTable

        ' Deactivates every holiday row returned for the current company, reusing one data object
        ' with a new id on each pass.
        f_dtt_filahelp = capadatos.samm_datos.gen_diaFestivo.f_dttgen_diaFestivos("", "", "", web.f_str_empresaActual)

        For i = 0 To f_dtt_filahelp.Rows.Count - 1

            f_obj_diaFestivo.a_int_id = CInt(f_dtt_filahelp.Rows(i)("id"))
            f_obj_diaFestivo.a_bol_active = False
            f_obj_diaFestivo.f_strActivar(Nothing)

        Next

    End Sub
#End Region

End Class
End Namespace
