' Runs a two-step page for closing several documents at once. A MultiView switches between a
' search view (0) and a close view (1), and the matching tab is marked as active. On the first
' request the search view is bound and shown. A selection from the search control is saved in
' ViewState and passed to the close control, and that control's back event rebinds and shows the
' search view again.
Imports samm_logica
Imports webComponentes
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Class forms_doc_cierreMasivoDocumentos
    Inherits FormularioASPX

    Private Property m_str_idDocumentos As String
        Get
            Return viewstate("m_str_idDocumentos")
        End Get
        Set(value As String)
            viewstate("m_str_idDocumentos") = value
        End Set
    End Property

    Protected Sub Page_Init1(sender As Object, e As EventArgs) Handles Me.Init
        ' Tabs are re-created in Init on each request so the dynamic links exist before view state
        ' and postback events are processed.
        s_crearTabs()
        popup = pop_temparios
    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not IsPostBack Then
            lbl_tituloPagina.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "cierreMasivoDocumentos")
            s_enlazar("bus")
        End If
    End Sub

    Private Sub s_crearTabs()
        s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "buscarDocumentos"), "buscarDocumentos")
        s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "cerrarDocumentos"), "cerrarDocumentos")
    End Sub

    Private Sub s_crearLnk(ByVal p_str_texto As String, ByVal p_str_comando As String)
        Dim lnk As New LinkButton
        lnk.CausesValidation = False
        lnk.ID = "lnk_" & p_str_comando
        lnk.Text = p_str_texto
        lnk.CommandName = "Tab"
        lnk.CommandArgument = p_str_comando
        lnk.OnClientClick = "return false;"
        If Not IsPostBack Then
            ' Only on the first request is the search tab disabled and styled
            ' "lnk_tab_inhabilitado"; "cerrarDocumentos" stays enabled with "lnk_tab", and every
            ' postback enables both tabs.
            lnk.Enabled = p_str_comando <> "buscarDocumentos"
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
                tabs.a_str_tabActivo = "buscarDocumentos"
                ' Search is rebound each time this branch runs, including on return from the close
                ' view through the back event.
                s_enlazarBuscar()
                mvw_modulos.ActiveViewIndex = 0
            Case "cer"
                tabs.a_str_tabActivo = "cerrarDocumentos"
                mvw_modulos.ActiveViewIndex = 1
        End Select
    End Sub

    Private Sub s_enlazarBuscar()
        buscarDocumentos1.s_enlazar(0)
    End Sub

    Protected Sub buscarDocumentos1_seleccionar(sender As Object, e As EventArgs) Handles buscarDocumentos1.seleccionar
        ' The event must carry CommandEventArgs, or DirectCast throws InvalidCastException.
        m_str_idDocumentos = DirectCast(e, CommandEventArgs).CommandArgument
        s_enlazarCerrar(m_str_idDocumentos)
    End Sub

    Private Sub s_enlazarCerrar(ByVal p_str_Documentos As String)
        s_enlazar("cer")
        cerrarDocumentos1.s_establecerParametro(p_str_Documentos)
    End Sub

    Protected Sub cerrarDocs1_atras(sender As Object, e As EventArgs) Handles cerrarDocumentos1.atras
        s_enlazar("bus")
    End Sub

End Class
End Namespace
