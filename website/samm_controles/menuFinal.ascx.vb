' Builds the site's main navigation menu as raw HTML from the functionality table. It filters the
' menu by the current user's profile and puts a "recent" block of fixed links and recently visited
' pages in front. Page_Load drives the work: s_inicializaMenuPrincipal loads the rows once, then
' recurses through f_str_crearSubmenu, f_str_adecuarItem, f_bol_tieneHijos and
' f_str_calcularColor, which all share one DataView and each overwrite its RowFilter. When the
' company uses reminders, Page_Load also toggles the reminder buttons and registers client
' scripts. panelNotificaciones_Load fills the notification counters, and the click handlers open
' content in the host page's popup, so the host page must be a FormularioASPX.
Imports samm_logica
Imports capadatos
Imports samcore
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web
Imports system.data
Imports samm_logica.Publicador
Imports Newtonsoft.Json
Imports System.Linq
Imports website.samm_web.web


Namespace samm_controles
Partial Class controles_general_menuFinal
    Inherits System.Web.UI.UserControl

#Region "Codigo"
    Public a_str_buscar As String

    ''' <summary>
    ''' Menu rows loaded by s_inicializaMenuPrincipal. For non-superadministrators the "active"
    ''' column is overwritten with the permission result. f_str_crearSubmenu reads this field, so it
    ''' must be loaded before any submenu is built.
    ''' </summary>
    Dim a_dtt_menu As DataTable

    Public a_str_sitioWeb As String

    Dim m_obj_OT As capadatos.samm_datos.doc_documento_ot

    ''' <summary>
    ''' Resource lookup for res_etiquetas, built from the App_GlobalResources assembly when each
    ''' control instance is created.
    ''' </summary>
    Dim m_rsm As New System.Resources.ResourceManager("Resources.res_etiquetas", System.Reflection.Assembly.Load("App_GlobalResources"))

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        ' The s_registrar client call is registered only on the first request and is not repeated
        ' on postbacks.
        If Not IsPostBack Then
            ScriptManager.RegisterStartupScript(Page, Page.GetType, "Cargar", "javascript:s_registrar();", True)
        End If

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Read once per request; it decides whether the reminder buttons, reminder scripts and
        ' comment paging below are set up at all.
        Dim l_bol_usarRecordatorios As Boolean = Documento.f_bol_usarRecordatorios(web.f_str_empresaActual())

        ' The application version appended as a query string makes browsers fetch a fresh script
        ' whenever the version changes.
        ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "menuF", "../../js/interfaz/menuF.js?" + samm_logica.Aplicacion.f_str_version)

        ' The menu is rebuilt on every request, postbacks included, because it is added as a
        ' dynamic LiteralControl that is not restored from view state.
        s_inicializaMenuPrincipal()
        div_menu.Style("display") = ""

        If l_bol_usarRecordatorios Then

            'consulta la cantidad de comentarios pendientes.
            Dim l_int_usuario As Integer = f_int_usuarioActual()

            ' Finds the user's open reminders that are already due: active, not closed, owned by
            ' the current user, with fechaRecordar_fh earlier than now formatted by
            ' Quavavan.f_str_fechaBD_hora. Only the row count is used.
            Dim ldtt_comentarios As DataTable = capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and cerrada=" & enu_validacionLogica.NO & " and id_usuario=" & l_int_usuario & " and fechaRecordar_fh < " & capadatos.samm_datos.Quavavan.f_str_fechaBD_hora(Now) & " ", "", "cerrada", web.f_str_empresaActual("doc_documentoComentario"))

            ' Any due reminder shows both active reminder buttons and hides the idle one. Zero
            ' rows gives the same button state as when reminders are disabled.
            If ldtt_comentarios.Rows.Count > 0 Then
                bti_recordatorioAct.Visible = True
                bti_recordatorio.Visible = True
                bti_sinrecordatorio.Visible = False
            Else
                bti_recordatorioAct.Visible = False
                bti_recordatorio.Visible = False
                bti_sinrecordatorio.Visible = True
            End If

            'js para la grilla
            ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "Grilla", "../../js/interfaz/grilla.js?" + samm_logica.Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "recordatorios", "../../js/interfaz/Recordatorios.js?" + samm_logica.Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "General", "../../js/interfaz/general.js?" + samm_logica.Aplicacion.f_str_version)

            ' The date script and the popup globals are sent only on first load. Postbacks only
            ' refresh the page index.
            If Not IsPostBack Then

                ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "Fecha", "../../js/Interfaz/fechaAvanzada.js?" + samm_logica.Aplicacion.f_str_version)

                ' DirectCast throws if the host page is not a FormularioASPX.
                Dim l_frm As FormularioASPX = DirectCast(Me.Page, FormularioASPX)
                If Not l_frm.popup Is Nothing Then

                    ' Sets client globals for the reminder script: the client IDs of the popup
                    ' title label and the hidden state field, the proximoVencer message, and the
                    ' page index taken from the posted __VIEWSTATE_INDEX_KEY field.
                    ScriptManager.RegisterStartupScript(upl_recordatorio, GetType(System.Web.UI.Page), "recordatorio", "idtitulo='" & l_frm.popup.FindControl("lbl_tituloPopup").ClientID & "';  mensaje='" & f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "proximoVencer") & " ';hdd='" & l_frm.popup.FindControl("hdd_estadoPop").ClientID & "';pagina=" & CInt(Me.Request.Form("__VIEWSTATE_INDEX_KEY")).ToString & ";", True)

                End If
            Else

                ' On postback, the posted page index is sent to the client again and also handed
                ' to the host page's s_paginaComentario.
                ScriptManager.RegisterStartupScript(upl_recordatorio, GetType(System.Web.UI.Page), "keysPagina", "pagina=" & CInt(Me.Request.Form("__VIEWSTATE_INDEX_KEY")).ToString & ";", True)
                DirectCast(Me.Page, samm_web.FormularioASPX).s_paginaComentario(CInt(Me.Request.Form("__VIEWSTATE_INDEX_KEY")))

            End If
        Else
            ' Reminders disabled for the company: only the idle reminder button is shown.
            bti_recordatorioAct.Visible = False
            bti_recordatorio.Visible = False
            bti_sinrecordatorio.Visible = True
        End If

    End Sub

    Sub s_inicializaMenuPrincipal()
        ' Only a_int_id_perfil is read from this user. It decides permission filtering and whether
        ' item id 2 is shown.
        Dim l_obj_usuario As New capadatos.samm_datos.seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual)

        ' Rows flagged as menu and not MVC, ordered by "orden"; this order is the order items
        ' appear. l_dtv_menu keeps wrapping this original table even after a_dtt_menu is replaced
        ' below. Lookups through the view therefore still see 'gui' rows, and they see the active
        ' flags because those are written before the copy.
        a_dtt_menu = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("esmenu=1 and esmvc=0", "orden", "", "")
        Dim l_dtv_menu As DataView = New DataView(a_dtt_menu)

        Dim l_lit_item As LiteralControl


        ' Reports go to rep_pbi.aspx when the rep_reportePbi general parameter is a valid URL or
        ' the embed service reports itself configured. Otherwise they open a popup window.
        If web.f_bol_esUrlValida(samcore.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.rep_reportePbi.ToString, "general", web.f_str_empresaActual("gen_parametro")).Trim) Or web.f_obj_obtenerPowerBIEmbedService.f_bol_estaConfigurado Then
            bti_reportes.OnClientClick = "window.location.href='" & Me.ResolveUrl("~/forms/rep/rep_pbi.aspx") + "'; return false;"

        Else
            ' This branch runs only when Session("urlREP") is Nothing. An empty string stored in
            ' the session takes the external branch with an empty URL.
            If (Session("urlREP") Is Nothing AndAlso String.IsNullOrEmpty(Session("urlREP"))) Then
                bti_reportes.OnClientClick = "javascript: popup_ventanaNuevo('','imp2');return false;"
            Else
                bti_reportes.OnClientClick = "javascript: popup_ventanaNuevoExterno('','imp2','" & Session("urlREP") & "');return false;"
            End If
        End If


        'si el usuario no es el SA, se verifica que tenga los permisos.
        If l_obj_usuario.a_int_id_perfil <> samm_logica.Aplicacion.f_int_idPerfilSuperAdministrador Then

            ' funcionalidades que tiene habilitado el perfil del usuario. 
            Dim ldtv_habilitado As New DataView(capadatos.samm_datos.seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("active=1 and gui_funcionalidad_esMvc=0 and id_perfil=" & l_obj_usuario.a_int_id_perfil, "", "id_funcionalidad", ""))

            ' Each menu row is checked against the profile's enabled functionalities and marked
            ' active only on a match. Example: if the enabled ids are 5 and 9, row 5 becomes True
            ' and row 7 becomes False. Rows are changed in place, so no query runs per row.
            For Each l_dtr As DataRow In a_dtt_menu.Rows
                ldtv_habilitado.RowFilter = "id_funcionalidad=" & l_dtr("id")
                l_dtr("active") = ldtv_habilitado.Count > 0
            Next

            ' Copies only the rows whose nombreComando is not 'gui' into a new table.
            ' Superadministrators skip this step and keep the active values from the database.
            a_dtt_menu = New DataView(a_dtt_menu, "nombreComando<>'gui'", "", DataViewRowState.CurrentRows).ToTable

        End If


        ' Top-level items are rows whose id_funcionalidad is 0.
        Dim larr_menu As ArrayList = f_dtrV_itemsMenu(a_dtt_menu, 0)
        Dim lstr_padre As String = ""
        Dim lstr_menu = ""
        Dim lint_cont As Integer = 0

        For Each Row_padre As DataRow In larr_menu
            lstr_padre = Row_padre("funcionalidad")

            ' A top-level item is rendered only if it is active and has at least one active child.
            ' A permitted parent with no active children stays hidden.
            If Row_padre("active") AndAlso f_bol_tieneHijos(Row_padre("id"), l_dtv_menu) Then

                ' The item with id 2 is shown only to the superadministrator profile.
                If Row_padre("id") <> 2 OrElse l_obj_usuario.a_int_id_perfil = samm_logica.Aplicacion.f_int_idPerfilSuperAdministrador Then
                    ' Skipped parents do not use a number, so the menu_G_n ids stay consecutive.
                    ' The parent's color sets the hover, the list border, and every nested level
                    ' below it.
                    lint_cont = lint_cont + 1
                    lstr_menu = lstr_menu & "<li id=""menu_G_" & lint_cont & """ class=""menu_G"" onclick=""function_toggle(this)"" style=""border-right-style:solid;"" " & " onmouseout=""f_cambiocolorPriLin(this,'transparent')"" " & " onmouseover=""f_cambiocolorPriLin(this,'" & f_str_calcularColor(Row_padre("id"), l_dtv_menu) & "')"" >" & lstr_padre & " <ul style=""border-color:" & f_str_calcularColor(Row_padre("id"), l_dtv_menu) & """>" & f_str_crearSubmenu(Row_padre("id"), l_dtv_menu, f_str_calcularColor(Row_padre("id"), l_dtv_menu)) & "</ul> </li>"
                End If

            End If

        Next

        ' The recent block is always the first entry of the top bar.
        lstr_menu = f_str_construirMenuReciente() & lstr_menu
        l_lit_item = New LiteralControl

        l_lit_item.Text = "<ul id=""ul_padre"" class=""menu"" style=""display:inline""> " & lstr_menu & " </ul></div>"

        div_menu.Controls.Add(l_lit_item)


    End Sub

    ''' <summary>
    ''' Linear scan that returns the rows whose parent id equals p_int_idPadre, in table order. It
    ''' runs once per rendered node, so building the tree scans the table once per node.
    ''' </summary>
    Private Function f_dtrV_itemsMenu(ByVal p_dtt As DataTable, ByVal p_int_idPadre As Integer) As ArrayList
        Dim larr_menu As New ArrayList()
        For Each row_item As DataRow In p_dtt.Rows
            If row_item("id_funcionalidad") = p_int_idPadre Then
                larr_menu.Add(row_item)
            End If
        Next
        Return larr_menu
    End Function


    ''' <summary>
    ''' Recursively renders the active children of the given id, each with a nested list of its own
    ''' children. An inactive child drops its whole subtree. Parent links must form a tree, because
    ''' recursion stops only when an id has no children.
    ''' </summary>
    Public Function f_str_crearSubmenu(ByVal p_str_id_funcionalidad As String, ByRef p_dtv_tab As DataView, ByVal p_str_color As String) As String

        Dim elem_menu As ArrayList
        Dim lstr_submenu As String = ""

        ' Children come from a_dtt_menu, which for non-superadministrators is the filtered copy,
        ' not the table behind p_dtv_tab.
        elem_menu = f_dtrV_itemsMenu(a_dtt_menu, p_str_id_funcionalidad)

        If elem_menu.Count > 0 Then
            For Each row_hijo As DataRow In elem_menu

                If row_hijo("active") Then

                    lstr_submenu = lstr_submenu & "<li " & "class=""submenu"" " & "onmouseout=""cambiocolor(this,'transparent')"" " & " onmouseover=""cambiocolor(this,'" & p_str_color & "')"" >" & f_str_adecuarItem(row_hijo("funcionalidad"), row_hijo("id"), p_dtv_tab, p_str_color) & "<ul class=""children"" style=""border-color:" & p_str_color & """>" & f_str_crearSubmenu(row_hijo("id"), p_dtv_tab, p_str_color) & "</ul></li>"

                End If

            Next
        End If

        Dim cadena = lstr_submenu

        ' Strips the empty nested lists produced for leaf items. Example: a leaf under color
        ' #336699 yields an empty children list with border-color:#336699, which this removes. The
        ' match works because every level receives the same color.
        Return cadena.Replace("<ul class=""children"" style=""border-color:" & p_str_color & """></ul>", "")

    End Function

    ''' <summary>
    ''' Uses the nombreControl of the row with this id as the color when it starts with '#'.
    ''' Example: "#1F5A9C" is used, while "blue" or an empty value gives "#000000". It leaves the
    ''' shared view filtered to that id.
    ''' </summary>
    Public Function f_str_calcularColor(ByVal p_str_id_funcionalidad As String, ByRef p_dtv As DataView) As String

        Dim lstr_color As String = "#000000"

        p_dtv.RowFilter = "id=" & p_str_id_funcionalidad

        If p_dtv.Count > 0 Then
            If p_dtv.Item(0)("nombreControl") <> "" Then
                If p_dtv.Item(0)("nombreControl").ToString.StartsWith("#") Then
                    lstr_color = p_dtv.Item(0)("nombreControl")
                End If
            End If
        End If

        Return lstr_color

    End Function

    Public Function f_str_adecuarItem(ByVal p_str_nombre As String, ByVal p_str_id As String, ByRef p_dtv As DataView, ByVal p_str_color As String) As String
        Dim lstr_item As String = p_str_nombre
        Dim lstr_url As String
        Dim lstr_targetUrl As String
        p_dtv.RowFilter = "id=" & p_str_id
        Dim tieneHijo As Boolean = False
        If p_dtv.Count > 0 Then
            tieneHijo = f_bol_tieneHijos(p_str_id, p_dtv)

            ' The filter is set again because f_bol_tieneHijos just replaced it with a parent
            ' filter. Without this, Item(0) would be a child row.
            p_dtv.RowFilter = "id=" & p_str_id
            lstr_url = p_dtv.Item(0)("url")
            If lstr_url <> "" Then
                lstr_url = lstr_url.TrimStart()
                If lstr_url.StartsWith("http://") Or lstr_url.StartsWith("https://") Then
                    If lstr_url.Contains("{{tokenApi}}") Then
                        ' The {{tokenApi}} placeholder is replaced with the value of
                        ' f_str_tokenAPI.
                        lstr_url = lstr_url.Replace("{{tokenApi}}", f_str_tokenAPI)
                    End If
                    lstr_targetUrl = p_dtv.Item(0)("targetUrl")
                    ' A blank targetUrl adds no attribute. Example: "_blank" becomes "
                    ' target='_blank'".
                    lstr_targetUrl = IIf(String.IsNullOrWhiteSpace(lstr_targetUrl), String.Empty, " target='" & lstr_targetUrl & "'")
                    lstr_item = "<a " & IIf(tieneHijo, "class='menu_link_sub'", "class='menu_link'") & " href='" & lstr_url & "'" & lstr_targetUrl & ">" & p_str_nombre & "</a>"
                Else
                    ' Example: url "forms/x.aspx" with color "#336699" gives rdr=forms/x.aspx, the
                    ' item name as func, and col=336699, because the '#' is removed for the query
                    ' string.
                    lstr_item = "<a " & IIf(tieneHijo, "class='menu_link_sub'", "class='menu_link'") & " href='" & "../../servicios/img/rdrmnu.aspx?rdr=" & lstr_url & "&func=" & p_dtv.Item(0)("funcionalidad") & "&col=" & p_str_color.Replace("#", "") & "'" & ">" & p_str_nombre & "</a>"
                End If
            Else
                lstr_item = "<span " & " " & IIf(tieneHijo, "class='menu_lbl_sub'", "class='menu_lbl'") & " class='menu_lbl'" & ">" & p_str_nombre & "</span> "
            End If
        End If

        Return lstr_item

    End Function

    ''' <summary>
    ''' True when at least one active row names this id as its parent. It replaces the shared view's
    ''' RowFilter as a side effect.
    ''' </summary>
    Public Function f_bol_tieneHijos(ByVal p_str_id_funcionalidad As String, ByRef p_dtv_tab As DataView) As Boolean
        Dim lbool_resultado As Boolean
        p_dtv_tab.RowFilter = "id_funcionalidad=" & p_str_id_funcionalidad & " and active=1"
        If p_dtv_tab.Count > 0 Then
            lbool_resultado = True
        Else
            lbool_resultado = False
        End If

        Return lbool_resultado
    End Function

    ''' <summary>
    ''' Builds the first top-level entry: a Home link, a Reports link, an optional follow-ups link,
    ''' then one link per recently visited page. All of them use the colorMenuRecientes resource for
    ''' their border.
    ''' </summary>
    Public Function f_str_construirMenuReciente() As String
        Dim lstr_cadena As String = ""
        Dim ldtt_menusRecientes As DataTable = web.f_dtt_menusRecientes()

        lstr_cadena = lstr_cadena & "<li style=""border-color:" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "colorMenuRecientes") & """ onLoad=""f_cambiocolorPriLin(this,'transparent')"" onmouseout=""cambiocolor(this,'transparent')"" " & "  onmouseover=""cambiocolor(this,'#AAAAAA')"">"
        lstr_cadena = lstr_cadena & "<a class='menu_link' href='../../'>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "home") & "</a></li>"

        lstr_cadena = lstr_cadena & "<li style=""border-color:" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "colorMenuRecientes") & """ onmouseout=""cambiocolor(this,'transparent')"" " & "  onmouseover=""cambiocolor(this,'#AAAAAA')"">"
        ' Same session rule as the reports button, but without the embedded-report check made in
        ' s_inicializaMenuPrincipal.
        If (Session("urlREP") Is Nothing AndAlso String.IsNullOrEmpty(Session("urlREP"))) Then
            lstr_cadena = lstr_cadena & "<a class='menu_link' onclick=""javascript: popup_ventanaNuevo('','imp2');return false;"">" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "reportes") & "</a></li>"
        Else
            lstr_cadena &= "<a class='menu_link' onclick=""javascript: popup_ventanaNuevoExterno('','imp2','" & Session("urlREP") & "');return false;"">" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "reportes") & "</a></li>"

        End If

        ' The follow-ups link is added only when the "seguimientos" lookup returns text other than
        ' the literal "etiquetas.seguimientos".
        If web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seguimientos") <> "etiquetas.seguimientos" Then

            lstr_cadena = lstr_cadena & "<li style=""border-color:" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "colorMenuRecientes") & """ onmouseout=""cambiocolor(this,'transparent')"" " & "  onmouseover=""cambiocolor(this,'#AAAAAA')"">"
            lstr_cadena = lstr_cadena & "<a class='menu_link' href='../../forms/doc/documentoComentario.aspx'>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seguimientos") & "</a></li>"

        End If

        ' Each recent page adds a link built from the url and nombre columns of
        ' web.f_dtt_menusRecientes.
        For Each l_dtr As DataRow In ldtt_menusRecientes.Rows
            lstr_cadena = lstr_cadena & "<li style=""border-color:" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "colorMenuRecientes") & """ onmouseout=""cambiocolor(this,'transparent')"" " & "  onmouseover=""cambiocolor(this,'#AAAAAA')"">"
            lstr_cadena = lstr_cadena & "<a class='menu_link' href='" & l_dtr("url") & "'>" & l_dtr("nombre") & "</a></li>"
        Next

        ' Wraps all the entries in one my_AC item labelled with the menuRecientes resource.
        ' Clicking it toggles the list the same way as the other top-level items.
        Return "<li class=""my_AC"" style=""border-right-style:solid;border-left-style:solid;"" onmouseout=""f_cambiocolorPriLin(this,'transparent')"" onclick=""function_toggle(this)"" onmouseover=""f_cambiocolorPriLin(this,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "colorMenuRecientes") & "')"">" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "menuRecientes") & "<ul>" + lstr_cadena + "</ul></li>"

    End Function

    ''' <summary>
    ''' Fills the host page's popup with a control path, a title and a parameter, turns the SAMM
    ''' flag off and marks the popup visible.
    ''' </summary>
    Private Sub s_activarPopup(ByVal p_str_control As String, ByVal p_str_titulo As String, ByVal p_str_parametro As String)
        Dim l_frm As FormularioASPX = DirectCast(Me.Page, FormularioASPX)

        With l_frm.popup
            .a_str_titulo = p_str_titulo
            .a_str_control = p_str_control
            .a_str_parametro = p_str_parametro
            .a_bol_mostrarSAMM = enu_validacionLogica.NO
            .a_bol_visible = enu_validacionLogica.SI
        End With

    End Sub

    ''' <summary>
    ''' Picks the comment to show. Documento.f_int_calcularID is tried first. If it returns 0, the
    ''' user's open comment with the earliest fechaRecordar_fh is used. If there is still none, no
    ''' popup opens.
    ''' </summary>
    Protected Sub bti_recordatorioAct_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_recordatorioAct.Click

        Dim l_int_idComenatario As Integer = 0

        l_int_idComenatario = Documento.f_int_calcularID(Nothing, enu_validacionLogica.NO, "", web.f_int_usuarioActual, web.f_str_empresaActual, enu_validacionLogica.SI)

        If l_int_idComenatario = 0 Then
            Dim ldtt_recordatorios As DataTable = capadatos.samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("cerrada=0 and id_usuario=" & web.f_int_usuarioActual,
                                                                                                         "fechaRecordar_fh",
                                                                                                          "cerrada,id",
                                                                                                          web.f_str_empresaActual("doc_documentoComentario"))

            If ldtt_recordatorios.Rows.Count > 0 Then
                l_int_idComenatario = ldtt_recordatorios.Rows(0)("Id")
            End If
        End If

        If l_int_idComenatario <> 0 Then

            ' The parameter joins the id, "1=1" and "1" with '|'. Example: id 42 gives "42|1=1|1".
            s_activarPopup("/doc/pop_documentocomentario.ascx", f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "recordatorios"), CStr(l_int_idComenatario) & "|1=1|1")
            'abro el formulario emergente que me permite ver al usuario sus comentarios.

        End If

    End Sub

    ''' <summary>
    ''' Metodo encargado de crear el panel de notificaciones que rigen para el menu final
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub panelNotificaciones_Load(sender As Object, e As EventArgs) Handles panelNotificaciones.Load

        Dim l_int_usuario As Integer = web.f_int_usuarioActual
        ' The result must have at least four rows, in this order: overdue, total, without answer,
        ' with answer. Fewer rows make the row indexing below throw.
        Dim l_dtt_resultadoRecordatorios As DataTable = capadatos.samm_datos.doc_documentoComentario.f_dtt_totalComentarios(l_int_usuario)

        'se asga valores a todas las etiquetas del departamento
        lbl_cantidadRecorVencido.Text = l_dtt_resultadoRecordatorios.Rows(0)("cantidad")
        lbl_cantidadRecorTotales.Text = l_dtt_resultadoRecordatorios.Rows(1)("cantidad")
        lbl_cantidadRecorSinR.Text = l_dtt_resultadoRecordatorios.Rows(2)("cantidad")
        lbl_cantidadRecorConR.Text = l_dtt_resultadoRecordatorios.Rows(3)("cantidad")
        ' The two work-order counters start hidden and are shown only when a permitted source
        ' returns rows.
        lbl_cantidadOtsInclumplida.Visible = False
        lbl_otsInclumplida.Visible = False
        lbl_cantidadOtsSinProgramacion.Visible = False
        lbl_otsSinProgramacion.Visible = False

        Dim ldtt_resultadoIncumplimiento As DataTable = Nothing
        Dim ldtt_resultadoSinPro As DataTable = Nothing
        Dim l_str_tablaSP As String = ""
        Dim l_str_tablaI As String = ""

        Dim l_obj_usuario As New capadatos.samm_datos.seg_usuario(web.f_int_usuarioActual, web.f_str_empresaActual)

        ' Looks up the profile's active permission for the inc_ots_Programadas command. That
        ' functionality's toolTip column holds the name of the source whose rows are counted.
        Dim ldtt_perfil_funcionalidad = capadatos.samm_datos.seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("id_perfil=" & l_obj_usuario.a_int_id_perfil & " and active = 1 " & " and gui_funcionalidad_nombreComando= 'inc_ots_Programadas'", "", "id, gui_funcionalidad_id_tipofuncionalidad as id_tipofuncionalidad,gui_funcionalidad_nombreComando as nombreComando,gui_funcionalidad_nombreControl as nombreControl,gui_funcionalidad_toolTip,controlPadre,active", "")

        If ldtt_perfil_funcionalidad.Rows.Count > 0 Then
            For Each lfila As DataRow In ldtt_perfil_funcionalidad.Rows
                If lfila("nombreComando") = "inc_ots_Programadas" And lfila("active") = "true" Then
                    ' Each matching row runs a select over the source named in its toolTip. The
                    ' label shows the row count, and the source name is kept for the click link.
                    ' If several rows match, the last one with results wins.
                    ldtt_resultadoIncumplimiento = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("select * from " & lfila("gui_funcionalidad_toolTip"))
                    If ldtt_resultadoIncumplimiento.Rows.Count > 0 Then
                        l_str_tablaI = lfila("gui_funcionalidad_toolTip")
                        'ot en proceso 
                        lbl_cantidadOtsInclumplida.Text = ldtt_resultadoIncumplimiento.Rows.Count
                        lbl_cantidadOtsInclumplida.Visible = True
                        lbl_otsInclumplida.Visible = True
                    End If
                End If
            Next
        End If


        ' Same lookup and counting for the inc_ots_sinProgramar command, feeding the "without
        ' programming" counter.
        Dim ldtt_perfil_funcionalidad1 = capadatos.samm_datos.seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("id_perfil=" & l_obj_usuario.a_int_id_perfil & " and active = 1 " & " and gui_funcionalidad_nombreComando = 'inc_ots_sinProgramar'", "", "id, gui_funcionalidad_id_tipofuncionalidad as id_tipofuncionalidad,gui_funcionalidad_nombreComando as nombreComando,gui_funcionalidad_nombreControl as nombreControl,gui_funcionalidad_toolTip,controlPadre,active", "")

        If ldtt_perfil_funcionalidad1.Rows.Count > 0 Then
            For Each lfila As DataRow In ldtt_perfil_funcionalidad1.Rows
                If lfila("nombreComando") = "inc_ots_sinProgramar" And lfila("active") = "true" Then
                    ldtt_resultadoSinPro = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("select * from " & lfila("gui_funcionalidad_toolTip"))

                    If ldtt_resultadoSinPro.Rows.Count > 0 Then
                        l_str_tablaSP = lfila("gui_funcionalidad_toolTip")
                        lbl_cantidadOtsSinProgramacion.Text = ldtt_resultadoSinPro.Rows.Count
                        lbl_cantidadOtsSinProgramacion.Visible = True
                        lbl_otsSinProgramacion.Visible = True
                    End If
                End If
            Next
        End If


        'se asgina el nombre a cada  label
        'Recordatorios 
        lbl_recordatorioVencido.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "recordaVencidos") & ": "
        lbl_recordatorioTotales.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "recordaTotales") & ": "
        lbl_recordatorioSinR.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "recordaPreguntasSinR") & ": "
        lbl_recordatorioConR.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "recordaPreguntasConR") & ": " 'Recordatorios  de los participantes                                    

        'Inconsistencia en ots en proceso
        lbl_otsInclumplida.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "otsImcumplidos") & ": " 'Incumplidas  apartir de la fechatermino del la programacion  
        'sinprogramacion en ots proceso 
        lbl_otsSinProgramacion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "otsSinProgramar") & ": "  'Sin programacion 
        ' Page name shared by the four reminder links below.
        Dim lstr_comentario = "documentoComentario"
        'se asgna el evento onclick a cada label
        If Not ((lbl_cantidadRecorVencido.Text = 0)) Then
            lbl_cantidadRecorVencido.Attributes.Add("onClick", "window.open('../../forms/doc/" & lstr_comentario & ".aspx?id_usuario=" & l_int_usuario & "&cerrada=0&fechaRecordar_fh=" & Now & "');")

        End If

        If Not ((lbl_cantidadRecorTotales.Text = 0)) Then
            lbl_cantidadRecorTotales.Attributes.Add("onClick", "window.open('../../forms/doc/" & lstr_comentario & ".aspx?id_usuario=" & l_int_usuario & "&cerrada=0');")

        End If

        If Not ((lbl_cantidadRecorSinR.Text = 0)) Then
            ' The two answer counters filter by id_usuarioOriginal, not id_usuario.
            lbl_cantidadRecorSinR.Attributes.Add("onClick", "window.open('../../forms/doc/" & lstr_comentario & ".aspx?id_usuarioOriginal=" & l_int_usuario & "&cerrada=0&fechaRecordar_fh=" & Now & "');")

        End If

        If Not ((lbl_cantidadRecorConR.Text = 0)) Then
            lbl_cantidadRecorConR.Attributes.Add("onClick", "window.open('../../forms/doc/" & lstr_comentario & ".aspx?id_usuarioOriginal=" & l_int_usuario & "&cerrada=0');")

        End If

        If Not ((lbl_cantidadOtsInclumplida.Text = 0)) Then
            ' The link is attached only when the source table was queried and returned rows. It
            ' passes the remembered source name as the tabla parameter.
            If (ldtt_resultadoIncumplimiento.Rows.Count > 0) Then
                lbl_cantidadOtsInclumplida.Attributes.Add("onClick", "window.open('../../forms/doc/doc_documento_ot.aspx?tabla=" & l_str_tablaI & "');")
            End If
        End If

        If Not ((lbl_cantidadOtsSinProgramacion.Text = 0)) Then
            If (ldtt_resultadoSinPro.Rows.Count > 0) Then
                lbl_cantidadOtsSinProgramacion.Attributes.Add("onClick", "window.open('../../forms/doc/doc_documento_ot.aspx?tabla=" & l_str_tablaSP & "');")
            End If
        End If

        'estilos para las etiquetas 
        lbl_cantidadRecorConR.Attributes.Add("style", "text-decoration: underline; cursor:pointer;")
        lbl_cantidadOtsInclumplida.Attributes.Add("style", "text-decoration: underline; cursor:pointer;")
        lbl_cantidadRecorVencido.Attributes.Add("style", "text-decoration: underline; cursor:pointer;")
        lbl_cantidadRecorTotales.Attributes.Add("style", "text-decoration: underline; cursor:pointer;")
        lbl_cantidadRecorSinR.Attributes.Add("style", "text-decoration: underline; cursor:pointer;")
        lbl_cantidadRecorConR.Attributes.Add("style", "text-decoration: underline; cursor:pointer;")
    End Sub

    ''' <summary>
    ''' Opens the pop_ayuda.ascx help control in the host popup with the SAMM flag on. The text
    ''' typed in txt_ayuda is passed as the parameter.
    ''' </summary>
    Protected Sub btn_help_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_help.Click

        With DirectCast(Me.Page, FormularioASPX).popup
            .a_bol_mostrarSAMM = True
            .a_str_control = "paginaInicio/pop_ayuda.ascx"
            .a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "queDeseaHacer") ' "¿ Que deseas hacer ?" 
            .a_str_parametro = txt_ayuda.Text
            .a_bol_visible = True
        End With
    End Sub


#End Region

End Class
End Namespace
