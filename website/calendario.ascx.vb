Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Partial Class controles_general_calendario
    Inherits System.Web.UI.UserControl
    '''Tabla para todos los festivos del mes
    Private m_dtt_festivos As DataTable
    ''Evento lanzado al seleccionar un día en cualquier calendario
    Public Event seleccionarFecha As EventHandler
    ''Evento lanzado al cambiar el mes visible
    Public Event cambiarMesVisible As EventHandler

#Region "Propiedades del calendario"

    Public Property a_dat_fechaSeleccionada() As DateTime
        Get
            ' Unset view state converts to DateTime.MinValue.
            Return ViewState("a_dat_fechaSeleccionada")
        End Get
        Set(ByVal value As DateTime)
            ' Set a_bln_seleccionarSemana first, because this setter reads it to decide between
            ' the single date and its whole week.
            ViewState("a_dat_fechaSeleccionada") = value
            ''Se añade a los demás calendarios
            If Not a_bln_seleccionarSemana Then
                cld_1.SelectedDate = value
                cld_2.SelectedDate = value
                cld_3.SelectedDate = value
                cld_4.SelectedDate = value
            Else
                s_seleccionarSemana(value, cld_1)
                s_seleccionarSemana(value, cld_2)
                s_seleccionarSemana(value, cld_3)
                s_seleccionarSemana(value, cld_4)
            End If
        End Set
    End Property

    Public Property a_bln_seleccionarSemana() As Boolean
        Get
            Return ViewState("a_bln_seleccionarSemana")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bln_seleccionarSemana") = value
        End Set
    End Property

    ''' <summary>
    ''' Rows need a date column "fecha" and an "estilo" value of web.enu_coloresCalendario, both
    ''' read by s_marcarFecha.
    ''' </summary>
    Public Property a_dtt_fechas() As DataTable
        Get
            Return ViewState("a_dtt_fechas")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_fechas") = value
        End Set
    End Property

    ''' <summary>
    ''' cld_1 shows the first of the four months.
    ''' </summary>
    Public ReadOnly Property a_dat_fechaMostrada() As DateTime
        Get
            Return cld_1.VisibleDate
        End Get
    End Property

    Public Property a_bol_mostrarFestivos() As Boolean
        Get
            Return ViewState("a_bol_mostrarFestivos")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_mostrarFestivos") = value
        End Set
    End Property

    Public Property a_bol_mostrarToolTip() As Boolean
        Get
            Return ViewState("a_bol_mostrarToolTip")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_mostrarToolTip") = value
        End Set
    End Property

    ''' <summary>
    ''' Array En el cual se meten las fechas en las cuales hay para visualizar Tooltips
    ''' </summary>
    Public Property a_datV_fechasToolTip() As ArrayList
        Get
            Return ViewState("a_datV_fechasToolTip")
        End Get
        Set(ByVal value As ArrayList)
            ViewState("a_datV_fechasToolTip") = value
        End Set
    End Property

    ''' <summary>
    ''' ArrayList con las descripciones de los elementos que hay en los dias
    ''' </summary>
    Public Property a_strV_ToolTipXDia() As ArrayList
        Get
            Return (ViewState("a_strV_ToolTipXDia"))
        End Get
        Set(ByVal value As ArrayList)
            ViewState("a_strV_ToolTipXDia") = value
        End Set
    End Property
#End Region

#Region "Eventos del control"

    ''' <summary>
    ''' Lanza el evento de pulsar sobre alguna fecha del calendario
    ''' </summary>
    Public Overridable Sub OnseleccionarFecha(e As System.EventArgs)
        RaiseEvent seleccionarFecha(Me, e)
    End Sub

    ''' <summary>
    ''' Lanza el evento de cambiar de mes visible
    ''' </summary>
    Public Overridable Sub OnCambiarMesVisible(e As System.EventArgs)
        RaiseEvent cambiarMesVisible(Me, e)
    End Sub

#End Region

