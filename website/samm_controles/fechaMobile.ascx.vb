' A date/time input user control that shows a date box, a time box or both, depending on whether
' a_str_prefijo is "ff", "hh" or anything else, and converts between that text and a Date.
' Settings that must survive postback (prefix, range limits, messages, flags) live in ViewState,
' while the other properties read and write the child text boxes, validators and calendar
' directly. s_establecerPrefijo drives visibility and client handlers and runs both on prefix
' change and on every Page_Load. Range limits and the validation group must be set before
' a_bol_validarRango is turned on, since that setter copies them into rgv_fecha at that moment.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica.Aplicacion
Imports samm_logica.c_fecha
Namespace samm_controles
    Partial Public Class controles_general_fechaMobile
        Inherits fechaAvanzada
#Region "Propiedades"
        Public Property a_bol_validarRango() As Boolean
            Get
                ' A missing ViewState entry converts to False, so range validation is off until
                ' set.
                a_bol_validarRango = ViewState("a_bol_validarRango")
            End Get
            Set(ByVal value As Boolean)

                ViewState("a_bol_validarRango") = value
                ' The range validator is configured only when both limits differ from the default
                ' Date; otherwise it stays attached to txt_fecha but disabled.
                If value Then
                    If m_dat_valorMinimo <> #12:00:00 AM# And m_dat_valorMaximo <> #12:00:00 AM# Then
                        ' An empty message leaves any ErrorMessage already on rgv_fecha unchanged.
                        If a_str_mensaje <> "" Then rgv_fecha.ErrorMessage = a_str_mensaje
                        rgv_fecha.ControlToValidate = "txt_fecha"
                        rgv_fecha.Type = ValidationDataType.Date
                        ' Date is assigned to a String property here, so the limits are written as
                        ' text in the current culture, matching the Date type comparison.
                        rgv_fecha.MinimumValue = m_dat_valorMinimo
                        rgv_fecha.MaximumValue = m_dat_valorMaximo
                        ' Takes the group from rfv_fecha via a_str_grupoValidacion, so a group set
                        ' after this call does not reach rgv_fecha.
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
        Public Property m_dat_valorMinimo() As Date
            Get
                ' An unset limit reads back as the default Date, which the range setter treats as
                ' "no limit".
                m_dat_valorMinimo = ViewState("m_dat_valorMinimo")
            End Get
            Set(ByVal value As Date)
                If value <> ViewState("m_dat_valorMinimo") Then
                    ViewState("m_dat_valorMinimo") = value
                End If
            End Set
        End Property

        Public Property a_str_mensaje() As String
            Get
                a_str_mensaje = ViewState("a_str_mensaje")
            End Get
            Set(ByVal value As String)
                If value <> ViewState("a_str_mensaje") Then
                    ViewState("a_str_mensaje") = value
                End If
            End Set
        End Property
        Public Property m_dat_valorMaximo() As Date
            Get
                m_dat_valorMaximo = ViewState("m_dat_valorMaximo")
            End Get
            Set(ByVal value As Date)
                If value <> ViewState("m_dat_valorMaximo") Then
                    ViewState("m_dat_valorMaximo") = value
                End If
            End Set
        End Property

        Public Overrides Property a_str_prefijo() As String
            Get
                a_str_prefijo = ViewState("a_str_prefijo")
            End Get
            Set(ByVal value As String)
                If value <> ViewState("a_str_prefijo") Then
                    ViewState("a_str_prefijo") = value
                    ' Reapplies box visibility and blur handlers right away; Page_Load repeats
                    ' this on each request using the stored prefix.
                    s_establecerPrefijo()
                End If
            End Set
        End Property


        Public Property OnClientHidden() As String
            Get
                OnClientHidden = cal_fecha.OnClientHidden
            End Get
            Set(ByVal value As String)
                cal_fecha.OnClientHidden = value
            End Set
        End Property

        Public Overrides Property onTxtHoraChange() As String
            Get
                Return txt_hora.Attributes.Item("onchange")
            End Get
            Set(ByVal value As String)
                ' Keeps an existing handler only if it contains the f_formatoHora call added by
                ' s_HoraAmPm, appending the new script once; any other existing handler is
                ' replaced outright.
                If txt_hora.Attributes.Item("onchange") IsNot Nothing Then
                    If txt_hora.Attributes.Item("onchange").Contains("f_formatoHora") Then
                        If Not txt_hora.Attributes.Item("onchange").Contains(value) Then
                            txt_hora.Attributes.Item("onchange") = txt_hora.Attributes.Item("onchange") + value
                        End If
                    Else
                        txt_hora.Attributes.Item("onchange") = value
                    End If
                Else
                    txt_hora.Attributes.Item("onchange") = value
                End If
            End Set
        End Property
        Public ReadOnly Property Horavalor() As String
            Get
                Horavalor = txt_hora.Text
            End Get
        End Property

        Public Overrides ReadOnly Property ClientIDFecha() As String
            Get
                ClientIDFecha = txt_fecha.ClientID()
            End Get
        End Property
        Public Overrides ReadOnly Property ClientIDHora() As String
            Get
                ClientIDHora = txt_hora.ClientID()
            End Get
        End Property
        Public Property OnClientShown() As String
            Get
                OnClientShown = cal_fecha.OnClientShown
            End Get
            Set(ByVal value As String)
                cal_fecha.OnClientShown = value
            End Set
        End Property

        Public Property CssClass() As String
            Get
                CssClass = txt_fecha.CssClass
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
                TextoBocadillo = ViewState("TextoBocadillo")
            End Get
            Set(ByVal value As String)
                ' The help text is JavaScript-encoded before being placed inside single-quoted
                ' calls, so quotes in it cannot end the string early.
                If value <> "" Then
                    Call s_establecerToolTipAyuda(value)
                Else
                    ' Clearing removes only onclick and onfocus; the onblur and onkeypress
                    ' handlers stay as last set.
                    Call s_quitarToolTipAyuda()
                End If

                ViewState("TextoBocadillo") = value
            End Set
        End Property
        Public ReadOnly Property Texto() As String
            Get
                ' Joins only the visible boxes and trims, so a time-only control yields "14:30"
                ' rather than " 14:30".
                Texto = (IIf(txt_fecha.Visible, txt_fecha.Text, "") & IIf(txt_hora.Visible, " " & txt_hora.Text, "")).ToString.Trim
            End Get
        End Property
        Public Property a_bln_obligatorio() As Boolean
            Get
                ' Reports the validator of whichever box is visible, but the setter always
                ' switches both together.
                a_bln_obligatorio = IIf(txt_fecha.Visible = True, rfv_fecha.Enabled, rfv_hora.Enabled)
            End Get
            Set(ByVal value As Boolean)
                rfv_fecha.Enabled = value
                rfv_hora.Enabled = value
            End Set
        End Property
        Public Property a_bol_deshabilitar() As Boolean
            Get
                ' Uses the readonly attribute rather than Enabled, so the boxes still post their
                ' values back while the calendar and time mask are switched off.
                a_bol_deshabilitar = IIf(txt_fecha.Visible = True, txt_fecha.Attributes("readonly") = "readonly", txt_hora.Attributes("readonly") = "readonly")
            End Get
            Set(ByVal value As Boolean)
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
                ' The getter reads only rfv_fecha; the setter keeps both required validators in
                ' the same group.
                a_str_grupoValidacion = rfv_fecha.ValidationGroup
            End Get
            Set(ByVal value As String)
                rfv_fecha.ValidationGroup = value
                rfv_hora.ValidationGroup = value
            End Set
        End Property
        Public Property a_bol_ignorarHora() As Boolean
            Get
                ' Read only by s_establecerPrefijo in combined mode, so a change takes effect at
                ' the next prefix change or Page_Load.
                a_bol_ignorarHora = ViewState("a_bol_ignorarHora")
            End Get
            Set(ByVal value As Boolean)
                ViewState("a_bol_ignorarHora") = value
            End Set
        End Property
        Public Property a_str_OnCambiaFecha() As String
            Get
                a_str_OnCambiaFecha = txt_fecha.Attributes("onChange")
            End Get
            Set(ByVal value As String)
                txt_fecha.Attributes("onChange") = value
            End Set
        End Property

