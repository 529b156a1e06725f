' Renders a home-page reminders block. It reads the block's configuration rows, builds a grid of
' search criteria and two tabs (overdue and upcoming), and lists reminder counts for the current
' user's documents. Page_Load finds the block and calls s_enlazar, which calls s_cargarControles;
' that fills the criteria grid only on the first request and rebuilds the tabs on every request.
' s_seleccionTab then binds grd_link through f_dtt_buscar, which turns the criteria inputs into a
' SQL condition via f_str_filtro and sends attribute criteria through f_str_idsDocumentoXAtributo.
' The table name, block filter and chosen tab live in ViewState so they persist across postbacks.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_componentes
Imports website.samm_controles
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_paginaInicio_recordatorios
    Inherits Componente

#Region "Autogenerado"

    ''' <summary>
    ''' Name of the configured control taken from the first configuration row; kept in ViewState and
    ''' later passed to resource lookups and to f_str_nombreColumnaVista.
    ''' </summary>
    Property a_str_tabla() As String
        Get
            Return CStr(ViewState("a_str_tabla"))
        End Get
        Set(ByVal value As String)
            ViewState("a_str_tabla") = value
        End Set
    End Property

    ''' <summary>
    ''' Block-level SQL condition with [USUARIOACTUAL] already replaced. Before it is set it reads
    ''' back as Nothing, which compares equal to "" in f_str_filtro, so "1=1 " is used instead.
    ''' </summary>
    Property a_str_filtro() As String
        Get
            Return CStr(ViewState("a_str_filtro"))
        End Get
        Set(ByVal value As String)
            ViewState("a_str_filtro") = value
        End Set
    End Property

    ''' <summary>
    ''' Reset to False on the first load and set to True when the filter button is clicked; CBool on
    ''' a missing ViewState entry yields False.
    ''' </summary>
    Property a_bol_aplicaFiltro() As Boolean
        Get
            Return CBool(ViewState("a_bol_aplicaFiltro"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_aplicaFiltro") = value
        End Set
    End Property

    ''' <summary>
    ''' Despite its name this holds a Boolean: True when the overdue ("vencida|1") tab was last
    ''' selected. A missing entry reads as False, so the upcoming tab is shown by default.
    ''' </summary>
    Private Property m_int_tabSeleccionado() As Boolean
        Get
            Return ViewState("m_int_tabSeleccionado")
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_int_tabSeleccionado") = value
        End Set
    End Property
#End Region

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Looks up the block registered for this control in the current company; the block is
        ' bound only when exactly one match exists, otherwise nothing is loaded.
        Dim dtt_bloque As DataTable = gui_bloqueHome.f_dttgui_bloqueHomes("nombreControl='recordatorios'", "", "id", web.f_str_empresaActual())
        If dtt_bloque.Rows.Count = 1 Then
            Dim intIdRegistro As Integer = CInt(dtt_bloque.Rows(0).Item("id"))
            If Not IsPostBack Then
                Me.a_bol_aplicaFiltro = False
                ' Appends the application version to the script URL so a changed version produces
                ' a new URL the browser must fetch.
                ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "barraHerramientas", "../../js/Interfaz/barraHerramientas.js?" & samm_logica.Aplicacion.f_str_version)
            End If
            ' Runs on every request, including postbacks, because the tab links are dynamic
            ' controls that must be re-created before their events fire; the tab and filter
            ' handlers then rebind grd_link again after this.
            s_enlazar(intIdRegistro)
        End If
    End Sub

    Protected Sub tbp_Tab(ByVal sender As Object, ByVal e As EventArgs) Handles tbp.Tab
        ' CommandArgument carries the tab key in "name|number" form, e.g. "proxima|2".
        Dim str_tab As String = CType(e, CommandEventArgs).CommandArgument
        s_seleccionTab(str_tab)
    End Sub
    Protected Sub bti_filtro_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_filtro.Click
        a_bol_aplicaFiltro = True
        ' Re-runs the search for the currently active tab so the criteria entered in grd_buscar
        ' take effect.
        s_seleccionTab(Me.tbp.a_str_tabActivo)
    End Sub
    Protected Sub grd_link_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grd_link.RowCommand
        ' Opens the document comment popup titled with the reminders resource label; the clicked
        ' row's CommandArgument becomes the popup parameter.
        s_activarPopup("/doc/pop_documentocomentario.ascx", web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "recordatorios"), e.CommandArgument)

    End Sub
    Overrides Sub s_enlazar(p_id As Integer)
        ' Base binding runs first; s_cargarControles then reads a_int_idRegistro from the base
        ' class to load this block's detail rows.
        MyBase.s_enlazar(p_id)

        s_cargarControles()
    End Sub


    Sub s_cargarControles()

        'Obtengo la información de la configuración del controles
        Dim dtt_configuracion = gui_detalleBloqueHome.f_dttgui_detalleBloqueHomes("id_bloquehome=" & a_int_idRegistro, "orden", "id,gui_bloquehome_nombreControl as tabla,gui_bloquehome_filtro as filtro,detalleBloqueHome,detalleBloqueHome_codigo as codigo,tipoCampo,tipoBloqueHome", web.f_str_empresaActual("gui_detalleBloqueHome"))
        ' The table and filter columns come from the parent block joined into each detail row, so
        ' the first row is enough; with no rows both keep their previous values.
        If dtt_configuracion.Rows.Count > 0 Then
            Me.a_str_tabla = CType(dtt_configuracion.Rows(0).Item("tabla"), String)
            Me.a_str_filtro = CType(dtt_configuracion.Rows(0).Item("filtro"), String)
            ' Substitutes the current user's id for the placeholder, e.g.
            ' "id_responsable=[USUARIOACTUAL]" becomes "id_responsable=42" for user 42.
            Me.a_str_filtro = Me.a_str_filtro.Replace("[USUARIOACTUAL]", web.f_int_usuarioActual)
        End If


        Dim dtv_value As New DataView(dtt_configuracion, "", "", DataViewRowState.CurrentRows)
        ' One view over the configuration is filtered twice: first to the search-parameter rows,
        ' then to the tab rows.
        dtv_value.RowFilter = "tipoBloquehome=" & enu_tipoCampoDetalleBloquehome.parametrosBusqueda

        Dim dtt_buscar As DataTable = dtv_value.ToTable
        'Cargo los campos d ebúsqueda
        If dtt_buscar.Rows.Count = 0 Then
            Me.tbl_filtro.Visible = False
        End If
        ' Bound only on the first request; on postbacks the grid and the user's entries come back
        ' from ViewState, and rebinding would recreate the rows and erase them.
        If Not IsPostBack Then
            s_enlazarCriteriosBusqueda(dtt_buscar)
        End If
        dtv_value.RowFilter = "tipoBloquehome=" & enu_tipoCampoDetalleBloquehome.tabla
        dtt_buscar = dtv_value.ToTable

        'Cargo los tabs
        s_enlazarTabs(dtt_buscar)

    End Sub


    ''' <summary>
    ''' Converts each search-parameter row into a display row (tipo, campo, label, atributo, tabla,
    ''' codigo) for grd_buscar, then wires each grid row's input control according to which of its
    ''' template rows is visible.
    ''' </summary>
    Sub s_enlazarCriteriosBusqueda(ByVal p_dtt_busqueda As DataTable)
        Dim dtt_value As New DataTable
        dtt_value.Columns.Add("tipo", GetType(Integer))
        dtt_value.Columns.Add("campo", GetType(String))
        dtt_value.Columns.Add("label", GetType(String))
        dtt_value.Columns.Add("atributo", GetType(String))
        dtt_value.Columns.Add("tabla", GetType(String))
        dtt_value.Columns.Add("codigo", GetType(String))

        Dim dtr_value As DataRow
        For Each dtr As DataRow In p_dtt_busqueda.Rows
            dtr_value = dtt_value.NewRow
            ' Document attributes take their label straight from the name, get tipo from
            ' f_int_tipoAtributo, are flagged atributo=1 and draw their options from
            ' equ_opcionAtributo.
            If dtr.Item("tipoCampo") = enu_tipoCampo.atributo Then
                dtr_value.Item("label") = dtr.Item("detalleBloqueHome")
                dtr_value.Item("campo") = dtr.Item("detalleBloqueHome")
                dtr_value.Item("tipo") = f_int_tipoAtributo(CType(dtr.Item("detalleBloqueHome"), String))
                dtr_value.Item("atributo") = 1
                dtr_value.Item("tabla") = "equ_opcionAtributo"
                dtr_value.Item("codigo") = dtr.Item("codigo")
            Else
                dtr_value.Item("label") = web.f_str_textoRecurso(CType(dtr.Item("detalleBloqueHome"), String), Me.a_str_tabla, True)
                dtr_value.Item("campo") = dtr.Item("detalleBloqueHome")
                dtr_value.Item("tipo") = dtr.Item("tipoCampo")
                dtr_value.Item("codigo") = dtr.Item("codigo")
                If dtr.Item("detalleBloqueHome").ToString.Contains("id_") Then
                    ' Derives the referenced column from a key name: "id_ciudad" gives "ciudad";
                    ' when the name has exactly three underscore parts the middle one wins, e.g.
                    ' "id_tipo_documento" gives "tipo". CompareMethod.Text makes the "id_" split
                    ' case-insensitive.
                    Dim col_campo As String = Split(CType(dtr.Item("detalleBloqueHome"), String), "id_", , CompareMethod.Text)(1)
                    If dtr.Item("detalleBloqueHome").ToString.Split("_").Length = 3 Then
                        col_campo = Split(CType(dtr.Item("detalleBloqueHome"), String), "_", , CompareMethod.Text)(1)
                    End If
                    Dim str_tablaJoin As String = samm_logica.Aplicacion.f_str_nombreTabla(col_campo)
                    dtr_value.Item("tabla") = str_tablaJoin

                    ' Falls back to the resource text of the referenced column when the first
                    ' lookup left the label as DBNull.
                    If dtr_value.Item("label").GetType = GetType(DBNull) Then
                        dtr_value.Item("label") = web.f_str_textoRecurso(col_campo, str_tablaJoin, True)
                    End If

                Else
                    If dtr_value.Item("label").GetType = GetType(DBNull) Then

                        Dim str_label As String = CType(dtr.Item("detalleBloqueHome"), String)
                        Dim str_tabla As String = samm_logica.Aplicacion.f_str_nombreTabla(str_label)

                        dtr_value.Item("label") = web.f_str_textoRecurso(str_label, str_tabla, True)
                    End If

                    ' Non-key fields always list from doc_tipoDocumento.
                    dtr_value.Item("tabla") = "doc_tipoDocumento"
                End If

            End If
            dtt_value.Rows.Add(dtr_value)

        Next
        Me.grd_buscar.DataSource = dtt_value
        Me.grd_buscar.DataBind()
        Dim lbl_campo, lbl_codigo As Label
        For Each dtr As GridViewRow In grd_buscar.Rows
            lbl_campo = dtr.FindControl("lbl_campo")
            Dim lbl_atributo As Label = dtr.FindControl("lbl_atributo")
            Dim tr_numero As HtmlTableRow = CType(dtr.FindControl("tr_numero"), HtmlTableRow)
            If tr_numero.Visible Then
                ' Attaches the client-side pulsaNumero keypress check, passing the current
                ' culture's currency decimal separator so the allowed separator follows the server
                ' culture.
                CType(dtr.FindControl("txt_numero"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            End If

            Dim tr_drop As HtmlTableRow = CType(dtr.FindControl("tr_drop"), HtmlTableRow)
            If tr_drop.Visible Then
                lbl_codigo = dtr.FindControl("lbl_codigo")
                Dim bus As busquedaAvanzada = CType(dtr.FindControl("bus_buscar"), busquedaAvanzada)
                ' lbl_atributo holds "1" for attribute rows: those list attribute options, while
                ' the others list the referenced table filtered by the row's codigo.
                If lbl_atributo.Text = "1" Then
                    f_dtt_opcionesAtributo(lbl_campo.Text, bus)
                Else
                    f_dtt_infoDrop(lbl_campo.Text, lbl_codigo.Text, bus)
                End If
                ' s_enlazar is called only after the source table, field and filters have been
                ' set.
                bus.s_enlazar()
            End If
            Dim tr_fecha As HtmlTableRow = CType(dtr.FindControl("tr_fecha"), HtmlTableRow)
            If tr_fecha.Visible Then
                Dim fec As fechaAvanzada = CType(dtr.FindControl("fec_buscar"), fechaAvanzada)
                If lbl_atributo.Text = "1" Then
                    ' Attribute dates get prefix "ff"; other fields use the last two characters of
                    ' the field name, e.g. "fechaVence" gives "ce". The from and to date controls
                    ' always receive the same prefix.
                    fec.a_str_prefijo = "ff"
                Else
                    fec.a_str_prefijo = Right(CType(lbl_campo.Text, String), 2)
                End If
                fec = CType(dtr.FindControl("fec_buscar1"), fechaAvanzada)
                If lbl_atributo.Text = "1" Then
                    fec.a_str_prefijo = "ff"
                Else
                    fec.a_str_prefijo = Right(CType(lbl_campo.Text, String), 2)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Re-creates both tab links on every call; their IDs and CommandArguments encode the tab as
    ''' "name|number", and f_dtt_buscar later reads that number.
    ''' </summary>
    Sub s_enlazarTabs(ByVal p_dtt_busqueda As DataTable)

        Dim lnk_tab As New LinkButton

        lnk_tab.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "vencidos")
        lnk_tab.ID = "lnk_vencida|" & 1
        lnk_tab.CssClass = "lnk_tab"
        lnk_tab.CommandName = "Tab"
        lnk_tab.CommandArgument = "vencida|" & 1
        lnk_tab.CausesValidation = False
        Me.tbp.s_crearControlTab(lnk_tab)


        Dim lnk_tabProx As New LinkButton
        lnk_tabProx.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "proximos")
        lnk_tabProx.ID = "lnk_proxima|" & 2
        lnk_tabProx.CssClass = "lnk_tab"
        lnk_tabProx.CommandArgument = "proxima|" & 2
        lnk_tabProx.CommandName = "Tab"
        lnk_tabProx.CausesValidation = False
        Me.tbp.s_crearControlTab(lnk_tabProx)
        ' "lnk_vencida|1" minus its four-character "lnk_" prefix is "vencida|1", the same key as
        ' the CommandArgument; s_seleccionTab below sets it again.
        Me.tbp.a_str_tabActivo = lnk_tab.ID.Substring(4, lnk_tab.ID.Length - 4)


        ' Restores the tab chosen on the previous request from the ViewState flag.
        If m_int_tabSeleccionado Then
            s_seleccionTab(lnk_tab.CommandArgument)
        Else
            s_seleccionTab(lnk_tabProx.CommandArgument)
        End If
    End Sub

    ''' <summary>
    ''' Only the exact key "vencida|1" counts as overdue; any other key, including "proxima|2",
    ''' selects the upcoming list. The flag is updated so the next request's s_enlazarTabs reopens
    ''' this tab.
    ''' </summary>
    Sub s_seleccionTab(ByVal p_str As String)
        Me.tbp.a_str_tabActivo = p_str

        Dim bol_tab As Boolean = False

        If Me.tbp.a_str_tabActivo = "vencida|1" Then
            m_int_tabSeleccionado = True
            bol_tab = False

        Else
            m_int_tabSeleccionado = False
            bol_tab = True

        End If

        ' bol_tab is the inverse of the overdue flag and f_dtt_buscar negates it again, so
        ' f_dtt_recordatorios receives True for the overdue tab.
        Me.grd_link.DataSource = f_dtt_buscar(bol_tab, p_str)
        Me.grd_link.DataBind()

    End Sub

    ''' <summary>
    ''' Builds grd_link's rows: one per count column of the reminders result, holding the link
    ''' label, a "min value|filter" id and the count, and writes the sum into the parent's title
    ''' label.
    ''' </summary>
    Function f_dtt_buscar(ByVal p_bol_tab As Boolean, ByVal p_str_campo As String) As DataTable
        Dim dtt_value As New DataTable
        Dim dtr_value As DataRow

        ' "vencida|1" splits into days 1 and title "vencida"; a key without "|" throws
        ' IndexOutOfRangeException.
        Dim int_diasNotificacion As Integer = p_str_campo.Split("|")(1)
        Dim p_str_titulo As String = p_str_campo.Split("|")(0)

        Dim str_filtro As String = Me.f_str_filtro(Me.grd_buscar)
        Dim int_suma As Integer = 0
        Dim lbl_titulo As Label = Nothing
            ' Restricts reminders to documents matching the criteria and belonging to the current
            ' user through a subquery on view_doc_documento.
            Dim dtt_notificaciones As DataTable = doc_documentoComentario.f_dtt_recordatorios(Not p_bol_tab, "id_documento in (select id from view_doc_documento where " & str_filtro & " and id_usuario=" & web.f_int_usuarioActual() & ")")


            Dim dtt_confTab As New DataTable
            dtt_value.Columns.Add("link")
            dtt_value.Columns.Add("id")
            dtt_value.Columns.Add("cantidad")
            For Each dtc As DataColumn In dtt_notificaciones.Columns
                dtr_value = dtt_value.NewRow
                ' Columns whose names contain "min" or "total" are companions, not counts: for a
                ' count column "hoy" the column "minhoy" supplies the id part. Only the first
                ' result row is read, so an empty result throws.
                If dtc.ToString.IndexOf("min") = -1 And dtc.ToString.IndexOf("total") = -1 Then
                    dtr_value.Item("link") = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", dtc.ToString)
                    dtr_value.Item("id") = dtt_notificaciones.Rows(0).Item("min" & dtc.ToString) & "|" & str_filtro
                    dtr_value.Item("cantidad") = dtt_notificaciones.Rows(0).Item(dtc.ToString)
                    int_suma = int_suma + CType(dtr_value.Item("cantidad"), Integer)
                    dtt_value.Rows.Add(dtr_value)
                End If
            Next

        'Agrego la cantidad de registros en el label del tab
        lbl_titulo = CType(Me.NamingContainer.FindControl("lbl_titulo"), Label)
        ' Keeps the text before the first "(" and appends the new total, so "Recordatorios(3)"
        ' becomes "Recordatorios(5)" on a later call instead of stacking counts.
        If lbl_titulo.Text.Contains("(") Then
            lbl_titulo.Text = lbl_titulo.Text.Split("(")(0) & "(" & int_suma & ")"
        Else
            lbl_titulo.Text &= "(" & int_suma & ")"
        End If

        Return dtt_value
    End Function

    Private Sub s_activarPopup(ByVal p_str_control As String, ByVal p_str_titulo As String, ByVal p_str_parametro As String)
        ' The page must be a FormularioASPX, otherwise this cast throws; the popup parameter gets
        ' "|1" appended.
        Dim forma As FormularioASPX = CType(Me.Page, FormularioASPX)
        forma.popup.a_str_titulo = p_str_titulo
        forma.popup.a_str_control = p_str_control
        forma.popup.a_str_parametro = p_str_parametro & "|1"
        forma.popup.a_bol_mostrarSAMM = True
        forma.popup.a_bol_visible = True

    End Sub
    ''' <summary>
    ''' Maps the attribute's id_tipoAtributo to the criteria grid's field type: 3 becomes 5, 4 and 5
    ''' become 3, other values pass through, and an attribute with no match defaults to 1.
    ''' </summary>
    Function f_int_tipoAtributo(ByVal p_str_atributo As String) As Integer
        Dim dtt_tipoAtributo = cat_atributo.f_dttcat_atributos("atributo='" & p_str_atributo & "'", "1", "id_tipoAtributo", web.f_str_empresaActual("cat_atributo"))
        If dtt_tipoAtributo.Rows.Count > 0 Then
            Dim int_tipoAtributo As Integer = CType(dtt_tipoAtributo.Rows(0).Item("id_tipoAtributo"), Integer)
            If int_tipoAtributo = 3 Then
                Return 5
            Else
                If int_tipoAtributo = 4 Or int_tipoAtributo = 5 Then
                    Return 3
                Else
                    Return int_tipoAtributo
                End If
            End If
        End If
        Return 1
    End Function
    ''' <summary>
    ''' Only points the search control at the equ_opcionAtributo options of the named attribute; it
    ''' always returns Nothing.
    ''' </summary>
    Function f_dtt_opcionesAtributo(ByVal p_str_atributo As String, ByRef p_bus As busquedaAvanzada) As DataTable
        p_bus.a_str_tabla = "equ_opcionAtributo"
        p_bus.a_str_filtros = "cat_atributo_atributo='" & p_str_atributo & "'"
        p_bus.a_str_campo = "opcionAtributo"
        Return Nothing
    End Function
    ''' <summary>
    ''' Points the search control at the table referenced by the key field, using the same column
    ''' derivation as s_enlazarCriteriosBusqueda, and applies the row's codigo as its filter; it
    ''' always returns Nothing.
    ''' </summary>
    Function f_dtt_infoDrop(ByVal p_str_campo As String, ByVal p_str_filtro As String, ByRef p_bus As busquedaAvanzada) As DataTable
        Dim dtt_value As New DataTable
        ' A field without "id_" splits into a single element, so index 1 throws.
        Dim str_col_campo As String = Split(p_str_campo, "id_", , CompareMethod.Text)(1)
        If p_str_campo.Split("_").Length = 3 Then
            str_col_campo = Split(p_str_campo, "_", , CompareMethod.Text)(1)
        End If
        Dim str_tablaJoin As String = samm_logica.Aplicacion.f_str_nombreTabla(str_col_campo)
        Dim dtt_opciones As DataTable = samm_logica.Aplicacion.f_dtt_datosXtabla(str_tablaJoin, "", "id,[" & str_col_campo & "]", web.f_str_empresaActual(str_tablaJoin))
        p_bus.a_str_tabla = str_tablaJoin
        p_bus.a_str_campo = str_col_campo
        p_bus.a_str_filtros = p_str_filtro
        Return Nothing

    End Function
    ''' <summary>
    ''' Builds the document condition from grd_buscar: plain fields add clauses to str_filtro,
    ''' attribute rows (lbl_atributo "1") add "id in (...)" clauses to str_filtroAtributo, and both
    ''' start from the block filter or "1=1 ".
    ''' </summary>
    Private Function f_str_filtro(ByVal p_grd As GridView) As String
        Dim i As Integer = 0

        'Esto para aplicar filtros internos de recordatorios
        Dim str_filtro As String = IIf(a_str_filtro = "", "1=1 ", a_str_filtro & " ")

        Dim str_filtroAtributo As String = IIf(a_str_filtro = "", "1=1 ", a_str_filtro & " ")
        Dim dtt_dato As DataTable
        Dim str_datos As String = ""
        Dim lbl_campo, lbl_estado As Label
        Dim txt_dato As TextBox
        For Each dtr As GridViewRow In p_grd.Rows

            lbl_campo = dtr.FindControl("lbl_campo")
            Dim tr_tr_texto As HtmlTableRow = dtr.FindControl("tr_texto")
            lbl_estado = dtr.FindControl("lbl_atributo")
            If tr_tr_texto.Visible Then
                txt_dato = dtr.FindControl("txt_buscar")
                If txt_dato.Text <> "" Then
                    If lbl_estado.Text = "1" Then
                        Dim str_atributo As String = Me.f_str_idsDocumentoXAtributo(txt_dato.Text, enu_tipoAtributo.abierto)
                        If str_atributo <> "" Then
                            str_filtroAtributo &= " and id in (" & str_atributo & ") "
                        Else
                            ' -1 matches no id, so an attribute criterion that finds no document
                            ' empties the result instead of being ignored.
                            str_filtroAtributo &= " and id in (-1) "
                        End If
                    Else

                        ' Text criteria are substring LIKE matches with single quotes doubled.
                        str_filtro &= " and [" & lbl_campo.Text & "] like '%" & txt_dato.Text.Replace("'", "''") & "%'"
                    End If
                End If
            End If
            Dim tr_tr_numero As HtmlTableRow = dtr.FindControl("tr_numero")
            If tr_tr_numero.Visible Then
                txt_dato = dtr.FindControl("txt_numero")
                If txt_dato.Text <> "" Then
                    If lbl_estado.Text = "1" Then
                        Dim str_atributo As String = Me.f_str_idsDocumentoXAtributo(txt_dato.Text, enu_tipoAtributo.numero)
                        If str_atributo <> "" Then
                            str_filtroAtributo &= " and id in (" & str_atributo & ") "
                        Else
                            str_filtroAtributo &= " and id in (-1) "
                        End If
                    Else
                        ' Non-numeric input adds no clause at all rather than failing.
                        If IsNumeric(txt_dato.Text) Then
                            str_filtro &= " and [" & lbl_campo.Text & "] =" & txt_dato.Text
                        End If
                    End If
                End If
            End If
            Dim tr_tr_drop As HtmlTableRow = dtr.FindControl("tr_drop")
            If tr_tr_drop.Visible Then
                Dim drp As busquedaAvanzada = CType(dtr.FindControl("bus_buscar"), busquedaAvanzada)
                ' A selected value of 0 or less means nothing was chosen.
                If drp.ValorSeleccionado > 0 Then
                    If lbl_estado.Text = "1" Then
                        Dim str_atributo As String = Me.f_str_idsDocumentoXAtributo(CType(drp.ValorSeleccionado, String), enu_tipoAtributo.opcionAtributo)
                        If str_atributo <> "" Then
                            str_filtroAtributo &= " and id in (" & str_atributo & ") "
                        Else
                            str_filtroAtributo &= " and id in (-1) "
                        End If
                    Else
                        ' Unlike the other criteria, the column name here comes from
                        ' f_str_nombreColumnaVista for a_str_tabla.
                        str_filtro &= " and [" & Aplicacion.f_str_nombreColumnaVista(lbl_campo.Text, Me.a_str_tabla) & "] =" & drp.ValorSeleccionado
                    End If
                End If
            End If
            Dim tr_tr_fecha As HtmlTableRow = dtr.FindControl("tr_fecha")
            If tr_tr_fecha.Visible Then
                Dim fec As fechaAvanzada = CType(dtr.FindControl("fec_buscar"), fechaAvanzada)
                If fec.FechaSeleccionada <> Nothing Then
                    If lbl_estado.Text = "1" Then
                        Dim str_atributo As String = Me.f_str_idsDocumentoXAtributo(Quavavan.f_str_fechaBD(fec.FechaSeleccionada), enu_tipoAtributo.fecha)
                        If str_atributo <> "" Then
                            str_filtroAtributo &= " and id in (" & str_atributo & ") "
                        Else
                            str_filtroAtributo &= " and id in (-1) "
                        End If
                    Else
                        ' fec_buscar bounds from below and fec_buscar1 from above, both exclusive;
                        ' attribute dates use the same bounds through the signs " > " and " < ".
                        str_filtro &= " and [" & lbl_campo.Text & "] >" & Quavavan.f_str_fechaBD(fec.FechaSeleccionada)
                    End If
                End If
                fec = CType(dtr.FindControl("fec_buscar1"), fechaAvanzada)
                If fec.FechaSeleccionada <> Nothing Then
                    If lbl_estado.Text = "1" Then
                        Dim str_atributo As String = Me.f_str_idsDocumentoXAtributo(Quavavan.f_str_fechaBD(fec.FechaSeleccionada), enu_tipoAtributo.fecha, " < ")
                        If str_atributo <> "" Then
                            str_filtroAtributo &= " and id in (" & str_atributo & ") "
                        Else
                            str_filtroAtributo &= " and id in (-1) "
                        End If
                    Else
                        str_filtro &= " and [" & lbl_campo.Text & "] <" & Quavavan.f_str_fechaBD(fec.FechaSeleccionada)
                    End If
                End If

            End If

            Dim tr_tr_bit As HtmlTableRow = dtr.FindControl("tr_bit")
            If tr_tr_bit.Visible Then
                Dim rbl As RadioButtonList = CType(dtr.FindControl("rbl_buscar"), RadioButtonList)

                If rbl.SelectedValue <> "" Then
                    If lbl_campo.Text.Contains("id_") Then
                        ' For key columns a true selection becomes a ">=" comparison, so a value
                        ' of 1 matches every id from 1 up; false or non-key fields use equality.
                        If CType(rbl.SelectedValue, Boolean) Then
                            str_filtro &= " and [" & lbl_campo.Text & "] >=" & rbl.SelectedValue
                        Else
                            str_filtro &= " and [" & lbl_campo.Text & "] =" & rbl.SelectedValue
                        End If
                    Else
                        str_filtro &= " and [" & lbl_campo.Text & "] =" & rbl.SelectedValue
                    End If
                End If

            End If
        Next dtr

        ' With no attribute criterion both strings are still equal and the block filter is
        ' returned once; otherwise they are ANDed, repeating it. E.g. no block filter and "ab" on
        ' "nombre" gives "1=1  and [nombre] like '%ab%' and 1=1 ".
        If str_filtro = str_filtroAtributo Then
            Return str_filtro
        End If
        Return str_filtro & " and " & str_filtroAtributo

    End Function

    ''' <summary>
    ''' Returns a comma-separated list of matching document ids: LIKE substring for open text,
    ''' string equality for numbers, a comparison with p_str_signoFecha for dates, and
    ''' id_opcionAtributo equality for option, staff and drop types.
    ''' </summary>
    Function f_str_idsDocumentoXAtributo(ByVal p_str_filtro As String, ByVal p_tipoAtributo As enu_tipoAtributo, Optional ByVal p_str_signoFecha As String = " > ") As String
        Dim dtt_value As DataTable = Nothing
        If p_tipoAtributo = enu_tipoAtributo.abierto Then
            dtt_value = doc_documentoAtributo.f_dttdoc_documentoAtributos("documentoAtributo like '%" & p_str_filtro.Replace("'", "''") & "%'", "1", "id_documento as id", web.f_str_empresaActual("doc_documentoAtributo"))
        ElseIf p_tipoAtributo = enu_tipoAtributo.numero Then
            dtt_value = doc_documentoAtributo.f_dttdoc_documentoAtributos("documentoAtributo ='" & p_str_filtro.Replace("'", "''") & "'", "1", "id_documento as id", web.f_str_empresaActual("doc_documentoAtributo"))
        ElseIf p_tipoAtributo = enu_tipoAtributo.fecha Then
            dtt_value = doc_documentoAtributo.f_dttdoc_documentoAtributos("documentoAtributo " & p_str_signoFecha & "'" & p_str_filtro & "'", "1", "id_documento as id", web.f_str_empresaActual("doc_documentoAtributo"))
        ElseIf p_tipoAtributo = enu_tipoAtributo.opcionAtributo Or p_tipoAtributo = enu_tipoAtributo.personaDocente Or p_tipoAtributo = enu_tipoAtributo.drop Or p_tipoAtributo = enu_tipoAtributo.personalAdministrativo Then
            dtt_value = doc_documentoAtributo.f_dttdoc_documentoAtributos("id_opcionAtributo=" & p_str_filtro, "1", "id_documento as id", web.f_str_empresaActual("doc_documentoAtributo"))
        End If
        Return Miscelanea.f_str_campoToComas(dtt_value, "id", ",")
    End Function
    Protected Sub grd_link_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_link.RowDataBound
        'Se asigna una función que direccione al objeto correspondiente

        If e.Row.RowType = DataControlRowType.DataRow Then

            'Asignar evento al objeto de acuerdo al tipo de tarea.

            Dim lnk_cantidad As LinkButton = CType(e.Row.FindControl("lnk_cantidad"), LinkButton)
            ' A zero count disables both the count and the item link, so empty categories cannot
            ' be clicked to open the popup.
            If CType(lnk_cantidad.Text, Integer) = 0 Then
                lnk_cantidad.Enabled = False
                Dim lnk_item As LinkButton = CType(e.Row.FindControl("lnk_item"), LinkButton)
                lnk_item.Enabled = False
            End If
            ' CausesValidation off lets both links post back even when other validators on the
            ' page fail.
            lnk_cantidad.CausesValidation = False
            lnk_cantidad = Nothing
            Dim lnk_itemBoton As LinkButton = CType(e.Row.FindControl("lnk_item"), LinkButton)
            lnk_itemBoton.CausesValidation = False

        End If

    End Sub

End Class
End Namespace