#Region "Eventos de la interfaz de usuario"

    ''' <summary>
    ''' Evento para cualquier cambio en el calendario
    ''' </summary>
    ''' <param name="sender">Calendario que ha lanzado el evento</param>
    ''' <param name="e">Argumentos del evento</param>
    ''' <remarks>La fecha seleccionada no cambia varios meses</remarks>
    Protected Sub cld_n_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cld_1.SelectionChanged, cld_2.SelectionChanged, cld_3.SelectionChanged, cld_4.SelectionChanged
        Dim cld = CType(sender, Calendar)

        ''Para controlar si se pulsa sobre la semana completa
        a_bln_seleccionarSemana = cld.SelectedDates.Count = 7

        ''Se guarda la fecha seleccionada
        a_dat_fechaSeleccionada = cld.SelectedDate

        ''Se borra la seleccion del resto de calendarios
        s_actualizarFecha(cld)

        ''Se lanza la captura del dia seleccionado
        OnseleccionarFecha(New CommandEventArgs("fechaSeleccionada", cld.SelectedDate))
    End Sub


    ''' <summary>
    ''' Procesar el evento cuando hay un cambio de mes y se sincronizan los calendarios
    ''' </summary>
    ''' <param name="sender">Calendario que ha lanzado el evento de cambio de mes</param>
    ''' <param name="e">Argumentos del evento</param>
    ''' <remarks>Si se implementa la marcacion de fechas, se debe refrescar. El resto de eventos se gestionan 
    ''' a traves del elemento padre y con enlaces</remarks>
    Protected Sub cld_1_VisibleMonthChanged(sender As Object, e As MonthChangedEventArgs) Handles cld_1.VisibleMonthChanged
        ' Only cld_1 shows next and previous links, so only it raises this event.
        s_sincronizarCalendarios(e.NewDate)

        ' The date travels as the CommandArgument, under the same command name used for day
        ' selection.
        OnCambiarMesVisible(New CommandEventArgs("fechaSeleccionada", e.NewDate))
    End Sub

    ''' <summary>
    ''' Personzalizar la forma de pintar cada dia en el calendario(marcar dias de color etc)
    ''' </summary>
    ''' <param name="sender">Calendario que renderiza el dia</param>
    ''' <param name="e">Argumentos de personalizacion</param>
    Protected Sub cld_n_DayRender(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DayRenderEventArgs) Handles cld_1.DayRender, cld_2.DayRender, cld_3.DayRender, cld_4.DayRender
        s_marcarFecha(e)
        If a_bol_mostrarFestivos Then
            ' s_marcarFestivos must run first because it adds the holiday entries that
            ' s_mostrarToolTip looks up.
            s_marcarFestivos(e)
            s_mostrarToolTip(e)
        ElseIf a_bol_mostrarToolTip Then
            s_mostrarToolTip(e)
        End If
    End Sub

    ''' <summary>
    ''' COmprobar si es la primera carga y solo se inicializa entonces
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on Load, whatever its name says. Initial settings and list items are kept in view
        ' state, so they are applied only on the first request; repeating them would add duplicate
        ' drop-down items.
        If Not IsPostBack Then
            ''Se inicializa el calendario con la fecha de hoy
            s_inicializarCalendarios()
            ' Must follow s_inicializarCalendarios. On the first request the year list is still
            ' empty when the calendars are synchronised, so the drop-downs are only set here.
            s_inicializarDrops()
        End If
    End Sub

    ''' <summary>
    ''' Sincroniza los calendarios a este nuevo mes
    ''' </summary>
    ''' <param name="sender">Dropdownlist que POSTBACKEA con el evento</param>
    ''' <param name="e">ARgumentos del evento</param>
    Protected Sub drpMes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drpMes.SelectedIndexChanged
        ' The drop-down strings are converted to integers. Day 1 is used because only the month
        ' matters.
        Dim dat_fecha = New DateTime(drpAño.SelectedValue, drpMes.SelectedValue, 1)
        s_sincronizarCalendarios(dat_fecha)

        OnCambiarMesVisible(New CommandEventArgs("fechaSeleccionada", dat_fecha))
    End Sub

    ''' <summary>
    ''' Sincroniza los calendarios a este nuevo año
    ''' </summary>
    ''' <param name="sender">Dropdownlist que POSTBACKEA con el evento</param>
    ''' <param name="e">ARgumentos del evento</param>
    Protected Sub drpAño_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drpAño.SelectedIndexChanged
        Dim dat_fecha = New DateTime(drpAño.SelectedValue, drpMes.SelectedValue, 1)
        s_sincronizarCalendarios(dat_fecha)

        OnCambiarMesVisible(New CommandEventArgs("fechaSeleccionada", dat_fecha))
    End Sub

    Protected Sub Page_PreRender(sender As Object, e As EventArgs) Handles Me.PreRender
        ''Si estamos mostrando festivos se cargan los que hay este mes
        If a_bol_mostrarFestivos Then
            ' This runs after postback events, so the range follows the months finally shown. It
            ' also runs before Render, where DayRender reads the table. For January to April 2024
            ' it asks for fecha_ff from 1 January 2024 up to, but not including, 1 May 2024.
            ' The table is not kept in view state, so it is reloaded on each request.
            m_dtt_festivos = gen_diaFestivo.f_dttgen_diaFestivos("fecha_ff>=" & _
                                                                     Quavavan.f_str_fechaBD(New DateTime(cld_1.VisibleDate.Year, cld_1.VisibleDate.Month, 1)) & _
                                                                     " and fecha_ff<" & _
                                                                     Quavavan.f_str_fechaBD(New DateTime(cld_4.VisibleDate.Year, cld_4.VisibleDate.Month, 1).AddMonths(1)), _
                                                                 "fecha_ff", "fecha_ff,diaFestivo", web.f_str_empresaActual("gen_diafestivo"))
        End If
    End Sub