#End Region
#Region "Subrutinas y funciones"
        Public Sub s_inicializarControles()
            ' Makes the calendar write dates in the same current-culture short pattern that
            ' s_establecerFecha formats and CDate parses.
            cal_fecha.Format = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern()
        End Sub
        Private Sub s_establecerToolTipAyuda(ByVal p_str_ayuda As String)
            ' These onblur and onkeypress handlers overwrite the validation ones from
            ' s_establecerPrefijo, and the next s_establecerPrefijo call overwrites them again;
            ' whichever runs last wins.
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
            ' The default Date stands for "no value" and clears both boxes.
            If p_dat_fecha = #12:00:00 AM# Then
                txt_fecha.Text = ""
                txt_hora.Text = ""
            Else
                If a_str_prefijo = "ff" Then
                    txt_fecha.Text = FormatDateTime(p_dat_fecha, DateFormat.ShortDate)
                    txt_hora.Text = ""
                ElseIf a_str_prefijo = "hh" Then
                    txt_fecha.Text = ""
                    ' Uses 24-hour "HH", so 2:05 PM becomes "14:05" in every mode that shows the
                    ' time.
                    txt_hora.Text = Format(p_dat_fecha, "HH") & ":" & Format(p_dat_fecha, "mm")
                Else
                    txt_fecha.Text = FormatDateTime(p_dat_fecha, DateFormat.ShortDate)
                    txt_hora.Text = Format(p_dat_fecha, "HH") & ":" & Format(p_dat_fecha, "mm")
                End If
            End If
        End Sub

        ''' <summary>
        ''' Reverses s_establecerFecha: both boxes empty gives the default Date, and otherwise the
        ''' non-empty parts are joined and parsed by CDate in the current culture; text CDate cannot
        ''' parse raises InvalidCastException.
        ''' </summary>
        Protected Overrides Function f_dat_retornarFecha() As Date
            If txt_fecha.Text = "" And txt_hora.Text = "" Then
                f_dat_retornarFecha = #12:00:00 AM#
            ElseIf (txt_fecha.Text <> "" And txt_hora.Text <> "") Then
                f_dat_retornarFecha = CDate(txt_fecha.Text & " " & txt_hora.Text)
            ElseIf (txt_fecha.Text <> "") Then
                f_dat_retornarFecha = CDate(txt_fecha.Text)
            ElseIf (txt_hora.Text <> "") Then
                ' A time alone is placed on a fixed day, so "14:30" returns that 1900 day at
                ' 14:30, and callers must ignore the date part.
                f_dat_retornarFecha = CDate("1/1/1900 " & txt_hora.Text)
            End If
        End Function
#End Region

        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            Call s_establecerPrefijo()
            ' The script include is skipped only during an asynchronous partial postback where a
            ' ScriptManager exists; full loads and pages without one register it.
            If IsPostBack = False OrElse ScriptManager.GetCurrent(Page) Is Nothing OrElse Not ScriptManager.GetCurrent(Page).IsInAsyncPostBack Then
                Call ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "fechaAvanzada", "../../js/Interfaz/fechaAvanzada.js?" & f_str_version())
            End If
            ' Gives rgv_fecha a target and disables it whenever a_bol_validarRango has not set
            ' one, because an ASP.NET validator with no ControlToValidate fails when the page
            ' renders.
            If rgv_fecha.ControlToValidate = "" Then
                rgv_fecha.Enabled = False
                rgv_fecha.ValidationGroup = ""
                rgv_fecha.ControlToValidate = "txt_fecha"
            End If

            'Si se esta insertando desde un popup
            If Me.NamingContainer.ID = "ort/pop_detalleProgramacion.ascx" Or Me.NamingContainer.ID = "ort_reporteTecnico" Then
                ' Lifts the control's container above the surrounding popup so its calendar is not
                ' hidden behind it.
                dv_fecha.Attributes("style") = "z-index:5500;position:relative"
            End If
        End Sub
        Private Sub s_establecerPrefijo()
            If a_str_prefijo = "hh" Then
                txt_fecha.Visible = False
                rfv_fecha.Visible = False
                txt_hora.Visible = True
                rfv_hora.Visible = True
            ElseIf a_str_prefijo = "ff" Then
                txt_fecha.Visible = True
                rfv_fecha.Visible = True
                txt_hora.Visible = False
                rfv_hora.Visible = False
            Else
                txt_fecha.Visible = True
                rfv_fecha.Visible = True
                txt_hora.Visible = True
                ' In combined mode the time box stays visible, but its required check can be
                ' hidden through a_bol_ignorarHora.
                rfv_hora.Visible = Not a_bol_ignorarHora
            End If

            'si el control es la hora, se agrega el evento para validar la hora correcta en el evento blur
            If txt_hora.Visible = True Then
                ' Set on every call, so this blur check replaces any onblur the tooltip setup put
                ' on the time box.
                txt_hora.Attributes.Item("onblur") = "validarHora(this);"
            End If

            If txt_fecha.Visible = True Then
                txt_fecha.Attributes.Item("onblur") = "validarFecha(this);"
                ' Restricts keys in the date box through the client function pulsaNumero.
                txt_fecha.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'');"
            End If
        End Sub

        ''' <summary>
        ''' Adds the f_formatoHora call for the given label to the time box's onchange, appending to
        ''' an existing handler or starting a new one; onTxtHoraChange later keeps this call and
        ''' appends to it.
        ''' </summary>
        Public Sub s_HoraAmPm(ByVal p_str_Idlbl As String)

            If txt_hora.Attributes.Item("onchange") <> "" Then
                txt_hora.Attributes.Item("onchange") += "f_formatoHora('" & txt_hora.ClientID & "','" & p_str_Idlbl & "');"
            Else
                txt_hora.Attributes.Item("onchange") = "javascript:f_formatoHora('" & txt_hora.ClientID & "','" & p_str_Idlbl & "');"
            End If
        End Sub

    End Class
End Namespace
