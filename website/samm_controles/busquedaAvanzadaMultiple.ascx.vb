' Provides a multi-select lookup: a text box with a search button opens a draggable modal popup
' whose criteria grid filters rows of the table named by a_str_tabla, and whose result grid lets
' the user tick several rows. The ticked ids live in ViewState as one comma-separated string; the
' ValorSeleccionado setter turns them into pipe-joined display text and a tooltip, while
' s_tomarSeleccionadorActuales and s_retornarValorSeleccionado fold grid checkboxes into that
' string on paging, searching and accepting. s_busquedaAvanzada queries, merges already selected
' rows to the top and rebinds, and a lone hit on a single page is selected automatically and the
' popup closed. Typing values joined by a configured separator resolves ids directly without
' keeping the popup open. Popup position and open state round-trip through hidden fields, a
' session flag and the master page's popup list.
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Collections.Generic
Imports System.Data
Imports System.Web.UI.HtmlControls
Imports samcore
Imports website.samm_web.web
Imports website.samm_web
Namespace samm_controles
Partial Class controles_general_busquedaAvanzadaMultiple
    Inherits busquedaAvanzada

    Private m_rsm_recursos As System.Resources.ResourceManager

    ''' <summary>
    ''' Chooses between the closing button and a plain image in the popup header; the flag is kept
    ''' in ViewState, but visibility is applied only when the property is set.
    ''' </summary>
    Public Property a_bol_ocultarBtn() As Boolean
        Get
            Return Me.ViewState("a_bol_ocultarBtn")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_ocultarBtn") = value
            If value Then
                img_completoSincierre.Visible = True
                bti_cerrar.Visible = False
            Else
                img_completoSincierre.Visible = False
                bti_cerrar.Visible = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Comma-separated ids of the chosen rows, e.g. "4,9,12", kept in ViewState; hides the
    ''' base-class member of the same name.
    ''' </summary>
    Public Shadows Property ValorSeleccionado() As String
        Get
            ' When ViewState has no value, falls back to the id left in the hidden field by a
            ' single-result auto-selection, accepted only if it is digits separated by commas such
            ' as "12,40".
            If Me.ViewState("ValorSeleccionado") Is Nothing And hdd_valorSeleccionado_unresultado.Value <> "" And Regex.IsMatch(hdd_valorSeleccionado_unresultado.Value, "^[0-9]+(,[0-9]+)*$") Then
                Return hdd_valorSeleccionado_unresultado.Value
            End If
            Return Me.ViewState("ValorSeleccionado")
        End Get
        Set(ByVal Value As String)
            ViewState("ValorSeleccionado") = Value
            ' Nothing compares equal to "" in Visual Basic, so assigning Nothing also takes the
            ' clearing branch and empties the text.
            If Value <> "" Then
                If Me.a_str_campo = "" Then
                    Me.s_columnasPrincipales()
                End If

                ' Rebuilds the visible text from the database rows of the new ids, which also
                ' refreshes the tooltip through the TextoSeleccionado setter.
                Me.TextoSeleccionado = Me.a_str_textoSeleccionado
            Else
                Me.TextoSeleccionado = ""
            End If
        End Set
    End Property
    ''' <summary>
    ''' Looks up the display field of every selected id and joins the values with "|"; each read
    ''' queries the database.
    ''' </summary>
    Public ReadOnly Property a_str_textoSeleccionado() As String
        Get
            Return f_str_calcularTextos(ValorSeleccionado)
        End Get
    End Property

    ''' <summary>
    ''' Reads the text box as rendered, so after s_textoBocadillo it may be cut to 30 characters;
    ''' the full text is in TextoSeleccionadoBocadillo.
    ''' </summary>
    Public Property TextoSeleccionado() As String
        Get
            Return txt_busqueda.Text
        End Get
        Set(ByVal value As String)
            txt_busqueda.Text = value
            s_textoBocadillo()
        End Set
    End Property


    ''' <summary>
    ''' Full selection text with "|" replaced by " - ", as written by s_textoBocadillo for the hover
    ''' tooltip.
    ''' </summary>
    Public Property TextoSeleccionadoBocadillo() As String
        Get
            Return Me.ViewState("TextoSeleccionadoBocadillo")
        End Get
        Set(ByVal value As String)
            ViewState("TextoSeleccionadoBocadillo") = value

        End Set
    End Property

    ''' <summary>
    ''' Counter kept in ViewState; s_busquedaAvanzada resets it to 0 before and after use and shows
    ''' it in the count label when nothing is selected.
    ''' </summary>
    Public Property cuentaValorSeleccionadoActual() As Integer
        Get
            Return ViewState("cuentaValorSeleccionadoActual")
        End Get
        Set(ByVal value As Integer)
            ViewState("cuentaValorSeleccionadoActual") = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the client click of the new-record button: it first passes hdd_id's client id to
    ''' establecerHdd, then opens the new-record window for the table (dots turned into underscores,
    ''' e.g. "cat_catalogo.repuesto" becomes "cat_catalogo_repuesto") with the given query text plus
    ''' "&amp;nx=" and this control's client id. An empty value clears the handler, so
    ''' s_inicializarcontroles installs its plain default on the next load.
    ''' </summary>
    Public WriteOnly Property a_str_parametros() As String
        Set(value As String)
            If value <> "" Then
                imb_nuevo.OnClientClick = "establecerHdd('" & hdd_id.ClientID & "');popup_ventanaNuevo('" & a_str_tabla.Replace(".", "_") & "','','','','" & "" & value & "&nx=" & Me.ClientID.Replace("/", "_") & "');return false;"
            Else
                imb_nuevo.OnClientClick = ""
            End If
        End Set
    End Property

    ''' <summary>
    ''' Inverts imb_aceptar.Enabled: true disables the accept button.
    ''' </summary>
    Public Property a_bol_deshabilitar() As Boolean
        Get
            Return Not imb_aceptar.Enabled
        End Get
        Set(ByVal value As Boolean)
            imb_aceptar.Enabled = Not value
        End Set
    End Property


    ''' <summary>
    ''' Always reports true and ignores assignments.
    ''' </summary>
    Public Overrides Property a_bol_postBack() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
    ''' <summary>
    ''' ViewState flag set true after searches and page changes that keep a selection, and false
    ''' once a non-empty selection is accepted.
    ''' </summary>
    Private Property a_bln_agregar() As Boolean
        Get
            Return Me.ViewState("a_bln_agregar")
        End Get
        Set(ByVal Value As Boolean)
            Me.ViewState("a_bln_agregar") = Value
        End Set
    End Property
    ''' <summary>
    ''' ViewState flag set by paging and accepting; while true, s_busquedaAvanzada also appends to
    ''' ValorSeleccionado selected ids it cannot find among the rows of the current grid page.
    ''' </summary>
    Private Property a_bln_correccion() As Boolean
        Get
            Return Me.ViewState("a_bln_correccion")
        End Get
        Set(ByVal Value As Boolean)
            Me.ViewState("a_bln_correccion") = Value
        End Set
    End Property

    ''' <summary>
    ''' On the first request only, and only when a table is configured, client handlers are prepared
    ''' as early as Init; Page_Load repeats this on every request.
    ''' </summary>
    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        If Me.a_str_tabla <> "" Then
            If Not IsPostBack Then
                Me.s_inicializarcontroles()
            End If

        End If
    End Sub
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Me.a_str_tabla <> "" Then

            ' Runs on every load so client attributes and startup scripts are present on each
            ' postback; its guards keep handlers already set from being overwritten or appended
            ' twice.
            Me.s_inicializarcontroles()

            If Not IsPostBack Then

                ' The version string appended as a query string makes browsers fetch the script
                ' again when the application version changes.
                ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "busquedaAvanzada", "../../js/Interfaz/busquedaAvanzada.js?" & Aplicacion.f_str_version)
                Me.s_columnasPrincipales()
                Me.s_enlazar()

            End If

            ' Restores the popup's on-screen position across postbacks while it is open.
            If tbl_popup.Visible Then
                s_establecerValoresTabla()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Updates the selected count before opening the popup; e.g. "4,9,12" splits into 3 parts so
    ''' the label shows 3, and an empty selection shows 0.
    ''' </summary>
    Protected Sub bti_busqueda_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_busqueda.Click
        If Me.ValorSeleccionado = "" Then
            lbl_cantidad2.Text = "0"
        Else
            lbl_cantidad2.Text = Me.ValorSeleccionado.Split(",").Length & ""
        End If
        Me.s_clickBusqueda()
        ' Returns focus to the search button after the postback; the script key includes the
        ' client id so several instances on one page each register their own.
        Dim script As String = "window.setTimeout('focoImb_buscarm()', 0);function focoImb_buscarm(){try {document.getElementById('" & bti_busqueda.ClientID & "').focus();} catch (ex) {}}"
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "FocusScript" & Me.ClientID, script, True)
    End Sub

    ''' <summary>
    ''' Captures the ticked rows into ValorSeleccionado before re-querying, so the new result set
    ''' can re-tick them and keep them on top.
    ''' </summary>
    Protected Sub imb_buscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_buscar.Click
        Me.s_retornarValorSeleccionado()
        Me.s_busquedaAvanzada()
        Me.a_bln_agregar = True

    End Sub


    Protected Sub imb_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_aceptar.Click

        Me.s_aceptar()
    End Sub
    ''' <summary>
    ''' Checkbox states of the page being left must be read before PageIndex changes, otherwise
    ''' ticks and unticks on that page would be lost; the grid is then rebound for the new page.
    ''' </summary>
    Protected Sub grd_busquedaMultiple_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_busquedaMultiple.PageIndexChanging
        Me.a_bln_correccion = True
        Me.s_tomarSeleccionadorActuales()
        s_retornarValorSeleccionado()
        If Me.ValorSeleccionado <> "" Then
            Me.a_bln_agregar = True
        End If
        grd_busquedaMultiple.PageIndex = e.NewPageIndex
        Me.s_busquedaAvanzada()
    End Sub
    ''' <summary>
    ''' Fires for every grid row; hides id columns and untranslated columns, and for the spare parts
    ''' table turns nonzero stock into a link to the stock detail window.
    ''' </summary>
    Protected Sub grd_busquedaMultiple_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_busquedaMultiple.RowDataBound

        Dim dtt_datos As DataTable
        ' The data source is the DataTable assigned in s_busquedaAvanzada; this handler depends on
        ' it still being set during DataBind.
        dtt_datos = DirectCast(grd_busquedaMultiple.DataSource, DataTable)

        '"Cuando valor Nothing es reemplazado por Value DbNull a  Value Cero(0)  en la columna cat_catalogo_bodega_existencia"
        For Each row As DataRow In dtt_datos.Rows
            ' Every row event replaces null stock values in the whole data source with 0, when
            ' that column exists.
            If dtt_datos.Columns.Contains("cat_catalogo_bodega_existencia") = True Then _
                If row("cat_catalogo_bodega_existencia") Is DBNull.Value Then row("cat_catalogo_bodega_existencia") = 0
        Next


        If e.Row.RowType = DataControlRowType.Header Then
            'Se cicla en todos los grids ocultando las columnas que empiezan con id_
            For i As Integer = 1 To e.Row.Cells.Count - 1
                ' Columns whose header starts with "id_" are kept in the markup but hidden by the
                ' CSS class.
                If Left(e.Row.Cells(i).Text, 3) = "id_" Then

                    e.Row.Cells(i).CssClass = "invisible"
                Else

                    ' Header text is replaced by its resource label for the table; a column with
                    ' no label is hidden as well.
                    e.Row.Cells(i).Text = f_str_textoRecurso(e.Row.Cells(i).Text, CType(Me.grd_busquedaMultiple.DataSource, DataTable).TableName, False)
                    If e.Row.Cells(i).Text = "" Then
                        e.Row.Cells(i).CssClass = "invisible"
                    End If
                End If
            Next
        End If
        'a cada valor que se encuentre en el grid incluyendo las cabeceras, validar si existe en el arreglo de columnas ocultas.
        If e.Row.RowType = DataControlRowType.DataRow Then
            'Cuando la fila de datos no se oculta, se asegura que la clase invisible se refleje en cada celda del cabecote.
            '    'Se cicla en las filas ocultando las columnas que tienen invisible en la cabecera
            For i As Integer = 1 To e.Row.Cells.Count - 1
                ' Data cells follow their header: any column hidden in the header row is hidden in
                ' each data row too.
                If grd_busquedaMultiple.HeaderRow.Cells(i).CssClass = "invisible" Then
                    e.Row.Cells(i).CssClass = "invisible"
                End If
            Next
        End If

        If a_str_tabla = "cat_catalogo.repuesto" Then
            'un codigo para quitar link al mostrar existencia en bodega
            Dim p_int_posicionExistencia As Integer
            Dim p_int_posicionId As Integer
            ' Locates the stock and id columns by name in the data table; grid cells are one
            ' further right, e.g. id at column 0 and stock at column 5 become cells 1 and 6.
            For p_int_indice As Integer = 0 To dtt_datos.Columns.Count - 1
                Dim dtc_miColumna As DataColumn = dtt_datos.Columns(p_int_indice)
                If dtc_miColumna.ColumnName = "cat_catalogo_bodega_existencia" Then p_int_posicionExistencia = p_int_indice
                If dtc_miColumna.ColumnName = "id" Then p_int_posicionId = p_int_indice
            Next
            ' Only data rows get the link; the stock cell text must convert with CInt, and the
            ' link passes the row's id cell to the stock detail window.
            If e.Row.RowType = DataControlRowType.DataRow Then
                'cat_detalleexistencia.rxp
                If CInt(e.Row.Cells(p_int_posicionExistencia + 1).Text) <> 0 Then
                    e.Row.Cells(p_int_posicionExistencia + 1).Text = "<a href='javascript:popup_ventanaNuevo(""cat_detalleExistencias"",""exi"" ,"""" ,"""" ,""&id=" & e.Row.Cells(p_int_posicionId + 1).Text & """);' class='lnk_grilla'>" & e.Row.Cells(p_int_posicionExistencia + 1).Text & "</a>"
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Order matters: ticks are merged into ValorSeleccionado first, then the display text is
    ''' rebuilt and the popup closed, and only then are listeners notified through Onseleccionar
    ''' with the final value.
    ''' </summary>
    Private Sub s_aceptar()
        Me.s_tomarSeleccionadorActuales()
        Me.s_retornarValorSeleccionado()
        Me.s_ocultarpopup()
        If ValorSeleccionado <> "" Then
            txt_busqueda.CssClass = "txt_busSeleccionado"
        End If
        Onseleccionar(Me, New EventArgs)
        ' After a non-empty acceptance the correction flag is set, so a later search keeps
        ' previously accepted ids.
        If Me.ValorSeleccionado <> "" Then
            Me.a_bln_agregar = False
            Me.a_bln_correccion = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the popup, binds the criteria grid from the current text, runs the search and hands
    ''' the result table to s_enlazarDropBuscar together with the criteria grid.
    ''' </summary>
    Sub s_clickBusqueda()
        Me.s_mostrarpopup()
        Me.s_mostrarBusqueda()
        Me.s_busquedaAvanzada()
        Me.s_enlazarDropBuscar(CType(Me.grd_busquedaMultiple.DataSource, DataTable), Me.grd_buscar)
        ' A non-empty hidden value means s_busquedaAvanzada selected a single result, so the popup
        ' is closed at once and the hidden value cleared so the ValorSeleccionado getter does not
        ' reuse it later.
        If Me.hdd_valorSeleccionado_unresultado.Value <> "" Then
            Me.s_ocultarpopup()
            Me.hdd_valorSeleccionado_unresultado.Value = ""
        End If
    End Sub
    ''' <summary>
    ''' Shows the selection as " - "-separated text; texts over 30 characters get focus and blur
    ''' handlers that show the full text in a tooltip table, and the box keeps only the first 30
    ''' characters. E.g. "Alpha|Beta|Gamma" becomes "Alpha - Beta - Gamma" (20 characters), so no
    ''' tooltip is attached.
    ''' </summary>
    Sub s_textoBocadillo()
        Dim texto As String = txt_busqueda.Text.Replace("|", " - ")
        Me.TextoSeleccionadoBocadillo = texto
        Dim val_Leght As Integer = 30
        If texto.Length > val_Leght Then
            ' The text is JavaScript-string-encoded so quotes in names do not end the script
            ' string early.
            txt_busqueda.Attributes.Item("onfocus") = "javascript:s_mostrarBocadilloBusquedaAvanzadaMultiple(event,'" + System.Web.HttpUtility.JavaScriptStringEncode(texto) + "','" + tbl_bocadilloBusquedaAvanzadaMultiple.ClientID + "','" + td_textoBocadillo.ClientID + "')"
            txt_busqueda.Attributes.Item("onblur") = "javascript: ocultar_bocadilloBusquedaAvanzadaMultiple('" + tbl_bocadilloBusquedaAvanzadaMultiple.ClientID + "');"
            txt_busqueda.Text = Left(texto, val_Leght)
        Else
            ' Handlers are cleared so a shorter later selection does not show an old tooltip.
            txt_busqueda.Attributes.Item("onfocus") = ""
            txt_busqueda.Attributes.Item("onblur") = ""
            txt_busqueda.Text = texto
        End If
    End Sub

    ''' <summary>
    ''' Sets up client handlers for the new-record button, popup dragging, hover images and closing;
    ''' it runs from Init and every Load, so its steps are guarded or rewrite the same attribute.
    ''' </summary>
    Sub s_inicializarcontroles()

        If imb_nuevo.OnClientClick = "" Then
            ' Default handler used only when a_str_parametros has not set one.
            imb_nuevo.OnClientClick = "popup_ventanaNuevo('" & a_str_tabla.Replace(".", "_") & "');return false;"
        End If

        tr_barratitulo.Attributes.Item("onmousedown") = "javascript:dragStart(event, '" & tbl_popup.ClientID & "')"
        imb_aceptar.Attributes.Add("onmouseout", "MM_swapImgRestore();")
        imb_aceptar.Attributes.Add("onmouseover", "MM_swapImage('" & imb_aceptar.ClientID & "','','../../images/botones_rol/aceptar.png',1);")

        ' On the new-record form the search button also calls s_maximizar; the Contains check
        ' keeps the call from being appended again on each load.
        If Request.Url.PathAndQuery.Contains("/formNuevo.aspx") AndAlso Not bti_busqueda.OnClientClick.Contains("s_maximizar();") Then
            bti_busqueda.OnClientClick += "s_maximizar();"
        End If

        If bti_cerrar.OnClientClick = "" Then
            ' pCerrado plus the client id is a page-level script variable tracking whether this
            ' popup is closed; dots and slashes are replaced so the name is a valid identifier,
            ' and cerrarPop gets the overlay, popup table and state field ids.
            bti_cerrar.OnClientClick = "javascript:pCerrado" & Me.ClientID.Replace(".", "_").Replace("/", "_") & "=cerrarPop('" & divModal_bus.ClientID & "','" & tbl_popup.ClientID & "','" & hdd_estadoPop.ClientID & "',pCerrado" & Me.ClientID.Replace(".", "_").Replace("/", "_") & ");return false;"
            ' The Esc key closes the popup the same way as the close button.
            ScriptManager.RegisterStartupScript(Page, Page.GetType(), "cp" & Me.ClientID.Replace(".", "_").Replace("/", "_"), "shortcut.add('esc',function() {pCerrado" & Me.ClientID.Replace(".", "_").Replace("/", "_") & "=cerrarPop('" & divModal_bus.ClientID & "','" & tbl_popup.ClientID & "','" & hdd_estadoPop.ClientID & "',pCerrado" & Me.ClientID.Replace(".", "_").Replace("/", "_") & ");});", True)
            ' The flag starts as true, meaning the popup is closed when the page loads.
            ScriptManager.RegisterStartupScript(Page, Page.GetType(), "cb1" & Me.ClientID.Replace("/", "_").Replace(".", "_"), "var pCerrado" & Me.ClientID.Replace("/", "_").Replace(".", "_") & "=true;", True)
        End If

        bti_busqueda.Attributes.Add("onkeypress", "javascript:eventoClick()")
    End Sub
    ''' <summary>
    ''' Configures the required-field validator, narrows the branch filter for authenticated
    ''' customers, hides sale prices from users without permission, then registers the postback hook
    ''' and the Enter-key handler.
    ''' </summary>
    Overrides Sub s_enlazar()

        ' The validator joins the form's validation group only when the field is required;
        ' otherwise it is disabled and not rendered.
        If Me.a_bln_obligatorio Then
            rfv_buscado.ValidationGroup = Me.a_str_grupoValidacion
            rfv_buscado.ErrorMessage = Resources.res_mensajes.camposObligatorios
        End If

        rfv_buscado.Enabled = Me.a_bln_obligatorio
        rfv_buscado.Visible = Me.a_bln_obligatorio


        Dim p_str_campos = Me.f_str_camposMostrar
        If Me.a_str_tabla = "ter_sucursal" Then
            Dim p_bol_esCliente = f_bln_esCliente()
            If p_bol_esCliente Then
                Dim p_filtroTemp As String = a_str_filtros
                ' Only when no filter was supplied is the branch list limited to the authenticated
                ' customer's branches; the company is passed only if ter_sucursal is a
                ' multi-company table, otherwise an empty string.
                If a_str_filtros = "" Then
                    'Filtra las sucursales del tercero que corresponde al cliente autentificado. Usado para generar el prefactura
                    Dim p_str_empresa As String = CType(IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), f_str_empresaActual, ""), String)
                    Dim p_str_campoId As String = "id"
                    Dim p_int_cliente As Integer = f_int_clienteAutenticado()
                    Dim p_usuario As IUsuario = FabricaUsuario.f_obtenerUsuario()
                    ' The active filter and the temporary filter receive the same branch
                    ' condition.
                    a_str_filtros = p_usuario.f_str_filtroSucursal(p_str_campoId, p_bol_esCliente, f_int_usuarioActual, p_str_empresa, p_int_cliente)
                    a_str_filtroTemporal = p_usuario.f_str_filtroSucursal(p_str_campoId, p_bol_esCliente, f_int_usuarioActual, p_str_empresa, p_int_cliente)
                End If
            End If
        End If

        ' For any catalog table, users lacking the "verValores" permission on "doc_documento.ot"
        ' lose the sale price column from the grid field list.
        If Me.a_str_tabla.StartsWith("cat_catalogo") Then
            Dim p_seguridad As New Seguridad(CInt(f_str_rolActual), f_dtt_permisos)
            Dim p_str_tabla = Me.a_str_tabla
            If Not p_seguridad.f_bol_tienePermisoCatalogo(p_seguridad.a_int_idPerfil, "doc_documento.ot", "verValores") Then
                If a_str_tabla = "cat_catalogo" Then
                    If p_str_campos.Contains("precioVenta") Then
                        ' For the base catalog the column is plain precioVenta; for a subtable it
                        ' is prefixed by the table name with its dot made an underscore, e.g.
                        ' "cat_catalogo.repuesto" gives ", cat_catalogo_repuesto_precioVenta".
                        ' Removal matches only the ", "-prefixed form.
                        p_str_campos = p_str_campos.Replace(", precioVenta", "")
                        a_str_camposGrilla = p_str_campos
                    End If
                Else
                    p_str_tabla = p_str_tabla.Replace(".", "_")
                    If p_str_campos.Contains(p_str_tabla & "_precioVenta") Then
                        p_str_campos = p_str_campos.Replace(", " & p_str_tabla & "_precioVenta", "")
                        a_str_camposGrilla = p_str_campos
                    End If
                End If

            End If
        End If

        ' Defines the client function that posts back through lnk_nuevoDrp.
        Me.s_scriptPostBack()
        ' Enter in the text box triggers the search button.
        Me.txt_busqueda.Attributes.Add("onkeypress", "s_asignaEventoEnterBUS(event,'" & bti_busqueda.ClientID & "');")
    End Sub

    ''' <summary>
    ''' Clears the selection, which through the setter empties the text, and rebinds the criteria
    ''' grid.
    ''' </summary>
    Sub s_limpiar()

        ValorSeleccionado = ""
        Me.s_mostrarBusqueda()
    End Sub


    Private Sub s_mostrarBusqueda()
        Me.txt_busqueda.Visible = True
        Me.txt_buscado.Visible = True
        ' The current text is escaped by Seguridad.f_str_AsegurarSQL for a contains match before
        ' the criteria rows are built.
        Me.grd_buscar.DataSource = Me.f_dtt_buscar(Seguridad.f_str_AsegurarSQL(txt_busqueda.Text, True, enu_tipoConsulta.Contains), 1)
        Me.grd_buscar.DataBind()
        Me.s_cambiarEstilos(Me.CssClass)
    End Sub
    ''' <summary>
    ''' Marks the popup open on both sides: hidden state 0, session flag false, server visibility on
    ''' and the client display style cleared.
    ''' </summary>
    Private Sub s_mostrarpopup()
        hdd_estadoPop.Value = 0
        Session("cerrarPop") = False
        tbl_popup.Visible = True
        tbl_popup.Style("display") = ""
        divModal_bus.Visible = True
        divModal_bus.Style("display") = ""
        lbl_cantidad.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "cantidadSeleccionados")
        ' With no auto-selected single result, a startup script marks the popup open and positions
        ' it using the master page's popup list and the stored X/Y fields; after a single result
        ' the popup is about to close, so it is only marked open.
        If Me.hdd_valorSeleccionado_unresultado.Value = "" Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "FocusScript", "function llamaUbicarPop(){try {pCerrado" & Me.ClientID.Replace("/", "_").Replace(".", "_") & "=false; ubicarPop('" & tbl_popup.ClientID & "','" & DirectCast(Page.Master, samm_web.MasterPage).s_clientHiddenPOPUP & "','" & hdd_tbl_posX.ClientID & "','" & hdd_tbl_posY.ClientID & "');} catch (ex) {alert(ex)}}window.setTimeout('llamaUbicarPop()', 0);", True)
        Else
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "FocusScript", "function llamaUbicarPop(){pCerrado" & Me.ClientID.Replace("/", "_").Replace(".", "_") & "=false; }window.setTimeout('llamaUbicarPop()', 0);", True)

        End If
    End Sub
    ''' <summary>
    ''' Hides the popup and overlay and clears the stored position so the next opening is placed
    ''' afresh by ubicarPop.
    ''' </summary>
    Private Sub s_ocultarpopup()
        hdd_estadoPop.Value = 0
        tbl_popup.Style("display") = "none"
        tbl_popup.Visible = False
        divModal_bus.Style("display") = "none"
        hdd_tbl_visible.Value = "none"
        hdd_tbl_posX.Value = ""
        hdd_tbl_posY.Value = ""
        divModal_bus.Visible = False


    End Sub
    ''' <summary>
    ''' Runs the advanced search; while the result is empty, moves the first criteria row's text
    ''' down one row at a time and retries. E.g. with three criteria rows and "abc" in row 0: empty
    ''' result, so row 0 is cleared and row 1 set to "abc"; still empty, so row 1 is cleared and row
    ''' 2 set; the loop ends after the last row and returns the last result, possibly empty.
    ''' </summary>
    Private Function f_dtt_busquedaVariosCriterios() As DataTable
        Dim p_dtt_datosVariasbusquedas As DataTable
        Dim p_bol_encontro As Boolean
        Dim p_int_Contador As Integer
        Dim p_str_valor As String = ""
        p_dtt_datosVariasbusquedas = Me.f_dtt_busquedaAvanzada(grd_buscar)

        p_bol_encontro = p_dtt_datosVariasbusquedas.Rows.Count = 0

        p_int_Contador = 1

        If grd_buscar.Rows.Count > 0 Then
            ' Only the first row's text is carried down, and the moved value stays in the text
            ' boxes afterwards.
            p_str_valor = CType(grd_buscar.Rows(0).FindControl("txt_buscar"), TextBox).Text
        End If
        While p_bol_encontro And p_int_Contador < grd_buscar.Rows.Count

            CType(grd_buscar.Rows(p_int_Contador - 1).FindControl("txt_buscar"), TextBox).Text = ""
            CType(grd_buscar.Rows(p_int_Contador).FindControl("txt_buscar"), TextBox).Text = p_str_valor
            p_dtt_datosVariasbusquedas = Me.f_dtt_busquedaAvanzada(grd_buscar)
            p_bol_encontro = p_dtt_datosVariasbusquedas.Rows.Count = 0

            p_int_Contador = p_int_Contador + 1
        End While
        Return p_dtt_datosVariasbusquedas
    End Function

    ''' <summary>
    ''' Queries, appends already selected rows that the query did not return, sorts selected rows
    ''' first, binds the result grid, auto-selects a lone result and wires client counters and
    ''' checkboxes.
    ''' </summary>
    Private Sub s_busquedaAvanzada()

        Dim dtt_buscar As DataTable
        Dim p_tex_selec As String = ""

        dtt_buscar = Me.f_dtt_busquedaVariosCriterios

        'marcar los repetidos que estan seleccionados

        If Me.ValorSeleccionado <> "" Then

            ' Loads the currently selected rows so they stay visible even when the new criteria
            ' exclude them; p_tex_selec collects their ids as "4|9|".
            Dim p_dtt_valorSeleccionado As DataTable = Aplicacion.f_dtt_datosXtabla(Me.a_str_tabla, "id in (" & Me.ValorSeleccionado & ")", "", f_str_empresaActual)
            For Each p_dtr_filas As DataRow In p_dtt_valorSeleccionado.Rows
                p_tex_selec = p_tex_selec & p_dtr_filas("id") & "|"
            Next
            ' A selected row missing from the results is added as a new row, copying only the
            ' columns both tables share; the others stay null.
            Dim p_bln_repetidos As Boolean = False
            For Each p_dtr_filaSel As DataRow In p_dtt_valorSeleccionado.Rows
                For Each p_dtr_filasTodos As DataRow In dtt_buscar.Rows
                    If p_dtr_filaSel("id") = p_dtr_filasTodos("id") Then
                        p_bln_repetidos = True
                    End If
                Next
                If p_bln_repetidos = False Then
                    dtt_buscar.Rows.Add(dtt_buscar.NewRow())
                    For Each p_dtc_columnas As DataColumn In dtt_buscar.Columns
                        If p_dtt_valorSeleccionado.Columns.Contains(p_dtc_columnas.ColumnName) Then
                            dtt_buscar.Rows(dtt_buscar.Rows.Count - 1)(p_dtc_columnas.ColumnName) = p_dtr_filaSel(p_dtc_columnas.ColumnName)
                        End If
                    Next
                End If
                p_bln_repetidos = False
            Next
        End If
        ' Marker column: 1 for ordinary rows and 0 for selected ids, so the ascending sort on it
        ' puts selected rows first.
        dtt_buscar.Columns.Add("seleccionado", System.Type.GetType("System.Int32"))
        For Each p_dtr_TodosSelec As DataRow In dtt_buscar.Rows
            p_dtr_TodosSelec("seleccionado") = 1
        Next

        For Each p_dtr_TodosSelec As DataRow In dtt_buscar.Rows
            Dim p_str_valoresSeleccionado As String() = p_tex_selec.Split("|")
            For Each p_str_valorSeleccionado As String In p_str_valoresSeleccionado
                If CType(p_dtr_TodosSelec("id"), String) = p_str_valorSeleccionado Then
                    p_dtr_TodosSelec("seleccionado") = 0
                End If
            Next

        Next


        Dim idView = New DataView(dtt_buscar)
        idView.Sort = "seleccionado"

        ' The sorted view is copied into a new table, which becomes the data source that
        ' RowDataBound reads.
        Me.grd_busquedaMultiple.DataSource = idView.ToTable()

        Me.grd_busquedaMultiple.DataBind()

        Me.cuentaValorSeleccionadoActual = 0

        ' Exactly one row on a single page and nothing selected yet: the row is ticked, stored
        ' through s_retornarValorSeleccionado, listeners are notified, and the id is kept in the
        ' hidden field so s_clickBusqueda closes the popup; the count label ends at 1.
        If Me.grd_busquedaMultiple.Rows.Count = 1 And Me.ValorSeleccionado = "" And Me.grd_busquedaMultiple.PageCount = 1 Then
            'selecciona el valor unico.
            CType(Me.grd_busquedaMultiple.Rows(0).FindControl("chb_seleccionar"), CheckBox).Checked = True
            Me.lbl_cantidad2.Text = CInt(IsNumeric(Me.lbl_cantidad2)) + 1
            Me.s_retornarValorSeleccionado()
            Me.Onseleccionar(Me, Nothing)
            Me.hdd_valorSeleccionado_unresultado.Value = Me.ValorSeleccionado
            Me.txt_busqueda.CssClass = "txt_busSeleccionado"
            ' After 10 ms the client writes the new text into the box, JavaScript-encoded, and
            ' closes the popup passing false as the closed flag.
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "CloseScript", "function cerrarPopUnResultado(){" + "document.getElementById('" + Me.txt_busqueda.ClientID + "').value='" + System.Web.HttpUtility.JavaScriptStringEncode(Me.txt_busqueda.Text) + "';" & "cerrarPop('" & divModal_bus.ClientID & "','" & tbl_popup.ClientID & "','" & hdd_estadoPop.ClientID & "',false);};window.setTimeout('cerrarPopUnResultado()', 10);", True)
        Else

            ' Clearing the hidden field keeps an earlier single-result id from being reused by the
            ' ValorSeleccionado getter.
            Me.hdd_valorSeleccionado_unresultado.Value = ""

        End If


        'asume que se va a seleccionar todos y si se desmarca uno se desmarca 
        If Me.grd_busquedaMultiple.Rows.Count > 0 Then
            ' The header checkbox updates the count label through sumarTodoSeleccionado and ticks
            ' or unticks all rows via habilitarTodosBusquedaAvanzada; the row count is written
            ' into the script, so it matches this binding only.
            CType(Me.grd_busquedaMultiple.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes.Item("onclick") = "document.getElementById('" & Me.lbl_cantidad2.ClientID & "').innerHTML= sumarTodoSeleccionado(document.getElementById('" & CType(Me.grd_busquedaMultiple.HeaderRow.FindControl("chb_seleccionar"), CheckBox).ClientID & "').checked,document.getElementById('" & Me.lbl_cantidad2.ClientID & "').innerHTML," & Me.grd_busquedaMultiple.Rows.Count & ",this);" &
              "habilitarTodosBusquedaAvanzada(this," & Me.grd_busquedaMultiple.ClientID & "," & Me.grd_busquedaMultiple.Rows.Count & ");"


            For Each p_grv_filaBusqueda As GridViewRow In Me.grd_busquedaMultiple.Rows
                ' Each row checkbox updates the count label through validar_checkBox using its new
                ' checked state.
                CType(p_grv_filaBusqueda.FindControl("chb_seleccionar"), CheckBox).Attributes.Item("onclick") = "document.getElementById('" & Me.lbl_cantidad2.ClientID & "').innerHTML= validar_checkBox(document.getElementById('" & CType(p_grv_filaBusqueda.FindControl("chb_seleccionar"), CheckBox).ClientID & "').checked,document.getElementById('" & Me.lbl_cantidad2.ClientID & "').innerHTML);"
            Next

            'Seleccionar en el grid los valores
            If Me.ValorSeleccionado <> "" Then

                ' Ticks grid rows whose id label matches a selected id; the label then shows how
                ' many selected ids exist in the table, not only those on the current page.
                Dim p_dtt_valorSeleccionado As DataTable = Aplicacion.f_dtt_datosXtabla(Me.a_str_tabla, "id in (" & Me.ValorSeleccionado & ")", "", f_str_empresaActual)
                For Each p_dtr_filas As DataRow In p_dtt_valorSeleccionado.Rows
                    Dim p_bln_encontro As Boolean = False
                    For Each p_grv_fila As GridViewRow In Me.grd_busquedaMultiple.Rows
                        If CType(p_grv_fila.FindControl("lbl_id"), Label).Text = p_dtr_filas("id") Then
                            CType(p_grv_fila.FindControl("chb_seleccionar"), CheckBox).Checked = True
                            p_bln_encontro = True
                        End If
                    Next
                    'se agrega a valorSeleccionado si se esta devolviendo
                    If p_bln_encontro = False And Me.a_bln_correccion Then
                        If Me.ValorSeleccionado <> "" Then
                            Me.ValorSeleccionado = Me.ValorSeleccionado & "," & p_dtr_filas("id")
                        Else
                            Me.ValorSeleccionado = p_dtr_filas("id")
                        End If

                    End If
                Next
                Me.lbl_cantidad2.Text = p_dtt_valorSeleccionado.Rows.Count
            Else
                Me.lbl_cantidad2.Text = Me.cuentaValorSeleccionadoActual
            End If

        End If
        Me.cuentaValorSeleccionadoActual = 0
        ' Schedules DoFocus plus the client id, defined in grd_buscar_RowDataBound, after 500 ms;
        ' it shares that block's key, and ScriptManager emits only the first block registered per
        ' type and key.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "FocusScript", "window.setTimeout('DoFocus" & Me.ClientID.Replace("/", "_").Replace(".", "_") & "()', 500);", True)
    End Sub
    ''' <summary>
    ''' Renames columns to their resource labels, skipping "id" and names containing "id_"; columns
    ''' without a label are removed, and a label already used as a column name leaves the column
    ''' unrenamed. The same table instance is modified and returned.
    ''' </summary>
    Public Function f_dtt_asignarNombreColumnas(ByVal p_dtt As DataTable) As DataTable
        Dim p_str_nombre As String
        Dim p_ari_columnasAEliminar As New ArrayList

        'cambio para que en multiple salieran los nombres de las columnas y no los ids
        f_dtt_asignarNombreColumnas = p_dtt
        For Each p_dtc_columnas As DataColumn In p_dtt.Columns
            p_str_nombre = p_dtc_columnas.ColumnName
            If p_str_nombre <> "id" And Not p_str_nombre.Contains("id_") Then
                p_str_nombre = f_str_textoRecurso(p_dtc_columnas.ColumnName, Me.a_str_tabla, True)
                If p_str_nombre = "" Then
                    p_ari_columnasAEliminar.Add(p_dtc_columnas)
                Else
                    If Not p_dtt.Columns.Contains(p_str_nombre) Then
                        p_dtc_columnas.ColumnName = p_str_nombre
                    End If
                    p_dtt.AcceptChanges()
                End If
            End If
        Next

        ' Columns are removed after the loop because the collection cannot change while it is
        ' being enumerated.
        For Each p_dtc_columnas As DataColumn In p_ari_columnasAEliminar
            p_dtt.Columns.Remove(p_dtc_columnas)
        Next

        p_dtt.AcceptChanges()
    End Function
    ''' <summary>
    ''' Appends the given CSS class to the text box and to every criteria text box and dropdown,
    ''' e.g. "Min" gives "txt_formularioMin" and "drpMin".
    ''' </summary>
    Public Overrides Sub s_cambiarEstilos(ByVal p_str_cssClass As String)
        txt_busqueda.CssClass = "txt_formulario" + p_str_cssClass
        Dim p_txt_buscar As TextBox
        For Each p_grv_fila As GridViewRow In grd_buscar.Rows
            p_txt_buscar = CType(p_grv_fila.FindControl("txt_buscar"), TextBox)
            Dim p_drp_buscar As DropDownList = CType(p_grv_fila.FindControl("drp_buscar"), DropDownList)
            p_txt_buscar.CssClass = "txt_formulario" + p_str_cssClass
            p_drp_buscar.CssClass = "drp" + p_str_cssClass
        Next
    End Sub
    ''' <summary>
    ''' Hides the search button, text boxes, criteria grid and validator.
    ''' </summary>
    Private Sub s_ocultarControles(ByVal p_int_numeroColumnas As Integer)

        bti_busqueda.Visible = False
        txt_busqueda.Visible = False
        txt_buscado.Visible = False
        grd_buscar.Visible = False
        rfv_buscado.Visible = False
    End Sub
    Private Sub s_columnasPrincipales()
        Dim p_str_columnasPrincipales As String = Me.m_str_columnasPrincipales
    End Sub
    ' si graba cada ciclo debe solo grabar nuevos (no existentes) dos
    Private Sub s_retornarValorSeleccionado()
        ' Merges ticked rows into ValorSeleccionado: existing ids first with blanks and duplicates
        ' dropped, then ticked ids in grid order, then the id in hdd_id if it is only digits.
        ' Unticked rows are not removed here; s_tomarSeleccionadorActuales does that. E.g. "3,7"
        ' with rows 7 and 9 ticked gives "3,7,9".
        Dim p_array_valorSeleccionadoIniciales As New ArrayList
        If Not Me.ValorSeleccionado Is Nothing Then
            If Me.ValorSeleccionado <> "" Then
                Dim p_str_valorIndividual() As String = Me.ValorSeleccionado.Split(",")
                For Each p_str_valor As String In p_str_valorIndividual
                    If p_str_valor <> "" Then
                        If Not p_array_valorSeleccionadoIniciales.Contains(p_str_valor) Then
                            p_array_valorSeleccionadoIniciales.Add(p_str_valor)
                        End If
                    End If
                Next
            End If
        End If
        Dim p_bln_sw As Boolean = False
        Dim p_tex_valorSeleccionado As String = ""
        Me.txt_busqueda.Text = ""
        'Busca todos los objetos seleccionados
        Dim p_dtv_buscarTodo As New DataView(Aplicacion.f_dtt_datosXtabla(Me.a_str_tabla, Me.f_str_obtenerFiltro(grd_buscar), "id,[" & Me.f_str_campoBusqueda & "]", f_str_empresaActual), "", "", DataViewRowState.CurrentRows)
        For Each p_grv_filaBusqueda As GridViewRow In Me.grd_busquedaMultiple.Rows
            If CType(p_grv_filaBusqueda.FindControl("chb_seleccionar"), CheckBox).Checked Then
                ' A row is taken only if its id is not already in the list being built; the
                ' separators are added before every ticked row after the first.
                If Miscelanea.f_int_repeticiones(CType(Me.grd_busquedaMultiple.Rows(p_grv_filaBusqueda.RowIndex).FindControl("lbl_id"), Label).Text, New ArrayList(p_tex_valorSeleccionado.Split(","))) = 0 Then
                    If p_bln_sw Then
                        p_tex_valorSeleccionado &= ","
                        Me.txt_busqueda.Text &= "|"
                        p_bln_sw = True
                    End If
                    p_tex_valorSeleccionado &= CType(Me.grd_busquedaMultiple.Rows(p_grv_filaBusqueda.RowIndex).FindControl("lbl_id"), Label).Text
                    p_dtv_buscarTodo.RowFilter = "id=" & CType(Me.grd_busquedaMultiple.Rows(p_grv_filaBusqueda.RowIndex).FindControl("lbl_id"), Label).Text
                    If p_dtv_buscarTodo.ToTable.Rows.Count > 0 Then
                        Me.txt_busqueda.Text &= p_dtv_buscarTodo.ToTable.Rows(0)(Me.f_str_campoBusqueda)
                    End If
                End If
                p_bln_sw = True
            End If

        Next

        For Each p_str_valor As String In p_tex_valorSeleccionado.Split(",")
            If p_str_valor <> "" Then
                If Not p_array_valorSeleccionadoIniciales.Contains(p_str_valor) Then
                    p_array_valorSeleccionadoIniciales.Add(p_str_valor)
                End If
            End If
        Next
        ' Rebuilds the string from the merged list; the trailing comma is removed below.
        p_tex_valorSeleccionado = ""
        For Each p_tex_valorActual As String In p_array_valorSeleccionadoIniciales
            p_tex_valorSeleccionado &= p_tex_valorActual & ","
        Next

        If Me.hdd_id.Value <> "" Then
            If Regex.IsMatch(Me.hdd_id.Value, "^[0-9]+$") Then
                p_tex_valorSeleccionado &= Me.hdd_id.Value & ","
            End If
            ' hdd_id is cleared so the same id is not added again on a later call.
            Me.hdd_id.Value = ""
        End If

        If p_tex_valorSeleccionado <> "" Then
            p_tex_valorSeleccionado = p_tex_valorSeleccionado.Remove(p_tex_valorSeleccionado.LastIndexOf(","), 1)
        End If
        ' Assigning through the setter also rebuilds the display text and tooltip from the
        ' database.
        Me.ValorSeleccionado = p_tex_valorSeleccionado
    End Sub

    ''' <summary>
    ''' Returns the display field values for the given comma-separated ids joined by "|", e.g. "4,9"
    ''' gives two values separated by "|".
    ''' </summary>
    Public Function f_str_calcularTextos(ByVal p_str As String) As String
        Return Miscelanea.f_str_campoToComas(Aplicacion.f_dtt_datosXtabla(Me.a_str_tabla, "id in (" & p_str & ")", "[" & f_str_campoBusqueda() & "]", f_str_empresaActual), Me.f_str_campoBusqueda, "|")


    End Function
    ''' <summary>
    ''' Syncs ValorSeleccionado with the visible checkboxes: ticked ids are added and unticked ids
    ''' removed, while ids not shown on the current page are kept. E.g. "3,7" with 7 unticked and 9
    ''' ticked on the page gives "3,9".
    ''' </summary>
    Private Sub s_tomarSeleccionadorActuales()
        Dim p_chb_seleccionar As CheckBox = Nothing
        Dim p_lbl_id As Label = Nothing
        Dim p_array_valorSeleccionado As New ArrayList
        Dim p_tex_valorSeleccionado As String = ""
        If Not Me.ValorSeleccionado Is Nothing Then
            If Me.ValorSeleccionado <> "" Then
                Dim p_str_valorIndividual() As String = Me.ValorSeleccionado.Split(",")

                For Each p_str_valor As String In p_str_valorIndividual
                    If p_str_valor <> "" Then
                        If Not p_array_valorSeleccionado.Contains(p_str_valor) Then
                            p_array_valorSeleccionado.Add(p_str_valor)
                        End If
                    End If
                Next
            End If
        End If

        For Each p_fila As GridViewRow In Me.grd_busquedaMultiple.Rows
            p_chb_seleccionar = CType(p_fila.FindControl("chb_seleccionar"), CheckBox)
            p_lbl_id = CType(p_fila.FindControl("lbl_id"), Label)
            If p_chb_seleccionar.Checked Then
                If p_lbl_id.Text <> "" Then
                    If Not p_array_valorSeleccionado.Contains(p_lbl_id.Text) Then
                        p_array_valorSeleccionado.Add(p_lbl_id.Text)
                    End If
                End If
            Else
                ' Removal relies on the label text being exactly the stored id string.
                If p_array_valorSeleccionado.Contains(p_lbl_id.Text) Then
                    p_array_valorSeleccionado.Remove(p_lbl_id.Text)
                End If
            End If
        Next
        For Each p_tex_valor As String In p_array_valorSeleccionado
            p_tex_valorSeleccionado &= p_tex_valor & ","
        Next
        If p_tex_valorSeleccionado <> "" Then
            p_tex_valorSeleccionado = p_tex_valorSeleccionado.Remove(p_tex_valorSeleccionado.LastIndexOf(","), 1)
        End If
        Me.ValorSeleccionado = p_tex_valorSeleccionado
    End Sub
    ''' <summary>
    ''' Defines a client function named s_busquedaAvanzada_ plus the client id that posts back as if
    ''' lnk_nuevoDrp were clicked, so client script can make the server rebind and accept the
    ''' selection.
    ''' </summary>
    Private Sub s_scriptPostBack()
        'agregar script del linkbuttonclick
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "lnkCargScript1" & Me.ClientID, "function s_busquedaAvanzada_" & Me.ClientID.Replace("/", "_").Replace(".", "_") & "(){" & Page.ClientScript.GetPostBackClientHyperlink(lnk_nuevoDrp, "") & "}", True)
    End Sub

    ''' <summary>
    ''' Reads the configured multi-value separator from the "otros" general parameters of the
    ''' current company.
    ''' </summary>
    Private Function f_str_obtenerCaracteBusqueda() As String
        Dim caracterBusqueda_ As String = String.Empty
        caracterBusqueda_ = Aplicacion.f_str_parametroGeneral(enu_config.caracterBusquedaMultiple.ToString, "otros", f_str_empresaActual)
        Return caracterBusqueda_
    End Function

    ''' <summary>
    ''' Obtiene el Id de la busqueda de un tercero y la asigna a la variable Valor seleccionado
    ''' </summary>
    ''' <remarks></remarks>
    ''' <creacion>
    ''' <fecha>17/12/2017</fecha>
    ''' <reason>GeneracionBuscador</reason>
    ''' </creacion>
    Private Sub s_obtenerIdBusqueda()
        ' Resolves typed values to ids without the popup: the text is split on the first character
        ' of the configured separator, each non-empty piece is quoted with single quotes doubled,
        ' and rows whose search columns equal any piece are selected. E.g. separator ";" and
        ' "ana;luis" over columns "nombre,codigo" give "[nombre] in ('ana','luis')or [codigo] in
        ' ('ana','luis')".
        Dim caracterBusqueda_ As String = String.Empty
        Dim cadena_ As String = String.Empty
        Dim terceros As New StringBuilder
        Dim dtt_resultaTercero As DataTable
        'Obtiene el caracter de busqueda
        For Each pos As String In txt_busqueda.Text.Split(CChar(f_str_obtenerCaracteBusqueda))
            If Not pos.Equals(String.Empty) Then
                terceros.Append(",")
                terceros.Append("'" & pos.Replace("'", "''") & "'")
            End If
        Next

        If terceros.Length > 0 Then
            ' Removes the comma added before the first value.
            terceros = terceros.Remove(0, 1)
            ' Searches the columns named in a_str_campo, or the main columns when it is Nothing.
            For Each p_str_campos As String In CStr(IIf(Me.a_str_campo Is Nothing, m_str_columnasPrincipales, Me.a_str_campo)).Split(",")
                If Not p_str_campos.Equals(String.Empty) Then
                    cadena_ &= "or " & "[" & p_str_campos & "]" & " in (" & terceros.ToString & ")"
                End If
            Next
            ' Drops the "or " that starts the first condition.
            cadena_ = cadena_.Remove(0, 3)
            dtt_resultaTercero = samm_logica.Aplicacion.f_dtt_datosXtabla(a_str_tabla, cadena_, "id", f_str_empresaActual)
            ' Found ids are stored as e.g. "4,9"; no match stores an empty selection.
            ValorSeleccionado = Miscelanea.f_str_campoToComas(dtt_resultaTercero, "id", ",")
        End If
    End Sub

    ''' <summary>
    ''' On the first criteria row, Enter runs imb_buscar, and a focus function is defined that puts
    ''' the cursor in the visible text box or, failing that, the dropdown 500 ms after load.
    ''' </summary>
    Protected Sub grd_buscar_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_buscar.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            If e.Row.RowIndex = 0 Then
                If e.Row.FindControl("txt_buscar").Visible Then
                    CType(e.Row.FindControl("txt_buscar"), TextBox).Attributes.Add("onkeypress", "s_asignaEventoEnterBUS(event,'" & imb_buscar.ClientID & "');")

                    'Se puede enfocar el campo de busqueda cuando el usuario oprime la tecla esc varias veces
                    ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "FocusScript", "window.setTimeout('DoFocus" & Me.ClientID.Replace("/", "_").Replace(".", "_") & "()', 500);function DoFocus" & Me.ClientID.Replace("/", "_").Replace(".", "_") & "(){try {document.getElementById('" & CType(e.Row.FindControl("txt_buscar"), TextBox).ClientID & "').focus();} catch (ex) {}}", True)

                ElseIf e.Row.FindControl("drp_buscar").Visible Then
                    ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "FocusScript", "window.setTimeout('DoFocus" & Me.ClientID.Replace("/", "_").Replace(".", "_") & "()', 500);function DoFocus" & Me.ClientID.Replace("/", "_").Replace(".", "_") & "(){try {document.getElementById('" & CType(e.Row.FindControl("drp_buscar"), DropDownList).ClientID & "').focus();} catch (ex) {}}", True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reapplies the popup position from this control's X/Y fields when set, otherwise from the
    ''' master page list of open popups written as "tableClientId@x,y|".
    ''' </summary>
    Private Sub s_establecerValoresTabla()
        'Obtenemos los valores del iframePadre
        If hdd_tbl_posX.Value <> "" Then
            tbl_popup.Style("display") = ""
            tbl_popup.Style("left") = hdd_tbl_posX.Value
            tbl_popup.Style("top") = hdd_tbl_posY.Value
        Else
            Dim p_str_HddPopup = DirectCast(Page.Master, samm_web.MasterPage).f_hdd_HiddenPOPUP

            Dim p_str_HddPopupRestantes As String = ""
            ' E.g. "tblA@100,50|tblB@30,40|" with this popup as tblA places it at left 100, top 50
            ' and writes "tblB@30,40|" back, so this control's entry is consumed and the others
            ' are kept without duplicates.
            If p_str_HddPopup <> "" Then
                'cada POPUP tiene sus coordenadas en control@posX,posY|
                For Each p_str_infoPopUp As String In p_str_HddPopup.Split("|") 'tabla@x,y
                    'Si dia click en el popup del control entonces...
                    If tbl_popup.ClientID = p_str_infoPopUp.Split("@")(0) Then
                        tbl_popup.Style("display") = ""
                        tbl_popup.Style("left") = p_str_infoPopUp.Split("@")(1).Split(",")(0)
                        tbl_popup.Style("top") = p_str_infoPopUp.Split("@")(1).Split(",")(1).Split("|")(0)
                    ElseIf p_str_infoPopUp <> "" And Not p_str_HddPopupRestantes.Contains(p_str_infoPopUp) Then
                        p_str_HddPopupRestantes &= p_str_infoPopUp & "|"
                    End If
                Next
                'cada que cargo la pagina vuelvo a establecer todos los popups abiertos
                DirectCast(Page.Master, samm_web.MasterPage).s_establecerHiddenPOPUP(p_str_HddPopupRestantes)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A state of 1 posted back by the client means the popup was closed there, so it is hidden on
    ''' the server before rendering.
    ''' </summary>
    Protected Sub Page_PreRender(sender As Object, e As EventArgs) Handles Me.PreRender
        If hdd_estadoPop.Value = 1 Then
            s_ocultarpopup()
        End If
    End Sub

    ''' <summary>
    ''' Server side of the client function from s_scriptPostBack: reapplies settings and accepts the
    ''' current ticks.
    ''' </summary>
    Protected Sub lnk_nuevoDrp_Click(sender As Object, e As EventArgs) Handles lnk_nuevoDrp.Click
        Me.s_enlazar()
        s_aceptar()
    End Sub
    'se crea este metodo para deshabilitar el btn de busqueda
    Public Sub s_deshabilitar_bti_busqueda()
        ' Disables both the search button and the text box.
        bti_busqueda.Enabled = False
        txt_busqueda.Enabled = False
    End Sub


    ''' <summary>
    ''' Evento para el control de busqueda por medio de JavaScript
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <creacion>
    ''' <fecha>20/12/2017</fecha>
    ''' <reason>GeneracionBuscador</reason>
    ''' </creacion>
    Protected Sub txt_busqueda_TextChanged(sender As Object, e As EventArgs) Handles txt_busqueda.TextChanged
        ' Runs only when the text differs from the last text seen for this control, kept in
        ' session per client id.
        If Session("ultimoTexto_" & Me.ClientID) <> txt_busqueda.Text Then
            Dim bol_executePostback As Boolean = True
            ' Text containing the separator is resolved to ids directly, and if any are found the
            ' popup is hidden again after the search; an empty text clears the selection and also
            ' hides it.
            If Not txt_busqueda.Text = String.Empty And txt_busqueda.Text.Contains(f_str_obtenerCaracteBusqueda()) Then
                s_obtenerIdBusqueda()
                If Not String.IsNullOrEmpty(ValorSeleccionado) Then
                    bol_executePostback = False
                End If
            ElseIf txt_busqueda.Text = String.Empty Then
                ValorSeleccionado = Nothing
                bol_executePostback = False
            End If
            ' The search always runs, which opens the popup and updates the count; the flag only
            ' decides whether it is hidden again.
            bti_busqueda_Click(Nothing, Nothing)
            If Not bol_executePostback Then
                s_ocultarpopup()
            End If
        End If
        ' Stored on every call, so the next change event compares against the latest text.
        Session("ultimoTexto_" & Me.ClientID) = txt_busqueda.Text
    End Sub

End Class
End Namespace
