' Runs a two-step page for changing the state of several documents. A MultiView holds a search
' view (0) and a state-change view (1), which are selected through two tab links built in code.
' The first request binds and shows the search view. When the search control raises its selection
' event, the chosen identifiers are stored in ViewState and handed to the state-change control.
' That control's back event returns to the search view.
Imports samm_logica
Imports webComponentes
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Class forms_doc_cambioEstadoMasivoDocumentos
    Inherits FormularioASPX

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; it reads Nothing until a selection is made.
    ''' </summary>
    Private Property m_str_idDocumentos As String
        Get
            Return viewstate("m_str_idDocumentos")
        End Get
        Set(value As String)
            viewstate("m_str_idDocumentos") = value
        End Set
    End Property

    Protected Sub Page_Init1(sender As Object, e As EventArgs) Handles Me.Init
        ' Built on every request, postbacks included, because dynamically added controls must be
        ' re-created each time to restore their state and raise events.
        s_crearTabs()
        popup = pop_temparios
    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not IsPostBack Then
            lbl_tituloPagina.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "cambioestadoMasivoDocumentos")
            s_enlazar("bus")
        End If
    End Sub

    Private Sub s_crearTabs()
        s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "buscarDocumentos"), "buscarDocumentos")
        s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_controles", "confirmarCambioEstado"), "cambiarestadoDocumentos")
    End Sub

    Private Sub s_crearLnk(ByVal p_str_texto As String, ByVal p_str_comando As String)
        Dim lnk As New LinkButton
        lnk.CausesValidation = False
        lnk.ID = "lnk_" & p_str_comando
        lnk.Text = p_str_texto
        lnk.CommandName = "Tab"
        lnk.CommandArgument = p_str_comando
        ' Returning false stops the browser from posting back when a tab is clicked.
        lnk.OnClientClick = "return false;"
        If Not IsPostBack Then
            ' On the first request "buscarDocumentos" gets Enabled False and class
            ' "lnk_tab_inhabilitado", while the other tab gets True and "lnk_tab"; on any postback
            ' both tabs are enabled.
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
        ' Commands other than "bus" and "cer" change neither the active tab nor the view.
        Select Case p_str_comando
            Case "bus"
                tabs.a_str_tabActivo = "buscarDocumentos"
                s_enlazarBuscar()
                mvw_modulos.ActiveViewIndex = 0
            Case "cer"
                tabs.a_str_tabActivo = "cambiarestadoDocumentos"
                mvw_modulos.ActiveViewIndex = 1
        End Select
    End Sub

    Private Sub s_enlazarBuscar()
        buscarDocumentos1.s_enlazar(0)
    End Sub

    Protected Sub buscarDocumentos1_seleccionar(sender As Object, e As EventArgs) Handles buscarDocumentos1.seleccionar
        m_str_idDocumentos = DirectCast(e, CommandEventArgs).CommandArgument
        s_enlazarCerrar(m_str_idDocumentos)
    End Sub

    Private Sub s_enlazarCerrar(ByVal p_str_Documentos As String)
        s_enlazar("cer")
        cambiarestadoDocumentos1.s_establecerParametro(p_str_Documentos)
    End Sub

    Protected Sub cambiarestadoDocs1_atras(sender As Object, e As EventArgs) Handles cambiarestadoDocumentos1.atras
        s_enlazar("bus")
    End Sub

End Class
End Namespace
