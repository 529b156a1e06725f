' Lets a user assign rental rates to each detail line of one rental document, whose id is read
' from the query string on first load. The document's detail lines are bound to grd_detalles, and
' all of its stored rates are loaded into the ViewState table a_dtt_tarifas. Each outer row holds
' a nested grid that shows only that row's rates. Picking a rate, adding one rate to every line
' through the popup, and deleting rates all edit a_dtt_tarifas in memory, although deleting a
' stored rate also deactivates it in the database at once. The accept button first creates any
' missing document items, then flattens the table with f_dtt_tarifas, passes it to
' doc_Alquiler.f_dtt_crearTarifas, and reloads everything from the database.
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Data
Imports System.Linq
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Newtonsoft.Json
Imports website.samm_controles
Namespace samm_web
Partial Public Class forms_alq_alq_tarifas
    Inherits FormularioASPX
    ''' <summary>
    ''' Rates for every detail line of the document, kept in ViewState across postbacks. Rows with
    ''' id 0 have not been stored yet. The table is shared by every nested grid, and each grid sees
    ''' only its own detail through a RowFilter.
    ''' </summary>
    Private Property a_dtt_tarifas() As DataTable
        Get
            Return ViewState("a_dtt_tarifas")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_tarifas") = value
        End Set
    End Property
    ''' <summary>
    ''' Id of the rental document, set once from the query string. Before it is set, ViewState
    ''' returns Nothing, which converts to 0.
    ''' </summary>
    Private Property a_int_alquiler() As Integer
        Get
            Return ViewState("a_int_alquiler")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_alquiler") = value
        End Set
    End Property
    ''' <summary>
    ''' Items already on the document whose catalogue has periodoalquiler &gt; 0. s_adicionartarifas
    ''' reuses such an item's id, name and planned value for a rate of the same catalogue instead of
    ''' leaving the item to be created.
    ''' </summary>
    Private Property a_dtt_itemsALQ() As DataTable
        Get
            Return ViewState("a_dtt_itemsALQ")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_itemsALQ") = value
        End Set
    End Property
    ''' <summary>
    ''' Runs when a rate is picked in an outer row. The sender's NamingContainer is that
    ''' GridViewRow, and its lbl_iddetalle supplies the detail id. A rate is added or updated only
    ''' when both a rate and a rate type are chosen (each &gt; 0); otherwise a resource message is
    ''' shown. In both cases the row's nested grid is rebound.
    ''' </summary>
    Public Sub s_seleccionartarifa(ByVal p_obj_sender As Object, ByVal p_obj_arg As EventArgs)
        lbl_mensaje.Text = ""
        Dim l_dbl_horasincluidas As Double = 0
        Dim L_dbl_cantidadincluida As Double = 0
        Dim l_bus_tarifa As controles_busquedaAvanzada = CType(p_obj_sender, controles_busquedaAvanzada)
        Dim l_row As GridViewRow = CType(l_bus_tarifa.NamingContainer, GridViewRow)
        Dim l_int_iddetalle As Integer = CType(l_row.FindControl("lbl_iddetalle"), Label).Text
        Dim l_txt_horas As TextBox
        Dim l_grd_tarifas As GridView = CType(l_row.FindControl("grv_tarifas"), GridView)
        l_txt_horas = CType(l_row.FindControl("txt_horas"), TextBox)
        Dim l_bus_tipotarifa As busquedaAvanzada = CType(l_row.FindControl("bus_tipotarifa"), busquedaAvanzada)
        ' Headers written as "resourceFile,key" are replaced by that key's text. For example,
        ' "res_campoGrilla,alq_tarifa_horasincluidas" becomes the text stored under that key.
        For Each l_col_columna In l_grd_tarifas.Columns
            If CType(l_col_columna, DataControlField).HeaderText.Contains(",") Then
                CType(l_col_columna, DataControlField).HeaderText = f_str_textoDesdeArchivoRecurso(CType(l_col_columna, DataControlField).HeaderText.Split(",")(0), CType(l_col_columna, DataControlField).HeaderText.Split(",")(1))
            End If
        Next
        If l_bus_tarifa.ValorSeleccionado > 0 And l_bus_tipotarifa.ValorSeleccionado > 0 Then


            ' Empty or non-numeric input leaves the value at 0. For example, "abc" in the hours
            ' box sends 0 hours.
            If l_txt_horas.Text <> "" AndAlso EsNumero(l_txt_horas.Text) Then
                l_dbl_horasincluidas = l_txt_horas.Text
            End If
            ' The same variable is reused for the included-quantity box of the same row.
            l_txt_horas = CType(l_row.FindControl("txt_cantidadincluida"), TextBox)
            If l_txt_horas.Text <> "" AndAlso EsNumero(l_txt_horas.Text) Then
                L_dbl_cantidadincluida = l_txt_horas.Text
            End If
            s_adicionartarifas(l_int_iddetalle, l_bus_tarifa.ValorSeleccionado, l_bus_tipotarifa.ValorSeleccionado, l_dbl_horasincluidas, L_dbl_cantidadincluida)
        Else
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccionTipoTarifas")
        End If
        ' The RowFilter stays on the shared table's DefaultView, and ToTable copies only the
        ' matching rows. For example, detail 15 gets only the rows whose id_detalle is 15.
        a_dtt_tarifas.DefaultView.RowFilter = "id_detalle=" & l_int_iddetalle
        l_grd_tarifas.DataSource = a_dtt_tarifas.DefaultView.ToTable
        l_grd_tarifas.DataBind()
        lbl_mensaje.Visible = lbl_mensaje.Text <> ""
    End Sub
    ''' <summary>
    ''' Shows either the hours field or the included-quantity field for a row, chosen from the
    ''' detail line and the rate type. If the detail has no catalogue id, only hours can appear;
    ''' otherwise only included quantity can. A field is shown only for rate type 1, and every
    ''' hidden field is reset to 0, so s_seleccionartarifa reads 0 from it.
    ''' </summary>
    Public Sub s_seleccionartipotarifa(ByVal p_obj_sender As Object, ByVal p_obj_arg As EventArgs)
        Dim l_bus_tipotarifa As controles_busquedaAvanzada = CType(p_obj_sender, controles_busquedaAvanzada)
        Dim l_row As GridViewRow = CType(l_bus_tipotarifa.NamingContainer, GridViewRow)
        Dim l_int_iddetalle As Integer = CType(l_row.FindControl("lbl_iddetalle"), Label).Text
        Dim l_det As New equ_detalleAlquiler(l_int_iddetalle, -1)
        If l_det.a_int_id_catalogo = 0 Then
            CType(l_row.FindControl("lbl_cantidadincluida"), Label).Visible = False
            CType(l_row.FindControl("txt_cantidadincluida"), TextBox).Visible = False
            CType(l_row.FindControl("txt_cantidadincluida"), TextBox).Text = 0
            If l_bus_tipotarifa.ValorSeleccionado = 1 Then
                CType(l_row.FindControl("txt_horas"), TextBox).Visible = True
                CType(l_row.FindControl("lbl_horas"), Label).Visible = True
            Else
                CType(l_row.FindControl("lbl_horas"), Label).Visible = False
                CType(l_row.FindControl("txt_horas"), TextBox).Visible = False
                CType(l_row.FindControl("txt_horas"), TextBox).Text = 0
            End If
        Else
            CType(l_row.FindControl("lbl_horas"), Label).Visible = False
            CType(l_row.FindControl("txt_horas"), TextBox).Visible = False
            CType(l_row.FindControl("txt_horas"), TextBox).Text = 0
            If l_bus_tipotarifa.ValorSeleccionado = 1 Then
                CType(l_row.FindControl("lbl_cantidadincluida"), Label).Visible = True
                CType(l_row.FindControl("txt_cantidadincluida"), TextBox).Visible = True
            Else
                CType(l_row.FindControl("lbl_cantidadincluida"), Label).Visible = False
                CType(l_row.FindControl("txt_cantidadincluida"), TextBox).Visible = False
                CType(l_row.FindControl("txt_cantidadincluida"), TextBox).Text = 0
            End If
        End If

    End Sub
    ''' <summary>
    ''' The title and the document information are refreshed on every request. Detail lines and
    ''' rates are loaded only on the first request, so postbacks keep working on the ViewState
    ''' copies.
    ''' </summary>
    Protected Sub Page_Load1(sender As Object, e As EventArgs) Handles Me.Load
        lbl_tituloPagina.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_alq_detalletarifas")
        If Not IsPostBack Then
            If a_dtt_tarifas Is Nothing Then
                a_dtt_tarifas = New DataTable
                a_dtt_tarifas.Columns.Add("id_detalle")
                a_dtt_tarifas.Columns.Add("doc_itemdocumento_valorunitarioplaneado")
                a_dtt_tarifas.Columns.Add("id")
                a_dtt_tarifas.Columns.Add("id_itemdocumento")
                a_dtt_tarifas.Columns.Add("doc_itemdocumento_itemdocumento")
                a_dtt_tarifas.Columns.Add("id_tipotarifa")
                a_dtt_tarifas.Columns.Add("alq_tipotarifa_tipotarifa")
                a_dtt_tarifas.Columns.Add("id_catalogo")
                a_dtt_tarifas.Columns.Add("horasincluidas")
                a_dtt_tarifas.Columns.Add("cantidadincluida")
            End If
            ' The document id must be set before s_cargardetalles runs, because every query there
            ' filters on it.
            a_int_alquiler = Request.QueryString("id")
            s_cargardetalles()
        End If
        s_llenarInformacion()
        ' The inner popup is assigned on every request, so s_cargarpop and pop_interno_aceptar
        ' always act on it.
        popup = pop_interno
        ' Editing rights are checked on every request. If the document's current state does not
        ' allow editing, the accept and add-all buttons are hidden.
        Dim l_alq As New doc_documento_alquiler(a_int_alquiler, -1)
        Dim l_estado As New doc_estadoTipoDocumento(l_alq.a_int_id_estadoTipoDocumento, f_int_usuarioActual)
        If Not l_estado.a_bol_editaDocumento Then
            bti_aceptar.Visible = False
            bti_agregartodos.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' For each outer data row, binds the nested grid to that detail's rates, limits the rate
    ''' search to catalogues with a rental period, binds both search controls and sets the row's
    ''' label texts.
    ''' </summary>
    Protected Sub grd_detalles_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_detalles.RowDataBound
        Dim l_lbl As Label
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim l_row As GridViewRow = CType(e, GridViewRowEventArgs).Row
            l_lbl = CType(l_row.FindControl("lbl_iddetalle"), Label)
            Dim l_det As GridView = CType(l_row.FindControl("grv_tarifas"), GridView)
            Dim l_bus As busquedaAvanzada = l_row.FindControl("bus_tarifas")
            ' Finds the tariff-catalogue entries whose element is this detail line's catalogue.
            ' Only the row count is used below.
            Dim l_catotro As DataTable = cat_tarifaCatalogo.f_dttcat_tarifaCatalogos("id_catalogo_elemento > 0 and id_catalogo_elemento in(select id_catalogo from equ_detallealquiler where id=" & l_lbl.Text & ") ", "", "", "")
            For Each l_col_columna In l_det.Columns
                If CType(l_col_columna, DataControlField).HeaderText.Contains(",") Then
                    CType(l_col_columna, DataControlField).HeaderText = f_str_textoDesdeArchivoRecurso(CType(l_col_columna, DataControlField).HeaderText.Split(",")(0), CType(l_col_columna, DataControlField).HeaderText.Split(",")(1))
                End If
            Next
            a_dtt_tarifas.DefaultView.RowFilter = "id_detalle=" & l_lbl.Text
            l_det.DataSource = a_dtt_tarifas.DefaultView.ToTable
            l_det.DataBind()

            l_bus.a_str_filtroTemporal = "periodoalquiler>0"

            ' If the detail's catalogue has tariff entries, the rate search is narrowed to those
            ' tariffs. If it has none, any catalogue with a rental period can be chosen.
            If l_catotro.Rows.Count > 0 Then
                l_bus.a_str_filtroTemporal &= " and id in(select id_catalogo_tarifa from cat_tarifacatalogo where active=1 and id_catalogo_elemento in(select id_catalogo from equ_detallealquiler where active=1 and id=" & l_lbl.Text & " ))"
            End If
            ' The filter must be set before s_enlazar, which loads the search with it.
            l_bus.s_enlazar()
            l_bus = l_row.FindControl("bus_tipotarifa")
            l_bus.s_enlazar()
            l_lbl = CType(l_row.FindControl("lbl_tipotarifa"), Label)
            l_lbl.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "tipotarifa")
            l_lbl = CType(l_row.FindControl("lbl_tarifas"), Label)
            l_lbl.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "tarifas")
            l_lbl = CType(l_row.FindControl("lbl_horas"), Label)
            l_lbl.Text = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "alq_tarifa_horasincluidas")
            l_lbl = CType(l_row.FindControl("lbl_cantidadincluida"), Label)
            l_lbl.Text = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "alq_tarifa_cantidadincluida")

        End If
    End Sub

    ''' <summary>
    ''' Acts only on command "atodos" with a non-empty argument. The argument is
    ''' "catalogue,rateType,hours,quantity"; for example, "12,1,8,0" applies catalogue 12 as rate
    ''' type 1 with 8 hours and quantity 0 to every line. Clearing the control and parameter
    ''' afterwards stops the popup from loading its control again.
    ''' </summary>
    Protected Sub pop_interno_aceptar(sender As Object, e As EventArgs) Handles pop_interno.aceptar
        If CType(e, CommandEventArgs).CommandName = "atodos" And Not CType(e, CommandEventArgs).CommandArgument = "" Then
            Dim l_parameter As String = CType(e, CommandEventArgs).CommandArgument.ToString
            Dim parameters() As String = l_parameter.Split(",")
            s_adicionartodos(CType(parameters(0), Integer), CType(parameters(1), Integer), parameters(2), parameters(3))
            popup.a_str_control = ""
            popup.a_str_parametro = ""
        End If

    End Sub

    Protected Sub bti_agregartodos_Click(sender As Object, e As ImageClickEventArgs) Handles bti_agregartodos.Click
        s_cargarpop()
    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        s_registrarTarifas()
    End Sub
    ''' <summary>
    ''' Deleting handler for a nested rate grid; sender is that nested GridView.
    ''' </summary>
    Public Sub s_tarifasEliminar(ByVal sender As Object, ByVal e As GridViewDeleteEventArgs)
        ' The outer grid row (the nested grid's NamingContainer) supplies the detail id. The
        ' deleted nested row's position among that detail's rates picks the rate, matching the
        ' order the nested grid was bound in. A stored rate is deactivated in the
        ' database right away, not at save time. If no row is at that position, Select(...) throws.
        Dim l_row_tarifa As DataRow = a_dtt_tarifas.Select("id_detalle='" & CType(CType(sender, GridView).NamingContainer.FindControl("lbl_iddetalle"), Label).Text & "'")(e.RowIndex)
        If l_row_tarifa("id") > 0 Then
            Dim l_tarifa As New alq_tarifa(CType(l_row_tarifa("id"), Integer), f_int_usuarioActual)
            l_tarifa.a_bol_active = False
            l_tarifa.f_strActivar(Nothing)
        End If

        ' The row is removed from memory whether it was stored or new. The grid is then rebound
        ' with the same detail filter, so the positions of the remaining rows match the grid
        ' again.
        a_dtt_tarifas.Rows.Remove(l_row_tarifa)
        a_dtt_tarifas.DefaultView.RowFilter = "id_detalle='" & CType(CType(sender, GridView).NamingContainer.FindControl("lbl_iddetalle"), Label).Text & "'"
        CType(sender, GridView).DataSource = a_dtt_tarifas.DefaultView.ToTable
        CType(sender, GridView).DataBind()
    End Sub
    ''' <summary>
    ''' Loads the detail lines, the rates and the rental-period items of the document, discarding
    ''' any unsaved changes in memory. a_dtt_tarifas must be filled before grd_detalles.DataBind,
    ''' because RowDataBound reads it for every row.
    ''' </summary>
    Private Sub s_cargardetalles()
        Dim dt_detalles As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("[id_documento.alquiler]=" & a_int_alquiler & f_str_filtro, "", "id,(case when id_equipo>0 then equ_equipo_equipo else cat_catalogo_catalogo end) detallealquiler,fechadespacho_ff,fechadevolucion_ff,cantidadalquilada,id_catalogo", f_str_empresaActual)
        a_dtt_tarifas = alq_tarifa.f_dttalq_tarifas("[equ_detallealquiler_id_documento.alquiler]=" & a_int_alquiler, "", "id,id_detallealquiler as'id_detalle',id_itemdocumento,doc_itemdocumento_itemdocumento,doc_itemdocumento_valorunitarioplaneado ,alq_tipotarifa_tipotarifa,id_tipotarifa,horasincluidas,doc_itemdocumento_id_catalogo as 'id_catalogo',cantidadincluida", f_str_empresaActual)

        a_dtt_itemsALQ = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_catalogo in(select id from [cat_catalogo.otro] where periodoalquiler>0 and active=1) and id_documento=" & a_int_alquiler, "", "id,itemdocumento,valorunitarioplaneado,id_catalogo", f_str_empresaActual)
        For Each l_col_columna In grd_detalles.Columns
            If CType(l_col_columna, DataControlField).HeaderText.Contains(",") Then
                CType(l_col_columna, DataControlField).HeaderText = f_str_textoDesdeArchivoRecurso(CType(l_col_columna, DataControlField).HeaderText.Split(",")(0), CType(l_col_columna, DataControlField).HeaderText.Split(",")(1))
            End If
        Next
        grd_detalles.DataSource = dt_detalles
        grd_detalles.DataBind()
    End Sub
    ''' <summary>
    ''' Saves the rates. Items are created first, so every row has an id_itemdocumento. The
    ''' flattened table is then sent to the data layer, any errors it reports are shown, and the
    ''' data is reloaded so that stored rates get their real ids in place of 0.
    ''' </summary>
    Private Sub s_registrarTarifas()
        lbl_mensaje.Text = ""
        Dim dt_tarifas As DataTable
        ' Una tarifa que aún no es ítem del alquiler (id_itemdocumento 0) lo es primero, como en la ventana de tarifas de la
        ' configuración: un ítem por catálogo, con el valor mostrado y el iva del catálogo, para todas las líneas que la llevan.
        For Each l_row As DataRow In a_dtt_tarifas.Select("id_itemdocumento=0")
            ' The array from Select was taken before the loop, so a row already given an item at
            ' the inner loop still appears here. This check skips that row, which keeps item
            ' creation to one per catalogue.
            If CInt(l_row("id_itemdocumento")) = 0 Then
                Dim l_cat As New cat_catalogo_otro(CInt(l_row("id_catalogo")), -1)
                Dim l_int_item As Integer = samcore.FabricaTarifa.f_obj_obtenerTarifas.f_int_crearItemTarifa(a_int_alquiler, l_cat.a_int_id, CDbl(l_row("doc_itemdocumento_valorunitarioplaneado")), 0,
                                                                                                              New gen_impuesto(l_cat.a_int_id_impuesto, -1).a_dbl_valor, f_int_usuarioActual, f_str_empresaActual)
                For Each l_row_catalogo As DataRow In a_dtt_tarifas.Select("id_itemdocumento=0 and id_catalogo=" & l_cat.a_int_id)
                    l_row_catalogo("id_itemdocumento") = l_int_item
                Next
            End If
        Next
        dt_tarifas = f_dtt_tarifas()
        dt_tarifas = doc_Alquiler.f_dtt_crearTarifas(dt_tarifas, a_int_alquiler, f_int_usuarioActual, f_str_empresaActual, f_str_licencia(True))
        If dt_tarifas.Columns.Contains("error") Then
            ' Each row whose error column is not empty adds its message to the label, followed by
            ' "</br>". For example, two failures show two lines.
            If dt_tarifas.Select("error <>''").Length > 0 Then
                For Each l_obj_registro As DataRow In dt_tarifas.Select("error <>''")
                    lbl_mensaje.Text &= l_obj_registro("error") & "</br>"
                Next
            End If
        End If
        lbl_mensaje.Visible = lbl_mensaje.Text <> ""
        s_cargardetalles()
    End Sub
    ''' <summary>
    ''' Builds the table passed to f_dtt_crearTarifas, with one row per rate, grouped in the order
    ''' of the outer grid rows. Only details present in grd_detalles are included, and details with
    ''' no rates add nothing. Its hours column is named "horasincluida", while the source column is
    ''' "horasincluidas".
    ''' </summary>
    Private Function f_dtt_tarifas() As DataTable
        Dim l_dtt_retorno As New DataTable
        l_dtt_retorno.Columns.Add("id")
        l_dtt_retorno.Columns.Add("id_detalle")
        l_dtt_retorno.Columns.Add("id_catalogo")
        l_dtt_retorno.Columns.Add("id_tipotarifa")
        l_dtt_retorno.Columns.Add("id_itemdocumento")
        l_dtt_retorno.Columns.Add("horasincluida")
        l_dtt_retorno.Columns.Add("cantidadincluida")
        Dim l_lbl_id As Label = Nothing
        For Each l_row As GridViewRow In grd_detalles.Rows
            If l_row.RowType = DataControlRowType.DataRow Then
                l_lbl_id = l_row.FindControl("lbl_iddetalle")
                If a_dtt_tarifas.Select("id_detalle=" & l_lbl_id.Text).Length > 0 Then
                    For Each l_row_det As DataRow In a_dtt_tarifas.Select("id_detalle=" & l_lbl_id.Text)
                        l_dtt_retorno.Rows.Add(l_dtt_retorno.NewRow)
                        l_dtt_retorno.Rows(l_dtt_retorno.Rows.Count - 1).Item("id_detalle") = l_lbl_id.Text
                        l_dtt_retorno.Rows(l_dtt_retorno.Rows.Count - 1).Item("id") = l_row_det.Item("id")
                        l_dtt_retorno.Rows(l_dtt_retorno.Rows.Count - 1).Item("id_catalogo") = l_row_det.Item("id_catalogo")
                        l_dtt_retorno.Rows(l_dtt_retorno.Rows.Count - 1).Item("id_tipotarifa") = l_row_det.Item("id_tipotarifa")
                        l_dtt_retorno.Rows(l_dtt_retorno.Rows.Count - 1).Item("id_itemdocumento") = l_row_det.Item("id_itemdocumento")
                        l_dtt_retorno.Rows(l_dtt_retorno.Rows.Count - 1).Item("horasincluida") = l_row_det.Item("horasincluidas")
                        l_dtt_retorno.Rows(l_dtt_retorno.Rows.Count - 1).Item("cantidadincluida") = l_row_det.Item("cantidadincluida")
                    Next
                End If
            End If
        Next
        Return l_dtt_retorno
    End Function
    ''' <summary>
    ''' Fills the information panel at the top of the page with the rental document's data, rendered
    ''' as plain HTML.
    ''' </summary>
    Public Sub s_llenarInformacion()
        inf_alquiler.a_str_tabla = "doc_documento_alquiler"
        inf_alquiler.a_int_id = a_int_alquiler
        inf_alquiler.s_eligeTabla()
        inf_alquiler.a_str_textoHtml = f_str_controlToHtmlPlano(afiliacion_alq.f_tbl_Informacion(a_int_alquiler, True), False)
    End Sub
    ''' <summary>
    ''' Opens the add-rates popup control, passing it the document id. The popup's accept comes back
    ''' to pop_interno_aceptar.
    ''' </summary>
    Public Sub s_cargarpop()
        popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas", "adicionartarifas")
        popup.a_str_control = "alq/pop_adicionartarifas.ascx"
        popup.a_str_parametro = a_int_alquiler
        popup.a_bol_mostrarSAMM = True
        popup.a_bol_visible = True
    End Sub
    ''' <summary>
    ''' Adds or updates the rate for one detail and catalogue pair, so there is at most one row per
    ''' pair. A new row gets id 0 and takes its item data from a_dtt_itemsALQ when the document
    ''' already has an item for that catalogue. Otherwise it takes the catalogue's sale price and
    ''' name, with item id 0, and s_registrarTarifas creates the item later.
    ''' </summary>
    Private Sub s_adicionartarifas(ByVal p_int_detalle As Integer, ByVal p_int_catalogo As Integer, ByVal p_int_tipotarifa As enu_tipoTarifa, ByVal p_dbl_horasincluidas As Double, ByVal p_dbl_cantidadIncluida As Double)
        Dim l_det As New equ_detalleAlquiler(p_int_detalle, -1)
        Dim l_equipo As New equ_equipo(l_det.a_int_id_equipo, -1)
        Dim l_catalogoEquipo As New cat_catalogo_equipo(l_equipo.a_int_id_catalogo_equipo, -1)
        Dim l_catalogo As New cat_catalogo_otro(p_int_catalogo, -1)
        If a_dtt_tarifas.Select("id_detalle='" & p_int_detalle & "' and id_catalogo= '" & p_int_catalogo & "'").Length > 0 Then
            a_dtt_tarifas.Select("id_detalle='" & p_int_detalle & "' and id_catalogo= '" & p_int_catalogo & "'")(0)("id_detalle") = p_int_detalle
            a_dtt_tarifas.Select("id_detalle='" & p_int_detalle & "' and id_catalogo= '" & p_int_catalogo & "'")(0)("id_tipotarifa") = p_int_tipotarifa
            ' The rate type is stored both as its number and as its enum name, which the nested
            ' grid shows.
            a_dtt_tarifas.Select("id_detalle='" & p_int_detalle & "' and id_catalogo= '" & p_int_catalogo & "'")(0)("alq_tipotarifa_tipotarifa") = p_int_tipotarifa.ToString
            a_dtt_tarifas.Select("id_detalle='" & p_int_detalle & "' and id_catalogo= '" & p_int_catalogo & "'")(0)("horasincluidas") = p_dbl_horasincluidas
            a_dtt_tarifas.Select("id_detalle='" & p_int_detalle & "' and id_catalogo= '" & p_int_catalogo & "'")(0)("cantidadincluida") = p_dbl_cantidadIncluida
        Else
            a_dtt_tarifas.Rows.Add(a_dtt_tarifas.NewRow)
            a_dtt_tarifas.Rows(a_dtt_tarifas.Rows.Count - 1).Item("id") = 0
            a_dtt_tarifas.Rows(a_dtt_tarifas.Rows.Count - 1).Item("id_catalogo") = p_int_catalogo
            a_dtt_tarifas.Rows(a_dtt_tarifas.Rows.Count - 1).Item("id_detalle") = p_int_detalle
            a_dtt_tarifas.Rows(a_dtt_tarifas.Rows.Count - 1).Item("id_tipotarifa") = p_int_tipotarifa
            a_dtt_tarifas.Rows(a_dtt_tarifas.Rows.Count - 1).Item("alq_tipotarifa_tipotarifa") = p_int_tipotarifa.ToString
            a_dtt_tarifas.Rows(a_dtt_tarifas.Rows.Count - 1).Item("horasincluidas") = p_dbl_horasincluidas
            a_dtt_tarifas.Rows(a_dtt_tarifas.Rows.Count - 1).Item("cantidadincluida") = p_dbl_cantidadIncluida
            If a_dtt_itemsALQ.Select("id_catalogo='" & p_int_catalogo & "'").Length > 0 Then
                a_dtt_tarifas.Rows(a_dtt_tarifas.Rows.Count - 1).Item("doc_itemdocumento_valorunitarioplaneado") = a_dtt_itemsALQ.Select("id_catalogo=" & p_int_catalogo)(0)("valorunitarioplaneado")
                a_dtt_tarifas.Rows(a_dtt_tarifas.Rows.Count - 1).Item("id_itemdocumento") = a_dtt_itemsALQ.Select("id_catalogo=" & p_int_catalogo)(0)("id")
                a_dtt_tarifas.Rows(a_dtt_tarifas.Rows.Count - 1).Item("doc_itemdocumento_itemdocumento") = a_dtt_itemsALQ.Select("id_catalogo=" & p_int_catalogo)(0)("itemdocumento")
            Else
                a_dtt_tarifas.Rows(a_dtt_tarifas.Rows.Count - 1).Item("doc_itemdocumento_valorunitarioplaneado") = CType(New cat_catalogo_otro(p_int_catalogo, -1), cat_catalogo).a_dbl_precioVenta
                a_dtt_tarifas.Rows(a_dtt_tarifas.Rows.Count - 1).Item("id_itemdocumento") = 0
                a_dtt_tarifas.Rows(a_dtt_tarifas.Rows.Count - 1).Item("doc_itemdocumento_itemdocumento") = CType(New cat_catalogo_otro(p_int_catalogo, -1), cat_catalogo).a_str_catalogo
            End If
        End If
        ' Hours are kept only for an hourly rate whose catalogue has rental period 1, on a detail
        ' with equipment whose catalogue uses an hour meter. For example, an hourly rate with 8
        ' hours on a detail without equipment is stored with 0 hours.
        If p_int_tipotarifa = enu_tipoTarifa.Hora And l_catalogo.a_int_periodoAlquiler = 1 And l_equipo.a_int_id > 0 And l_catalogoEquipo.a_bol_manejaHorometro Then
            a_dtt_tarifas.Select("id_detalle='" & p_int_detalle & "' and id_catalogo= '" & p_int_catalogo & "'")(0)("horasincluidas") = p_dbl_horasincluidas
        Else
            a_dtt_tarifas.Select("id_detalle='" & p_int_detalle & "' and id_catalogo= '" & p_int_catalogo & "'")(0)("horasincluidas") = 0
        End If
    End Sub
    ''' <summary>
    ''' Returns an empty string, so the detail queries get no extra condition.
    ''' </summary>
    Private Function f_str_filtro() As String
        Return ""
    End Function
    ''' <summary>
    ''' Applies the same rate to every detail line of the document through s_adicionartarifas. It
    ''' then rebinds the outer grid, whose RowDataBound refreshes every nested grid from
    ''' a_dtt_tarifas.
    ''' </summary>
    Private Sub s_adicionartodos(ByVal p_int_catalogo As Integer, ByVal p_int_tipotarifa As enu_tipoTarifa, ByVal p_dbl_horasincluidas As Double, ByVal p_dbl_cantidad As Double)
        Dim dt_detalles As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("[id_documento.alquiler]=" & a_int_alquiler & f_str_filtro, "", "id,(case when id_equipo>0 then equ_equipo_equipo else cat_catalogo_catalogo end) detallealquiler,fechadespacho_ff,fechadevolucion_ff,cantidadalquilada", f_str_empresaActual)
        For Each l_row As DataRow In dt_detalles.Rows

            s_adicionartarifas(l_row.Item("id"), p_int_catalogo, p_int_tipotarifa, p_dbl_horasincluidas, p_dbl_cantidad)
        Next
        grd_detalles.DataSource = dt_detalles
        grd_detalles.DataBind()
    End Sub

End Class
End Namespace
