' A date and time entry control built from two text boxes, a calendar popup on the date box, a
' masked edit on the hour box, required validators for both boxes and a range validator on the
' date. The prefix picks the layout: "hh" shows only the hour, "ff" only the date, and any other
' value shows both. s_establecerPrefijo applies that layout when the prefix changes and again on
' every Page_Load. Most settings live in ViewState so they survive postbacks. The overridden
' s_establecerFecha and f_dat_retornarFecha turn a Date into box text and back.
Namespace samm_controles
    Partial Class controles_general_fechaAvanzada
        Inherits fechaAvanzada

        ''' <summary>
        ''' The setter configures rgv_fecha only at the moment it runs, reading the bounds, message
        ''' and validation group as they are then. Set m_dat_valorMinimo, m_dat_valorMaximo,
        ''' a_str_mensaje and a_str_grupoValidacion before setting this to True, or the validator
        ''' stays disabled or takes old values.
        ''' </summary>
        Public Property a_bol_validarRango() As Boolean
            Get
                Return ViewState("a_bol_validarRango")
            End Get
            Set(ByVal value As Boolean)
                ViewState("a_bol_validarRango") = value
                If value Then
                    ' Comparing a DateTime with Nothing tests against its default value, so a
                    ' bound left unset or set to the default disables the range check.
                    If m_dat_valorMinimo <> Nothing And m_dat_valorMaximo <> Nothing Then
                        If a_str_mensaje <> "" Then
                            ' le asigna mensaje al rangevalidator
                            rgv_fecha.ErrorMessage = a_str_mensaje
                        End If
                        rgv_fecha.ControlToValidate = "txt_fecha"
                        rgv_fecha.Type = ValidationDataType.Date
                        ' The DateTime bounds are turned into text implicitly here, because
                        ' MinimumValue and MaximumValue are strings.
                        rgv_fecha.MinimumValue = m_dat_valorMinimo
                        rgv_fecha.MaximumValue = m_dat_valorMaximo
                        rgv_fecha.ValidationGroup = a_str_grupoValidacion
                        rgv_fecha.CssClass = "lbl_mensaje"
                        rgv_fecha.Enabled = value
                    Else
                        rgv_fecha.ControlToValidate = "txt_fecha"
                        rgv_fecha.Enabled = False
                    End If

                Else
                    rgv_fecha.ControlToValidate = "txt_fecha"
                    rgv_fecha.Enabled = False
                End If
            End Set
        End Property

        Public Property m_dat_valorMinimo() As DateTime
            Get
                Return ViewState("m_dat_valorMinimo")
            End Get
            Set(ByVal value As DateTime)
                ' An unset entry compares as the default date, so storing the default on first use
                ' is skipped. The getter returns that same default either way.
                If value <> ViewState("m_dat_valorMinimo") Then
                    ViewState("m_dat_valorMinimo") = value
                End If
            End Set
        End Property

        Public Property a_str_mensaje() As String
            Get
                Return ViewState("a_str_mensaje")
            End Get
            Set(ByVal value As String)
                ' VB treats Nothing as equal to "", so assigning "" when nothing is stored writes
                ' nothing.
                If value <> ViewState("a_str_mensaje") Then
                    ViewState("a_str_mensaje") = value
                End If
            End Set
        End Property
        Public Property m_dat_valorMaximo() As DateTime
            Get
                Return ViewState("m_dat_valorMaximo")
            End Get
            Set(ByVal value As DateTime)
                If value <> ViewState("m_dat_valorMaximo") Then
                    ViewState("m_dat_valorMaximo") = value
                End If
            End Set
        End Property


        Public Overrides Property a_str_prefijo() As String
            Get
                Return ViewState("a_str_prefijo")
            End Get
            Set(ByVal value As String)
                ' Changing the prefix re-applies visibility and blur handlers at once, without
                ' waiting for the next load.
                If value <> ViewState("a_str_prefijo") Then
                    ViewState("a_str_prefijo") = value
                    s_establecerPrefijo()
                End If
            End Set
        End Property

        Public Property OnClientHidden() As String
            Get
                Return cal_fecha.OnClientHidden
            End Get
            Set(ByVal value As String)
                cal_fecha.OnClientHidden = value
            End Set
        End Property

        Public Property OnClientDateSelectionChanged() As String
            Get
                Return cal_fecha.OnClientDateSelectionChanged
            End Get
            Set(ByVal value As String)
                cal_fecha.OnClientDateSelectionChanged = value
            End Set
        End Property
        Public Overrides Property onTxtHoraChange() As String
            Get
                Return txt_hora.Attributes("onchange")
            End Get
            Set(ByVal value As String)
                ' If the current handler already holds the f_formatoHora call added by s_HoraAmPm,
                ' the new script is appended so formatting is kept. It is skipped if already
                ' present. In any other case the handler is replaced. Example:
                ' "javascript:f_formatoHora('a','b');" plus "x();" gives both calls in sequence.
                If txt_hora.Attributes("onchange") IsNot Nothing Then
                    If txt_hora.Attributes("onchange").Contains("f_formatoHora") Then
                        If Not txt_hora.Attributes("onchange").Contains(value) Then
                            txt_hora.Attributes("onchange") += value
                        End If
                    Else
                        txt_hora.Attributes("onchange") = value
                    End If
                Else
                    txt_hora.Attributes("onchange") = value
                End If
            End Set
        End Property

        Public ReadOnly Property Horavalor As String
            Get
                Return txt_hora.Text
            End Get
        End Property

        Public Overrides ReadOnly Property ClientIDFecha() As String
            Get
                Return txt_fecha.ClientID
            End Get
        End Property
        Public Overrides ReadOnly Property ClientIDHora() As String
            Get
                Return txt_hora.ClientID
            End Get
        End Property

        Public Property OnClientShown() As String
            Get
                Return cal_fecha.OnClientShown
            End Get
            Set(ByVal value As String)
                cal_fecha.OnClientShown = value
            End Set
        End Property

        Public Property CssClass() As String
            Get
                Return txt_fecha.CssClass
            End Get
            Set(ByVal value As String)
                txt_fecha.CssClass = value
            End Set
        End Property

        Public Property CssClassHora() As String
            Get
                Return txt_hora.CssClass
            End Get
            Set(ByVal value As String)
                txt_hora.CssClass = value
            End Set
        End Property

        Public Property TextoBocadillo() As String
            Get
                Return ViewState("TextoBocadillo")
            End Get
            Set(ByVal value As String)
                ' An empty text removes only the click and focus handlers. The blur and keypress
                ' handlers keep whatever value they last had.
                If value <> "" Then
                    s_establecerToolTipAyuda(value)
                Else
                    s_quitarToolTipAyuda()
                End If

                ViewState("TextoBocadillo") = value
            End Set
        End Property
        Public ReadOnly Property Texto() As String
            Get
                ' Only visible boxes contribute, and Trim drops the separating space when the date
                ' box is hidden. Example: date hidden and hour "14:30" gives " 14:30", returned as
                ' "14:30".
                Return (IIf(txt_fecha.Visible = True, txt_fecha.Text, "") & IIf(txt_hora.Visible = True, " " + txt_hora.Text, "")).ToString.Trim
            End Get
        End Property
        Public Property a_bln_obligatorio() As Boolean
            Get
                ' The getter reports whichever required validator belongs to the visible box. The
                ' setter enables both, and visibility is still decided separately by
                ' s_establecerPrefijo.
                If txt_fecha.Visible Then
                    Return rfv_fecha.Enabled
                Else
                    Return rfv_hora.Enabled
                End If
            End Get
            Set(ByVal value As Boolean)
                rfv_fecha.Enabled = value
                rfv_hora.Enabled = value
            End Set
        End Property

        Public Property a_bol_deshabilitar() As Boolean
            Get
                If txt_fecha.Visible Then
                    Return txt_fecha.Attributes("readonly") = "readonly"
                Else
                    Return txt_hora.Attributes("readonly") = "readonly"
                End If

            End Get
            Set(ByVal value As Boolean)

                ' Readonly is used rather than disabling the boxes, so their values are still
                ' posted back. The calendar and masked edit extenders are switched off as well, so
                ' neither box can be changed through them.
                If value Then
                    txt_fecha.Attributes.Add("readonly", "readonly")
                    txt_hora.Attributes.Add("readonly", "readonly")
                Else
                    txt_fecha.Attributes.Remove("readonly")
                    txt_hora.Attributes.Remove("readonly")
                End If
                mee_hora.Enabled = Not value
                cal_fecha.Enabled = Not value
            End Set
        End Property
        Public Property a_str_grupoValidacion() As String
            Get
                ' The group is read from the date validator. rgv_fecha gets it only when
                ' a_bol_validarRango is set to True.
                Return rfv_fecha.ValidationGroup
            End Get
            Set(ByVal value As String)
                rfv_fecha.ValidationGroup = value
                rfv_hora.ValidationGroup = value
            End Set
        End Property

        Public Property a_bol_ignorarHora() As Boolean
            Get
                ' This is read only by s_establecerPrefijo in the combined date and hour layout,
                ' so a change takes effect the next time the prefix is applied.
                Return ViewState("a_bol_ignorarHora")
            End Get
            Set(ByVal value As Boolean)
                ViewState("a_bol_ignorarHora") = value
            End Set
        End Property

        Public Property a_str_OnCambiaFecha() As String
            Get
                Return txt_fecha.Attributes("onChange")
            End Get
            Set(ByVal value As String)
                txt_fecha.Attributes("onChange") = value
            End Set
        End Property

        Public Sub s_inicializarControles()
            ' cambia el formato de fecha para el Calendario de acuerdo al lenguaje de Windows
            cal_fecha.Format = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern()

        End Sub
        Private Sub s_establecerToolTipAyuda(ByVal p_str_ayuda As String)
            ' JavaScriptStringEncode escapes quotes and line breaks, so the help text cannot end
            ' the single-quoted script literal.
            txt_fecha.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + System.Web.HttpUtility.JavaScriptStringEncode(p_str_ayuda) + "')"
            txt_fecha.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + System.Web.HttpUtility.JavaScriptStringEncode(p_str_ayuda) + "')"
            txt_fecha.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_fecha.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
            txt_hora.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + System.Web.HttpUtility.JavaScriptStringEncode(p_str_ayuda) + "')"
            txt_hora.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + System.Web.HttpUtility.JavaScriptStringEncode(p_str_ayuda) + "')"
            txt_hora.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_hora.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        End Sub

        Private Sub s_quitarToolTipAyuda()
            txt_fecha.Attributes("onclick") = ""
            txt_fecha.Attributes("onfocus") = ""
            txt_hora.Attributes("onclick") = ""
            txt_hora.Attributes("onfocus") = ""

        End Sub

        Protected Overrides Sub s_establecerFecha(ByVal p_dat_fecha As Date)
            ' Nothing here is the default Date, which clears both boxes.
            If p_dat_fecha = Nothing Then
                txt_fecha.Text = ""
                txt_hora.Text = ""

            Else
                If a_str_prefijo = "ff" Then
                    txt_fecha.Text = FormatDateTime(p_dat_fecha, DateFormat.ShortDate)
                    txt_hora.Text = ""
                    Exit Sub
                End If
                If a_str_prefijo = "hh" Then
                    txt_fecha.Text = ""
                    ' The hour is written in 24-hour form. Example: 14:07 on any day gives
                    ' "14:07".
                    txt_hora.Text = Format(p_dat_fecha, "HH") & ":" & Format(p_dat_fecha, "mm")
                    Exit Sub
                End If
                txt_fecha.Text = FormatDateTime(p_dat_fecha, DateFormat.ShortDate)
                txt_hora.Text = Format(p_dat_fecha, "HH") & ":" & Format(p_dat_fecha, "mm")
            End If
        End Sub

        Protected Overrides Function f_dat_retornarFecha() As Date

            ' Both boxes empty returns the default Date, which s_establecerFecha turns back into
            ' empty boxes.
            If txt_fecha.Text = "" And txt_hora.Text = "" Then
                Return Nothing
            ElseIf txt_fecha.Text <> "" And txt_hora.Text <> "" Then

                'Si hora es null
                If (txt_hora.Text = "" Or txt_hora.Text = Nothing Or txt_hora.Text = "__:__") Then
                    txt_hora.Text = "00:00"
                    Return CDate(txt_fecha.Text & " " & txt_hora.Text)
                Else
                    Return CDate(txt_fecha.Text & " " & txt_hora.Text)
                End If
            ElseIf txt_fecha.Text <> "" Then
                ' A date without an hour parses to midnight. Text that CDate cannot parse raises
                ' an exception from this method.
                Return CDate(txt_fecha.Text)
            ElseIf txt_hora.Text <> "" Then
                ' An hour with no date is anchored to 1 January 1900. Example: "14:30" gives
                ' 1900-01-01 14:30.
                Return CDate("1/1/1900 " & txt_hora.Text)
            End If

        End Function

        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

            ' Layout and client handlers are re-applied on every load. This overwrites the blur
            ' and keypress handlers that s_establecerToolTipAyuda may have set earlier.
            s_establecerPrefijo()

            ' The shared key and Page type register the script once per page, however many of
            ' these controls it holds. The version query string makes browsers fetch it again when
            ' the application version changes. The relative path resolves against the page's URL.
            System.Web.UI.ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "fechaAvanzada", "../../js/Interfaz/fechaAvanzada.js?" & samm_logica.Aplicacion.f_str_version())

            ' When no range was configured, the range validator is switched off and left out of
            ' every group, while still being pointed at txt_fecha.
            If rgv_fecha.ControlToValidate = "" Then
                rgv_fecha.Enabled = False
                rgv_fecha.ValidationGroup = ""
                rgv_fecha.ControlToValidate = "txt_fecha"
            End If

            '20150219 se agrego la condicion que evalua el control que hace este llamado
            If Me.NamingContainer.ID = "ort/pop_detalleProgramacion.ascx" Or Me.NamingContainer.ID = "ort_reporteTecnico" Then ''para que se visualize el calendario
                ' The style is set only inside those two naming containers. Elsewhere dv_fecha
                ' keeps the style from its markup.
                dv_fecha.Attributes("style") = "z-index:5500;position:relative"
            End If

        End Sub


        Private Sub s_establecerPrefijo()
            If a_str_prefijo = "hh" Then
                txt_fecha.Visible = False
                rfv_fecha.Visible = False
                txt_hora.Visible = True
                rfv_hora.Visible = True
            Else
                If a_str_prefijo = "ff" Then
                    txt_fecha.Visible = True
                    rfv_fecha.Visible = True
                    txt_hora.Visible = False
                    rfv_hora.Visible = False
                Else
                    txt_fecha.Visible = True
                    rfv_fecha.Visible = True
                    txt_hora.Visible = True
                    ' In the combined layout the hour can be made optional. An empty hour then
                    ' returns the date at midnight from f_dat_retornarFecha.
                    rfv_hora.Visible = Not a_bol_ignorarHora
                End If
            End If
            ' Blur checks are attached only to boxes that render, and they replace any earlier
            ' blur handler on those boxes.
            If txt_hora.Visible Then
                txt_hora.Attributes("onblur") = "validarHora(this);"
            End If
            If txt_fecha.Visible Then
                txt_fecha.Attributes("onblur") = "validarFecha(this);"
                txt_fecha.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'');"
            End If

        End Sub

        Public Sub s_HoraAmPm(ByVal p_str_Idlbl As String)
            ' A missing attribute compares equal to "", so the first call takes the second branch
            ' and starts a fresh handler. Later calls append. onTxtHoraChange recognises this call
            ' by the name f_formatoHora and appends to it rather than replacing it.
            If txt_hora.Attributes("onchange") <> "" Then
                txt_hora.Attributes("onchange") += "f_formatoHora('" + txt_hora.ClientID + "','" + p_str_Idlbl + "');"
            Else
                txt_hora.Attributes("onchange") = "javascript:f_formatoHora('" + txt_hora.ClientID + "','" + p_str_Idlbl + "');"
            End If
        End Sub

    End Class
End Namespace
