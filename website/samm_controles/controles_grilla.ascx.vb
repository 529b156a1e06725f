' Shows a DataTable in a GridView, with its own paging, sorting, row selection and messages about
' the current search. A caller passes a table to s_enlazar. That method stores the table in
' ViewState, adds helper icon columns, builds BoundField columns from the column types, binds, and
' then refreshes the record labels, the prev/next buttons, the five page links and the message
' cells. Later postbacks for paging and sorting call s_enlazar(Nothing), which rebinds the stored
' table after s_ordenar reapplies the sort kept in Session. A row click runs the client script
' formatoFila and posts back "Select$n". The grid then raises SelectedIndexChanging, which reads
' the row's id, raises OnSeleccionar and sets a_int_indiceSeleccionado, whose setter moves the
' highlight CSS between rows.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports controles
Imports samm_logica
Imports samm_logica.Equipo
Imports samm_logica.Aplicacion
Imports samm_logica.Miscelanea
Imports capadatos
Imports website.samm_web.web

Namespace samm_controles
Public Class controles_grilla
    Inherits Grilla

    ''' <summary>
    ''' When True, every DateTime column uses the full date-time format "{0:F}", whatever its column
    ''' name ends with. When False, alterar_columnas picks the format from the last two letters of
    ''' the name.
    ''' </summary>
    Public Property a_bln_nomostrarFechasHora() As Boolean
        Get
            Return ViewState("a_bln_nomostrarFechasHora")
        End Get
        Set(value As Boolean)
            ViewState("a_bln_nomostrarFechasHora") = value
        End Set
    End Property

    ''' <summary>
    ''' When True, header sort links become plain text and sorting is turned off. Click handlers go
    ''' on each data cell instead of on the row, and fixed column 1 is made visible in
    ''' s_establecerIconos.
    ''' </summary>
    Public Property a_bln_mostrarSeleccionador() As Boolean
        Get
            Return ViewState("a_bln_mostrarSeleccionador")
        End Get
        Set(value As Boolean)
            ViewState("a_bln_mostrarSeleccionador") = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the bound table, including the ico_/tool_ helper columns, in ViewState between
    ''' postbacks, so paging and sorting can rebind it with s_enlazar(Nothing) without the caller
    ''' passing it again.
    ''' </summary>
    Private Property m_dtt_tabla() As DataTable
        Get
            Return ViewState("m_dtt_tabla")
        End Get
        Set(value As DataTable)
            ViewState("m_dtt_tabla") = value
        End Set
    End Property

    ''' <summary>
    ''' When True, s_formatoFila attaches no click handler to data rows or cells, so clicking cannot
    ''' select a record.
    ''' </summary>
    Public Property a_bln_noSeleccionable() As Boolean
        Get
            Return ViewState("a_bln_noSeleccionable")
        End Get
        Set(value As Boolean)
            ViewState("a_bln_noSeleccionable") = value
        End Set
    End Property

    ''' <summary>
    ''' Zero-based row index on the current page; -1 means no selection. The getter returns 0 before
    ''' any value is stored, because a missing ViewState entry converts to 0.
    ''' </summary>
    Public Property a_int_indiceSeleccionado() As Integer
        Get
            Return CType(ViewState("a_int_indiceSeleccionado"), Integer)
        End Get
        Set(value As Integer)
            ViewState("a_int_indiceSeleccionado") = value
            ' The old row is un-highlighted first, using the index the GridView still holds. If
            ' SelectedIndex were assigned first, the old index would be lost and that row would
            ' stay painted.
            If grvLista.SelectedIndex > -1 Then
                s_cambiarFormato(grvLista.SelectedIndex, False)
            End If

            If value > -1 Then
                ' s_cambiarFormato ignores indices past the last row, so a stale index from a
                ' longer page does no harm here.
                s_cambiarFormato(value, True)
            End If

            grvLista.SelectedIndex = value
            If value = -1 Then
                ' Clearing the selection on the server does not repaint the browser, so a startup
                ' script runs formatoFilaRemoverSeleccion on this grid after a zero-delay timeout.
                ' Any script error is shown with alert.
                ScriptManager.RegisterStartupScript(Page, Page.GetType, "", "function llamaRemoverSeleccionGrilla(){try {formatoFilaRemoverSeleccion('" & grvLista.ClientID & "');} catch (ex) {alert(ex)}}" & "window.setTimeout('llamaRemoverSeleccionGrilla()', 0);", True)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The ViewState key differs from the property name. f_str_traducirFiltroGrilla reads this
    ''' value as a where-style clause, and s_enable_Botones sends it to the export page. Nothing and
    ''' "" are both treated as "no filter".
    ''' </summary>
    Public Property a_str_filtro() As String
        Get
            Return ViewState("a_str_filtroGrillaPrincipal")
        End Get
        Set(value As String)
            ViewState("a_str_filtroGrillaPrincipal") = value
        End Set
    End Property

    ''' <summary>
    ''' True switches to the GridView's built-in pager and the plain div styling in Page_Init. It is
    ''' also the only case in which lbl_muchosRegistros gets text.
    ''' </summary>
    Public Property a_bln_paginacionNormal() As Boolean
        Get
            Return ViewState("a_bln_paginacionNormal")
        End Get
        Set(value As Boolean)
            ViewState("a_bln_paginacionNormal") = value
        End Set
    End Property

    ''' <summary>
    ''' A non-empty value is shown as-is in place of the text f_str_traducirFiltroGrilla would build
    ''' from a_str_filtro.
    ''' </summary>
    Public Property a_str_mensajeFiltro() As String
        Get
            Return ViewState("a_str_mensajeFiltro")
        End Get
        Set(value As String)
            ViewState("a_str_mensajeFiltro") = value
        End Set
    End Property

    ''' <summary>
    ''' Comma-separated list of header texts, that is translated column titles, not field names.
    ''' Long values in these columns are rendered with f_str_textoLargoCompleto and a 100-character
    ''' limit instead of being cut to 30 characters.
    ''' </summary>
    Public Property a_str_columnasTextoCompleto() As String
        Get
            Return ViewState("a_str_columnasTextoCompleto")
        End Get
        Set(value As String)
            ViewState("a_str_columnasTextoCompleto") = value
        End Set
    End Property

    ''' <summary>
    ''' Zero or unset makes s_establecerNumeroRegistros fall back to f_int_numeroRegistrosGrilla.
    ''' </summary>
    Public Property a_int_numeroRegistrosXpagina() As Integer
        Get
            Return ViewState("a_int_numeroRegistrosXpagina")
        End Get
        Set(value As Integer)
            ViewState("a_int_numeroRegistrosXpagina") = value
        End Set
    End Property

    ''' <summary>
    ''' Read in Page_Init to decide whether lbl_muchosRegistros is shown at all.
    ''' </summary>
    Public Property a_bol_mostrarMensajeGrilla() As Boolean
        Get
            Return ViewState("a_bol_mostrarMensajeGrilla")
        End Get
        Set(value As Boolean)
            ViewState("a_bol_mostrarMensajeGrilla") = value
        End Set
    End Property

    ''' <summary>
    ''' When True, each data row's onclick gets a validation check on group 'seleccion' followed by
    ''' a confirm dialog.
    ''' </summary>
    Public Property a_bol_mostrarConfirm() As Boolean
        Get
            Return ViewState("a_bol_mostrarConfirm")
        End Get
        Set(value As Boolean)
            ViewState("a_bol_mostrarConfirm") = value
        End Set
    End Property

    Private Const NUM_COLUMNASDEFECTO As Integer = 4
    ''' <summary>
    ''' Index of the header cell whose sort link shows the sex label. It is not kept in ViewState,
    ''' so it starts at -1 on each request and is set while the header row binds. Data rows are
    ''' bound after the header in the same DataBind, so they can compare against it.
    ''' </summary>
    Private m_int_sexo As Integer = -1
    ''' <summary>
    ''' Registers grilla.js with f_str_version() in the query string, so a new version value gives a
    ''' new URL. Both custom pager tables are hidden here, and s_establecerPosicionMensajes reveals
    ''' one of them on first load when custom paging is used.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "grilla1", "../../js/interfaz/grilla.js?" & f_str_version())
        tbl_paginacion_vistaHorizontal.Visible = False
        tbl_paginacion_vistaVertical.Visible = False
        lbl_muchosRegistros.Visible = a_bol_mostrarMensajeGrilla

        If Not IsPostBack Then
            ' The page size has to be set before the first bind, because s_actualizarLabels, the
            ' click scripts and the many-records threshold all derive from PageSize.
            s_establecerNumeroRegistros()
            grvLista.PagerSettings.Visible = a_bln_paginacionNormal
            If Not a_bln_paginacionNormal Then
                'Propiedades necesarias
                s_establecerPropiedadesGrilla()
                s_establecerPosicionMensajes()
                s_enable_Botones()
            Else
                div_grilla.Style("display") = "table"
                div_grilla.Style("background-color") = "transparent"
                div_grilla.Style("width") = "revert"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every row, including the header, goes through s_formatoFila. The header must bind first so
    ''' that m_int_sexo is known when data rows are formatted.
    ''' </summary>
    Protected Sub grvLista_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles grvLista.RowDataBound
        s_formatoFila(e.Row)
    End Sub

    Protected Sub grvLista_SelectedIndexChanging(ByVal sender As Object, ByVal e As GridViewSelectEventArgs) Handles grvLista.SelectedIndexChanging
        ' The record id comes from the row's lblId Label, so that text must parse as an Integer or
        ' the conversion throws. OnSeleccionar is raised before the highlight moves.
        a_int_valorSeleccionado = CType(CType(grvLista.Rows(e.NewSelectedIndex).FindControl("lblId"), Label).Text, Integer)
        OnSeleccionar(New CommandEventArgs("seleccionar", a_int_valorSeleccionado))
        grvLista.Rows(e.NewSelectedIndex).RowState = DataControlRowState.Selected
        Me.a_int_indiceSeleccionado = e.NewSelectedIndex
        ' The presence of upp_detalle on the master page is the signal that upp_botones and
        ' upp_barra also exist. All three are refreshed so the detail area follows the new
        ' selection.
        If Page.Master.FindControl("upp_detalle") IsNot Nothing Then
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
            CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        End If
    End Sub

    ''' <summary>
    ''' With the built-in pager, all rows on the page are reformatted. The newly selected row then
    ''' picks up gri_itemSeleccionado from its Selected RowState in s_formatoFila.
    ''' </summary>
    Protected Sub grvLista_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles grvLista.SelectedIndexChanged
        If a_bln_paginacionNormal Then
            For i As Integer = 0 To grvLista.Rows.Count - 1
                s_formatoFila(grvLista.Rows(i))
            Next
        End If
    End Sub

    Protected Sub grvLista_PageIndexChanging(ByVal sender As Object, ByVal e As GridViewPageEventArgs) Handles grvLista.PageIndexChanging
        ' Deselecting comes first because the selected index refers to rows of the old page.
        ' Sorting is reapplied to the stored table before the new PageIndex is bound.
        s_deseleccionarRegistro()
        s_ordenar()
        grvLista.PageIndex = e.NewPageIndex
        s_enlazar(Nothing)
        OnPaginar(e)
    End Sub

    Protected Sub grvLista_PageIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles grvLista.PageIndexChanged
        ' Runs after the page change so that the labels and prev/next visibility reflect the new
        ' PageIndex.
        s_actualizarLabels()
        s_enable_Botones()
    End Sub

    Protected Sub grvLista_Sorting(ByVal sender As Object, ByVal e As GridViewSortEventArgs) Handles grvLista.Sorting
        s_deseleccionarRegistro()
        ' The sort column is stored per session under one key, so every grid in the session shares
        ' it. s_ordenar ignores the key when the stored table lacks that column.
        Session("columna_Ordenar") = e.SortExpression
        OnOrdenar(e)
    End Sub

    Protected Sub grvLista_Sorted(ByVal sender As Object, ByVal e As EventArgs) Handles grvLista.Sorted
        ' s_ordenar(True) flips the direction. With Session("criterio_Ordenar") = 0, a sort click
        ' gives ASC and stores 1, and the next click gives DESC and stores 0.
        s_ordenar(True)
        s_enlazar(Nothing)
    End Sub

    ''' <summary>
    ''' The next buttons are re-enabled because moving back always leaves at least one later page.
    ''' On the first page nothing is rebound.
    ''' </summary>
    Protected Sub imbAnterior_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAnterior_vistaHorizontal.Click, imbAnterior_vistaVertical.Click
        CType(imbSiguiente_vistaHorizontal, ImageButton).Enabled = True
        CType(imbSiguiente_vistaVertical, ImageButton).Enabled = True
        If grvLista.PageIndex <> 0 Then
            grvLista.PageIndex = grvLista.PageIndex - 1
            s_deseleccionarRegistro()
            s_ordenar()
            s_enlazar(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' On the last page (PageIndex = PageCount - 1) nothing changes apart from re-enabling the prev
    ''' buttons.
    ''' </summary>
    Protected Sub imbSiguiente_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbSiguiente_vistaHorizontal.Click, imbSiguiente_vistaVertical.Click
        CType(imbAnterior_vistaHorizontal, ImageButton).Enabled = True
        CType(imbAnterior_vistaVertical, ImageButton).Enabled = True
        If grvLista.PageIndex <> grvLista.PageCount - 1 Then
            grvLista.PageIndex = grvLista.PageIndex + 1
            s_deseleccionarRegistro()
            s_ordenar()
            s_enlazar(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Moves the selection one row up by calling the SelectedIndexChanging handler directly with
    ''' index - 1, so the same id lookup, event and highlighting happen as with a click. It does
    ''' nothing at row 0 or when no row is selected.
    ''' </summary>
    Protected Sub lnkArriba_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnkArriba.Click
        If grvLista.SelectedIndex > 0 Then
            Dim newSelectedIndex As New GridViewSelectEventArgs(grvLista.SelectedIndex - 1)
            grvLista_SelectedIndexChanging(sender, newSelectedIndex)
        End If
    End Sub

    Protected Sub lnkAbajo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnkAbajo.Click
        ' With no selection (-1) and 5 rows, -1 < 4 holds, so row 0 gets selected. With an empty
        ' page, -1 < -1 fails and nothing happens.
        If grvLista.SelectedIndex < grvLista.Rows.Count - 1 Then
            Dim newSelectedIndex As New GridViewSelectEventArgs(grvLista.SelectedIndex + 1)
            grvLista_SelectedIndexChanging(sender, newSelectedIndex)
        End If
    End Sub


    ''' <summary>
    ''' Returns a copy, so the stored table keeps the helper columns the grid needs while callers
    ''' see only the original columns. Returns Nothing when no table has been bound yet.
    ''' </summary>
    Public Function f_dtt_tabla() As DataTable
        Dim m_dtt_tablaSend As DataTable = Nothing
        If m_dtt_tabla IsNot Nothing Then
            m_dtt_tablaSend = m_dtt_tabla.Copy
            If m_dtt_tablaSend.Columns.Contains("ico_garantia") Then
                m_dtt_tablaSend.Columns.Remove("ico_garantia")
            End If
            If m_dtt_tablaSend.Columns.Contains("ico_prioridad") Then
                m_dtt_tablaSend.Columns.Remove("ico_prioridad")
            End If
            If m_dtt_tablaSend.Columns.Contains("tool_prioridad") Then
                m_dtt_tablaSend.Columns.Remove("tool_prioridad")
            End If
        End If
        Return m_dtt_tablaSend
    End Function

    'Cambia el color del modulo según la pagina accedida
    Public Sub s_colorModulo()
        ' Substring(1) drops the leading "~" of the app-relative path, so "~/forms/x.aspx" is
        ' passed as "/forms/x.aspx".
        Dim m_str_color As String = samm_datos.gui_funcionalidad.f_str_colorModulo(Page.AppRelativeVirtualPath.Substring(1))
        td_vistaVertical.Style("background-color") = m_str_color
        td_vistaHorizontal.Style("background-color") = m_str_color
    End Sub


    ''' <summary>
    ''' Header rows: cells from index 4 on get the title class and client handlers on their sort
    ''' links. Data rows: each such cell gets its CSS, click script and rendered text (boolean
    ''' markers, truncation, tooltips).
    ''' </summary>
    Public Sub s_formatoFila(p_gvr As GridViewRow)
        ' Values longer than 30 characters are cut. Columns listed in a_str_columnasTextoCompleto
        ' use the 100-character limit instead.
        Dim m_int_maximoRegistros As Integer = 30
        Dim m_int_maximoRegistrosTextoCompleto As Integer = 100


        If p_gvr.RowType = DataControlRowType.Header Then
            ' The loop starts at 4, leaving untouched the first four fixed cells, which include
            ' the selector and icon columns toggled in s_establecerIconos. Only the dynamically
            ' added BoundFields are styled.
            For i = 4 To p_gvr.Cells.Count - 1
                For Each m_ctl_control In p_gvr.Cells(i).Controls
                    p_gvr.Cells(i).CssClass = "gri_tituloTD"
                    If TypeOf m_ctl_control Is LinkButton Then

                        Dim lnk_ordenar As LinkButton = CType(m_ctl_control, LinkButton)
                        ' s_postbackGrilla runs in the browser before the sort link's own
                        ' postback, and receives the client id of the grid's naming container.
                        lnk_ordenar.OnClientClick = "s_postbackGrilla('" & p_gvr.NamingContainer.ClientID & "');"
                        If a_bln_mostrarSeleccionador Then
                            lnk_ordenar.Visible = False
                            ' Setting the cell Text replaces the link with its caption, and
                            ' AllowSorting is turned off, so the selector mode has no sorting at
                            ' all.
                            p_gvr.Cells(i).Text = lnk_ordenar.Text
                            grvLista.AllowSorting = False
                        Else
                            lnk_ordenar.CssClass = "gri_titulo"
                            lnk_ordenar.Attributes("onmouseover") = "this.style.backgroundColor='transparent'"
                            lnk_ordenar.Attributes("onmouseout") = "this.style.backgroundColor='#5482ae'"
                        End If
                        ' Matched on the translated caption because the header shows the resource
                        ' label, not the field name.
                        If lnk_ordenar.Text = Resources.res_campoGrilla.seg_usuario_sexo Then ''  Verificar si es Sexo
                            m_int_sexo = i
                        End If
                        If a_bln_mostrarSeleccionador Then Exit For ' Text vació los controles de la celda: el recorrido de Mono fallaba con "List has changed"
                    End If
                Next
            Next
        End If

        If p_gvr.RowType = DataControlRowType.DataRow Then

            ' Cells 1 and 2 hold the selector and priority icon columns and get no padding.
            p_gvr.Cells(2).Style("padding") = "0px"
            p_gvr.Cells(1).Style("padding") = "0px"

            For i = 4 To p_gvr.Cells.Count - 1
                'Se le asigna el formato a cada columna.
                p_gvr.Cells(i).CssClass = "gri_item" & IIf(p_gvr.RowIndex Mod 2 = 0, "", "Alterno")
                If p_gvr.RowState = DataControlRowState.Selected Then
                    p_gvr.Cells(i).CssClass = "gri_itemSeleccionado"
                End If
                'La función s_formato es llamada cuando una celda es seleccionada.
                'Cuando es llamada, se envia el index de la fila, el numero total de registros y el número de registros por página.
                'Esto se hace para evitar que la celda seleccionada permanezca pintada cuando cambian los datos.
                If Not a_bln_noSeleccionable Then
                    If a_bln_mostrarSeleccionador Then
                        If i <> 1 Then
                            If Page.Master.FindControl("upp_detalle") Is Nothing Then
                                ' formatoFila gets the grid id, the row index, the total rows in
                                ' the stored table and the page size. The "Select$n" postback then
                                ' fires SelectedIndexChanging on the server. When upp_detalle
                                ' exists, s_postbackGrilla is called with its id between those two
                                ' steps.
                                p_gvr.Cells(i).Attributes("OnClick") = "formatoFila('" & grvLista.ClientID & "'," & p_gvr.RowIndex & "," & m_dtt_tabla.Rows.Count & "," & s_obtenerNumeroRegistros() & ");" & Page.ClientScript.GetPostBackClientHyperlink(grvLista, "Select$" & p_gvr.RowIndex)
                            Else
                                p_gvr.Cells(i).Attributes("OnClick") = "formatoFila('" & grvLista.ClientID & "'," & p_gvr.RowIndex & "," & m_dtt_tabla.Rows.Count & "," & s_obtenerNumeroRegistros() & ");s_postbackGrilla('" & Page.Master.FindControl("upp_detalle").ClientID & "');" & Page.ClientScript.GetPostBackClientHyperlink(grvLista, "Select$" & p_gvr.RowIndex)
                            End If
                        End If
                    Else
                        If Page.Master.FindControl("upp_detalle") Is Nothing Then
                            ' Outside selector mode the handler goes on the whole row rather than
                            ' on individual cells.
                            p_gvr.Attributes("OnClick") = "formatoFila('" & grvLista.ClientID & "'," & p_gvr.RowIndex & "," & m_dtt_tabla.Rows.Count & "," & s_obtenerNumeroRegistros() & ");" & Page.ClientScript.GetPostBackClientHyperlink(grvLista, "Select$" & p_gvr.RowIndex)
                        Else
                            p_gvr.Attributes("OnClick") = "formatoFila('" & grvLista.ClientID & "'," & p_gvr.RowIndex & "," & m_dtt_tabla.Rows.Count & "," & s_obtenerNumeroRegistros() & ");s_postbackGrilla('" & Page.Master.FindControl("upp_detalle").ClientID & "');" & Page.ClientScript.GetPostBackClientHyperlink(grvLista, "Select$" & p_gvr.RowIndex)
                        End If
                    End If
                End If
                'Se le da el formato al texto que va dentro de la celda
                If p_gvr.Cells(i).Text.Contains("@@") Then
                    If i = m_int_sexo Then
                        If p_gvr.Cells(i).Text = "@@True@@" Then
                            p_gvr.Cells(i).Text = Resources.res_etiquetas.masculino
                        ElseIf p_gvr.Cells(i).Text = "@@False@@" Then
                            p_gvr.Cells(i).Text = Resources.res_etiquetas.femenino
                        Else
                            p_gvr.Cells(i).Text = p_gvr.Cells(i).Text.Substring(2)
                        End If
                    ElseIf p_gvr.Cells(i).Text = "@@True@@" Then
                        p_gvr.Cells(i).Text = Resources.res_etiquetas.si
                    ElseIf p_gvr.Cells(i).Text = "@@False@@" Then
                        p_gvr.Cells(i).Text = Resources.res_etiquetas.no
                    ElseIf p_gvr.Cells(i).Text.Contains("@@<a href") Then
                        ' Clears the cell's own click handler, set in selector mode, so that
                        ' clicking the link does not also trigger that cell's selection script.
                        p_gvr.Cells(i).Attributes("OnClick") = ""
                        p_gvr.Cells(i).Text = p_gvr.Cells(i).Text.Substring(2)
                    Else
                        p_gvr.Cells(i).Text = p_gvr.Cells(i).Text.Substring(2)
                    End If
                Else
                    'La celda trae el texto codificado (HtmlEncode de la columna): se recorta y se pone en el tooltip el texto tal cual y se vuelve a codificar.
                    Dim m_str_texto As String = Server.HtmlDecode(p_gvr.Cells(i).Text)
                    ' Values of 30 characters or fewer stay exactly as the column encoded them.
                    ' Longer values have "<br/>" removed before measuring the tooltip and text.
                    If m_str_texto.Length > m_int_maximoRegistros Then
                        If m_str_texto.Contains("<br/>") Then
                            m_str_texto = m_str_texto.Replace("<br/>", "")
                        End If
                        If m_str_texto.Contains("|") Then
                            ' A "|" splits a value into a tooltip part and a text part.
                            ' "Resumen|Detalle largo..." shows "Resumen" as the tooltip, and in
                            ' full-text columns the cell is built from "Detalle largo...".
                            p_gvr.Cells(i).ToolTip = m_str_texto.Split("|")(0)
                        Else
                            p_gvr.Cells(i).ToolTip = m_str_texto
                        End If

                        If f_bol_estaEnColumnasTextoCompleto(grvLista.Columns(i).HeaderText) Then
                            If m_str_texto.Contains("|") Then
                                p_gvr.Cells(i).Text = Server.HtmlEncode(f_str_textoLargoCompleto(m_str_texto.Split("|")(1), m_int_maximoRegistrosTextoCompleto))
                            Else
                                p_gvr.Cells(i).Text = Server.HtmlEncode(f_str_textoLargoCompleto(m_str_texto, m_int_maximoRegistrosTextoCompleto))
                            End If
                            ' In full-text columns the tooltip is cleared, since the cell already
                            ' shows up to 100 characters.
                            p_gvr.Cells(i).ToolTip = ""
                        Else
                            ' Other long values show their first 30 characters, including any "|"
                            ' part, and keep the whole value in the tooltip.
                            p_gvr.Cells(i).Text = Server.HtmlEncode(Left(m_str_texto, m_int_maximoRegistros))
                        End If
                    End If

                End If
            Next

            If Me.a_bol_mostrarConfirm Then
                ' The check is appended after the row's existing onclick text. The confirm dialog
                ' appears only if validation group 'seleccion' passes on the client, and its text
                ' comes from the confirmarSeleccion resource.
                p_gvr.Attributes("onclick") &= ";if (Page_ClientValidate('seleccion')){return confirm('" & f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarSeleccion") & "')};"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Case-sensitive exact match against each comma-separated entry, with no trimming: "Nombre,
    ''' Fecha" matches " Fecha" but not "Fecha". Nothing and "" both return False.
    ''' </summary>
    Private Function f_bol_estaEnColumnasTextoCompleto(ByVal p_str_nombreColumna As String) As Boolean
        If Not a_str_columnasTextoCompleto = "" Then
            For Each columnaTextoCompleto As String In a_str_columnasTextoCompleto.Split(",")
                If columnaTextoCompleto = p_str_nombreColumna Then
                    Return True
                End If
            Next

        End If
        Return False
    End Function

    ''' <summary>
    ''' Repaints one row on the server. The onclick text is rebuilt the same way whether the row is
    ''' being selected or not. Cells from 4 on get gri_itemSeleccionado, or the even/odd class by
    ''' index parity. Indices at or beyond Rows.Count are ignored; callers only pass values above
    ''' -1.
    ''' </summary>
    Public Sub s_cambiarFormato(ByVal t_index As Integer, ByVal p_bln_seleccionado As Boolean)

        If (t_index < grvLista.Rows.Count) Then
            Dim gvrLista As GridViewRow = grvLista.Rows(t_index)
            If Page.Master.FindControl("upp_detalle") Is Nothing Then
                If p_bln_seleccionado Then
                    gvrLista.Attributes("OnClick") = "formatoFila('" & grvLista.ClientID & "'," & gvrLista.RowIndex & "," & m_dtt_tabla.Rows.Count & "," & s_obtenerNumeroRegistros() & ");" & Page.ClientScript.GetPostBackClientHyperlink(grvLista, "Select$" & gvrLista.RowIndex)
                Else
                    gvrLista.Attributes("OnClick") = "formatoFila('" & grvLista.ClientID & "'," & gvrLista.RowIndex & "," & m_dtt_tabla.Rows.Count & "," & s_obtenerNumeroRegistros() & ");" & Page.ClientScript.GetPostBackClientHyperlink(grvLista, "Select$" & gvrLista.RowIndex)
                End If

            Else
                If p_bln_seleccionado Then
                    gvrLista.Attributes("OnClick") = "formatoFila('" & grvLista.ClientID & "'," & gvrLista.RowIndex & "," & m_dtt_tabla.Rows.Count & "," & s_obtenerNumeroRegistros() & ");s_postbackGrilla('" & Page.Master.FindControl("upp_detalle").ClientID & "');" & Page.ClientScript.GetPostBackClientHyperlink(grvLista, "Select$" & gvrLista.RowIndex)
                Else
                    gvrLista.Attributes("OnClick") = "formatoFila('" & grvLista.ClientID & "'," & gvrLista.RowIndex & "," & m_dtt_tabla.Rows.Count & "," & s_obtenerNumeroRegistros() & ");s_postbackGrilla('" & Page.Master.FindControl("upp_detalle").ClientID & "');" & Page.ClientScript.GetPostBackClientHyperlink(grvLista, "Select$" & gvrLista.RowIndex)
                End If
            End If


            For i = 4 To gvrLista.Cells.Count - 1

                If p_bln_seleccionado Then
                    gvrLista.Cells(i).CssClass = "gri_itemSeleccionado"
                Else
                    If t_index Mod 2 = 0 Then
                        gvrLista.Cells(i).CssClass = "gri_item"
                    Else
                        gvrLista.Cells(i).CssClass = "gri_itemAlterno"
                    End If
                End If
            Next
        End If
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_dataTable As DataTable, Optional p_bol_mostrarID As Boolean = False)
        ' The first call must pass a table, because s_enlazar(Nothing) rebinds the one in
        ' ViewState and fails if none is stored. A new table must not already contain
        ' ico_garantia, ico_prioridad or tool_prioridad, since s_establecerIconos adds them and
        ' DataTable rejects duplicate column names.
        If p_dataTable IsNot Nothing Then
            m_dtt_tabla = Nothing
            m_dtt_tabla = p_dataTable
            s_establecerIconos()
        End If

        grvLista.DataSource = m_dtt_tabla
        ' Runs on every bind. crear_boundField skips columns whose header and sort expression
        ' already exist, so rebinding does not duplicate fields.
        alterar_columnas(m_dtt_tabla, p_bol_mostrarID)


        grvLista.DataBind()
        s_actualizarLabels()
        s_enable_Botones()
        s_habilitarPaginacion()
        ' The many-records threshold is five pages' worth of rows; with a page size of 20, a table
        ' of 100 rows or more triggers the messages.
        s_mensajesBusqueda(m_dtt_tabla.Rows.Count, a_str_filtro, s_obtenerNumeroRegistros() * 5)
        ' Must follow s_mensajesBusqueda, which clears the message text that s_mensajeOrdenar
        ' appends to.
        s_mensajeOrdenar()
        ' Runs after DataBind, so the id check looks at the rows now on the page.
        s_validarValorIndice()
        ' Refreshes the grid's UpdatePanel so partial postbacks show the rebound rows.
        upp_grilla.Update()
    End Sub

    ''' <summary>
    ''' Builds the text of both message cells. Zero rows shows grillaVacia. No filter shows
    ''' especificarBusqueda only at the threshold, otherwise nothing. With a filter,
    ''' criterioBusqueda is added at the threshold, followed by the translated filter. The cells are
    ''' shown only when text results.
    ''' </summary>
    Private Sub s_mensajesBusqueda(ByVal p_int_numeroRegistros As Integer, ByVal p_str_filtro As String, ByVal p_int_maximosRegistros As Integer)
        If p_int_numeroRegistros >= p_int_maximosRegistros And a_bln_paginacionNormal Then
            lbl_muchosRegistros.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "busquedaMuchosRegistros")
        Else
            lbl_muchosRegistros.Text = ""
        End If
        txt_mensajeGrilla_vistaVertical.Text = ""
        txt_mensajeGrilla_vistaHorizontal.Text = ""

        'Se validan los datos del filtro para mostrar el mensaje apropiado
        If p_int_numeroRegistros = 0 Then

            txt_mensajeGrilla_vistaHorizontal.Text = Resources.res_mensajes.grillaVacia
            td_mensajeGrillaHorizontal.Visible = True
            txt_mensajeGrilla_vistaVertical.Text = Resources.res_mensajes.grillaVacia
            td_mensajeGrillaVertical.Visible = True

        ElseIf p_str_filtro = "" Then
            ' With no filter and fewer rows than the threshold, both message cells are hidden.
            ' s_mensajeOrdenar may show them again for the sort note.
            If p_int_numeroRegistros >= p_int_maximosRegistros Then
                txt_mensajeGrilla_vistaHorizontal.Text = Resources.res_mensajes.especificarBusqueda
                td_mensajeGrillaHorizontal.Visible = True
                txt_mensajeGrilla_vistaVertical.Text = Resources.res_mensajes.especificarBusqueda
                td_mensajeGrillaVertical.Visible = True
            Else
                td_mensajeGrillaHorizontal.Visible = False
                td_mensajeGrillaVertical.Visible = False
            End If
        Else
            If p_int_numeroRegistros >= p_int_maximosRegistros Then
                txt_mensajeGrilla_vistaHorizontal.Text = Resources.res_mensajes.criterioBusqueda
                td_mensajeGrillaHorizontal.Visible = True
                txt_mensajeGrilla_vistaVertical.Text = Resources.res_mensajes.criterioBusqueda
                td_mensajeGrillaVertical.Visible = True
            End If
            ' This branch is reached only when the table has at least one row.
            ' f_str_traducirFiltroGrilla depends on that, since it reads Rows(0).
            txt_mensajeGrilla_vistaHorizontal.Text &= Me.f_str_traducirFiltroGrilla
            txt_mensajeGrilla_vistaVertical.Text &= Me.f_str_traducirFiltroGrilla()
            If txt_mensajeGrilla_vistaHorizontal.Text <> "" Then
                td_mensajeGrillaHorizontal.Visible = True
                td_mensajeGrillaVertical.Visible = True
            Else
                td_mensajeGrillaHorizontal.Visible = False
                td_mensajeGrillaVertical.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the stored filter clause into a readable "buscar: ..." line. After lowercasing and
    ''' removing "1=1", "%" and " and ", the text is split on "[". In each piece, the part before
    ''' "]" is the field name, which is replaced by its resource label. Id fields are replaced by
    ''' the display value of the referenced record.
    ''' </summary>
    Private Function f_str_traducirFiltroGrilla() As String

        If Not a_str_mensajeFiltro = "" Then
            Return a_str_mensajeFiltro
        Else


            Dim m_str_mensajeFiltro As String = a_str_filtro
            Dim m_str_filtroTraducido As String = ""
            Dim p_palabra As String
            m_str_mensajeFiltro = m_str_mensajeFiltro.ToLower

            ' A filter of only "1=1" means no condition, so no text is produced.
            If m_str_mensajeFiltro = "1=1" Then Return ""

            m_str_filtroTraducido = Resources.res_controles.buscar & ": "

            m_str_mensajeFiltro = m_str_mensajeFiltro.Replace("1=1", "")
            m_str_mensajeFiltro = m_str_mensajeFiltro.Replace("%", "")
            m_str_mensajeFiltro = m_str_mensajeFiltro.Replace(" and ", " , ")


            m_str_mensajeFiltro = m_str_mensajeFiltro.Replace(" like ", " " & Resources.res_etiquetas.contiene & " ")

            ' Prefixing the attribute subquery with "[" makes the split below treat it as a piece
            ' of its own, like the bracketed fields.
            If (m_str_mensajeFiltro.Contains("id in(select id_documento from doc_documentoatributo")) Then
                m_str_mensajeFiltro = m_str_mensajeFiltro.Replace("id in(select id_documento from doc_documentoatributo", "[id in(select id_documento from doc_documentoatributo")
            End If


            For Each p_str_condicion As String In m_str_mensajeFiltro.Split("[")
                ' For example, "[nombre] like '%abc%'" reaches this loop as the piece "nombre]
                ' contiene 'abc'", with "nombre" as its field name.
                p_palabra = p_str_condicion
                If p_palabra.Contains("id in(select id_documento from doc_documentoatributo") Then
                    p_palabra += "]"
                End If
                Dim m_str_parametro As String = p_str_condicion.Split("]")(0)


                If Not m_str_parametro = "" Then

                    If (m_str_parametro.Contains("id in(select id_documento from doc_documentoatributo")) Then
                        ' Both slices start at the quote after "=" and end at the closing quote.
                        ' "ributo.atributo='abc'" gives "Atributo='abc'", and the option value is
                        ' taken the same way after ".opcionatributo=".
                        p_palabra = "Atributo=" + p_str_condicion.Substring(p_str_condicion.IndexOf("ributo.atributo=") + 16, p_str_condicion.IndexOf("'", p_str_condicion.IndexOf("ributo.atributo=") + 17) - (p_str_condicion.IndexOf("ributo.atributo=") + 15))
                        p_palabra += " Opción=" + p_str_condicion.Substring(p_str_condicion.IndexOf(".opcionatributo=") + 16, p_str_condicion.IndexOf("'", p_str_condicion.IndexOf(".opcionatributo=") + 17) - (p_str_condicion.IndexOf(".opcionatributo=") + 15))


                        m_str_filtroTraducido += p_palabra + ", "

                    ElseIf p_str_condicion.Contains("id_") Then
                        ' mirar si es idtabla_relacionid
                        If p_str_condicion.Substring(0, 3) = "id_" Then
                            ' The resource name is the text after "id_" up to "=" and then up to
                            ' the first "_", mapped through f_str_nombreTabla. If that returns
                            ' "equ_equipo", the name becomes "equ_equipo_equipo".
                            Dim m_str_nombreRecurso As String = m_str_parametro.Substring(3).Split("=")(0)
                            m_str_nombreRecurso = m_str_nombreRecurso.Split("_")(0)
                            m_str_nombreRecurso = f_str_nombreTabla(m_str_nombreRecurso)
                            If m_str_nombreRecurso.Length > 3 Then
                                m_str_nombreRecurso += "_" + m_str_nombreRecurso.Substring(4)
                            End If
                            If m_dtt_tabla.Columns.Contains(m_str_nombreRecurso) Then
                                ' The id in the text is replaced with that column's value from the
                                ' first row. Every row matches the same filtered id, so the first
                                ' row is enough.
                                p_palabra = p_str_condicion.Replace(p_str_condicion.Split("=")(1), m_dtt_tabla.Rows(0).Item(m_str_nombreRecurso).ToString)
                            Else
                                If m_str_parametro.Split("_").Length = 3 Then
                                    Dim splitedM_str_nombreRecurso() As String = m_str_nombreRecurso.Split("_")
                                    splitedM_str_nombreRecurso(1) = m_str_parametro.Split("_")(1) + "_" + m_str_parametro.Split("_")(2)

                                    If m_str_nombreRecurso <> "seg_usuario_usuario" Then
                                        p_palabra = p_str_condicion.Replace(p_str_condicion.Split("=")(1), m_dtt_tabla.Rows(0).Item(Join(splitedM_str_nombreRecurso, "_")).ToString) & " "
                                    End If


                                End If
                            End If
                            p_palabra = p_palabra.Replace(p_str_condicion.Split("=")(0), samm_web.web.f_str_textoRecurso(m_str_nombreRecurso, m_dtt_tabla.TableName, True))
                            m_str_filtroTraducido += p_palabra
                        Else
                            Dim m_str_nombreRecurso As String = ""
                            ' Only a field with exactly one "id_" is used; the text after it gives
                            ' the table to look up.
                            If Split(m_str_parametro, "id_", -1, CompareMethod.Text).Length = 2 Then
                                m_str_nombreRecurso = Split(m_str_parametro, "id_", -1, CompareMethod.Text)(1).ToString
                            End If


                            Dim m_str_tablaFiltro As String = ""
                            Dim nombreTablaReal = ""
                            If m_str_nombreRecurso.Split("_").Length = 2 Then
                                ' For two-part names containing documento or catalogo, "padre"
                                ' keeps only the first part; otherwise "_" becomes ".".
                                If m_str_nombreRecurso.Contains("documento") Or m_str_nombreRecurso.Contains("catalogo") Then
                                    If m_str_nombreRecurso.Contains("padre") Then
                                        m_str_tablaFiltro = m_str_nombreRecurso.Split("_")(0)
                                    Else
                                        m_str_tablaFiltro = m_str_nombreRecurso.Replace("_", ".")
                                    End If
                                Else
                                    m_str_tablaFiltro = m_str_nombreRecurso.Split("_")(0)

                                End If
                            End If
                            nombreTablaReal = m_str_tablaFiltro
                            m_str_tablaFiltro = f_str_nombreTabla(m_str_tablaFiltro)

                            If ((p_str_condicion.Split("=").Length > 1) And Not p_str_condicion.Contains("select")) Then
                                Dim m_dttResultadoId As DataTable = Nothing
                                ' Looks up the referenced record by the value up to the first
                                ' comma, and shows that record's column named like the table in
                                ' place of the id.
                                m_dttResultadoId = f_dtt_datosXtabla(m_str_tablaFiltro, "id=" + p_str_condicion.Split("=")(1).Split(",")(0), nombreTablaReal, "")
                                If m_dttResultadoId IsNot Nothing Then
                                    If m_dttResultadoId.Rows.Count > 0 Then
                                        p_palabra = p_str_condicion.Replace(p_str_condicion.Split("=")(1), m_dttResultadoId.Rows(0).Item(nombreTablaReal).ToString)
                                    End If
                                End If
                                m_str_nombreRecurso = m_str_nombreRecurso.Split("_")(0)
                                m_str_nombreRecurso = f_str_nombreTabla(m_str_nombreRecurso)
                                If m_str_nombreRecurso.Length > 3 Then
                                    m_str_nombreRecurso += "_" + m_str_nombreRecurso.Substring(4)
                                End If
                                ' Prefixes the text before "id_" so the resource name matches the
                                ' company-specific column names in the stored table.
                                m_str_nombreRecurso = Split(m_str_parametro, "id_", -1, CompareMethod.Text)(0) + m_str_nombreRecurso 'Se hace esto para poder hseparar por empresa
                                If m_dtt_tabla.Columns.Contains(m_str_nombreRecurso) Then
                                    p_palabra = p_str_condicion.Replace(p_str_condicion.Split("=")(1), m_dtt_tabla.Rows(0).Item(m_str_nombreRecurso).ToString)
                                End If
                                p_palabra = p_palabra.Replace(p_str_condicion.Split("=")(0), samm_web.web.f_str_textoRecurso(m_str_parametro, m_dtt_tabla.TableName, True))
                                m_str_filtroTraducido += p_palabra
                            Else

                                Dim m_str_Arraycadena As String() = (New String() {" in "})
                                ' For an " in " list, only the field before " in " is replaced
                                ' with its label; the listed values stay as they are.
                                If p_str_condicion.Contains(m_str_Arraycadena(0)) Then
                                    p_palabra = p_palabra.Replace(p_str_condicion.Split(m_str_Arraycadena, StringSplitOptions.RemoveEmptyEntries)(0), samm_web.web.f_str_textoRecurso(m_str_parametro, m_dtt_tabla.TableName, True))
                                    m_str_filtroTraducido += p_palabra
                                End If

                            End If
                        End If
                    Else

                        'Se procesa cada uno de los filtros por separado
                        If p_str_condicion.Contains("=") And Not p_str_condicion.Contains("<") And Not p_str_condicion.Contains(">") And Not p_str_condicion.Split("=")(0).Contains("id") Then
                            ' A value containing "1" is shown as si. For example "activo]=1"
                            ' becomes the field label, "=" and si. An unquoted value without "1",
                            ' such as "=0", is shown as no.
                            If p_str_condicion.Split("=")(1).Contains("1") Then
                                p_palabra = p_str_condicion.Replace(p_str_condicion.Split("=")(1), " " & Resources.res_etiquetas.si & " ")
                            ElseIf Not p_str_condicion.Split("=")(1).Contains("'") Then   'hay un filtro con =0. EX:'Bodega contiene equipos=0'
                                p_palabra = p_str_condicion.Replace(p_str_condicion.Split("=")(1), " " & Resources.res_etiquetas.no & " ")
                            End If
                        End If

                        ' The resource lookup uses the table name lowercased with "." replaced by
                        ' "_".
                        m_str_parametro = samm_web.web.f_str_textoRecurso(m_str_parametro, m_dtt_tabla.TableName.ToLower.Replace(".", "_"), True)


                        If Not p_str_condicion.Split("=")(0).Contains("id") Then
                            p_palabra = p_palabra.Replace(p_str_condicion.Split("]")(0), m_str_parametro)
                        End If

                        ' All commas are removed as well, so a value such as 'a,b' is shown as
                        ' 'ab'.
                        p_palabra = p_palabra.Replace("]", "")
                        p_palabra = p_palabra.Replace(",", "")

                        If p_palabra <> "" Then
                            m_str_filtroTraducido += p_palabra & " , "
                        End If


                    End If
                End If
            Next


            ' The result keeps its trailing " , " or ", " separator.
            Return m_str_filtroTraducido
        End If
    End Function

    ''' <summary>
    ''' Shows the row range of the current page. With PageSize 20 on PageIndex 2 the range is
    ''' "41-60". On the last page the upper bound is the table's row count, so 45 rows gives
    ''' "41-45".
    ''' </summary>
    Private Sub s_actualizarLabels()
        Dim registros As String = "Registros: "

        If grvLista.PageIndex = grvLista.PageCount - 1 Then
            lbl_registrosPagina_vistaHorizontal.Text = registros & grvLista.PageIndex * grvLista.PageSize + 1 & "-" & m_dtt_tabla.Rows.Count & " " & Resources.res_etiquetas.de & " "
            lbl_registrosPagina_vistaVertical.Text = registros & grvLista.PageIndex * grvLista.PageSize + 1 & "-" & m_dtt_tabla.Rows.Count & " " & Resources.res_etiquetas.de & " "
        Else
            lbl_registrosPagina_vistaHorizontal.Text = registros & grvLista.PageIndex * grvLista.PageSize + 1 & "-" & grvLista.PageIndex * grvLista.PageSize + grvLista.PageSize & " " & Resources.res_etiquetas.de & " "
            lbl_registrosPagina_vistaVertical.Text = registros & grvLista.PageIndex * grvLista.PageSize + 1 & "-" & grvLista.PageIndex * grvLista.PageSize + grvLista.PageSize & " " & Resources.res_etiquetas.de & " "
        End If

    End Sub

    ''' <summary>
    ''' The total is supplied by the caller and can differ from the number of rows in the bound
    ''' table.
    ''' </summary>
    Public Sub s_establecerCantidadTotalRegistros(ByVal p_int_totalRegistros As Integer)
        lbl_NumeroRegistros_vistaVertical.Text = p_int_totalRegistros
        lbl_NumeroRegistros_vistaHorizontal.Text = p_int_totalRegistros
    End Sub

    ''' <summary>
    ''' Reapplies the session sort without changing its direction before a rebind. A GridView bound
    ''' to a DataTable reads its DefaultView, so this ordering carries across pages.
    ''' </summary>
    Private Sub s_ordenar()
        s_ordenar(False)
    End Sub

    Private Sub s_ordenar(ByVal p_bol_cambiarDireccion As Boolean)
        If Session("columna_Ordenar") <> Nothing Then
            If m_dtt_tabla.Columns.Contains(Session("columna_Ordenar")) Then
                ' A value of 0 means the current direction is DESC and 1 means ASC. Passing True
                ' flips it and stores the new value; passing False only reapplies it.
                If Session("criterio_Ordenar") = 0 Then
                    If p_bol_cambiarDireccion Then
                        m_dtt_tabla.DefaultView.Sort = Session("columna_Ordenar") & " ASC"
                        Session("criterio_Ordenar") = 1
                    Else
                        m_dtt_tabla.DefaultView.Sort = Session("columna_Ordenar") & " DESC"
                    End If
                Else
                    If p_bol_cambiarDireccion Then
                        m_dtt_tabla.DefaultView.Sort = Session("columna_Ordenar") & " DESC"
                        Session("criterio_Ordenar") = 0
                    Else
                        m_dtt_tabla.DefaultView.Sort = Session("columna_Ordenar") & " ASC"
                    End If
                End If

            End If
        End If
    End Sub


    ''' <summary>
    ''' Appends a note such as "{Nombre ascendente}" to the horizontal message and copies the result
    ''' to the vertical one. It is added only when the page has rows and the column has a label.
    ''' </summary>
    Public Sub s_mensajeOrdenar()
        Dim p_str_nombreColumna As String

        If Session("columna_Ordenar") <> Nothing Then
            If Not Session("criterio_Ordenar") Is Nothing Then
                p_str_nombreColumna = samm_web.web.f_str_textoRecurso(Session("columna_Ordenar"), m_dtt_tabla.TableName, True)
                If p_str_nombreColumna <> "" And grvLista.Rows.Count > 0 Then
                    txt_mensajeGrilla_vistaHorizontal.Text &= "  {" & p_str_nombreColumna & " " & IIf(Session("criterio_Ordenar") = 1, Resources.res_nombreColumna.ascendente, Resources.res_nombreColumna.descendente) & "}"
                    txt_mensajeGrilla_vistaVertical.Text = txt_mensajeGrilla_vistaHorizontal.Text
                    td_mensajeGrillaHorizontal.Visible = True
                    td_mensajeGrillaVertical.Visible = True


                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides next on the last page or when there are no pages, and hides prev on the first page,
    ''' using the "oculto" class. It also wires the grid's toolbar buttons to the stored table and
    ''' to the current role's permissions.
    ''' </summary>
    Private Sub s_enable_Botones()

        'Enable de botones
        If grvLista.PageIndex <> grvLista.PageCount - 1 And grvLista.PageCount <> 0 Then
            CType(imbSiguiente_vistaHorizontal, WebControls.ImageButton).CssClass = ""
            CType(imbSiguiente_vistaVertical, WebControls.ImageButton).CssClass = ""
        Else
            CType(imbSiguiente_vistaHorizontal, WebControls.ImageButton).CssClass = "oculto"
            CType(imbSiguiente_vistaVertical, WebControls.ImageButton).CssClass = "oculto"
        End If
        If grvLista.PageIndex <> 0 Then
            CType(imbAnterior_vistaHorizontal, WebControls.ImageButton).CssClass = ""
            CType(imbAnterior_vistaVertical, WebControls.ImageButton).CssClass = ""
        Else
            CType(imbAnterior_vistaHorizontal, WebControls.ImageButton).CssClass = "oculto"
            CType(imbAnterior_vistaVertical, WebControls.ImageButton).CssClass = "oculto"
        End If
        If Page.Master IsNot Nothing Then
            If (Page.Master.FindControl("upp_detalle") IsNot Nothing) Then
                CType(imbSiguiente_vistaHorizontal, ImageButton).OnClientClick = "s_postbackGrilla('" & Page.Master.FindControl("upp_detalle").ClientID & "');"

                CType(imbSiguiente_vistaVertical, ImageButton).OnClientClick = "s_postbackGrilla('" & Page.Master.FindControl("upp_detalle").ClientID & "');"

                CType(imbAnterior_vistaHorizontal, ImageButton).OnClientClick = "s_postbackGrilla('" & Page.Master.FindControl("upp_detalle").ClientID & "');"

                CType(imbAnterior_vistaVertical, ImageButton).OnClientClick = "s_postbackGrilla('" & Page.Master.FindControl("upp_detalle").ClientID & "');"

            End If
        End If
        If m_dtt_tabla IsNot Nothing Then
            'permisos
            Dim m_seg As New Seguridad()
            m_seg.s_setPermisos(f_str_rolActual)
            CType(imbOrdenColumnas, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_dtt_tabla.TableName() & "','col');return false;"
            CType(imbImportar, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_dtt_tabla.TableName().Replace(".", "_") & "','com');return false;"
            ' The permission key is the page file name without ".aspx":
            ' "/forms/equipos/equipo.aspx" gives "equipo". Import needs "compartir" and export
            ' needs "exportar".
            CType(imbImportar, ImageButton).Enabled = m_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            CType(imbExportar, ImageButton).Enabled = m_seg.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
            CType(imbExportar, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" & m_dtt_tabla.TableName() & "','com');return false;"

            If a_str_filtro Is Nothing Then
                CType(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_dtt_tabla.TableName() & "&f=','_blank');return false;"
            ElseIf a_str_filtro = "" Then
                CType(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_dtt_tabla.TableName() & "&f=','_blank');return false;"
            Else
                ' The two combined patterns are replaced before lone quotes, so their quotes are
                ' not used up by the single-quote rule. "+" is escaped as %2B because it would
                ' otherwise be read back as a space from the query string.
                CType(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_dtt_tabla.TableName() & "&f=" & samm_web.web.f_str_registrarFiltro(a_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")).Replace("+", "%2B") & "' ,'_blank');return false;"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Chooses a display format from each column's type. Decimal uses currency with the culture's
    ''' decimal digits (for example "{0:C2}") and Double uses fixed-point. DateTime names ending in
    ''' "ff" show the long date and those ending in "hh" the long time. Boolean values are wrapped
    ''' in "@@" for s_formatoFila. Columns whose name contains "id_" get a field only when
    ''' p_bol_mostrarID is True.
    ''' </summary>
    Private Sub alterar_columnas(ByVal p_dtt As DataTable, ByVal p_bol_mostrarID As Boolean)
        For Each p_columna As DataColumn In p_dtt.Columns
            Dim m_str_formato As String
            Select Case p_columna.DataType.ToString
                Case "System.Decimal"
                    m_str_formato = "{0:C" & System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalDigits & "}"
                Case "System.Double"
                    m_str_formato = "{0:F" & System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalDigits & "}"
                Case "System.DateTime"
                    If Not a_bln_nomostrarFechasHora Then
                        Select Case Right(p_columna.ColumnName, 2)
                            Case "ff"
                                m_str_formato = "{0:D}"
                            Case "hh"
                                m_str_formato = "{0:T}"
                            Case Else
                                m_str_formato = "{0:F}"
                        End Select
                    Else
                        m_str_formato = "{0:F}"
                    End If
                Case "System.Boolean"
                    m_str_formato = "@@" & "{0:G}" & "@@"
                Case Else
                    m_str_formato = "{0:G}"
            End Select
            If (p_columna.ColumnName.Contains("id_")) Then
                If p_bol_mostrarID Then
                    crear_boundField(p_columna.ColumnName, p_dtt.TableName.ToLower, m_str_formato)
                End If
            Else
                crear_boundField(p_columna.ColumnName, p_dtt.TableName.ToLower, m_str_formato)
            End If
        Next

        ' Sorting is reapplied after the fields are set up, so the bind that follows uses the
        ' session order.
        s_ordenar()
    End Sub


    Private Sub crear_boundField(ByVal p_nombre_columna As String, ByVal p_nombre_tabla As String, ByVal p_str_formato As String)
        Dim m_int_contador As Integer = 0
        ' The column is skipped when f_bln_empresaActualEsHoja is True and its name equals the
        ' name of enu_multiempresa value 0.
        If Not f_bln_empresaActualEsHoja OrElse Not p_nombre_columna = CType(0, enu_multiempresa).ToString Then
            Dim m_str_nombreColumna As String = samm_web.web.f_str_textoRecurso(p_nombre_columna.ToLower, p_nombre_tabla.ToLower, True)
            ' A column with no resource label gets no field, so it stays hidden.
            If Not m_str_nombreColumna = "" Then
                For Each p_columnaCoincidente As DataControlField In grvLista.Columns
                    If p_columnaCoincidente.HeaderText = m_str_nombreColumna Then
                        If p_columnaCoincidente.SortExpression = p_nombre_columna Then
                            m_int_contador = m_int_contador + 1
                        Else
                            ' A different field with the same label gets "_1" appended, so two
                            ' columns both labelled "Nombre" show "Nombre" and "Nombre_1".
                            m_str_nombreColumna = m_str_nombreColumna & "_1"

                        End If
                    End If
                Next

                If m_int_contador = 0 Then
                    Dim m_grillaColumna As New BoundField
                    m_grillaColumna.DataFormatString = p_str_formato
                    ' HtmlEncode is on, which is why s_formatoFila decodes cell text before
                    ' measuring and cutting it.
                    m_grillaColumna.HtmlEncode = True
                    m_grillaColumna.DataField = p_nombre_columna
                    m_grillaColumna.HeaderText = m_str_nombreColumna
                    m_grillaColumna.SortExpression = p_nombre_columna
                    m_grillaColumna.ControlStyle.Width = New Unit(180, UnitType.Pixel)
                    grvLista.Columns.Add(m_grillaColumna)
                End If


            End If
        End If

    End Sub

    Public Sub s_establecerNumeroRegistros()
        If a_int_numeroRegistrosXpagina > 0 Then
            grvLista.PageSize = a_int_numeroRegistrosXpagina
        Else
            grvLista.PageSize = f_int_numeroRegistrosGrilla()
        End If
    End Sub

    Private Sub s_establecerPropiedadesGrilla()

        'Se establece la paginación de la grilla
        grvLista.PagerSettings.Mode = PagerButtons.NextPrevious
        grvLista.PagerSettings.NextPageText = ""
        grvLista.PagerSettings.PreviousPageText = ""

        ' A default width is used only when the "samm_anchoPantalla" cookie is missing: 950px for
        ' vertical forms and 500px for horizontal ones.
        If Request.Cookies("samm_anchoPantalla") Is Nothing Then
            If Not f_bol_formularioHorizontal() Then
                div_grilla.Style("width") = "950px"
            Else
                div_grilla.Style("width") = "500px"
            End If
        End If

        If Request.Browser.Browser.Contains("IE") Then
            td_br.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Used as the per-page count in the click scripts and as the base of the many-records
    ''' threshold.
    ''' </summary>
    Public Function s_obtenerNumeroRegistros() As Integer
        Return grvLista.PageSize
    End Function

    Private Sub s_deseleccionarRegistro()
        a_int_valorSeleccionado = 0
        ' The GridView index is cleared before the property below is set, so its setter does not
        ' repaint the old row again. Setting the property to -1 also registers the client script
        ' that removes the browser-side highlight.
        grvLista.SelectedIndex = -1
        If a_int_indiceSeleccionado >= 0 AndAlso a_int_indiceSeleccionado < grvLista.Rows.Count Then
            ' Repaints the old row, whose RowState decides its class in s_formatoFila.
            s_formatoFila(grvLista.Rows(a_int_indiceSeleccionado))
        End If
        a_int_indiceSeleccionado = -1
        OnPaginar(New EventArgs())
    End Sub

    Private Sub s_establecerPosicionMensajes()
        If f_bol_formularioHorizontal() Then ' horizontal
            tbl_paginacion_vistaHorizontal.Visible = True
            tbl_paginacion_vistaVertical.Visible = False
        Else ' vertical
            tbl_paginacion_vistaVertical.Visible = True
            tbl_paginacion_vistaHorizontal.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' After a rebind, sorting or new data can move a different record into the stored row index.
    ''' If that row's id differs from the selected value, the selection is dropped. For example,
    ''' after a sort the id in row 2 no longer matches, so the index becomes -1.
    ''' </summary>
    Private Sub s_validarValorIndice()

        If a_int_valorSeleccionado > 0 And a_int_indiceSeleccionado > -1 And grvLista.Rows.Count > a_int_indiceSeleccionado Then
            If a_int_valorSeleccionado <> CType(CType(grvLista.Rows.Item(a_int_indiceSeleccionado).FindControl("lblID"), Label).Text, Double) Then
                a_int_indiceSeleccionado = -1
            End If
        End If
    End Sub

    Private Sub s_establecerIconos()
        ' The local copy refers to the same table as the stored one, so the columns added below
        ' become part of the table kept in ViewState.
        Dim m_dtt_tabla = Me.m_dtt_tabla
        m_dtt_tabla.Columns.Add(New DataColumn("ico_garantia", GetType(Boolean)) With {.DefaultValue = False})
        If m_dtt_tabla.TableName = "equ_equipo" Then
            ' Fixed column 3 is shown only for equ_equipo tables that pass
            ' f_bol_tablaEquipoColumnasOk.
            If f_bol_tablaEquipoColumnasOk(m_dtt_tabla) Then
                grvLista.Columns.Item(3).Visible = True
            Else
                grvLista.Columns.Item(3).Visible = False
            End If
        Else
            grvLista.Columns.Item(3).Visible = False
        End If
        m_dtt_tabla.Columns.Add(New DataColumn("ico_prioridad", GetType(String)) With {.DefaultValue = "spacer"})


        m_dtt_tabla.Columns.Add(New DataColumn("tool_prioridad", GetType(String)))

        ' Only names like "doc_documento.x" qualify: they start with doc_documento, contain ".",
        ' and split into two parts on "_". Their priority code and name columns are copied into
        ' ico_prioridad and tool_prioridad; otherwise fixed column 2 is hidden.
        If m_dtt_tabla.TableName.StartsWith("doc_documento") And m_dtt_tabla.TableName.Contains(".") And m_dtt_tabla.TableName.Split("_").Length = 2 Then
            If m_dtt_tabla.Columns.Contains(m_dtt_tabla.TableName.Replace(".", "_") + "_doc_prioridadDocumento_prioridadDocumento_codigo") And m_dtt_tabla.Columns.Contains(m_dtt_tabla.TableName.Replace(".", "_") + "_doc_prioridadDocumento_prioridadDocumento") Then
                For Each m_dtr_fila As DataRow In m_dtt_tabla.Rows
                    m_dtr_fila("ico_prioridad") = m_dtr_fila(m_dtt_tabla.TableName.Replace(".", "_") + "_doc_prioridadDocumento_prioridadDocumento_codigo")
                    m_dtr_fila("tool_prioridad") = m_dtr_fila(m_dtt_tabla.TableName.Replace(".", "_") + "_doc_prioridadDocumento_prioridadDocumento")
                Next
            Else
                grvLista.Columns.Item(2).Visible = False
            End If
        Else
            grvLista.Columns.Item(2).Visible = False
        End If
        ' Column 1 is shown for the selector but never hidden here, so once shown it stays shown.
        If a_bln_mostrarSeleccionador Then
            grvLista.Columns.Item(1).Visible = True
        End If

    End Sub

    Protected Sub lnk_pagina1_Click(sender As Object, e As EventArgs) Handles lnk_pagina1_vistaVertical.Click, lnk_pagina2_vistaVertical.Click, lnk_pagina3_vistaVertical.Click, lnk_pagina4_vistaVertical.Click, lnk_pagina5_vistaVertical.Click, lnk_pagina1_vistaHorizontal.Click, lnk_pagina2_vistaHorizontal.Click, lnk_pagina3_vistaHorizontal.Click, lnk_pagina4_vistaHorizontal.Click, lnk_pagina5_vistaHorizontal.Click
        ' CommandArgument holds the zero-based page index and is converted from its string form on
        ' assignment.
        grvLista.PageIndex = CType(sender, LinkButton).CommandArgument
        s_deseleccionarRegistro()
        s_ordenar()
        s_enlazar(Nothing)
    End Sub

    ''' <summary>
    ''' Updates only the five page links of the current orientation. Links past PageCount are
    ''' hidden, and the link for the current page is styled as current and disabled. With 3 pages on
    ''' PageIndex 1, links 1 to 3 show, link 2 is current and links 4 and 5 are hidden.
    ''' </summary>
    Private Sub s_habilitarPaginacion()
        Dim m_str_vistaActual As String = If(f_bol_formularioHorizontal, "Horizontal", "Vertical")

        Dim lnk_link As LinkButton
        For i = 1 To 5
            ' The ids follow the pattern "lnk_pagina{i}_vista{Horizontal|Vertical}"; only the
            ' first five pages have a link.
            lnk_link = CType(FindControl("lnk_pagina" & i & "_vista" & m_str_vistaActual), LinkButton)


            'Se destruyó el botón que se habia creado. Toca corregirlo después.
            'Se utiliza para hacer que el botón no desoculte el contenido 
            If Page.Master IsNot Nothing AndAlso Page.Master.FindControl("upp_detalle") IsNot Nothing Then
                lnk_link.OnClientClick = "s_postbackGrilla('" & Page.Master.FindControl("upp_detalle").ClientID & "');"
            End If

            ' PageCount is read after DataBind, so it reflects the rows just bound.
            If i > grvLista.PageCount Then
                lnk_link.Visible = False
            Else
                lnk_link.Visible = True
            End If

            If i = grvLista.PageIndex + 1 Then
                lnk_link.CssClass = "gri_paginacionGrande_actual"
                lnk_link.Enabled = False
            Else
                lnk_link.CssClass = "gri_paginacionGrande"
                lnk_link.Enabled = True
            End If
        Next
    End Sub

End Class
End Namespace
