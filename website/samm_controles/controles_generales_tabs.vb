' Builds the row of navigation tabs for a page from functionality records in the database,
' filtered by the current role's permissions. s_enlazar runs the base binding, then
' s_cargarTabsDesdeBD finds the page by its file name, clears the first row of tblTabs and adds
' one cell per child functionality through s_crearControlTab. That method makes a postback
' LinkButton, or a HyperLink when a url is stored. Each tab's permitted state is kept in an
' "activo" attribute, so s_inhabilitarLinks can disable every tab and s_habilitarLinks can later
' restore it and refresh the counts on the comments, sub-document and work-report tabs for a
' selected record. The comma-separated list in a_str_tabsOcultos decides which tabs are hidden,
' and a_str_tabActivo is cleared whenever the active tab turns out to be hidden.
Imports System.Web.UI.WebControls
Imports capadatos
Imports website.samm_web

Namespace samm_controles

Public Class controles_generales_tabs
    Inherits tabs
#Region "Declaraciones"
    ''' <summary>
    ''' The tabs are the cells of the first row of this table. Every method below reads and writes
    ''' only Rows(0) and treats each cell's first child control as the tab.
    ''' </summary>
    Protected WithEvents tblTabs As System.Web.UI.HtmlControls.HtmlTable
    ''' <summary>
    ''' Filled by f_dtt_comentariosaplazados with closed, not-to-be-reminded comments from threads
    ''' that have replies. As an instance field, it gets its schema copied only once and keeps
    ''' accumulating rows across calls on the same control instance.
    ''' </summary>
    Dim t_dtt_aplazados As New DataTable
    ''' <summary>
    ''' Filled by f_dtt_comentariosaplazados with open replies and with top-level comments written
    ''' by someone other than the current user.
    ''' </summary>
    Dim t_dtt_recordados As New DataTable
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Comma-separated list of tab commands to hide, kept in ViewState across postbacks. The setter
    ''' restyles only the cells that already exist, so LinkButton tabs created afterwards are not
    ''' restyled until s_ocultarTabs runs again.
    ''' </summary>
    Property a_str_tabsOcultos() As String
        Set(ByVal Value As String)
            ViewState("a_str_tabsOcultos") = Value
            s_ocultarTabs()
        End Set
        Get
            Return ViewState("a_str_tabsOcultos")
        End Get
    End Property
    Private Property m_bol_yaPasoXload() As Boolean
        Get
            Return ViewState("m_bol_yaPasoXload")
        End Get
        Set(ByVal Value As Boolean)
            ViewState("m_bol_yaPasoXload") = Value
        End Set
    End Property
    ''' <summary>
    ''' Set once s_enlazar has loaded the tabs. An absent ViewState entry reads as False.
    ''' </summary>
    Private Property m_bol_yaPasoXenlazar() As Boolean
        Get
            Return ViewState("m_bol_yaPasoXenlazar")
        End Get
        Set(ByVal Value As Boolean)
            ViewState("m_bol_yaPasoXenlazar") = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps straight to the inline background-color style of tblTabs. It reads Nothing while no
    ''' style is set, and s_enlazar uses that to apply its default.
    ''' </summary>
    Property ColorFondo As String
        Get
            Return tblTabs.Style("background-color")
        End Get
        Set(value As String)
            tblTabs.Style("background-color") = value
        End Set
    End Property
#End Region

#Region "Eventos"
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub
#End Region

#Region "Set-Get"
    ''' <summary>
    ''' The base binding runs first, then the tabs are rebuilt from the database, and only then is
    ''' the default colour applied. A colour set by the host page before binding is therefore kept.
    ''' </summary>
    Overrides Sub s_enlazar()
        MyBase.s_enlazar()

        s_cargarTabsDesdeBD()
        m_bol_yaPasoXenlazar = True
        If ColorFondo Is Nothing Then
            ColorFondo = "#f2f2f2"
        End If
    End Sub

    Private Sub s_cargarTabsDesdeBD()

        ' Takes the last segment of the page's path (no query string); splitting on ".aspx" below gives
        ' the page name. Example: "/a/ot.aspx" gives "ot.aspx", which becomes "ot".
        Dim l_str_rawUrl As String = Request.Path.Split("/")(Request.Path.Split("/").Length - 1)
        Dim l_dtt_datos As DataTable
        ' Looks up the page itself as a functionality of type 3 by its name. Single quotes are
        ' doubled so the name stays one literal inside the filter string.
        l_dtt_datos = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & Split(l_str_rawUrl, ".aspx", -1, CompareMethod.Text)(0).Replace("'", "''") & "'", "", "", "")
        ' When the page has no matching record, nothing is cleared and tblTabs keeps whatever
        ' cells it already had.
        If l_dtt_datos.Rows.Count > 0 Then
            tblTabs.Rows(0).Controls.Clear()
            Dim l_int_funcionalidadActual As Integer
            ' If several records share the page name, only the first one is used.
            l_int_funcionalidadActual = l_dtt_datos.Rows(0).Item("id")
            ' The tabs are the type-1 functionalities whose parent is this page, sorted by
            ' 'orden', which becomes their left-to-right order.
            l_dtt_datos = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & l_int_funcionalidadActual, "orden", "", "")
            ' Role 1 gets every tab enabled without any permission check.
            If web.f_str_rolActual() = 1 Then
                For Each ldr_fila As DataRow In l_dtt_datos.Rows
                    s_crearControlTab(ldr_fila("funcionalidad"), ldr_fila("nombreControl"), True, ldr_fila("url"))
                Next

            Else

                Dim l_bol_permisoEnDTHijo As Boolean = False
                ' Permission rows for this role under the current page. A tab is enabled when any
                ' row's id_funcionalidad equals the tab's id; otherwise it is still created, but
                ' disabled.
                Dim l_dtt_permisosRolenTab As DataTable = New samm_logica.Seguridad().f_dtt_permisosTAB(web.f_str_rolActual(), l_int_funcionalidadActual)
                For Each ldr_row As DataRow In l_dtt_datos.Rows
                    For Each ldr_rowHijo As DataRow In l_dtt_permisosRolenTab.Rows
                        If ldr_row("id") = ldr_rowHijo("id_funcionalidad") Then
                            s_crearControlTab(ldr_row("funcionalidad"), ldr_row("nombreControl"), True, ldr_row("url"))
                            l_bol_permisoEnDTHijo = True
                            Exit For
                        End If
                    Next
                    If Not l_bol_permisoEnDTHijo Then
                        s_crearControlTab(ldr_row("funcionalidad"), ldr_row("nombreControl"), False, ldr_row("url"))
                    End If
                    ' Reset for the next tab; without it, one permitted tab would make every later
                    ' tab look permitted.
                    l_bol_permisoEnDTHijo = False
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Disables every LinkButton and HyperLink tab and clears the active tab, then strips the count
    ''' suffix from the comments tab, so a label "X (3)" becomes "X". The 'activo' attributes are
    ''' left untouched so that s_habilitarLinks can restore each tab's permitted state.
    ''' </summary>
    Sub s_inhabilitarLinks()
        a_str_tabActivo = ""
        For Each l_htc_celda As System.Web.UI.HtmlControls.HtmlTableCell In tblTabs.Rows(0).Cells
            If l_htc_celda.Controls.Count > 0 AndAlso l_htc_celda.Controls(0).GetType() Is GetType(System.Web.UI.WebControls.LinkButton) Then
                DirectCast(l_htc_celda.Controls(0), LinkButton).Enabled = False
            End If
            If l_htc_celda.Controls.Count > 0 AndAlso l_htc_celda.Controls(0).GetType() Is GetType(System.Web.UI.WebControls.HyperLink) Then
                DirectCast(l_htc_celda.Controls(0), HyperLink).Enabled = False
            End If

        Next
        Dim l_lng_link As LinkButton
        For Each l_htc_celda As System.Web.UI.HtmlControls.HtmlTableCell In tblTabs.Rows(0).Cells
            If l_htc_celda.Controls.Count > 0 AndAlso l_htc_celda.Controls(0).GetType() Is GetType(System.Web.UI.WebControls.LinkButton) Then
                l_lng_link = l_htc_celda.Controls(0)
                If l_lng_link.ID = "lnk_inc_comentarios" Then

                    If l_lng_link.Text.Contains(" ") Then
                        l_lng_link.Text = l_lng_link.Text.Split(" ")(0)
                    End If

                End If
                If l_htc_celda.Controls(0).GetType() Is GetType(System.Web.UI.WebControls.HyperLink) Then
                    DirectCast(l_htc_celda.Controls(0), HyperLink).Enabled = True
                End If

            End If

        Next
    End Sub
    ''' <summary>
    ''' Returns a copy of the top-level comments only; its row count becomes the number shown on the
    ''' comments tab. As a side effect it appends rows to t_dtt_recordados and t_dtt_aplazados. Any
    ''' exception is passed on to the caller.
    ''' </summary>
    Private Function f_dtt_comentariosaplazados(p_dtt_comentarios As DataTable) As DataTable
        Try

            Dim l_int_iduser As Integer
            l_int_iduser = web.f_int_usuarioActual
            Dim dtt_comentariosid As New DataTable
            ' Both views are the table's shared DefaultView, so the RowFilter set below stays
            ' applied to p_dtt_comentarios.DefaultView after this function returns.
            Dim l_dtv_dataview_aplazados As DataView = p_dtt_comentarios.DefaultView
            Dim l_dtv_dataview_recordados As DataView = p_dtt_comentarios.DefaultView
            t_dtt_aplazados.TableName = "aplazados"
            t_dtt_recordados.TableName = "recordados"
            ' Each result table takes the input's column names and types the first time it is
            ' used.
            If t_dtt_aplazados.Columns.Count = 0 Then
                For Each ldc_dc As DataColumn In p_dtt_comentarios.Columns
                    t_dtt_aplazados.Columns.Add(ldc_dc.ColumnName, ldc_dc.DataType)
                Next
            End If
            If dtt_comentariosid.Columns.Count = 0 Then
                For Each ldc_dc As DataColumn In p_dtt_comentarios.Columns

                    dtt_comentariosid.Columns.Add(ldc_dc.ColumnName, ldc_dc.DataType)
                Next
            End If

            If t_dtt_recordados.Columns.Count = 0 Then
                For Each ldc_dc As DataColumn In p_dtt_comentarios.Columns
                    t_dtt_recordados.Columns.Add(ldc_dc.ColumnName, ldc_dc.DataType)
                Next
            End If
            For Each ldr_row As DataRow In p_dtt_comentarios.Rows
                ' Top-level comments have id_documentoComentario 0. The input is sorted on that
                ' column ascending, so they come first and the loop stops at the first reply. A
                ' top-level row placed after a reply would be skipped.
                If ldr_row("id_documentoComentario") = 0 Then

                    ' Adds a blank row, then copies every column into it by name.
                    dtt_comentariosid.Rows.Add(dtt_comentariosid.NewRow())

                    For Each ldc_dc As DataColumn In p_dtt_comentarios.Columns

                        dtt_comentariosid.Rows(dtt_comentariosid.Rows.Count - 1)(ldc_dc.ColumnName) = ldr_row(ldc_dc.ColumnName)
                    Next

                    'trabajo con la vista
                    l_dtv_dataview_aplazados = p_dtt_comentarios.DefaultView

                    With l_dtv_dataview_aplazados
                        .RowStateFilter = DataViewRowState.CurrentRows
                        ' First filter: open replies to this comment, plus the comment itself when
                        ' another user wrote it; these rows go to t_dtt_recordados. Example:
                        ' comment 5 by another user, with replies 7 (cerrada 0) and 8 (cerrada 1,
                        ' recordar 0), puts 7 and 5 there.
                        .RowFilter = "(id_documentoComentario='" & ldr_row("id") & "' and cerrada=0) or ( id='" & ldr_row("id") & "' and id_usuario<>'" & l_int_iduser & "') "
                        ' Each ToTable call builds a fresh table from the current filter, so the
                        ' filter is evaluated again on every use.
                        If .ToTable.Rows.Count > 0 Then
                            For Each ldr_rowRecordados As DataRow In .ToTable.Rows
                                t_dtt_recordados.Rows.Add(t_dtt_recordados.NewRow())

                                For Each ldc_dc As DataColumn In .ToTable.Columns

                                    t_dtt_recordados.Rows(t_dtt_recordados.Rows.Count - 1)(ldc_dc.ColumnName) = ldr_rowRecordados(ldc_dc.ColumnName)
                                Next

                            Next
                        End If
                        'si esta solo como hijo modifico el rowfilter
                        .RowFilter = "(id_documentoComentario='" & ldr_row("id") & "' and cerrada=1 and recordar=0 ) or (id='" & ldr_row("id") & "' and cerrada=1 and recordar=0 ) "

                        If .ToTable.Rows.Count > 0 Then

                            'filtro para aplazados y recordados
                            .RowFilter = "(id_documentoComentario='" & ldr_row("id") & "' )or (id='" & ldr_row("id") & "')"

                            If .ToTable.Rows.Count > 1 Then

                                .RowFilter = "(id_documentoComentario='" & ldr_row("id") & "' and cerrada=1 and recordar=0 ) or (id='" & ldr_row("id") & "' and cerrada=1 and recordar=0 ) "
                                For Each ldr_rowAplazados As DataRow In .ToTable.Rows
                                    t_dtt_aplazados.Rows.Add(t_dtt_aplazados.NewRow())

                                    For Each ldc_dc As DataColumn In .ToTable.Columns

                                        t_dtt_aplazados.Rows(t_dtt_aplazados.Rows.Count - 1)(ldc_dc.ColumnName) = ldr_rowAplazados(ldc_dc.ColumnName)
                                    Next

                                Next
                            End If
                        End If
                    End With
                Else
                    Exit For
                End If
            Next
            Return dtt_comentariosid
        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Re-enables the tabs for the record with the given id and refreshes the counters on three
    ''' tabs. The active tab keeps its current Enabled state unless it is one of those three counter
    ''' tabs.
    ''' </summary>
    Sub s_habilitarLinks(ByVal a_int_idRegistroSeleccionado As Integer)
        For Each l_htc_celda As System.Web.UI.HtmlControls.HtmlTableCell In tblTabs.Rows(0).Cells
            If l_htc_celda.Controls.Count > 0 AndAlso l_htc_celda.Controls(0).GetType() Is GetType(System.Web.UI.WebControls.LinkButton) Then
                Dim l_lng_link As LinkButton = l_htc_celda.Controls(0)
                If l_lng_link.CommandArgument <> a_str_tabActivo Or
                        l_lng_link.ID = "lnk_inc_comentarios" Or
                        l_lng_link.ID = "lnk_inc_subDocumentos" Or
                        l_lng_link.ID = "lnk_inc_trabajosOt" Then

                    ' 'activo' holds "1" or "0" as written by the tab builders, and VB converts
                    ' the string to True or False. This restores the permission-based state that
                    ' s_inhabilitarLinks overrode.
                    l_lng_link.Enabled = l_lng_link.Attributes("activo")

                    If l_lng_link.ID = "lnk_inc_comentarios" Then
                        If l_lng_link.Visible AndAlso l_lng_link.Enabled Then
                            Dim l_dtt_comentarios As DataTable
                            ' The count is the number of top-level comments returned for the
                            ' record, not the number of all comments.
                            l_dtt_comentarios = f_dtt_comentariosaplazados(f_dtt_comentariosEnTab(a_int_idRegistroSeleccionado, web.f_str_empresaActual))
                            ' Only the text before the first space is kept, so an earlier count is
                            ' replaced rather than appended to. A base label containing a space
                            ' would lose its later words, and a zero count leaves the bare label.
                            l_lng_link.Text = l_lng_link.Text.Split(" ")(0) & " (" & l_dtt_comentarios.Rows.Count & ")"
                            If l_lng_link.Text.Contains("(0)") Then
                                l_lng_link.Text = l_lng_link.Text.Split(" ")(0)
                            End If
                        End If

                    End If
                    If l_lng_link.ID = "lnk_inc_subDocumentos" Then
                        If l_lng_link.Visible AndAlso l_lng_link.Enabled Then
                            Dim l_dtt_hijos As DataTable
                            ' Queries count(id) as cantHijos for documents whose id_documento is
                            ' the selected id. Only Rows(0) is read, and the number is shown only
                            ' when it is above zero.
                            l_dtt_hijos = samm_datos.doc_documento.f_dttdoc_documentos("id_documento = " & a_int_idRegistroSeleccionado, "count(id)", "count(id) cantHijos", web.f_str_empresaActual)
                            l_lng_link.Text = l_lng_link.Text.Split(" ")(0)
                            If l_dtt_hijos.Rows(0).Item("cantHijos") > 0 Then
                                l_lng_link.Text = l_lng_link.Text & " (" & l_dtt_hijos.Rows(0).Item("cantHijos") & ")"
                            End If
                        End If
                    End If
                    If l_lng_link.ID = "lnk_inc_trabajosOt" Then
                        If l_lng_link.Visible AndAlso l_lng_link.Enabled Then
                            Dim l_dtt_cantRT As DataTable
                            Dim l_int_idOT As Integer = a_int_idRegistroSeleccionado

                            ' Counts distinct non-zero id_reporteTecnico values among type-6
                            ' programaciones of this OT. Unlike the other counters, this one
                            ' always shows a number, including "(0)".
                            l_dtt_cantRT = samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico > 0 and  id_tipoprogramacion=6 and [id_documento.ot]=" & l_int_idOT, "id_reporteTecnico", "DISTINCT id_reporteTecnico", web.f_str_empresaActual)
                            l_lng_link.Text = l_lng_link.Text.Split(" ")(0)
                            If l_dtt_cantRT.Rows.Count > 0 Then
                                l_lng_link.Text = l_lng_link.Text & " (" & l_dtt_cantRT.Rows.Count & ")"
                            Else
                                l_lng_link.Text = l_lng_link.Text & " (0)"
                            End If
                        End If
                    End If
                Else
                    If l_lng_link.ID = "lnk_inc_comentarios" Then
                        If l_lng_link.Text.Contains(" ") Then
                            l_lng_link.Text = l_lng_link.Text.Split(" ")(0)
                        End If
                    End If

                    If l_lng_link.ID = "lnk_inc_trabajosOt" Then
                        If l_lng_link.Visible AndAlso l_lng_link.Enabled Then
                            Dim l_dtt_cantRT As DataTable
                            Dim l_int_idOT As Integer = a_int_idRegistroSeleccionado

                            l_dtt_cantRT = samm_datos.ort_programacion.f_dttort_programaciones(" id_reporteTecnico > 0 and id_tipoprogramacion=6 and [id_documento.ot]=" & l_int_idOT, "id_reporteTecnico", "DISTINCT id_reporteTecnico", web.f_str_empresaActual)

                            l_lng_link.Text = l_lng_link.Text.Split(" ")(0)
                            If l_dtt_cantRT.Rows.Count > 0 Then
                                l_lng_link.Text = l_lng_link.Text & " (" & l_dtt_cantRT.Rows.Count & ")"
                            Else
                                l_lng_link.Text = l_lng_link.Text & " (0)"
                            End If
                        End If
                    End If
                End If
            End If
            If l_htc_celda.Controls.Count > 0 AndAlso l_htc_celda.Controls(0).GetType() Is GetType(System.Web.UI.WebControls.HyperLink) Then
                ' HyperLink tabs, including the active one, always get their 'activo' state back.
                DirectCast(l_htc_celda.Controls(0), HyperLink).Enabled = DirectCast(l_htc_celda.Controls(0), HyperLink).Attributes("activo")
            End If

        Next
    End Sub
    ''' <summary>
    ''' Enables the LinkButton tab whose command matches, skipping the active tab, and stops at the
    ''' first match. Unlike the other loops, it reads Controls(0) without checking the count, so
    ''' every cell must hold a control.
    ''' </summary>
    Sub s_habilitarTab(ByVal p_str_nombreTab As String)
        For Each l_htc_celda As System.Web.UI.HtmlControls.HtmlTableCell In tblTabs.Rows(0).Cells
            If l_htc_celda.Controls(0).GetType() Is GetType(System.Web.UI.WebControls.LinkButton) Then
                Dim l_lng_link As LinkButton = l_htc_celda.Controls(0)
                If l_lng_link.CommandArgument <> a_str_tabActivo Then
                    If l_lng_link.CommandArgument = p_str_nombreTab Then
                        l_lng_link.Enabled = True
                        Exit For
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sets each cell's class. Hidden tabs and links styled invisible at creation get 'invisible',
    ''' the active tab gets no class, and the rest get 'lnk_tab'. A hidden active tab also clears
    ''' a_str_tabActivo, and HyperLink cells keep the styling they got when created.
    ''' </summary>
    Sub s_ocultarTabs()
        Dim l_htc_celda As System.Web.UI.HtmlControls.HtmlTableCell
        Dim l_lng_link As System.Web.UI.WebControls.LinkButton

        For i As Integer = 0 To (tblTabs.Rows(0).Cells.Count - 1)
            l_htc_celda = tblTabs.Rows(0).Cells(i)
            If l_htc_celda.Controls.Count > 0 AndAlso l_htc_celda.Controls(0).GetType() Is GetType(System.Web.UI.WebControls.LinkButton) Then
                l_lng_link = l_htc_celda.Controls(0)
                ' Membership uses the exact comma-split test in f_bol_ocultarTab. Only LinkButton
                ' cells are handled here.
                If f_bol_ocultarTab(l_lng_link.CommandArgument) Then
                    If l_lng_link.CommandArgument = a_str_tabActivo Then
                        a_str_tabActivo = ""
                    End If
                    l_htc_celda.Attributes("class") = "invisible"
                Else
                    If l_lng_link.CssClass = "invisible" Then
                        l_htc_celda.Attributes("class") = "invisible"
                    Else
                        If l_lng_link.CommandArgument = a_str_tabActivo Then
                            l_htc_celda.Attributes("class") = ""
                        Else
                            l_htc_celda.Attributes("class") = "lnk_tab"
                        End If
                    End If

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds a tab built by the caller, keyed by its CommandArgument, and replaces any CssClass the
    ''' caller set with 'lnk_tab'.
    ''' </summary>
    Sub s_crearControlTab(ByVal p_control As LinkButton)
        p_control.CssClass = "lnk_tab"
        s_crearTab(tblTabs, p_control.CommandArgument, p_control, Nothing)
    End Sub
    Private Sub s_crearControlTab(ByVal p_str_texto As String, ByVal p_str_commando As String, ByVal p_bol_enable As Boolean, ByVal p_str_url As String)
        ' A non-empty url produces a navigating HyperLink instead of a postback LinkButton.
        ' HyperLink tabs also get an "activo" attribute.
        If p_str_url <> "" Then
            s_crearControlTabLink(p_str_texto, p_str_commando, p_bol_enable, p_str_url)
            Exit Sub
        End If

        Dim l_lng_control As New LinkButton
        ' Switching tabs posts back without running the page's validators.
        l_lng_control.CausesValidation = False

        l_lng_control.Enabled = p_bol_enable
        ' True is -1 in VB, so this stores "1" for an enabled tab and "0" for a disabled one.
        l_lng_control.Attributes("activo") = CInt(-p_bol_enable)
        ' The ID is "lnk_" plus the command, which is how names such as lnk_inc_comentarios are
        ' matched in s_habilitarLinks.
        l_lng_control.ID = "lnk_" & p_str_commando
        l_lng_control.Text = p_str_texto
        l_lng_control.CommandName = "Tab"
        l_lng_control.CommandArgument = p_str_commando
        If Not l_lng_control.Enabled Then
            ' A disabled tab is shown greyed out, or made invisible when web.f_bln_ocultarBotones
            ' is set. s_ocultarTabs later carries that invisible style over to the cell.
            If Not web.f_bln_ocultarBotones Then
                l_lng_control.CssClass = "lnk_tab_inhabilitado"
            Else
                l_lng_control.CssClass = "invisible"
            End If

        End If
        s_crearTab(tblTabs, p_str_commando, l_lng_control, Nothing)
        ' If the tab being built is the active one but appears in the hidden list, the active
        ' selection is dropped.
        If a_str_tabActivo = p_str_commando Then
            If f_bol_ocultarTab(p_str_commando) Then
                a_str_tabActivo = ""
            Else
                a_str_tabActivo = p_str_commando
            End If
        End If
    End Sub

    Sub s_crearControlTabLink(ByVal p_str_texto As String, ByVal p_str_commando As String, ByVal p_bol_enable As Boolean, ByVal p_str_url As String)
        Dim l_hlk_link As New HyperLink
        l_hlk_link.Enabled = p_bol_enable
        l_hlk_link.Attributes("activo") = CInt(-p_bol_enable)
        l_hlk_link.ID = "lnk_" & p_str_commando
        l_hlk_link.Text = p_str_texto
        ' Example: url "/p.aspx", with a_str_parametrosLink "x,id=5" and command "x", gives
        ' "~/p.aspx?id=5". With no matching entry, no query part is added.
        l_hlk_link.NavigateUrl = "~" & p_str_url & Me.f_str_parametro(p_str_commando)

        ' A hidden HyperLink tab is still added, but with the 'invisible' class whether it is
        ' enabled or not, and it can't remain the active tab.
        If f_bol_ocultarTab(p_str_commando) Then

            If l_hlk_link.Enabled Then
                l_hlk_link.CssClass = "invisible"
            Else
                l_hlk_link.CssClass = "invisible"
            End If
            s_crearTab(tblTabs, p_str_commando, Nothing, l_hlk_link)
            If a_str_tabActivo = p_str_commando Then
                a_str_tabActivo = ""
            End If
        Else
            s_crearTab(tblTabs, p_str_commando, Nothing, l_hlk_link)
            If a_str_tabActivo = p_str_commando Then
                a_str_tabActivo = p_str_commando
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each comma-separated entry is matched exactly, case-sensitive and untrimmed: with "a,b" the
    ''' command "b" is hidden, with "a, b" it is not. Nothing compares equal to "" in VB, so an
    ''' unset list hides nothing.
    ''' </summary>
    Private Function f_bol_ocultarTab(ByVal p_str_commando As String) As Boolean
        If a_str_tabsOcultos = "" Then
            Return False
        Else
            For Each l_str_tabOculto As String In a_str_tabsOcultos.Split(",")
                If l_str_tabOculto = p_str_commando Then
                    Return True
                End If
            Next
            Return False
        End If
    End Function
    ''' <summary>
    ''' a_str_parametrosLink holds "command,query" entries separated by "|". The first entry whose
    ''' command matches returns "?" plus the text between its first and second comma. An empty entry
    ''' ends the search, so with "|x,id=5" the command x gets no query.
    ''' </summary>
    Private Function f_str_parametro(ByVal p_str_nombreComando As String) As String
        If a_str_parametrosLink <> "" Then
            For Each l_str_param As String In a_str_parametrosLink.Split("|")
                If l_str_param = "" Then
                    Return ""
                End If
                If l_str_param.Split(",")(0) = p_str_nombreComando Then
                    Return "?" & l_str_param.Split(",")(1)
                End If
            Next
        End If
        Return ""
    End Function

    Private Function f_dtt_comentariosEnTab(ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String) As DataTable
        ' Returns the document's active comments for the current company, sorted by parent id
        ' ascending so top-level comments (parent 0) come first, as f_dtt_comentariosaplazados
        ' requires. The selected columns include the id, parent, author and cerrada/recordar flags
        ' that its filters use, and the author's name is looked up in seg_usuario.
        Return samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and id_documento=" & p_int_idDocumento & " ", "  id_documentoComentario asc ,doc_documento_fecha_fh desc", "id,documentoComentario as doc_documentocomentario_documentocomentario,comentario as doc_documentocomentario_comentario,fechaOriginal as doc_documento_fecha_fh,(select nombre from seg_usuario where id = id_usuarioOriginal ) as seg_usuario_nombre,id_documentoComentario,id_usuario,cerrada,recordar,fechaRecordar_fh", web.f_str_empresaActual)
    End Function

#End Region

End Class
End Namespace
