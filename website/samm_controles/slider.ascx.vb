Imports System.Web.UI

Namespace samm_controles
''' <summary>
''' Clase slider.ascx
''' </summary>
''' <remarks></remarks>
Public Class controles_general_slider
    Inherits System.Web.UI.UserControl

    '''<summary>
    '''Control SliderExtender2.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents SliderExtender2 As Global.AjaxControlToolkit.SliderExtender

    '''<summary>
    '''Control txtDuracion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txtDuracion As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_horafinal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_horafinal As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_horaFin.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_horaFin As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control txt_horaAmPm.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_horaAmPm As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control mev_hora.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents mev_hora As Global.AjaxControlToolkit.MaskedEditValidator

    '''<summary>
    '''Control mee_hora.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents mee_hora As Global.AjaxControlToolkit.MaskedEditExtender

    '''<summary>
    '''Control Slider2.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Slider2 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control img_cargandoo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents img_cargandoo As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''Control lbl_disponible.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_disponible As Global.System.Web.UI.WebControls.Label

    ''' <summary>
    ''' Selecciones seteadas depende de la pagina
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub f_obtenerClienid(ByVal fecFecha As String, ByVal m_HoraAvanzada As fechaAvanzada)
        ' Changing the end time recalculates the duration from the start date and also moves the
        ' slider, whose client id is passed in.
        txt_horaFin.Attributes("onchange") = "calcularresta(this.value,'" & fecFecha & "','" & txtDuracion.ClientID & "','" & Slider2.ClientID & "');"

        txtDuracion.Attributes("onchange") = "calculasuma(this.value,'" & fecFecha & "','" & txt_horaFin.ClientID & "');"
        ' agregue calculasuma(); 6 oct 2011
        txtDuracion.Attributes("onblur") = "calculasuma(this.value,'" & fecFecha & "','" & txt_horaFin.ClientID & "');"

        ' se agrega para poder dejar en cero al poner la misma hora
        m_HoraAvanzada.onTxtHoraChange = "limpiar('" & txtDuracion.ClientID & "','" & txt_horaFin.ClientID & "');"

        ' Copies the duration box's handler as it stands now, so this must come after the
        ' assignments above it; moved earlier, the slider gets an empty or outdated handler.
        Slider2.Attributes("onchange") = txtDuracion.Attributes("onchange")

        ' Para formato 12 horas (AM/PM)
        txt_horaAmPm.Visible = a_bln_horaAmPm

    End Sub

    ''' <summary>
    ''' ID para obtener el control destino
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property onSlider2Change() As String
        Get
            Return CType(Slider2.Text, String)
        End Get
        Set(ByVal value As String)
            Me.txt_horaFin.Text = value
        End Set
    End Property

    ''' <summary>
    ''' con viewState
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_str_otSeleccionadas() As String
        Get
            ' An unset entry returns Nothing, which VB compares as equal to an empty string, so
            ' callers treat "never set" as "no selection".
            Return ViewState("a_str_otSeleccionadas")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_otSeleccionadas") = value
        End Set
    End Property

    ''' <summary>
    ''' Bandera para formato de 12 horas
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_bln_horaAmPm() As Boolean
        Get
            ' An unset entry converts to False, so the 12-hour box stays hidden unless the page
            ' sets the flag.
            Return CType(ViewState("a_bln_horaAmPm"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bln_horaAmPm") = value
        End Set
    End Property

    Public Property txtDuraciontxt() As String
        Get
            Return Me.txtDuracion.Text
        End Get
        Set(ByVal value As String)
            Me.txtDuracion.Text = value
        End Set
    End Property
    Public Property Slider2txt() As String
        Get
            Return Me.Slider2.Text
        End Get
        Set(ByVal value As String)
            Me.Slider2.Text = value
        End Set
    End Property
    Public Property txt_horaFintxt() As String
        Get
            Return Me.txt_horaFin.Text
        End Get
        Set(ByVal value As String)
            Me.txt_horaFin.Text = value
        End Set
    End Property
    Public Property a_str_clientIDHDDTec() As String
        Get
            Return ViewState("a_str_clientIDHDDTec")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_clientIDHDDTec") = value
        End Set
    End Property
    ''' <summary>
    ''' Replaces the handlers wired by f_obtenerClienid. Every handler recalculates first and then
    ''' calls f_formatoHora, so the AM/PM box always shows the new end time.
    ''' </summary>
    Public Sub s_MostrarHoraAmPm(clientHora As String, clientFecha As String, m_HoraAvanzada As fechaAvanzada)
        Dim OT As String = ""
        ' Visibility follows the flag on each call. When the flag is unset, the 12-hour box is
        ' hidden.
        txt_horaAmPm.Visible = a_bln_horaAmPm
        txt_horaFin.Attributes("onchange") = "calcularresta(this.value,'" & clientHora & "','" & txtDuracion.ClientID & "','" & Slider2.ClientID & "');" &
            "f_formatoHora('" & txt_horaFin.ClientID & "','" & txt_horaAmPm.ClientID & "')"
        txt_horaFin.Attributes("onblur") = "calcularresta(this.value,'" & clientHora & "','" & txtDuracion.ClientID & "','" & Slider2.ClientID & "');" &
            "f_formatoHora('" & txt_horaFin.ClientID & "','" & txt_horaAmPm.ClientID & "')" 'se agrega para que en la pagina principal se pueda capturar

        txtDuracion.Attributes("onchange") = "calculasuma(this.value,'" & clientHora & "','" & txt_horaFin.ClientID & "');" &
            "f_formatoHora('" & txt_horaFin.ClientID & "','" & txt_horaAmPm.ClientID & "')"
        txtDuracion.Attributes("onblur") = "calculasuma(this.value,'" & clientHora & "','" & txt_horaFin.ClientID & "');" &
            "f_formatoHora('" & txt_horaFin.ClientID & "','" & txt_horaAmPm.ClientID & "')"

        ' se agrega para poder dejar en cero al poner la misma hora
        m_HoraAvanzada.onTxtHoraChange = "limpiarT('" + txtDuracion.ClientID + "','" + txt_horaFin.ClientID + "','" + txt_horaAmPm.ClientID + "');"
        ' Must run after the duration handler is built and before the availability call is
        ' appended below. The slider then gets the recalculation, the format call and its own
        ' availability check, and the duration handler is left untouched.
        Slider2.Attributes("onchange") = txtDuracion.Attributes("onchange")
        ' Availability is checked only when the page has set the id of the hidden technician
        ' field. Nothing compares equal to "", so an unset id skips the check.
        If a_str_clientIDHDDTec <> "" Then
            ' A non-empty "ot" query value takes priority. If "ot" is present but empty, the
            ' stored selection is used even when it is empty. The value "0" is used only when "ot"
            ' is absent and nothing is stored.
            If Request.QueryString("ot") IsNot Nothing Then
                If Request.QueryString("ot").ToString() = String.Empty Then
                    OT = a_str_otSeleccionadas
                Else
                    ' Escaped because the value is placed inside a single-quoted JavaScript
                    ' string.
                    OT = System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("ot"))
                End If
            Else
                If a_str_otSeleccionadas <> String.Empty Then
                    OT = a_str_otSeleccionadas
                Else
                    OT = "0"
                End If
            End If

            'obtener tecnico
            txtDuracion.Attributes("onblur") += ";f_str_calculaCruceDisp('" & OT & "',this.value,'" & clientFecha & "','" & clientHora & "','" & txt_horaFin.ClientID & "','" & lbl_disponible.ClientID & "','" & img_cargandoo.ClientID & "','" & a_str_clientIDHDDTec & "');"
            ' On the slider, this.value is the duration, so the same function serves both the
            ' duration box and the slider.
            Slider2.Attributes("onchange") += ";f_str_calculaCruceDisp('" & OT & "',this.value,'" & clientFecha & "','" & clientHora & "','" & txt_horaFin.ClientID & "','" & lbl_disponible.ClientID & "','" & img_cargandoo.ClientID & "','" & a_str_clientIDHDDTec & "');"
            ' The end-time variant takes the duration box id instead of a value. The leading
            ' semicolon ends the f_formatoHora call, which is written without one.
            txt_horaFin.Attributes("onchange") += ";f_str_calculaCruceDispHora('" & OT & "','" & txtDuracion.ClientID & "','" & clientFecha & "','" & clientHora & "','" & txt_horaFin.ClientID & "','" & lbl_disponible.ClientID & "','" & img_cargandoo.ClientID & "','" & a_str_clientIDHDDTec & "');"
        End If
    End Sub
End Class
End Namespace
