' Builds the application's main drop-down menu as one HTML string of nested lists and shows the
' current user's reminder indicators. Page_Load registers client scripts, calls
' s_inicializaMenuPrincipal and then sets the reminder buttons. s_inicializaMenuPrincipal loads
' the menu rows, marks each row active or inactive from the user's profile, then walks the
' parent-child tree through f_dtrV_itemsMenu and the recursive f_str_crearSubmenu, with a "recent"
' menu placed first. f_str_calcularColor, f_str_adecuarItem and f_bol_tieneHijos share one
' DataView passed ByRef, and each overwrites its RowFilter, so no caller can rely on the filter
' staying as it was after one of them runs.
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Resources
Imports website.samm_web

Namespace samm_controles
Partial Class controles_samm7_menuM
    Inherits System.Web.UI.UserControl
    Dim m_rsm As New ResourceManager("Resources.res_etiquetas", System.Reflection.Assembly.Load("App_GlobalResources"))

    Public a_str_buscar As String
    ''' <summary>
    ''' Set by s_inicializaMenuPrincipal and read by f_str_crearSubmenu, so submenus can only be
    ''' built after that method has filled it.
    ''' </summary>
    Private a_dtt_menu As DataTable
    Public a_str_sitioWeb As String

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If Not IsPostBack Then
            ' Registered on the first request only, so the client-side s_registrar call is not
            ' repeated on postbacks.
            ScriptManager.RegisterStartupScript(Page, Page.GetType(), "Cargar", "javascript:s_registrar();", True)
        End If

    End Sub
    ''' <summary>
    ''' Carga el menu principal de la aplicacion segun las funcionalidades inhabilitadas del perfil del usuario
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Per-company setting; when false, the reminder lookup is skipped and the "no reminder"
        ' button is shown.
        Dim l_bol_usarRecordatorios As Boolean = samm_logica.Documento.f_bol_usarRecordatorios(web.f_str_empresaActual)
        ' The application version is added as a query string so browsers fetch the script again
        ' when the version changes.
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "menuF", "../../js/interfaz/menuF.js?" + samm_logica.Aplicacion.f_str_version())
        s_inicializaMenuPrincipal()
        div_menu.Style.Item("display") = ""

        If l_bol_usarRecordatorios = True Then

            Dim num_user As Integer = web.f_int_usuarioActual
            ' Looks for open comments (cerrada=0) of the current user whose reminder date is
            ' before now; any such row shows bti_recordatorio, otherwise bti_sinrecordatorio.
            ' bti_recordatorioAct is hidden in every branch.
            If doc_documentoComentario.f_dttdoc_documentoComentarios("cerrada=0 and id_usuario=" & num_user & _
                " and fechaRecordar_fh < " & Quavavan.f_str_fechaBD_hora(Now()) & " ", "", "cerrada", web.f_str_empresaActual("doc_documentoComentario")).Rows.Count > 0 Then
                Me.bti_recordatorioAct.Visible = False
                Me.bti_recordatorio.Visible = True
                Me.bti_sinrecordatorio.Visible = False
            Else
                Me.bti_recordatorioAct.Visible = False
                Me.bti_recordatorio.Visible = False
                Me.bti_sinrecordatorio.Visible = True
            End If
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Grilla", "../../js/interfaz/grilla.js?" + samm_logica.Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "recordatorios", "../../js/interfaz/Recordatorios.js?" + samm_logica.Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "General", "../../js/interfaz/general.js?" + samm_logica.Aplicacion.f_str_version())
            If IsPostBack = False Then
                ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Fecha", "../../js/Interfaz/fechaAvanzada.js?" + samm_logica.Aplicacion.f_str_version())
                ' Needs the host page to be a FormularioASPX; CType throws on any other page type.
                With CType(Page, FormularioASPX)
                    If .popup IsNot Nothing Then 'mostramos el recordatorio?
                        ' Sets the client variables idtitulo, mensaje, hdd and pagina that the
                        ' reminder popup script reads, using the client IDs of controls inside the
                        ' page's popup.
                        ScriptManager.RegisterStartupScript(upl_recordatorio, GetType(System.Web.UI.Page), "recordatorio", "idtitulo='" & .popup.FindControl("lbl_tituloPopup").ClientID & "'; " & _
                    " mensaje='" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "proximoVencer") & " ';" & _
                    "hdd='" & .popup.FindControl("hdd_estadoPop").ClientID & "';" & _
                    "pagina=" & CInt(Request.Form("__VIEWSTATE_INDEX_KEY")).ToString() & ";", True)
                    End If

                End With
            Else
                ' On postbacks only the page index is sent again, and the reminder div is rendered
                ' on the server for that index.
                ScriptManager.RegisterStartupScript(upl_recordatorio, GetType(System.Web.UI.Page), "keysPagina", "pagina=" & CInt(Request.Form("__VIEWSTATE_INDEX_KEY")).ToString() & ";", True)
                'render del div de recordatorios
                CType(Page, FormularioASPX).s_paginaComentario(CInt(Request.Form("__VIEWSTATE_INDEX_KEY")))
            End If
        Else
            ' Reminders are disabled for this company, so only the "no reminder" button is shown.
            Me.bti_recordatorioAct.Visible = False
            Me.bti_recordatorio.Visible = False
            Me.bti_sinrecordatorio.Visible = True
        End If

    End Sub

    Public Sub s_inicializaMenuPrincipal()

        Dim l_usuario As New seg_usuario(web.f_int_usuarioActual(), web.f_int_usuarioActual())

        ' Loads every menu row (esmenu=1) sorted by orden; that order is kept by f_dtrV_itemsMenu,
        ' so siblings render in this order.
        Me.a_dtt_menu = gui_funcionalidad.f_dttgui_funcionalidades("esmenu=1", "orden", "", "")
        ' The view wraps the table before it is replaced by the copy made below, so it still holds
        ' the 'gui' rows. It still sees the active flags set in the loop, because the loop changes
        ' those same rows.
        Dim l_dtv_menu As New DataView(Me.a_dtt_menu)

        ' For any profile other than super administrator, each row's active flag becomes whether
        ' the profile has an active link to that functionality. For example, a row with id 15 and
        ' no matching link gets active = False. The super administrator keeps the active values
        ' stored in the database.
        If Not l_usuario.a_int_id_perfil = samm_logica.Aplicacion.f_int_idPerfilSuperAdministrador Then
            Dim a_vdv_menu As New DataView(seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("active=1 and id_perfil=" & l_usuario.a_int_id_perfil, "", "id_funcionalidad", ""))
            For Each row As DataRow In Me.a_dtt_menu.Rows
                a_vdv_menu.RowFilter = "id_funcionalidad=" & row("id")
                row("active") = a_vdv_menu.Count > 0
            Next
            ' Drops the rows whose nombreComando is 'gui' and keeps a filtered copy for the
            ' submenu walk.
            Me.a_dtt_menu = New DataView(Me.a_dtt_menu, "nombreComando<>'gui'", "", System.Data.DataViewRowState.CurrentRows).ToTable
        End If
        'para cada elemento el menu padre, crear hijos recursivamente
        Dim dtrV_itemsMenu As ArrayList = f_dtrV_itemsMenu(Me.a_dtt_menu, 0)
        Dim l_str_nombre As String = ""
        Dim l_str_retorno As String = ""

        ' Top-level items are the rows whose parent is 0. Each one renders only if it is active
        ' and has at least one active child, and the item with id 2 renders only for the super
        ' administrator.
        For Each l_dtr_item As DataRow In dtrV_itemsMenu

            l_str_nombre = l_dtr_item("funcionalidad")
            If CBool(l_dtr_item("active")) AndAlso f_bol_tieneHijos(l_dtr_item("id"), l_dtv_menu) Then
                If l_dtr_item("id") <> 2 OrElse l_usuario.a_int_id_perfil = samm_logica.Aplicacion.f_int_idPerfilSuperAdministrador Then
                    ' Each color call resets the shared view's filter. The same color is used for
                    ' the hover script, the list border and every submenu item below.
                    l_str_retorno &= "<li class=""menu1""  onmouseout=""f_cambiocolorPriLin(this,'transparent')""  onmouseover=""f_cambiocolorPriLin(this,'" & f_str_calcularColor(l_dtr_item("id"), l_dtv_menu) & "')"" >" & l_str_nombre & _
                         " <ul style=""border-color:" & f_str_calcularColor(l_dtr_item("id"), l_dtv_menu) & """>" & _
                             f_str_crearSubmenu(l_dtr_item("id"), l_dtv_menu, f_str_calcularColor(l_dtr_item("id"), l_dtv_menu)) & _
                         "</ul> </li>"
                End If
            End If
        Next

        ' Prepended so the recent/home menu always appears first in the bar.
        l_str_retorno = f_str_construirMenuReciente() & l_str_retorno

        Dim l_lcl_men As New LiteralControl
        l_lcl_men.Text = "<ul class=""menu"" style=""display:inline""> " & l_str_retorno & " </ul>"
        Me.div_menu.Controls.Add(l_lcl_men)

    End Sub
    ''' <summary>
    ''' Linear scan returning the rows whose id_funcionalidad equals the given parent id, in table
    ''' order. An id with no children gives an empty list.
    ''' </summary>
    Private Function f_dtrV_itemsMenu(ByVal p_dtt As DataTable, ByVal p_int_idPadre As Integer) As ArrayList
        Dim l_avl_retorno As New ArrayList
        For Each dr As DataRow In p_dtt.Rows
            If dr("id_funcionalidad") = p_int_idPadre Then
                l_avl_retorno.Add(dr)
            End If
        Next
        Return l_avl_retorno
    End Function

    ''' <summary>
    ''' Recursive: each active child becomes an li holding its link or label and a nested ul of its
    ''' own children. An inactive child is skipped together with its whole subtree, and recursion
    ''' stops at items without children.
    ''' </summary>
    Public Function f_str_crearSubmenu(ByVal p_str_id_funcionalidad As String, ByRef p_dtv_tab As DataView, ByVal p_str_color As String) As String
        Dim l_str_retorno As String = ""
        Dim dtrV_itemsMenu As ArrayList = Me.f_dtrV_itemsMenu(Me.a_dtt_menu, p_str_id_funcionalidad)
        If dtrV_itemsMenu.Count > 0 Then
            For Each l_dtr_item As DataRow In dtrV_itemsMenu
                If CBool(l_dtr_item("active")) Then
                    l_str_retorno &= "<li style=""border-color:" & p_str_color & """ onmouseout=""cambiocolor(this,'transparent')""  onmouseover=""cambiocolor(this,'" & p_str_color & "')"" >" & f_str_adecuarItem(l_dtr_item("funcionalidad"), l_dtr_item("id"), p_dtv_tab, p_str_color) & "<ul style=""border-color:" & p_str_color & """>" & f_str_crearSubmenu(l_dtr_item("id"), p_dtv_tab, p_str_color) & "</ul></li>"
                End If
            Next
        End If
        ' Leaves produce an empty ul, such as <ul style="border-color:#3366CC"></ul>. These are
        ' removed at every level so no empty submenu box is rendered.
        Return l_str_retorno.Replace("<ul style=""border-color:" & p_str_color & """></ul>", "")
    End Function
    ''' <summary>
    ''' Returns the row's nombreControl when it starts with '#', otherwise black. For example,
    ''' "#3366CC" gives "#3366CC", while "Menu1" or an unknown id gives "#000000".
    ''' </summary>
    Public Function f_str_calcularColor(ByVal p_str_id_funcionalidad As String, ByRef p_dtv As DataView) As String
        Dim l_str_retorno As String = "#000000"
        p_dtv.RowFilter = "id=" & p_str_id_funcionalidad
        If p_dtv.Count > 0 Then
            If p_dtv(0)("nombreControl") <> "" AndAlso p_dtv(0)("nombreControl").ToString.StartsWith("#") Then
                l_str_retorno = p_dtv(0)("nombreControl")
            End If
        End If
        Return l_str_retorno
    End Function


    ''' <summary>
    ''' Returns the plain name when the id is not found in the view.
    ''' </summary>
    Public Function f_str_adecuarItem(ByVal p_str_nombre As String, ByVal p_str_id As String, ByRef p_dtv As DataView, ByVal p_str_color As String) As String
        Dim l_str_retorno As String = p_str_nombre
        p_dtv.RowFilter = "id=" & p_str_id
        Dim l_bol_tieneHijos As Boolean = False
        If p_dtv.Count > 0 Then
            l_bol_tieneHijos = f_bol_tieneHijos(p_str_id, p_dtv)
            ' f_bol_tieneHijos has just changed the filter to the children, so it must be reset
            ' before reading this row's url.
            p_dtv.RowFilter = "id=" & p_str_id
            If p_dtv(0)("url") <> "" Then
                ' Links go through rdrmnu.aspx with the target url, the functionality name and the
                ' color without '#' (for example "#3366CC" becomes col=3366CC). Items with
                ' children get the _sub CSS class.
                l_str_retorno = "<a " & IIf(l_bol_tieneHijos, "class='menu_link_sub'", "class='menu_link'") & " href='../../servicios/img/rdrmnu.aspx?rdr=" & p_dtv(0)("url") & "&func=" & p_dtv(0)("funcionalidad") & "&col=" & p_str_color.Replace("#", "") & "'>" & p_str_nombre & "</a>"
            Else
                ' Items without a url render as a non-clickable label.
                l_str_retorno = "<span  " & IIf(l_bol_tieneHijos, "class='menu_lbl_sub'", "class='menu_lbl'") & " class='menu_lbl'>" & p_str_nombre & "</span> "
            End If
        End If
        Return l_str_retorno
    End Function
    Public Function f_bol_tieneHijos(ByVal p_str_id_funcionalidad As String, ByRef p_dtv_tab As DataView) As Boolean

        ' Counts only active children, and leaves the view filtered on those children for the
        ' caller.
        p_dtv_tab.RowFilter = "id_funcionalidad=" & p_str_id_funcionalidad & " and active=1"
        If p_dtv_tab.Count > 0 Then
            Return True
        Else
            Return False
        End If


    End Function
    ''' <summary>
    ''' Builds the fixed entries: home; reports, which opens a client popup instead of navigating;
    ''' and follow-ups. After them comes one entry per row of the user's recent menus, using that
    ''' row's url and nombre.
    ''' </summary>
    Public Function f_str_construirMenuReciente() As String
        Dim l_dtt_menusRecientes As DataTable = web.f_dtt_menusRecientes()
        Dim l_str_menus As String = ""
        l_str_menus = l_str_menus & "<li style=""border-color:" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "colorMenuRecientes") & """ onmouseout=""cambiocolor(this,'transparent')""   onmouseover=""cambiocolor(this,'#AAAAAA')"">"
        l_str_menus = l_str_menus & "<a class='menu_link' href='../../default.aspx'>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "home") & "</a></li>"
        l_str_menus = l_str_menus & "<li style=""border-color:" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "colorMenuRecientes") & """ onmouseout=""cambiocolor(this,'transparent')""   onmouseover=""cambiocolor(this,'#AAAAAA')"">"
        l_str_menus = l_str_menus & "<a class='menu_link' onclick=""javascript: popup_ventanaNuevo('','imp2');return false;"">" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "reportes") & "</a></li>"
        ' The follow-ups entry is added only when the lookup returns text other than the literal
        ' "etiquetas.seguimientos".
        If web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seguimientos") <> "etiquetas.seguimientos" Then
            l_str_menus = l_str_menus & "<li style=""border-color:" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "colorMenuRecientes") & """ onmouseout=""cambiocolor(this,'transparent')""   onmouseover=""cambiocolor(this,'#AAAAAA')"">"
            l_str_menus = l_str_menus & "<a class='menu_link' href='../../forms/doc/documentoComentario.aspx'>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seguimientos") & "</a></li>"
        End If
        For Each fila As DataRow In l_dtt_menusRecientes.Rows
            l_str_menus = l_str_menus & "<li style=""border-color:" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "colorMenuRecientes") & """ onmouseout=""cambiocolor(this,'transparent')""   onmouseover=""cambiocolor(this,'#AAAAAA')"">"
            l_str_menus = l_str_menus & "<a class='menu_link' href='" & fila("url") & "'>" & fila("nombre") & "</a></li>"
        Next
        ' Wraps all entries in one top-level li headed by the menuRecientes text, with hover
        ' colors taken from resources.
        Return "<li style=""border-right-style:solid;border-left-style:solid;""  onmouseout=""f_cambiocolorPriLin(this,'transparent')""  onmouseover=""f_cambiocolorPriLin(this,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "colorMenuRecientes") & "')"">" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "menuRecientes") & "<ul>" & l_str_menus & "</ul></li>"
    End Function

    ''' <summary>
    ''' Fills the page's popup with the control, title and parameter to show and sets it visible. It
    ''' needs a FormularioASPX page whose popup is not Nothing.
    ''' </summary>
    Private Sub s_activarPopup(ByVal p_str_control As String, ByVal p_str_titulo As String, ByVal p_str_parametro As String)

        With CType(Page, FormularioASPX)

            .popup.a_str_titulo = p_str_titulo
            .popup.a_str_control = p_str_control
            .popup.a_str_parametro = p_str_parametro
            .popup.a_bol_mostrarSAMM = True
            .popup.a_bol_visible = True

        End With

    End Sub

    ''' <summary>
    ''' Expects at least four rows in a fixed order: overdue, total, unanswered and answered. A
    ''' shorter table throws on the Rows index.
    ''' </summary>
    Protected Sub panelNotificaciones_Load(sender As Object, e As EventArgs) Handles panelNotificaciones.Load
        Dim l_int_usuarioActual As Integer = web.f_int_usuarioActual
        Dim respuesta As DataTable = doc_documentoComentario.f_dtt_totalComentarios(l_int_usuarioActual)

        lbl_cantidadRecorVencido.Text = respuesta.Rows(0)("cantidad")
        lbl_cantidadRecorTotales.Text = respuesta.Rows(1)("cantidad")
        lbl_cantidadRecorSinR.Text = respuesta.Rows(2)("cantidad")
        lbl_cantidadRecorConR.Text = respuesta.Rows(3)("cantidad")

        lbl_recordatorioVencido.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "recordaVencidos") & ": "
        lbl_recordatorioTotales.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "recordaTotales") & ": "
        lbl_recordatorioSinR.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "recordaPreguntasSinR") & ": "
        lbl_recordatorioConR.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "recordaPreguntasConR") & ": "

        Dim l_str_tabla As String = "documentoComentario"
        ' Only non-zero counts get a click handler that opens the comment list filtered to match.
        ' The overdue and unanswered links pass the current time as fechaRecordar_fh, and the last
        ' two filter by id_usuarioOriginal instead of id_usuario.
        If lbl_cantidadRecorVencido.Text <> 0 Then lbl_cantidadRecorVencido.Attributes.Add("onClick", "window.open('../../forms/doc/" & l_str_tabla & ".aspx?id_usuario=" & l_int_usuarioActual & "&cerrada=0&fechaRecordar_fh=" & Now() & "');")
        If lbl_cantidadRecorTotales.Text <> 0 Then lbl_cantidadRecorTotales.Attributes.Add("onClick", "window.open('../../forms/doc/" & l_str_tabla & ".aspx?id_usuario=" & l_int_usuarioActual & "&cerrada=0');")
        If lbl_cantidadRecorSinR.Text <> 0 Then lbl_cantidadRecorSinR.Attributes.Add("onClick", "window.open('../../forms/doc/" & l_str_tabla & ".aspx?id_usuarioOriginal=" & l_int_usuarioActual & "&cerrada=0&fechaRecordar_fh=" & Now() & "');")
        If lbl_cantidadRecorConR.Text <> 0 Then lbl_cantidadRecorConR.Attributes.Add("onClick", "window.open('../../forms/doc/" & l_str_tabla & ".aspx?id_usuarioOriginal=" & l_int_usuarioActual & "&cerrada=0');")

        ' Applied to all four counters, including zero ones that have no click handler.
        lbl_cantidadRecorVencido.Attributes.Add("style", "text-decoration: underline; cursor:pointer;")
        lbl_cantidadRecorTotales.Attributes.Add("style", "text-decoration: underline; cursor:pointer;")
        lbl_cantidadRecorSinR.Attributes.Add("style", "text-decoration: underline; cursor:pointer;")
        lbl_cantidadRecorConR.Attributes.Add("style", "text-decoration: underline; cursor:pointer;")
    End Sub

End Class
End Namespace