#End Region

#Region "Métodos del control"
    ''' <summary>
    ''' Selecciona la semana entera
    ''' </summary>
    ''' <param name="p_dat_fecha">Dia sobre el que se esta seleccionando</param>
    ''' <param name="p_cld">Calendario donde se ha pulsado sobre el dia</param>
    Public Sub s_seleccionarSemana(ByVal p_dat_fecha As DateTime, ByVal p_cld As Calendar)
        Dim seleccion = p_cld.SelectedDates
        seleccion.Clear()
        ' Weeks run Monday to Sunday. For a Wednesday (DayOfWeek 3) the offsets run from -2 to 4,
        ' which covers Monday through Sunday of the same week.
        Dim int_primerDia As Integer = 0 - ((p_dat_fecha.DayOfWeek + 6) Mod 7)
        Dim int_ultimoDia As Integer = int_primerDia + 6
        For int_indice = int_primerDia To int_ultimoDia
            seleccion.Add(p_dat_fecha.AddDays(int_indice))
        Next
    End Sub

    ''' <summary>
    ''' Quita la seleccion de todos los calendarios que no son el proporcionado
    ''' </summary>
    ''' <param name="p_cld_calendario">Calendario que no debe borrar su seleccion</param>
    Private Sub s_actualizarFecha(ByVal p_cld_calendario As Calendar)
        ' Nothing for a DateTime is DateTime.MinValue, which the Calendar takes as clearing its
        ' selection.
        If Not cld_1 Is p_cld_calendario Then cld_1.SelectedDate = Nothing
        If Not cld_2 Is p_cld_calendario Then cld_2.SelectedDate = Nothing
        If Not cld_3 Is p_cld_calendario Then cld_3.SelectedDate = Nothing
        If Not cld_4 Is p_cld_calendario Then cld_4.SelectedDate = Nothing
    End Sub

    ''' <summary>
    ''' Sincroniza los calendarios para que visualicen este mes
    ''' </summary>
    ''' <param name="p_dat_fecha">Fecha a mostrar en la cual debemos buscar el primer dia</param>
    Private Sub s_sincronizarCalendarios(ByVal p_dat_fecha As DateTime)
        cld_1.VisibleDate = p_dat_fecha
        ' Each month is derived from the previous one. Starting at November 2024, the others show
        ' December 2024, January 2025 and February 2025.
        cld_2.VisibleDate = cld_1.VisibleDate.AddMonths(1)
        cld_3.VisibleDate = cld_2.VisibleDate.AddMonths(1)
        cld_4.VisibleDate = cld_3.VisibleDate.AddMonths(1)

        ' Years outside the list are skipped because setting SelectedValue to an absent item
        ' throws. The drop-downs then keep their previous values while the calendars still move.
        If drpAño.Items.FindByValue(p_dat_fecha.Year) IsNot Nothing Then
            drpAño.SelectedValue = p_dat_fecha.Year
            drpMes.SelectedValue = p_dat_fecha.Month
        End If

    End Sub

    ''' <summary>
    ''' Dar valores al calendario en la primera carga
    ''' </summary>
    Private Sub s_inicializarDrops()
        Dim dat_loadTime As DateTime

        ' Nothing for a DateTime is DateTime.MinValue, which here means no date has been selected
        ' yet.
        If cld_1.SelectedDate = Nothing Then
            dat_loadTime = Now
        Else
            dat_loadTime = cld_1.SelectedDate
        End If
        ''Cargar desplegables de meses y años
        For int_contador As Integer = 1 To 12
            ' The year 1900 only supplies a date. The name comes from the month in the current
            ' culture, and the value is 1 to 12.
            drpMes.Items.Add(New ListItem(Format(New DateTime(1900, int_contador, 1), "MMMM"), int_contador))
        Next

        ' Offers 26 years around the load date. For 2024 that is 2019 to 2044.
        For int_contador As Integer = dat_loadTime.Year - 5 To dat_loadTime.Year + 20
            drpAño.Items.Add(New ListItem(int_contador, int_contador))
        Next

        ''Mostrar fecha de hoy
        If Not IsPostBack Then
            drpMes.SelectedValue = dat_loadTime.Month
            drpAño.SelectedValue = dat_loadTime.Year
        End If
    End Sub

    ''' <summary>
    ''' Inicializa los calendarios proporcionados para que control por la app
    ''' </summary>
    Private Sub s_inicializarCalendarios()
        cld_1.NextPrevFormat = NextPrevFormat.CustomText

        cld_2.ShowNextPrevMonth = False
        cld_3.ShowNextPrevMonth = False
        cld_4.ShowNextPrevMonth = False

        cld_1.DayNameFormat = DayNameFormat.FirstLetter
        cld_2.DayNameFormat = DayNameFormat.FirstLetter
        cld_3.DayNameFormat = DayNameFormat.FirstLetter
        cld_4.DayNameFormat = DayNameFormat.FirstLetter

        cld_1.FirstDayOfWeek = FirstDayOfWeek.Monday
        cld_2.FirstDayOfWeek = FirstDayOfWeek.Monday
        cld_3.FirstDayOfWeek = FirstDayOfWeek.Monday
        cld_4.FirstDayOfWeek = FirstDayOfWeek.Monday

        ''Coger un espacio en blanco para q no se vea el tooltip grueso
        ''predeterminado del día actual
        cld_1.ToolTip = " "
        cld_2.ToolTip = " "
        cld_3.ToolTip = " "
        cld_4.ToolTip = " "

        ''Mostrar fecha de hoy
        If cld_1.SelectedDate = Nothing Then
            ' The calendars always start on day 1 of today's month or of the selected date's
            ' month.
            s_sincronizarCalendarios(New DateTime(cld_1.TodaysDate.Year, cld_1.TodaysDate.Month, 1))
        Else
            s_sincronizarCalendarios(New DateTime(cld_1.SelectedDate.Year, cld_1.SelectedDate.Month, 1))
        End If
    End Sub

    ''' <summary>
    ''' Mostrar elementos en los dias segun la proporcionada
    ''' </summary>
    ''' <param name="e">Argumentos del evento con la celda personalizable</param>
    Private Sub s_marcarFecha(ByVal e As DayRenderEventArgs)
        If a_dtt_fechas Is Nothing Then Exit Sub
        ''Comparacion porque si a veces se daba una comparacion de 
        ''02/06/2014 con 2/6/2014 y no el programa no lo detectaba,
        ''para usar el mismo patron de 2 digitos para los dias y meses
        Dim dtr_fecha As DataRow() = a_dtt_fechas.Select("fecha=#" & _
                                                          Format(e.Day.Date, "MM/dd/yyyy") & _
                                                          "#")

        ''Si tiene 1 o mas elementos se marca el dia 
        ''(que tenga 2 no significa que este sobremarcado)
        If (dtr_fecha.Length > 0) Then
            ''Se cambia la clase css de acuerdo a la estipulada en el enumerado
            e.Cell.CssClass = "cronoPeque_" & CType(dtr_fecha(0)("estilo"), web.enu_coloresCalendario).ToString()
        End If
    End Sub

    ''' <summary>
    ''' Mostrar festivos en el calendario
    ''' </summary>
    ''' <param name="e">Argumentos del evento con la celda componente del calendario a modificar</param>
    ''' <remarks>Necesita que previamente se haya obtenido la tabla de festivos del mes</remarks>
    Sub s_marcarFestivos(ByVal e As DayRenderEventArgs)
        ' a_datV_fechasToolTip and a_strV_ToolTipXDia are parallel lists: the text at index i
        ' belongs to the date at index i. Only the first holiday row of a day is used. The method
        ' needs m_dtt_festivos from Page_PreRender.
        If a_datV_fechasToolTip Is Nothing Then
            a_datV_fechasToolTip = New ArrayList
        End If

        If a_strV_ToolTipXDia Is Nothing Then
            a_strV_ToolTipXDia = New ArrayList
        End If

        ''Se utiliza ArrayList porque permite que se añadan varios tooltips para la misma fecha 
        If a_datV_fechasToolTip.Contains(e.Day.Date) Then
            ''Se guarda su posición para añadir el contenido del tooltip a la posicón que corresponde
            ''en el otro array
            Dim int_pos = a_datV_fechasToolTip.IndexOf(e.Day.Date)
            ''Revisando la fecha que tenemos almacenada con la tabla con todas las fechas de los festivos,
            ''si se celebra un festivo en ella
            ''Se pone en rojo
            If m_dtt_festivos.Select("fecha_ff=#" & Format(e.Day.Date, "MM/dd/yyyy") & "#").Length > 0 Then
                e.Cell.ForeColor = Drawing.Color.Red
                ''Sacamos los datos del festivo de ese día para insertar en el tooltip
                ''DataView con el objetivo de comprobar si ya se ha mostrado el festivo
                Dim dtv_festivo = New DataView(m_dtt_festivos, "fecha_ff=#" & Format(e.Day.Date, "MM/dd/yyyy") & "#", "", DataViewRowState.CurrentRows)
                If dtv_festivo.ToTable().Rows.Count > 0 Then
                    ''Si no detectamos el festivo en el toolTip ya que puede haberse insertado ya,
                    ''este else se ignora si no ha pasado antes por el if
                    If Not a_strV_ToolTipXDia(int_pos).Contains(dtv_festivo.ToTable().Rows(0)("diaFestivo")) Then
                        ' The holiday text goes first, separated by <br/> from any text the day
                        ' already had.
                        a_strV_ToolTipXDia(int_pos) = (web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_diafestivo_diafestivo") & ": ") & dtv_festivo.ToTable().Rows(0)("diaFestivo") & "<br/>" & a_strV_ToolTipXDia(int_pos)
                    End If
                End If
            End If
        Else
            ''si no contiene la fecha se usara toda la logica previa para saber si se pone el dia en rojo
            ''Revisando la fecha que tenemos almacenada con la tabla con todas las fechas de los festivos,
            ''si se celebra un festivo en ella
            ''Se pone en rojo
            If m_dtt_festivos.Select("fecha_ff=#" & Format(e.Day.Date, "MM/dd/yyyy") & "#").Length > 0 Then
                e.Cell.ForeColor = Drawing.Color.Red
                ''Sacamos los datos del festivo de ese día para insertar en el tooltip
                ''DataView con el objetivo de comprobar si ya se ha mostrado el festivo
                Dim dtv_festivo = New DataView(m_dtt_festivos, "fecha_ff=#" & Format(e.Day.Date, "MM/dd/yyyy") & "#", "", DataViewRowState.CurrentRows)
                If dtv_festivo.ToTable().Rows.Count > 0 Then
                    ' Both lists grow together, so the index found by IndexOf stays aligned.
                    a_datV_fechasToolTip.Add(e.Day.Date)
                    a_strV_ToolTipXDia.Add(web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_diafestivo_diafestivo") & ": " & dtv_festivo.ToTable().Rows(0)("diaFestivo"))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mostrar el tooltip si existe el mensaje para la celda
    ''' </summary>
    ''' <param name="e">Celda que muestra el tooltip</param>
    Private Sub s_mostrarToolTip(ByVal e As DayRenderEventArgs)
        ' a_datV_fechasToolTip must already be a list here. Only s_marcarFestivos creates it when
        ' absent, so when tooltips are used without holidays the host has to set both lists.
        If Not a_datV_fechasToolTip.Contains(e.Day.Date) Then Exit Sub

        s_colocarToolTip(e, a_strV_ToolTipXDia(a_datV_fechasToolTip.IndexOf(e.Day.Date)))
    End Sub

    ''' <summary>
    ''' Mostrar el tooltip en la celda de loscalendarios
    ''' </summary>
    ''' <param name="e">Celda que muestra el tooltip</param>
    ''' <param name="p_str_texto">Texto de lo que estamos mostrando en la celda</param>
    Private Sub s_colocarToolTip(ByRef e As DayRenderEventArgs, ByVal p_str_texto As String)
        ' childNodes[1] is the span built below, and the anchor is child 0. Any node placed before
        ' the span would make the hover toggle act on the wrong element.
        e.Cell.Attributes("onmouseover") = "this.childNodes[1].style.display=''"
        e.Cell.Attributes("onmouseout") = "this.childNodes[1].style.display='none'"
        e.Cell.Attributes("style") = "position:relative"
        ' An empty title keeps the browser's own tooltip from showing over the custom span.
        e.Cell.Attributes("title") = ""


        ' This replaces the default day content. The link is rebuilt with e.SelectUrl so that
        ' clicking the day still selects it. p_str_texto is written as raw HTML, which the <br/>
        ' separators rely on.
        e.Cell.Controls.Clear()
        e.Cell.Controls.Add(New LiteralControl("<a href=""" & e.SelectUrl & """>" & _
                                               e.Day.Date.Day & "</a><span class='tooltip' style=""display: none;z-index:100;"">" & _
                                               p_str_texto & "</span>"))
    End Sub
#End Region

End Class
