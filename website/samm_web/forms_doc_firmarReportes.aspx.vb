' Runs a two-view page: a search view that lists reports and a confirmation view that receives the
' selected report ids. Tab links are rebuilt on every Init. The first Load shows the search view.
' The search control's seleccionar event stores its argument in ViewState and switches to the
' confirmation view. The confirmation control's atras event returns to the search view.
Imports System.Web.UI.WebControls
Namespace samm_web
Partial Class forms_doc_firmarReportes
    Inherits FormularioASPX
    ''' <summary>
    ''' Kept in ViewState, so the selection survives postbacks; the storage key does not match the
    ''' property name.
    ''' </summary>
    Private Property m_str_idReportes() As String
        Get
            Return ViewState("m_str_idDocumentos")
        End Get
        Set(ByVal p_str_valor As String)
            ViewState("m_str_idDocumentos") = p_str_valor
        End Set
    End Property

    ''' <summary>
    ''' Runs on every request, so the dynamic tab links exist again before postback events are
    ''' raised.
    ''' </summary>
    Protected Sub Page_Init1(sender As Object, e As EventArgs) Handles Me.Init
        s_crearTabs()
        popup = pop_temparios 'se establece


    End Sub
    'Inicio de la pagina 
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            lbl_tituloPagina.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "firmarReporte")
            s_enlazar("bus")

        End If
    End Sub
    Private Sub s_crearTabs()
        s_crearLnk(f_str_textoDesdeArchivoRecurso("res_controles", "buscarReportes"), "buscarReportes")
        s_crearLnk(f_str_textoDesdeArchivoRecurso("res_controles", "confirmarCambio"), "confirmarCambios")


    End Sub
    Private Sub s_crearLnk(ByVal p_str_texto As String, ByVal p_str_comando As String)
        Dim lnk_Actual As New LinkButton()
        lnk_Actual.CausesValidation = False
        lnk_Actual.ID = "lnk_" & p_str_comando
        lnk_Actual.Text = p_str_texto
        lnk_Actual.CommandName = "Tab"
        lnk_Actual.CommandArgument = p_str_comando
        ' The script cancels the browser click, so these links never post back on their own.
        lnk_Actual.OnClientClick = "return false;"
        ' On the first request only the search tab is enabled; after any postback both tabs are,
        ' and the CSS class follows.
        If Not IsPostBack Then
            lnk_Actual.Enabled = p_str_comando <> "confirmarCambios"
        Else
            lnk_Actual.Enabled = True
        End If
        If lnk_Actual.Enabled Then
            lnk_Actual.CssClass = "lnk_tab"
        Else
            lnk_Actual.CssClass = "lnk_tab_inhabilitado"
        End If
        tabs.s_crearControlTab(lnk_Actual)
    End Sub
    Private Sub s_enlazar(p_str_comando As String)
        ' View index 0 is search and 1 is confirmation; any other command changes nothing.
        Select Case p_str_comando
            Case "bus"
                tabs.a_str_tabActivo = "buscarReportes"
                s_enlazarBuscar()
                mvw_modulos.ActiveViewIndex = 0

            Case "fir"

                tabs.a_str_tabActivo = "confirmarCambios"
                mvw_modulos.ActiveViewIndex = 1

        End Select
    End Sub


    Private Sub s_enlazarBuscar()
        buscarReportes.s_enlazar(0)
    End Sub
    Protected Sub buscarDocumentos1_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles buscarReportes.seleccionar
        ' The argument is read from CommandEventArgs and kept for later postbacks.
        m_str_idReportes = (CType(e, CommandEventArgs)).CommandArgument
        s_enlazarFirmar(m_str_idReportes)
    End Sub
    Private Sub s_enlazarFirmar(p_str_Documentos As String)
        s_enlazar("fir")
        busFirmarReportes.s_establecerParametro(p_str_Documentos)
    End Sub
    Protected Sub cerrarDocs1_atras(ByVal sender As Object, ByVal e As System.EventArgs) Handles busFirmarReportes.atras
        s_enlazar("bus")
    End Sub

End Class
End Namespace
