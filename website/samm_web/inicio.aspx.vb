' Builds the home page for the current session: an expired session is sent to logout, and on the
' first request the profile's active home blocks are read in display order, the reminders block is
' dropped when the company does not use reminders, and the rows are dealt round-robin into three
' DataLists. The client scripts for reminders and dynamic updates are registered on that first
' request only. After every postback, LoadComplete finds the reminders user control inside the
' first list and reselects its active tab.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Class forms_general_inicio
    Inherits FormularioASPX


    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Runs during Init, so the inherited popup member already points at popupInterno before
        ' Page_Load and any event handlers run.
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If web.f_bln_sesionVencida(Session.SessionID) Then
            ' The raw URL is URL-encoded so that its own query string stays inside the single url
            ' parameter handed to the logout page.
            Response.Redirect("~/forms/publica/logout.aspx?m=1&url=" & Server.UrlEncode(Request.RawUrl))
            Exit Sub
        End If

        If Not IsPostBack Then
            ' Loading and binding the blocks happens only on the first request; postbacks skip
            ' this call.
            s_cargarItems()
            'responsable de los comportamientos de recordatorios y actualizaciones dinámicas
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" & samm_logica.Aplicacion.f_str_version)
            ' Appending the application version as a query string makes each script URL change
            ' whenever the version string changes.
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "canvas", "../../js/Home/canvas.js?" & samm_logica.Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "rgb", "../../js/Home/RGB.js?" & samm_logica.Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "circular", "../../js/Home/graficoCircular.js?" & samm_logica.Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "actualizacionHome", "../../js/Home/ActualizacionDinamica.js?" & samm_logica.Aplicacion.f_str_version)
        End If

    End Sub

    Public Sub s_cargarItems()
        Dim bln_recordatoriosActivos As Boolean = samm_logica.Documento.f_bol_usarRecordatorios(web.f_str_empresaActual)

        Dim p_dtt_portada As DataTable
        ' The filter is built from the current role, rows come back sorted by
        ' gui_bloquehome_orden, and the columns are aliased to short names; the RowFilter below
        ' depends on the nombrecontrol alias.
        p_dtt_portada = capadatos.samm_datos.seg_perfil_bloqueHome.f_dttseg_perfil_bloqueHomes("active=1 and id_perfil=" & web.f_str_rolActual(),
                                                                                                "gui_bloquehome_orden",
                                                                                                "id_bloquehome as id," &
                                                                                                    "gui_bloquehome_bloquehome as bloquehome," &
                                                                                                    "gui_bloquehome_nombrecontrol as nombrecontrol," &
                                                                                                    "gui_bloqueHome_urlBusqueda as urlBusqueda," &
                                                                                                    "gui_bloqueHome_urlNuevo as urlNuevo," &
                                                                                                    "gui_bloqueHome_colorModulo as color," &
                                                                                                    "gui_bloqueHome_filtro as filtro," &
                                                                                                    "gui_bloqueHome_esGenerico as generico",
                                                                                                web.f_str_empresaActual("gui_bloque_home"))
        ' The view is used first to test whether a reminders row exists at all.
        p_dtt_portada.DefaultView.RowFilter = "nombrecontrol='recordatorios'"
        p_dtt_portada.DefaultView.RowStateFilter = DataViewRowState.CurrentRows
        ' Only when a reminders block exists and the company has reminders turned off is the
        ' filter inverted and the table replaced by the filtered copy; f_dtt_partirTabla reads
        ' Rows directly, so a filter left on DefaultView otherwise has no effect on what gets
        ' bound.
        If p_dtt_portada.DefaultView.Count > 0 AndAlso Not bln_recordatoriosActivos Then
            p_dtt_portada.DefaultView.RowFilter = "nombrecontrol<>'recordatorios'"
            p_dtt_portada = p_dtt_portada.DefaultView.ToTable
        End If

        ' Rows are dealt by index modulo 3, so with seven blocks, rows 0, 3 and 6 go to the first
        ' list, rows 1 and 4 to the second, and rows 2 and 5 to the third.
        Dim p_dtt_menu1 As DataTable = f_dtt_partirTabla(p_dtt_portada, 0)
        Dim p_dtt_menu2 As DataTable = f_dtt_partirTabla(p_dtt_portada, 1)
        Dim p_dttpara3 As DataTable = f_dtt_partirTabla(p_dtt_portada, 2)


        With dtlItemsMenu1
            .DataSource = p_dtt_menu1
            .DataBind()
        End With

        With dtlItemsMenu2
            .DataSource = p_dtt_menu2
            .DataBind()
        End With

        With dtlItemsMenu3
            .DataSource = p_dttpara3
            .DataBind()
        End With

    End Sub

    ''' <summary>
    ''' Clone copies only the schema, so the result has the same columns and keeps only rows whose
    ''' index modulo 3 equals p_int_modulo; an empty input, or a modulo outside 0 to 2, yields an
    ''' empty table.
    ''' </summary>
    Function f_dtt_partirTabla(ByVal p_dtt As DataTable, ByVal p_int_modulo As Integer) As DataTable
        Dim p_dtt_retorno As DataTable = p_dtt.Clone
        Dim p_dtr As DataRow

        For i As Integer = 0 To p_dtt.Rows.Count - 1
            If i Mod 3 = p_int_modulo Then
                p_dtr = p_dtt_retorno.NewRow

                For j As Integer = 0 To p_dtt.Columns.Count - 1
                    ' Values are copied by column position, which works because both tables share
                    ' the cloned schema.
                    p_dtr.Item(j) = p_dtt.Rows(i).Item(j)
                Next
                p_dtt_retorno.Rows.Add(p_dtr)
            End If
        Next

        Return p_dtt_retorno
    End Function

    Protected Sub Page_LoadComplete1(sender As Object, e As EventArgs) Handles Me.LoadComplete
        Dim int_minIndiceSuperior As Integer = -1
        Dim int_minIndiceInferior As Integer = -1
        ' Runs only on postbacks and searches only dtlItemsMenu1 inside the cph_general
        ' placeholder, so a reminders control bound into the second or third list is not found.
        If IsPostBack AndAlso Page.Form.FindControl("cph_general").FindControl("dtlItemsMenu1").Controls.Count > 0 Then

            For intItemSuperior As Integer = 0 To Page.Form.FindControl("cph_general").FindControl("dtlItemsMenu1").Controls.Count - 1
                For intItemInferior As Integer = 0 To Page.Form.FindControl("cph_general").FindControl("dtlItemsMenu1").Controls.Item(intItemSuperior).Controls.Count - 1
                    ' Each child control of each list item is searched; when several match, the
                    ' later indices overwrite the earlier ones, so the last match is kept.
                    If CType(Page.Form.FindControl("cph_general").FindControl("dtlItemsMenu1").Controls.Item(intItemSuperior).Controls.Item(intItemInferior).FindControl("controles_paginainicio_recordatorios"), samm_componentes.controles_paginaInicio_recordatorios) IsNot Nothing Then
                        int_minIndiceSuperior = intItemSuperior
                        int_minIndiceInferior = intItemInferior
                    End If
                Next
            Next
            If int_minIndiceSuperior > -1 And int_minIndiceInferior > -1 Then
                Dim ucc_recordatorios As samm_componentes.controles_paginaInicio_recordatorios = Page.Form.FindControl("cph_general").FindControl("dtlItemsMenu1").Controls.Item(int_minIndiceSuperior).Controls.Item(int_minIndiceInferior).FindControl("controles_paginainicio_recordatorios")
                If ucc_recordatorios IsNot Nothing Then
                    ' Reads the active tab string from the control's "tbp" tabs control and passes
                    ' it back to s_seleccionTab, so the same tab is selected again after the
                    ' postback.
                    ucc_recordatorios.s_seleccionTab(CType(ucc_recordatorios.FindControl("tbp"), samm_controles.tabs).a_str_tabActivo)

                End If
            End If
        End If
    End Sub
End Class
End Namespace
