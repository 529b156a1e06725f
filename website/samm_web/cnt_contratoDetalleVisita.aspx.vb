' Runs a three-step wizard for a contract visit detail. The steps are the "estrategia", "buscar"
' and "informacion" tabs, and each tab has its own user control, shown one at a time. The contract
' id, the visit detail id and the current step are kept in ViewState so they survive postbacks.
' The first request reads the ids from the query string, opens the strategy step and fills in the
' contract summary. After that, each control's aceptar or atras event stores the detail id it
' returns and moves to the next or previous tab through s_activarTab.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_web
Partial Class forms_cnt_cnt_contratoDetalleVisita
    Inherits FormularioASPX

    ''' <summary>
    ''' ViewState returns Object, and an unset key converts to 0, so an id that is read before it
    ''' has been set is 0.
    ''' </summary>
    Private Property a_int_idContrato As Integer
        Set(ByVal value As Integer)
            ViewState("a_int_idContrato") = value
        End Set
        Get
            Return ViewState("a_int_idContrato")
        End Get
    End Property
    ''' <summary>
    ''' s_redireccionarTab and s_activarTab both map this step to a tab name, so the two mappings
    ''' must agree.
    ''' </summary>
    Private Property a_int_idEstadoContrato As enu_estadoContrato
        Set(ByVal value As enu_estadoContrato)
            ViewState("a_int_idEstadoContrato") = value
        End Set
        Get
            Return ViewState("a_int_idEstadoContrato")
        End Get
    End Property
    Private Property a_int_idDetalle As Integer
        Set(ByVal value As Integer)
            ViewState("a_int_idDetalle") = value
        End Set
        Get
            Return ViewState("a_int_idDetalle")
        End Get
    End Property
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        s_crearTabs()
        popup = pop_temparios
        ' On a postback, the stored step only picks the active tab name. Control visibility is not
        ' changed on that path.
        If Not Page.IsPostBack Then
            ' Appending the application version makes the script URL change with each version.
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(System.Web.UI.Page), "contrato", "../../js/Contrato/contrato.js?" & Aplicacion.f_str_version())
            s_parametroURL()
            a_int_idEstadoContrato = enu_estadoContrato._generarEstrategia
            s_activarTab("estrategia")
            s_llenarInformacion()
        Else
            s_redireccionarTab()
        End If
    End Sub
    Public Sub s_llenarInformacion()
        inf_contrato.a_str_tabla = "cnt_contrato"
        inf_contrato.a_int_id = a_int_idContrato
        inf_contrato.s_eligeTabla()
        ' The summary is the table from afiliacion.f_tbl_Informacion for this contract, rendered
        ' as plain HTML text.
        inf_contrato.a_str_textoHtml = web.f_str_controlToHtmlPlano(afiliacion.f_tbl_Informacion(a_int_idContrato, True), False)
    End Sub
    Private Sub s_redireccionarTab()
        Select Case a_int_idEstadoContrato
            Case enu_estadoContrato._generarEstrategia
                Tabs.a_str_tabActivo = "estrategia"
            Case enu_estadoContrato._generarDetalle
                Tabs.a_str_tabActivo = "buscar"
            Case enu_estadoContrato._buscarEquipos
                Tabs.a_str_tabActivo = "informacion"
        End Select
    End Sub
    Private Sub s_parametroURL()
        ' A missing key compares equal to "" in VB, so absent parameters are skipped, and "cdv"
        ' takes precedence over "c". For example, "?cdv=12&c=5" loads detail 12 and takes the
        ' contract id from that record, ignoring 5. A non-numeric value makes CInt throw.
        If Not Request.QueryString("cdv") = "" Then
            a_int_idDetalle = CInt(Request.QueryString("cdv"))
            Dim ctv_detalleVivista As New capadatos.samm_datos.cnt_contratoDetalleVisita(a_int_idDetalle)
            a_int_idContrato = ctv_detalleVivista.a_int_id_contrato
        ElseIf Not Request.QueryString("c") = "" Then
            a_int_idContrato = CInt(Request.QueryString("c"))
        End If
    End Sub
    Private Sub s_crearTabs()
        Tabs.s_enlazar()
    End Sub
    ''' <summary>
    ''' Each branch shows one control, records the tab name and the matching step, then binds that
    ''' control to the current detail id. An unknown tab name changes nothing.
    ''' </summary>
    Private Sub s_activarTab(ByVal p_str_tabActivo As String)
        Select Case p_str_tabActivo
            Case "estrategia"
                inc_buscar.Visible = False
                inc_equipos.Visible = False
                inc_estrategia.Visible = True
                ' Only the strategy step disables the tab links.
                Tabs.s_inhabilitarLinks()
                Tabs.a_str_tabActivo = p_str_tabActivo
                a_int_idEstadoContrato = enu_estadoContrato._generarEstrategia
                ' When there is no detail id, as with "?c=5", the strategy control first receives
                ' contract 5 as its parameter and is then bound to detail 0.
                If a_int_idDetalle = 0 Then
                    inc_estrategia.s_establecerParametro(a_int_idContrato)
                End If
                inc_estrategia.s_enlazar(a_int_idDetalle)
            Case "buscar"
                inc_buscar.Visible = True
                inc_equipos.Visible = False
                inc_estrategia.Visible = False
                Tabs.a_str_tabActivo = p_str_tabActivo
                a_int_idEstadoContrato = enu_estadoContrato._generarDetalle
                inc_buscar.s_enlazar(a_int_idDetalle)
            Case "informacion"
                inc_buscar.Visible = False
                inc_equipos.Visible = True
                inc_estrategia.Visible = False
                Tabs.a_str_tabActivo = p_str_tabActivo
                a_int_idEstadoContrato = enu_estadoContrato._buscarEquipos
                inc_equipos.s_enlazar(a_int_idDetalle)
        End Select
    End Sub


    Protected Sub Tabs_Tab(sender As Object, e As System.EventArgs) Handles Tabs.Tab
        s_activarTab(Tabs.a_str_tabActivo)
    End Sub
    ''' <summary>
    ''' The step set in this handler is replaced by s_activarTab, which stores the step for the tab
    ''' it opens, so the final step here is _generarDetalle.
    ''' </summary>
    Protected Sub inc_estrategia_aceptar(sender As Object, e As EventArgs) Handles inc_estrategia.aceptar
        If DirectCast(e, CommandEventArgs).CommandName = "estrategia" Then
            a_int_idDetalle = CInt(DirectCast(e, CommandEventArgs).CommandArgument)
            a_int_idEstadoContrato = enu_estadoContrato._generarEstrategia
            s_activarTab("buscar")
        End If
    End Sub
    Protected Sub inc_buscar_aceptar(sender As Object, e As EventArgs) Handles inc_buscar.aceptar
        If DirectCast(e, CommandEventArgs).CommandName = "buscar" Then
            a_int_idDetalle = CInt(DirectCast(e, CommandEventArgs).CommandArgument)
            a_int_idEstadoContrato = enu_estadoContrato._generarDetalle
            s_activarTab("informacion")
        End If
    End Sub
    Protected Sub inc_buscar_atras(sender As Object, e As EventArgs) Handles inc_buscar.atras
        If DirectCast(e, CommandEventArgs).CommandName = "atras" Then
            a_int_idDetalle = CInt(DirectCast(e, CommandEventArgs).CommandArgument)
            a_int_idEstadoContrato = enu_estadoContrato._generarEstrategia
            s_activarTab("estrategia")
        End If
    End Sub
    ''' <summary>
    ''' The detail id is left unchanged, so the search step binds again to the id already stored.
    ''' </summary>
    Protected Sub inc_equipos_atras(sender As Object, e As EventArgs) Handles inc_equipos.atras
        If DirectCast(e, CommandEventArgs).CommandName = "atras" Then
            a_int_idEstadoContrato = enu_estadoContrato._generarEstrategia
            s_activarTab("buscar")
        End If
    End Sub

End Class
End Namespace
