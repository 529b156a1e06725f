' Runs a two-step page for closing many OTs at once. A MultiView switches between a search view
' (0) and a closing view (1). The tab links use the short codes "bus" and "cer" as command
' arguments, and s_enlazar uses the same codes for the active tab. The first request also
' registers a client script include. A selection from buscarOT1 is stored in ViewState and passed
' to cerrarOTs1, whose back event returns to the search view.
Imports samm_logica
Imports samm_controles
Imports webComponentes
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Public Class forms_doc_cierreMasivoOT
    Inherits FormularioASPX

    ''' <summary>
    ''' ViewState keeps the selected identifier string across postbacks; it reads Nothing before any
    ''' selection.
    ''' </summary>
    Private Property m_str_idOts As String
        Get
            Return viewstate("m_str_idOts")
        End Get
        Set(value As String)
            viewstate("m_str_idOts") = value
        End Set
    End Property

    Protected Sub Page_Init1(sender As Object, e As EventArgs) Handles Me.Init
        If Not IsPostBack Then
            ' Registered only on the first request. The version string is appended as a query, so
            ' the script URL changes whenever that value changes and browsers fetch the new file.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "contrato", "../../js/Contrato/contrato.js?" & Aplicacion.f_str_version())
        End If
        popup = pop_temparios
        ' Called on every request after popup is set, so the dynamic tabs exist again on
        ' postbacks.
        s_crearTabs()
    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not IsPostBack Then
            lbl_tituloPagina.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "cierreMasivoOT")
            s_enlazar("bus")
        End If
    End Sub

    Protected Sub Tabs_Tab(sender As Object, e As EventArgs) Handles tabs.Tab

    End Sub

    Sub s_llenarInformacion()

    End Sub

    Private Sub s_crearTabs()
        s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "buscarOT"), "bus")
        s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "generarPreliquidacion"), "cer")
    End Sub

    Private Sub s_crearLnk(ByVal p_str_texto As String, ByVal p_str_comando As String)
        Dim lnk As New LinkButton
        lnk.CausesValidation = False
        lnk.ID = "lnk_" & p_str_comando
        lnk.Text = p_str_texto
        lnk.CommandName = "Tab"
        lnk.CommandArgument = p_str_comando
        lnk.OnClientClick = "return false;"
        ' Link IDs become "lnk_bus" and "lnk_cer". On the first request "bus" is disabled and
        ' styled "lnk_tab_inhabilitado"; after a postback both tabs are enabled.
        If Not IsPostBack Then
            lnk.Enabled = p_str_comando <> "bus"
        Else
            lnk.Enabled = True
        End If
        If lnk.Enabled Then
            lnk.CssClass = "lnk_tab"
        Else
            lnk.CssClass = "lnk_tab_inhabilitado"
        End If
        tabs.s_crearControlTab(lnk)
    End Sub

    Private Sub s_enlazar(ByVal p_str_comando As String)
        Select Case p_str_comando
            Case "bus"
                tabs.a_str_tabActivo = "bus"
                s_enlazarBuscar()
                mvw_modulos.ActiveViewIndex = 0
            Case "cer"
                tabs.a_str_tabActivo = "cer"
                mvw_modulos.ActiveViewIndex = 1
        End Select
    End Sub

    Private Sub s_enlazarBuscar()
        buscarOT1.s_enlazar(0)
    End Sub

    Protected Sub buscarOT1_seleccionar(sender As Object, e As EventArgs) Handles buscarOT1.seleccionar
        ' DirectCast throws InvalidCastException unless the event carries CommandEventArgs.
        m_str_idOts = DirectCast(e, CommandEventArgs).CommandArgument
        s_enlazarCerrar(m_str_idOts)
    End Sub

    Private Sub s_enlazarCerrar(ByVal p_str_Ots As String)
        s_enlazar("cer")
        cerrarOTs1.s_establecerParametro(p_str_Ots)
    End Sub

    Protected Sub cerrarOTs1_atras(sender As Object, e As EventArgs) Handles cerrarOTs1.atras
        s_enlazar("bus")
    End Sub

End Class
End Namespace
