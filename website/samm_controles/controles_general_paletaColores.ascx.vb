Imports System.Web.UI

Namespace samm_controles
''' <summary>
''' Paleta de color para las propiedades.
''' </summary>
Partial Class controles_general_paletaColores
    Inherits System.Web.UI.UserControl


#Region "Propiedades"

    ''' <summary>
    ''' <c>string</c> <para>Indica el valor que se va a mostrar en el colorTexto.</para>
    ''' </summary>
    Public Property Texto() As String
        Get
            Return txt_principal.Text
        End Get
        Set(ByVal value As String)
            txt_principal.Text = value
        End Set
    End Property

    ''' <summary>
    ''' <c>boolean</c> <para>Indica si se va a mostrar un texto de error de sea obligatorio.</para>
    ''' </summary>
    Public Property a_bln_obligatorio() As Boolean
        Set(ByVal p_bln_valor As Boolean)
            rfv_texto.Enabled = p_bln_valor
        End Set
        Get
            Return rfv_texto.Enabled
        End Get
    End Property

    ''' <summary>
    '''  <c>string</c> <para>Indica el grupo de validación al cual pertencer el colorTexto.</para>
    ''' </summary>
    Public Property a_str_grupoValidacion() As String
        Set(ByVal p_str_grupoValidacion As String)
            rfv_texto.ValidationGroup = p_str_grupoValidacion
        End Set
        Get
            Return rfv_texto.ValidationGroup
        End Get
    End Property

    ''' <summary>
    '''  <c>string</c> <para>Clase del colorTexto.</para>
    ''' </summary>
    Public Property CssClass() As String
        Set(ByVal p_str_cssClass As String)
            ' The value is kept in ViewState so the getter still returns it after a postback,
            ' while the text box holds its own copy for rendering.
            ViewState("CssClass") = p_str_cssClass
            txt_principal.CssClass = p_str_cssClass
        End Set
        Get
            Return CType(ViewState("CssClass"), String)
        End Get
    End Property

    ''' <summary>
    '''  <c>string</c> <para>Texto que se mostrará a modo de ayuda.</para>
    ''' </summary>
    Public WriteOnly Property TextoBocadillo() As String
        Set(ByVal p_str_info As String)
            ' An empty text clears only the click and focus handlers. The blur and keypress
            ' handlers set earlier stay on the box.
            If (p_str_info <> "") Then
                s_establecerToolTipAyuda(p_str_info)
            Else
                s_quitarToolTipAyuda()
            End If
        End Set
    End Property

    ''' <summary>
    ''' <para>Fija el ToolTip del elemento de ayuda.</para>
    ''' </summary>
    ''' <param name="p_str_ayuda">Texto a mostrar</param>
    Private Sub s_establecerToolTipAyuda(ByVal p_str_ayuda As String)
        Dim l_str_ayuda As String = p_str_ayuda.Replace("\", "\\").Replace("'", "\'")
        txt_principal.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & l_str_ayuda & "')"
        txt_principal.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & l_str_ayuda & "')"
        txt_principal.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_principal.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    ''' <summary>
    ''' <para>Deja sin ToolTip el elemento de ayuda.</para>
    ''' </summary>
    Private Sub s_quitarToolTipAyuda()
        txt_principal.Attributes("onclick") = ""
        txt_principal.Attributes("onfocus") = ""
    End Sub
#End Region

#Region "Sucesos"

    ''' <summary>
    ''' Registra los scripts de la paleta y muestra el color elegido.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Each include is keyed by name on the Page type, so several palettes on one page
        ' register each script only once. The version query string changes the URL whenever
        ' the application version changes.
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "jquery", "../../js/paletaColor/jquery.js?" & samm_logica.Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "ifx", "../../js/paletaColor/ifx.js?" & samm_logica.Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "idrop", "../../js/paletaColor/idrop.js?" & samm_logica.Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "idrag", "../../js/paletaColor/idrag.js?" & samm_logica.Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "iutil", "../../js/paletaColor/iutil.js?" & samm_logica.Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "islider", "../../js/paletaColor/islider.js?" & samm_logica.Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "color_picker", "../../js/paletaColor/color_picker.js?" & samm_logica.Aplicacion.f_str_version())

        If Not IsPostBack Then

            ' The picker reads its settings from the rel attribute: objcode is the text box that
            ' receives the code and objshow is the preview element. Both use ClientID so they
            ' match the ids on the rendered page.
            referencia.Attributes("rel") = "colorpicker&objcode=" & txt_principal.ClientID & "&objshow=" & myshowcolor.ClientID & "&showrgb=1&okfunc=myokfunc"
        End If

        ' This runs on every load, postbacks included, so the preview follows the posted value.
        ' Only non-empty, all-hex text reaches the style, so "1a2b3c" gives a background of
        ' "#1a2b3c". Any other text leaves the preview unchanged.
        If txt_principal.Text <> "" AndAlso f_bln_esHexadecimal(txt_principal.Text) Then
            myshowcolor.Style("background") = "none repeat scroll 0% 0% #" & txt_principal.Text
        End If
    End Sub

    ''' <summary>
    ''' <para>Indica si el texto está formado sólo por dígitos hexadecimales.</para>
    ''' </summary>
    Private Shared Function f_bln_esHexadecimal(ByVal p_str_valor As String) As Boolean
        ' An empty string never enters the loop and returns True, so callers must rule out empty
        ' text themselves.
        For Each l_chr As Char In p_str_valor
            If Not Uri.IsHexDigit(l_chr) Then
                Return False
            End If
        Next
        Return True
    End Function

#End Region


End Class
End Namespace
