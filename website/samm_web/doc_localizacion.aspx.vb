' Builds and saves how each inventory item of one document is spread over warehouses and their
' localizations. Page_Init reads the document id from query key d, filters the warehouse picker
' and sets the tabs. The first Page_Load builds the grid table through s_cargarItemsLocalizacion
' and f_dtt_itemsLocalizacion and keeps it in ViewState. The adjust button rebuilds that table for
' one chosen warehouse through s_cargarNuevaslocalizacion and sets a_bol_ajustar. Saving first
' copies the typed quantities into the ViewState table with s_actualizarDatos, then
' s_guardaritemsMasivo checks the totals, writes the records and reloads the grid.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Class forms_doc_localizacion
    Inherits FormularioASPX

#Region "Propiedad"
    ''' <summary>
    ''' Document id shared by every method of the page, kept in ViewState so it survives postbacks.
    ''' Page_Init sets it from query key d before anything else reads it. If it was never set, the
    ''' getter returns Nothing, which Visual Basic turns into 0 when it converts to Integer, so the
    ''' data objects below would be built for id 0.
    ''' </summary>
    Private Property a_int_idDocumento() As Integer
        Get
            Return ViewState("a_int_idDocumento")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idDocumento") = value
        End Set
    End Property
    ''' <summary>
    ''' Grid source table, one row per item, warehouse or localization line, built by
    ''' f_dtt_itemsLocalizacion or s_cargarNuevaslocalizacion. It lives in ViewState, so the
    ''' quantities copied in by s_actualizarDatos stay between postbacks. It is Nothing when a
    ''' builder returned Nothing, and s_guardaritemsMasivo then exits at once.
    ''' </summary>
    Private Property a_dtt_localizacion() As DataTable
        Get
            Return ViewState("a_dtt_localizacion")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_localizacion") = value
        End Set
    End Property
    ''' <summary>
    ''' Set to True only in bti_ajustar_Click. s_guardaritemsMasivo reads it to decide whether all
    ''' active localization links of the items are deactivated before the new ones are written. An
    ''' unset value reads as False.
    ''' </summary>
    Private Property a_bol_ajustar() As Boolean
        Get
            Return ViewState("a_bol_ajustar")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_ajustar") = value
        End Set
    End Property

#End Region

#Region "Metodos Privados"

    ''' <summary>
    ''' Builds the tab link string: entries are separated by "|", and each entry is a tab name, a
    ''' comma and "d=" plus the document id. For example, document 15 of type 2 gives
    ''' "quienPaga,d=15|incentivos,d=15|localizacion,d=15". Types 3, 5 and 6 get the item and
    ''' localization tabs and hide quienPaga and incentivos. Any other type binds the tabs with
    ''' whatever parameters the control already holds.
    ''' </summary>
    Private Sub s_crearTabs()
        'parametros del link
        Dim l_ozd_documento As New capadatos.samm_datos.doc_documento(Me.a_int_idDocumento, -1)

        If l_ozd_documento.a_int_id_tipodocumento = 2 Then
            Tabs.a_str_parametrosLink = "quienPaga,d=" & Me.a_int_idDocumento & "|" & _
                                   "incentivos,d=" & Me.a_int_idDocumento & "|" & _
                                   "localizacion,d=" & Me.a_int_idDocumento

        ElseIf l_ozd_documento.a_int_id_tipodocumento() = 3 Or l_ozd_documento.a_int_id_tipodocumento() = 6 Or l_ozd_documento.a_int_id_tipodocumento() = 5 Then
            Tabs.a_str_parametrosLink = "itemDocumento,d=" & Me.a_int_idDocumento & "|" & _
                                        "localizacion,d=" & Me.a_int_idDocumento
            Tabs.a_str_tabsOcultos = "quienPaga,incentivos"
        End If
        ' The tabs are bound with the parameters set above, and then Localizacion is marked as the
        ' active tab.
        Tabs.s_enlazar()
        Tabs.a_str_tabActivo = "Localizacion"
    End Sub

    ''' <summary>
    ''' Loads the document and its type, sets the page title, limits the warehouse picker to the
    ''' current user's active warehouses and builds the tabs. Page_Init calls it on every request
    ''' that carries a numeric d, so the filter and tabs are set again on each postback. It reads
    ''' a_int_idDocumento at its start, so that property must already hold the id.
    ''' </summary>
    Private Sub s_inicializarControles()

        Dim l_bol_esEntrada As Boolean
        Dim l_ozd_tipoDocumento As capadatos.samm_datos.doc_tipoDocumento
        Dim l_ozd_documento As capadatos.samm_datos.doc_documento

        l_ozd_documento = New capadatos.samm_datos.doc_documento(Me.a_int_idDocumento, -1)
        l_ozd_tipoDocumento = New capadatos.samm_datos.doc_tipoDocumento(l_ozd_documento.a_int_id_tipodocumento, -1)

        ' l_bol_esEntrada takes the type's a_bol_esSalida flag as it stands, so the stricter
        ' branch below runs when that flag is True.
        l_bol_esEntrada = l_ozd_tipoDocumento.a_bol_esSalida

        'titulo
        Me.lblTitulo.Text = web.f_str_textoDesdeArchivoRecurso("res_titulopagina", "forms_doc_localizaciones")
        Me.Page.Title = Me.lblTitulo.Text

        'id del documento
        Me.a_int_idDocumento = Request.QueryString("d")

        'mostrar unicamente las bodegas que tiene asignado el usurio
        Dim l_dtt_bodegaUsuario As DataTable = capadatos.samm_datos.gen_bodega_usuario.f_dttgen_bodega_usuarios("active=1 and id_usuario=" & web.f_int_usuarioActual, "", "id_bodega,sugerir", web.f_str_empresaActual)
        Dim l_str_bodegas As String = ""
        ' Collects the warehouse ids into a string with a leading comma. For example, rows 3 and 7
        ' give ",3,7", and the Remove at the next line turns it into "3,7" for the IN list below.
        For Each Rec_bodegaUsuario As DataRow In l_dtt_bodegaUsuario.Rows
            l_str_bodegas &= "," & Rec_bodegaUsuario("id_bodega")
        Next
        If l_str_bodegas <> "" Then l_str_bodegas = l_str_bodegas.Remove(0, 1)

        ' When the flag is True and the user has no warehouses, the filter "1=0" matches no row,
        ' so the picker offers nothing. When the flag is False and the user has no warehouses, no
        ' filter is set and the picker keeps its default list.
        If l_bol_esEntrada Then
            If l_str_bodegas <> "" Then
                Me.bus_bodega.a_str_filtroTemporal = "id in(" & l_str_bodegas & ")"
            Else
                Me.bus_bodega.a_str_filtroTemporal = "1=0"
            End If
        Else
            If l_str_bodegas <> "" Then
                Me.bus_bodega.a_str_filtroTemporal = "id in(" & l_str_bodegas & ")"
            End If
        End If

        ' The picker is bound only after its temporary filter has been chosen, so the filter
        ' applies to this binding.
        Me.bus_bodega.s_enlazar()

        'Tabs link
        s_crearTabs()
    End Sub

    ''' <summary>
    ''' Loads the document's active items, removes the ones whose catalog does not affect inventory,
    ''' translates the grid headers, builds the localization table and binds it. Page_Load calls it
    ''' on the first request, and s_guardaritemsMasivo calls it after saving, so each save shows the
    ''' table as rebuilt from the database.
    ''' </summary>
    Private Sub s_cargarItemsLocalizacion()

        Dim l_dtt_items As DataTable
        ' The aliases detalle and sup are the column names used later by f_dtt_itemsLocalizacion
        ' and s_eliminarCatalogosNAfectainventario.
        l_dtt_items = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("active=1 and id_documento=" & Me.a_int_idDocumento, "", "id,id_catalogo,cantidadPlaneado,id_bodega,itemDocumento as 'detalle',id_itemDocumento_superior as 'sup'", "")

        ' Rows are removed from l_dtt_items in place, so the table passed on to
        ' f_dtt_itemsLocalizacion no longer holds the non-inventory items or their parent rows.
        s_eliminarCatalogosNAfectainventario(l_dtt_items)


        Dim Col_columna As DataControlField
        For Each Col_columna In Me.grd_localizaciones.Columns
            ' A header written as "file,key" is looked up in the resource file named before the
            ' comma, under the key after it. Headers without a comma are left as they are.
            If Col_columna.HeaderText.Contains(",") Then
                Col_columna.HeaderText = web.f_str_textoDesdeArchivoRecurso(Col_columna.HeaderText.Split(",")(0), Col_columna.HeaderText.Split(",")(1))
            End If
        Next

        'seteo de la propiedad datatable para cargar los items
        Me.a_dtt_localizacion = Me.f_dtt_itemsLocalizacion(l_dtt_items)

        'carga el control
        Me.grd_localizaciones.DataSource = Me.a_dtt_localizacion
        ' DataSource is Nothing only when f_dtt_itemsLocalizacion returned Nothing, which happens
        ' for an exit document whose item's catalog has no warehouse. The resource message is then
        ' set and the grid binds to nothing.
        If Me.grd_localizaciones.DataSource Is Nothing Then
            Me.lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "itemsSinbodsal")
            Me.lblMensaje.Visible = True
        End If

        Me.grd_localizaciones.DataBind()
    End Sub

    'contruye informacion para llenar al grid
    Private Function f_dtt_itemsLocalizacion(ByVal p_dtt_items As DataTable) As DataTable

        ' Builds the grid rows as a tree: an item row indented 4 spaces, its warehouse rows
        ' indented 5 and their localization rows indented 6. id_localizacion marks the row kind.
        ' It is 0 on item rows and on headers of warehouses that use localizations, -1 on
        ' warehouses without localizations (which carry a quantity), and the localization id on
        ' localization rows. s_guardaritemsMasivo filters on exactly these values, so they must
        ' keep this meaning.
        Dim l_dtt_itemLocalizacion As New DataTable

        Dim l_dtt_bodegas As DataTable = Nothing
        Dim l_dtt_localizaciones As DataTable = Nothing

        ' Comma list of the item ids. The code treats an empty string as no items and skips the
        ' queries that would need an IN list.
        Dim l_str_items As String = samm_logica.Miscelanea.f_str_campoToComas(p_dtt_items, "id", ",")
        Dim l_dtt_bod_item As DataTable
        ' All warehouse assignments of the current user, with no active filter. The exit branch
        ' uses them to check that a catalog warehouse belongs to the user.
        l_dtt_bod_item = capadatos.samm_datos.gen_bodega_usuario.f_dttgen_bodega_usuarios("id_usuario =" & web.f_int_usuarioActual, "", "", "")

        Dim l_bol_esSalida As Boolean
        Dim l_ozd_tipoDocumento As capadatos.samm_datos.doc_tipoDocumento
        Dim l_ozd_documento As capadatos.samm_datos.doc_documento
        l_ozd_documento = New capadatos.samm_datos.doc_documento(Me.a_int_idDocumento, -1)
        l_ozd_tipoDocumento = New capadatos.samm_datos.doc_tipoDocumento(l_ozd_documento.a_int_id_tipodocumento, -1)
        ' The type's a_bol_esSalida flag chooses the exit branch or the entry branch for every
        ' item below.
        l_bol_esSalida = l_ozd_tipoDocumento.a_bol_esSalida


        Dim l_dtt_localizacionItemDocumento As DataTable = Nothing
        Dim l_str_localizacion As String = ""
        Dim l_ozd_localizacion As capadatos.samm_datos.gen_localizacion = Nothing
        Dim l_ozd_bodega As capadatos.samm_datos.gen_bodega
        Dim l_dtt_bodCatalogo As DataTable = Nothing

        Dim l_int_estados As Integer = capadatos.samm_datos.doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos(" afectaInventario=1 and active=1 and id_tipoDocumento=" & New capadatos.samm_datos.doc_documento(Me.a_int_idDocumento, -1).a_int_id_tipodocumento, "", "", web.f_str_empresaActual).Rows.Count

        ' Active links between these items and their localizations, with the saved quantity. The
        ' localization rows below use them to show an existing quantity and the link id. The table
        ' stays Nothing when there are no item ids.
        If l_str_items <> "" Then l_dtt_localizacionItemDocumento = capadatos.samm_datos.gen_localizacion_itemDocumento.f_dttgen_localizacion_itemDocumentos("active=1 and id_itemdocumento in(" & l_str_items & ")", "", "", "")

        ' The same nine columns are built in s_cargarNuevaslocalizacion, and the grid and save
        ' code read them by name. existencia and maxima are Integer, while cantidad is Double.
        l_dtt_itemLocalizacion.Columns.Add("id", GetType(Integer))
        l_dtt_itemLocalizacion.Columns.Add("detalle", GetType(String))
        l_dtt_itemLocalizacion.Columns.Add("id_item", GetType(Integer))
        l_dtt_itemLocalizacion.Columns.Add("id_localizacion", GetType(Integer))
        l_dtt_itemLocalizacion.Columns.Add("id_itemLocalizacion", GetType(Integer))
        l_dtt_itemLocalizacion.Columns.Add("id_bodega", GetType(Integer))
        l_dtt_itemLocalizacion.Columns.Add("existencia", GetType(Integer))
        l_dtt_itemLocalizacion.Columns.Add("maxima", GetType(Integer))
        l_dtt_itemLocalizacion.Columns.Add("cantidad", GetType(Double))

        If l_str_items <> "" Then
            ' Active catalog-warehouse rows for the catalogs of these items. In the entry branch
            ' they supply the stock and maximum of a document warehouse that the catalog's own
            ' warehouse list does not show.
            l_dtt_bodCatalogo = capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("active =1 and id_catalogo in(select item.id_catalogo from view_doc_itemdocumento item where item.id in( " & l_str_items & "))", "", "", web.f_str_empresaActual)
        End If
        'recorre los items 
        For Each l_rec_iDocumento As DataRow In p_dtt_items.Rows
            'Sisi existe en el catalogo
            If l_rec_iDocumento("id_catalogo") > 0 And l_rec_iDocumento("id_bodega") > 0 AndAlso New capadatos.samm_datos.cat_tipoCatalogo(New capadatos.samm_datos.cat_catalogo(l_rec_iDocumento("id_catalogo"), -1).a_int_id_tipoCatalogo, -1).a_bol_afectaInventario Then
                'le asigna el item
                With l_dtt_itemLocalizacion
                    ' Reached only when the item has a catalog and a warehouse above 0 and its
                    ' catalog type affects inventory. An item with a catalog but no warehouse gets
                    ' no row at all. This item row carries the planned quantity and zeros for
                    ' every id.
                    .Rows.Add(l_dtt_itemLocalizacion.NewRow)
                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("detalle") = samm_logica.Miscelanea.f_str_espacios(4) & l_rec_iDocumento("detalle")
                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_item") = l_rec_iDocumento("id")
                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_localizacion") = 0
                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_itemLocalizacion") = 0
                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_bodega") = 0
                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = 0
                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = 0
                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("cantidad") = CDbl(l_rec_iDocumento("cantidadPlaneado"))
                End With
                'le carga las bodegas segun el catalogo
                l_dtt_bodegas = capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_bodega >0 and active=1 and id_catalogo=" & l_rec_iDocumento("id_catalogo"), "", "id,id_bodega,gen_bodega_bodega as 'bodega',(select usaLocalizacion from gen_bodega where id=id_bodega ) as 'usaLocalizacion',existencia,existenciaMaxima", "")
                'si el movimiento es de Salida
                If l_bol_esSalida Then
                    'Si tiene bodegas
                    If l_dtt_bodegas.Rows.Count > 0 Then
                        ' l_dtt_bodegas holds the catalog's active warehouses, each with a
                        ' usaLocalizacion flag read by subquery from gen_bodega, plus the stock
                        ' and the maximum. On exit, each of them is checked against the user's
                        ' warehouses.
                        For Each l_rec_bodegas As DataRow In l_dtt_bodegas.Rows
                            'Si el filtro arroja un dato signifca que la bodega esta dentro de las bodegas del usuario
                            l_dtt_bod_item.DefaultView.RowStateFilter = DataViewRowState.CurrentRows
                            ' The filter requires the catalog warehouse to equal both a warehouse
                            ' of the user and the item's own warehouse. For example, with item
                            ' warehouse 7, catalog warehouses 3 and 7 and a user holding 7, only
                            ' warehouse 7 gets a row.
                            l_dtt_bod_item.DefaultView.RowFilter = "id_bodega>0 and id_bodega=" & l_rec_bodegas("id_bodega") & " and  id_bodega=" & l_rec_iDocumento("id_bodega")
                            If l_dtt_bod_item.DefaultView.ToTable().Rows.Count > 0 Then
                                With l_dtt_itemLocalizacion
                                    .Rows.Add(l_dtt_itemLocalizacion.NewRow)
                                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("detalle") = samm_logica.Miscelanea.f_str_espacios(5) & l_rec_bodegas("bodega")
                                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_item") = l_rec_iDocumento("id")
                                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_bodega") = l_rec_bodegas("id_bodega")
                                    'si de la bodega analizada utiliza localizaacion
                                    If l_rec_bodegas("usalocalizacion") Then
                                        'carga las localizaciones que tiene  bodega reglon no es editable 
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_localizacion") = 0
                                        ' A warehouse that uses localizations gets a header row
                                        ' with zeros, and its quantity goes on the localization
                                        ' rows added next.
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_itemLocalizacion") = 0
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = 0
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = 0
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("cantidad") = 0.0
                                        ' Localizations are looked up by the catalog-warehouse row
                                        ' id (the id column of l_dtt_bodegas), not by the
                                        ' warehouse id.
                                        l_dtt_localizaciones = capadatos.samm_datos.gen_localizacion.f_dttgen_localizaciones("active=1 and id_catalogo_bodega=" & l_rec_bodegas("id"), "", "id,localizacion,existencia,existenciaMaxima", "")
                                        For Each l_rec_localizacion As DataRow In l_dtt_localizaciones.Rows
                                            'le asigna las localizaciones actuales y  editable

                                            .Rows.Add(l_dtt_itemLocalizacion.NewRow)
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("detalle") = samm_logica.Miscelanea.f_str_espacios(6) & l_rec_localizacion("localizacion")
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_item") = l_rec_iDocumento("id")

                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_localizacion") = l_rec_localizacion("id")
                                            ' When the item already has a link to this
                                            ' localization, the row shows that link's id and saved
                                            ' quantity, with stock and maximum from the link's
                                            ' joined columns. Otherwise it shows the
                                            ' localization's current stock and maximum with
                                            ' quantity 0 and link id 0, and the save code treats 0
                                            ' as a link to insert.
                                            l_dtt_localizacionItemDocumento.DefaultView.RowFilter = "id_itemdocumento=" & l_rec_iDocumento("id") & " and id_localizacion=" & l_rec_localizacion("id")
                                            If l_dtt_localizacionItemDocumento.DefaultView.ToTable.Rows.Count > 0 Then
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_itemLocalizacion") = l_dtt_localizacionItemDocumento.DefaultView.ToTable.Rows(0)("id")
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("cantidad") = CDbl(l_dtt_localizacionItemDocumento.DefaultView.ToTable.Rows(0)("cantidad"))

                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = CDbl(l_dtt_localizacionItemDocumento.DefaultView.ToTable.Rows(0)("gen_localizacion_existencia"))
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = CDbl(l_dtt_localizacionItemDocumento.DefaultView.ToTable.Rows(0)("gen_localizacion_existenciaMaxima"))
                                            Else
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = l_rec_localizacion("existencia")
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = l_rec_localizacion("existenciaMaxima")
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_itemLocalizacion") = 0
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("cantidad") = 0.0
                                            End If
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_bodega") = l_rec_bodegas("id_bodega")

                                        Next
                                    Else
                                        'si la bodega no utiliza localizacion
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_localizacion") = -1
                                        ' -1 marks a warehouse without localizations, and its row
                                        ' carries the item's whole planned quantity by default.
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_itemLocalizacion") = -1
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = l_rec_bodegas("existencia")
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = l_rec_bodegas("existenciamaxima")
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("cantidad") = l_rec_iDocumento("cantidadPlaneado")
                                    End If

                                End With
                            End If

                        Next
                    Else
                        ' An exit item whose catalog has no warehouse makes the whole function
                        ' return Nothing, and the rows already built for earlier items are
                        ' discarded. s_cargarItemsLocalizacion then shows its message.
                        Return Nothing
                    End If

                Else
                    'MOVIMIENTO DE ENTRADA 
                    If l_dtt_bodegas.Rows.Count > 0 Then

                        ' On entry, every active catalog warehouse is listed, with no check
                        ' against the user's warehouses.
                        For Each l_rec_bodegas As DataRow In l_dtt_bodegas.Rows
                            With l_dtt_itemLocalizacion
                                .Rows.Add(l_dtt_itemLocalizacion.NewRow)

                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("detalle") = samm_logica.Miscelanea.f_str_espacios(5) & l_rec_bodegas("bodega")
                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_item") = l_rec_iDocumento("id")
                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_bodega") = l_rec_bodegas("id_bodega")

                                'si de la bodega analizada utiliza localizaacion
                                If l_rec_bodegas("usalocalizacion") Then
                                    'carga las localizaciones que tiene  bodega reglon no es editable 
                                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_localizacion") = 0
                                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_itemLocalizacion") = 0
                                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = 0
                                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = 0
                                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("cantidad") = 0.0
                                    l_dtt_localizaciones = capadatos.samm_datos.gen_localizacion.f_dttgen_localizaciones("active=1 and id_catalogo_bodega=" & l_rec_bodegas("id"), "", "id,localizacion,existencia,existenciaMaxima", "")
                                    For Each l_rec_localizacion As DataRow In l_dtt_localizaciones.Rows
                                        'le asigna las localizaciones actuales y  editable
                                        .Rows.Add(l_dtt_itemLocalizacion.NewRow)
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("detalle") = samm_logica.Miscelanea.f_str_espacios(6) & l_rec_localizacion("localizacion")
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_item") = l_rec_iDocumento("id")

                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_localizacion") = l_rec_localizacion("id")
                                        ' Same link lookup as in the exit branch. Here, though,
                                        ' stock and maximum always come from the localization
                                        ' itself (set at the end of this loop) and never from the
                                        ' link.
                                        l_dtt_localizacionItemDocumento.DefaultView.RowFilter = "id_itemdocumento=" & l_rec_iDocumento("id") & " and id_localizacion=" & l_rec_localizacion("id")
                                        If l_dtt_localizacionItemDocumento.DefaultView.ToTable.Rows.Count > 0 Then
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_itemLocalizacion") = l_dtt_localizacionItemDocumento.DefaultView.ToTable.Rows(0)("id")
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("cantidad") = CDbl(l_dtt_localizacionItemDocumento.DefaultView.ToTable.Rows(0)("cantidad"))
                                        Else
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_itemLocalizacion") = 0
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("cantidad") = 0.0
                                        End If
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_bodega") = l_rec_bodegas("id_bodega")
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = l_rec_localizacion("existencia")
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = l_rec_localizacion("existenciamaxima")
                                    Next
                                Else
                                    'si la bodega no utiliza localizacion
                                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_localizacion") = -1
                                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_itemLocalizacion") = -1
                                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = l_rec_bodegas("existencia")
                                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = l_rec_bodegas("existenciamaxima")
                                    ' Only the warehouse that matches the item's own warehouse
                                    ' starts with the planned quantity, and the others start at 0.
                                    ' For example, with planned quantity 10 and warehouses 3 and 7
                                    ' for an item in 7, the rows hold 0 and 10.
                                    If l_rec_bodegas("id_bodega") = l_rec_iDocumento("id_bodega") Then
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("cantidad") = l_rec_iDocumento("cantidadPlaneado")
                                    Else
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("cantidad") = 0.0
                                    End If
                                End If

                            End With
                        Next
                        'valida que no se encutre ya actualizada la bodega edl documento
                        l_dtt_bodegas.DefaultView.RowFilter = "id_bodega=" & l_rec_iDocumento("id_bodega")
                        ' If the item's warehouse is not among the catalog's active warehouses, a
                        ' row without localizations is added for it. Its stock and maximum come
                        ' from l_dtt_bodCatalogo, or default to the planned quantity when no match
                        ' is found.
                        If l_dtt_bodegas.DefaultView.ToTable().Rows.Count = 0 AndAlso l_rec_iDocumento("id_bodega") > 0 Then

                            l_ozd_bodega = New capadatos.samm_datos.gen_bodega(l_rec_iDocumento("id_bodega"), -1)
                            'agrega el item
                            With l_dtt_itemLocalizacion
                                .Rows.Add(l_dtt_itemLocalizacion.NewRow)

                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("detalle") = samm_logica.Miscelanea.f_str_espacios(5) & l_ozd_bodega.a_str_bodega
                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_item") = l_rec_iDocumento("id")
                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_bodega") = l_ozd_bodega.a_int_id
                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_localizacion") = -1
                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_itemLocalizacion") = -1
                                If Not l_dtt_bodCatalogo Is Nothing Then
                                    l_dtt_bodCatalogo.DefaultView.RowFilter = "id_catalogo=" & l_rec_iDocumento("id_catalogo") & " and id_bodega=" & l_rec_iDocumento("id_bodega")
                                    If l_dtt_bodCatalogo.DefaultView.ToTable().Rows.Count > 0 Then
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = l_dtt_bodCatalogo.DefaultView.ToTable().Rows(0)("existencia")
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = l_dtt_bodCatalogo.DefaultView.ToTable().Rows(0)("existenciamaxima")
                                    Else
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = l_rec_iDocumento("cantidadPlaneado")
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = l_rec_iDocumento("cantidadPlaneado")
                                    End If
                                Else
                                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = l_rec_iDocumento("cantidadPlaneado")
                                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = l_rec_iDocumento("cantidadPlaneado")
                                End If
                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("cantidad") = l_rec_iDocumento("cantidadPlaneado")
                            End With
                        End If
                    Else
                        ' This path runs when the catalog has no active warehouse. What follows
                        ' depends on whether the item has saved localization links.
                        l_dtt_localizacionItemDocumento.DefaultView.RowFilter = "id_itemDocumento=" & l_rec_iDocumento("id")
                        If l_dtt_localizacionItemDocumento.DefaultView.ToTable().Rows.Count > 0 Then
                            l_str_localizacion = samm_logica.Miscelanea.f_str_campoToComas(p_dtt_items, "id_bodega", ",")
                            l_dtt_bodegas = capadatos.samm_datos.gen_bodega.f_dttgen_bodegas("active=1 and id in(" & l_str_localizacion & ")", "", "id,bodega,usaLocalizacion as usa", "")
                            If l_dtt_bodegas.Rows.Count = 0 Then

                                For Each l_rec_localizacion As DataRow In l_dtt_bodegas.Rows
                                    'le asigna las localizaciones actuales y  editable
                                    With l_dtt_itemLocalizacion
                                        .Rows.Add(l_dtt_itemLocalizacion.NewRow)

                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("detalle") = samm_logica.Miscelanea.f_str_espacios(5) & l_rec_localizacion("bodega")
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_item") = l_rec_iDocumento("id")
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_bodega") = l_rec_localizacion("id")
                                        'si de la bodega analizada utiliza localizaacion
                                        If l_rec_localizacion("usa") Then
                                            'carga las localizaciones que tiene  bodega reglon no es editable 
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_localizacion") = 0
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_itemLocalizacion") = 0
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = 0
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = 0
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("cantidad") = 0.0
                                            l_dtt_localizacionItemDocumento.DefaultView.RowFilter = "id_itemDocumento=" & l_rec_iDocumento("id")
                                            For Each rec_itemLocalizacion As DataRow In l_dtt_localizacionItemDocumento.DefaultView.ToTable.Rows
                                                'le asigna las localizaciones actuales y  editable
                                                .Rows.Add(l_dtt_itemLocalizacion.NewRow)
                                                l_ozd_localizacion = New capadatos.samm_datos.gen_localizacion(rec_itemLocalizacion("id_localizacion"), -1)
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("detalle") = samm_logica.Miscelanea.f_str_espacios(6) & l_ozd_localizacion.a_str_localizacion
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_item") = l_rec_iDocumento("id")
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_localizacion") = rec_itemLocalizacion("id_localizacion")
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_itemLocalizacion") = rec_itemLocalizacion("id")
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("cantidad") = rec_itemLocalizacion("cantidad")
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_bodega") = l_rec_localizacion("id")
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = l_ozd_localizacion.a_int_existencia
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = l_ozd_localizacion.a_int_existenciaMaxima
                                            Next
                                            'si la bodega no utiliza localizacion
                                        Else
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_localizacion") = -1
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_itemLocalizacion") = -1
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = l_rec_localizacion("existencia")
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = l_rec_localizacion("existenciamaxima")
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("cantidad") = l_rec_iDocumento("cantidadPlaneado")
                                        End If
                                    End With
                                Next
                            End If
                        Else
                            ' With no saved links, a warehouse row is added only when the item's
                            ' warehouse does not use localizations. It carries the planned
                            ' quantity, with stock and maximum taken as described for the catalog
                            ' rows above. If the warehouse uses localizations, the item row stands
                            ' alone.
                            If p_dtt_items.Rows.Count > 0 Then
                                l_ozd_bodega = New capadatos.samm_datos.gen_bodega(l_rec_iDocumento("id_bodega"), -1)
                                If l_ozd_bodega.a_bol_usaLocalizacion = False Then

                                    'agrega el item
                                    With l_dtt_itemLocalizacion
                                        .Rows.Add(l_dtt_itemLocalizacion.NewRow)

                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("detalle") = samm_logica.Miscelanea.f_str_espacios(5) & l_ozd_bodega.a_str_bodega
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_item") = l_rec_iDocumento("id")
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_bodega") = l_ozd_bodega.a_int_id
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_localizacion") = -1
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_itemLocalizacion") = -1
                                        If Not l_dtt_bodCatalogo Is Nothing Then
                                            l_dtt_bodCatalogo.DefaultView.RowFilter = "id_catalogo=" & l_rec_iDocumento("id_catalogo") & " and id_bodega=" & l_rec_iDocumento("id_bodega")
                                            If l_dtt_bodCatalogo.DefaultView.ToTable().Rows.Count > 0 Then
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = l_dtt_bodCatalogo.DefaultView.ToTable().Rows(0)("existencia")
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = l_dtt_bodCatalogo.DefaultView.ToTable().Rows(0)("existenciamaxima")
                                            Else
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = l_rec_iDocumento("cantidadPlaneado")
                                                .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = l_rec_iDocumento("cantidadPlaneado")
                                            End If
                                        Else
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = l_rec_iDocumento("cantidadPlaneado")
                                            .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = l_rec_iDocumento("cantidadPlaneado")
                                        End If
                                        .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("cantidad") = l_rec_iDocumento("cantidadPlaneado")

                                    End With
                                End If
                            End If
                        End If
                    End If
                End If
            ElseIf l_rec_iDocumento("id_catalogo") = 0 Then
                'si no tiene plantilla solo hay un item 
                With l_dtt_itemLocalizacion
                    ' An item with catalog 0 gets one row with no indent and zero ids. Its planned
                    ' quantity is the only value. A negative catalog id adds no row.
                    .Rows.Add(l_dtt_itemLocalizacion.NewRow)
                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("detalle") = l_rec_iDocumento("detalle")
                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_item") = l_rec_iDocumento("id")
                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_localizacion") = 0
                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_itemLocalizacion") = 0
                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("id_bodega") = 0
                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("existencia") = 0
                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("maxima") = 0
                    .Rows(l_dtt_itemLocalizacion.Rows.Count - 1)("cantidad") = CDbl(l_rec_iDocumento("cantidadPlaneado"))
                End With
            End If
        Next

        'le crea id secuenciales
        For l_int_cont As Integer = 0 To l_dtt_itemLocalizacion.Rows.Count - 1
            ' Ids run 0 to n-1 in row order. s_actualizarDatos finds a row by the id shown in the
            ' grid label, so the ids must stay unique and match the bound table.
            l_dtt_itemLocalizacion.Rows(l_int_cont)("id") = l_int_cont
        Next
        Return l_dtt_itemLocalizacion
    End Function

    ''' <summary>
    ''' Removes from the given table every item whose catalog type does not affect inventory,
    ''' together with its parent row named in sup. For example, item 12 with sup 10 and a
    ''' non-inventory catalog puts 12 and 10 in the list, and both rows are removed. Items with
    ''' catalog 0 are never removed.
    ''' </summary>
    Private Sub s_eliminarCatalogosNAfectainventario(ByRef p_dtt As DataTable)

        Dim l_arr As New ArrayList
        Dim l_int_contador As Integer
        For Each l_ItemDocumento As DataRow In p_dtt.Rows
            If l_ItemDocumento("id_catalogo") > 0 AndAlso Not New capadatos.samm_datos.cat_tipoCatalogo(New capadatos.samm_datos.cat_catalogo(l_ItemDocumento("id_catalogo"), -1).a_int_id_tipoCatalogo, -1).a_bol_afectaInventario Then
                ' The first time an id is seen, it is added. The ElseIf runs only for an id that
                ' is already listed, and adds its parent instead.
                If Not l_arr.Contains(l_ItemDocumento("id")) Then
                    l_arr.Add(l_ItemDocumento("id"))
                ElseIf l_ItemDocumento("sup") > 0 And Not l_arr.Contains(l_ItemDocumento("sup")) Then
                    l_arr.Add(l_ItemDocumento("sup"))
                End If
                ' A parent id above 0 is always added once, so a parent line is removed along with
                ' any non-inventory child.
                If Not l_arr.Contains(l_ItemDocumento("sup")) And l_ItemDocumento("sup") > 0 Then
                    l_arr.Add(l_ItemDocumento("sup"))
                End If
            End If
        Next

        ' The list elements are read as strings and compared with each row's id value.
        For Each Elemento As String In l_arr
            l_int_contador = 0
            While l_int_contador < p_dtt.Rows.Count
                If Elemento = p_dtt.Rows(l_int_contador)("id") Then
                    p_dtt.Rows.Remove(p_dtt.Rows(l_int_contador))
                    ' AcceptChanges applies the removal at once, so Rows.Count in the While test
                    ' already reflects the shorter table.
                    p_dtt.AcceptChanges()
                End If
                l_int_contador += 1
            End While
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the grid for one chosen warehouse. Each inventory item gets its row, then on entry
    ''' the chosen warehouse and its localizations, and on exit the chosen warehouse only if the
    ''' catalog is stocked there. The result replaces the ViewState table and is bound directly.
    ''' </summary>
    Private Sub s_cargarNuevaslocalizacion(ByVal p_int_bodega As Integer)
        Dim l_dtt As New DataTable
        Dim l_str_catalogos As String = ""
        Dim l_str_iddoc As String = ""
        Dim l_str_localizacionId As String = ""
        ' The chosen warehouse's name, id and localization flag fill the warehouse rows below.
        Dim l_ozd_bodega As New capadatos.samm_datos.gen_bodega(p_int_bodega, -1)

        'carga las localizaciones
        Dim l_dtt_localizacionItemDocumento As New DataTable

        Dim l_bol_esSalida As Boolean
        Dim l_ozd_tipoDocumento As capadatos.samm_datos.doc_tipoDocumento
        Dim l_ozd_documento As capadatos.samm_datos.doc_documento
        l_ozd_documento = New capadatos.samm_datos.doc_documento(Me.a_int_idDocumento, -1)
        l_ozd_tipoDocumento = New capadatos.samm_datos.doc_tipoDocumento(l_ozd_documento.a_int_id_tipodocumento, -1)
        l_bol_esSalida = l_ozd_tipoDocumento.a_bol_esSalida


        Dim l_dtt_itemDocumento As DataTable
        l_dtt_itemDocumento = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("active=1 and id_documento=" & Me.a_int_idDocumento, "", "id,id_catalogo,cantidadPlaneado,id_bodega,itemDocumento as 'detalle',id_itemDocumento_superior as 'sup'", "")

        'carga las localizaciones de la bodega de los catalogos,
        Dim l_dtt_localizaciones As DataTable
        ' The filter text closes the subquery and adds a group by localizacion. Together with the
        ' max() columns, this yields one row per localization name across all catalogs at the
        ' chosen warehouse. It also yields the id_catalogo of the catalog-warehouse row with the
        ' highest id.
        l_dtt_localizaciones = capadatos.samm_datos.gen_localizacion.f_dttgen_localizaciones(" active=1 and  id_catalogo_bodega in(select cat.id from view_cat_catalogo_bodega cat where cat.id_bodega>0 and  cat.id_bodega=" & p_int_bodega & ") ) group by (localizacion", "localizacion", " localizacion,max(id)as id, max(existencia) as existencia,max(existenciaMaxima) as existenciaMaxima, max(id_catalogo_bodega) as id_catalogo_bodega,(select id_catalogo from cat_catalogo_bodega where id=max(id_catalogo_bodega)) as id_catalogo", web.f_str_empresaActual)

        Dim l_dtt_localizacionesItemDocumento As DataTable
        ' Same grouping, limited to catalogs of this document's active items. The exit and entry
        ' rows use it to prefer a localization that already exists for the item's own catalog.
        l_dtt_localizacionesItemDocumento = capadatos.samm_datos.gen_localizacion.f_dttgen_localizaciones(" active=1 and  id_catalogo_bodega in(select cat.id from view_cat_catalogo_bodega cat where cat.id_bodega>0 and  cat.id_bodega=" & p_int_bodega & " and id_catalogo in (select id_catalogo from doc_itemdocumento where active=1 and id_documento=" & Me.a_int_idDocumento & ") ) ) group by (localizacion", "localizacion", " localizacion,max(id)as id, max(existencia) as existencia,max(existenciaMaxima) as existenciaMaxima, max(id_catalogo_bodega) as id_catalogo_bodega,(select id_catalogo from cat_catalogo_bodega where id=max(id_catalogo_bodega)) as id_catalogo", web.f_str_empresaActual)

        ' The non-inventory items are removed only after the two localization queries, which still
        ' cover every active item of the document.
        s_eliminarCatalogosNAfectainventario(l_dtt_itemDocumento)

        l_str_iddoc = samm_logica.Miscelanea.f_str_campoToComas(l_dtt_itemDocumento, "id", ",")
        l_str_catalogos = samm_logica.Miscelanea.f_str_campoToComas(l_dtt_itemDocumento, "id_catalogo", ",")
        l_str_localizacionId = samm_logica.Miscelanea.f_str_campoToComas(l_dtt_localizaciones, "id", ",")
        'carga los bodegacatalogos para validacion
        Dim l_dtt_bodCatalogo As DataTable
        ' Catalog-warehouse rows at the chosen warehouse for the document's catalogs, with no
        ' active filter. They supply the stock of warehouses without localizations and decide
        ' whether an exit item can use this warehouse.
        l_dtt_bodCatalogo = capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_catalogo in(" & l_str_catalogos & ") and id_bodega>0 and id_bodega =" & p_int_bodega, "", "", web.f_str_empresaActual)

        Dim l_dtt_bodegasUsuario As DataTable = capadatos.samm_datos.gen_bodega_usuario.f_dttgen_bodega_usuarios("id_usuario =" & web.f_int_usuarioActual, "", "", "")

        ' Existing links are loaded only when there are both localization ids and catalogs.
        ' Otherwise the empty table created above stays in place.
        If (Not l_str_localizacionId = "") And (Not l_str_catalogos = "") Then
            l_dtt_localizacionItemDocumento = capadatos.samm_datos.gen_localizacion_itemDocumento.f_dttgen_localizacion_itemDocumentos("active=1 and id_itemdocumento in(" & l_str_iddoc & ") and id_localizacion in(" & l_str_localizacionId & ")", "", "", web.f_str_empresaActual)
        End If

        l_dtt.Columns.Add("id", GetType(Integer))
        l_dtt.Columns.Add("detalle", GetType(String))
        l_dtt.Columns.Add("id_item", GetType(Integer))
        l_dtt.Columns.Add("id_localizacion", GetType(Integer))
        l_dtt.Columns.Add("id_itemLocalizacion", GetType(Integer))
        l_dtt.Columns.Add("id_bodega", GetType(Integer))
        l_dtt.Columns.Add("existencia", GetType(Integer))
        l_dtt.Columns.Add("maxima", GetType(Integer))
        l_dtt.Columns.Add("cantidad", GetType(Double))

        For Each Rec_itemDocumento As DataRow In l_dtt_itemDocumento.Rows
            If Rec_itemDocumento("id_catalogo") > 0 Then
                ' The catalog type is checked again, so only inventory items get an item row here.
                If New capadatos.samm_datos.cat_tipoCatalogo(New capadatos.samm_datos.cat_catalogo(Rec_itemDocumento("id_catalogo"), -1).a_int_id_tipoCatalogo, -1).a_bol_afectaInventario Then
                    With l_dtt
                        .Rows.Add(l_dtt.NewRow)
                        .Rows(l_dtt.Rows.Count - 1)("detalle") = samm_logica.Miscelanea.f_str_espacios(4) & Rec_itemDocumento("detalle")
                        .Rows(l_dtt.Rows.Count - 1)("id_item") = Rec_itemDocumento("id")
                        .Rows(l_dtt.Rows.Count - 1)("id_localizacion") = 0
                        .Rows(l_dtt.Rows.Count - 1)("id_itemLocalizacion") = 0
                        .Rows(l_dtt.Rows.Count - 1)("id_bodega") = 0
                        .Rows(l_dtt.Rows.Count - 1)("existencia") = 0
                        .Rows(l_dtt.Rows.Count - 1)("maxima") = 0
                        .Rows(l_dtt.Rows.Count - 1)("cantidad") = CDbl(Rec_itemDocumento("cantidadPlaneado"))

                        'le agrega la bodega del sistema
                        If Not l_bol_esSalida Then
                            ' On entry, the chosen warehouse is always added under the item,
                            ' whether or not the catalog is stocked there yet.
                            .Rows.Add(l_dtt.NewRow)

                            .Rows(l_dtt.Rows.Count - 1)("detalle") = samm_logica.Miscelanea.f_str_espacios(5) & l_ozd_bodega.a_str_bodega
                            .Rows(l_dtt.Rows.Count - 1)("id_item") = Rec_itemDocumento("id")
                            .Rows(l_dtt.Rows.Count - 1)("id_bodega") = l_ozd_bodega.a_int_id
                            If l_ozd_bodega.a_bol_usaLocalizacion Then

                                .Rows(l_dtt.Rows.Count - 1)("id_localizacion") = 0
                                .Rows(l_dtt.Rows.Count - 1)("id_itemLocalizacion") = 0
                                .Rows(l_dtt.Rows.Count - 1)("existencia") = 0
                                .Rows(l_dtt.Rows.Count - 1)("maxima") = 0
                                .Rows(l_dtt.Rows.Count - 1)("cantidad") = 0.0

                                'recorre las localizaciones de la bodega 
                                For Each rec_Localizacion As DataRow In l_dtt_localizaciones.Rows
                                    .Rows.Add(l_dtt.NewRow)
                                    .Rows(l_dtt.Rows.Count - 1)("detalle") = samm_logica.Miscelanea.f_str_espacios(6) & rec_Localizacion("localizacion")
                                    .Rows(l_dtt.Rows.Count - 1)("id_item") = Rec_itemDocumento("id")

                                    .Rows(l_dtt.Rows.Count - 1)("id_localizacion") = rec_Localizacion("id")
                                    l_dtt_localizacionItemDocumento.DefaultView.RowFilter = "id_itemdocumento=" & Rec_itemDocumento("id") & " and id_localizacion=" & rec_Localizacion("id")
                                    If l_dtt_localizacionItemDocumento.DefaultView.ToTable.Rows.Count > 0 Then
                                        .Rows(l_dtt.Rows.Count - 1)("id_itemLocalizacion") = l_dtt_localizacionItemDocumento.DefaultView.ToTable.Rows(0)("id")
                                        .Rows(l_dtt.Rows.Count - 1)("cantidad") = CDbl(l_dtt_localizacionItemDocumento.DefaultView.ToTable.Rows(0)("cantidad"))
                                    Else
                                        .Rows(l_dtt.Rows.Count - 1)("id_itemLocalizacion") = 0
                                        .Rows(l_dtt.Rows.Count - 1)("cantidad") = 0.0
                                    End If

                                    .Rows(l_dtt.Rows.Count - 1)("id_bodega") = l_ozd_bodega.a_int_id
                                    'verifica que no haya una localizacion con el mismo nombre para poner la existencia actual
                                    If CInt(rec_Localizacion("id_catalogo")) = CInt(Rec_itemDocumento("id_catalogo")) Then
                                        .Rows(l_dtt.Rows.Count - 1)("existencia") = rec_Localizacion("existencia")
                                        .Rows(l_dtt.Rows.Count - 1)("maxima") = rec_Localizacion("existenciamaxima")
                                    Else
                                        'sino la hay cero
                                        .Rows(l_dtt.Rows.Count - 1)("existencia") = 0
                                        .Rows(l_dtt.Rows.Count - 1)("maxima") = rec_Localizacion("existenciamaxima")
                                    End If
                                    'carga la lista de locaalicaiones con la misma existencia que el catalogo

                                    l_dtt_localizacionesItemDocumento.DefaultView.RowStateFilter = DataViewRowState.CurrentRows
                                    ' If the item's own catalog has a localization with this name
                                    ' at the chosen warehouse, that localization's id, stock and
                                    ' maximum replace the grouped values. Single quotes are
                                    ' doubled for the filter literal, so a name like A'1 becomes
                                    ' 'A''1'.
                                    l_dtt_localizacionesItemDocumento.DefaultView.RowFilter = "id_catalogo=" & Rec_itemDocumento("id_catalogo") & " and localizacion='" & rec_Localizacion("localizacion").ToString.Replace("'", "''") & "'"
                                    If l_dtt_localizacionesItemDocumento.DefaultView.ToTable.Rows.Count > 0 Then
                                        .Rows(l_dtt.Rows.Count - 1)("id_localizacion") = l_dtt_localizacionesItemDocumento.DefaultView.ToTable.Rows(0)("id")
                                        .Rows(l_dtt.Rows.Count - 1)("existencia") = l_dtt_localizacionesItemDocumento.DefaultView.ToTable.Rows(0)("existencia")
                                        .Rows(l_dtt.Rows.Count - 1)("maxima") = l_dtt_localizacionesItemDocumento.DefaultView.ToTable.Rows(0)("existenciamaxima")
                                    End If


                                Next
                            Else
                                'sino usa localizaciones
                                .Rows(l_dtt.Rows.Count - 1)("id_localizacion") = -1
                                ' A warehouse without localizations takes its stock and maximum
                                ' from the catalog-warehouse row, or 0 when none exists. It also
                                ' takes the item's full planned quantity.
                                .Rows(l_dtt.Rows.Count - 1)("id_itemLocalizacion") = -1

                                l_dtt_bodCatalogo.DefaultView.RowFilter = " id_catalogo=" & Rec_itemDocumento("id_catalogo") & " and id_bodega=" & p_int_bodega
                                If l_dtt_bodCatalogo.DefaultView.ToTable.Rows.Count > 0 Then

                                    .Rows(l_dtt.Rows.Count - 1)("existencia") = l_dtt_bodCatalogo.DefaultView.ToTable.Rows(0)("existencia")
                                    .Rows(l_dtt.Rows.Count - 1)("maxima") = l_dtt_bodCatalogo.DefaultView.ToTable.Rows(0)("existenciaMaxima")
                                Else
                                    .Rows(l_dtt.Rows.Count - 1)("existencia") = 0
                                    .Rows(l_dtt.Rows.Count - 1)("maxima") = 0

                                End If
                                .Rows(l_dtt.Rows.Count - 1)("cantidad") = Rec_itemDocumento("cantidadPlaneado")
                            End If
                        Else
                            ' On exit, the catalog must already be stocked at the chosen
                            ' warehouse, because l_dtt_bodCatalogo holds only that warehouse.
                            l_dtt_bodCatalogo.DefaultView.RowFilter = " id_catalogo=" & Rec_itemDocumento("id_catalogo")
                            If l_dtt_bodCatalogo.DefaultView.ToTable.Rows.Count > 0 Then
                                l_dtt_bodegasUsuario.DefaultView.RowStateFilter = DataViewRowState.CurrentRows
                                ' The user check is made on the item's own warehouse, not on the
                                ' chosen one. If that fails, the item keeps only its item row.
                                l_dtt_bodegasUsuario.DefaultView.RowFilter = "id_bodega=" & Rec_itemDocumento("id_bodega")
                                If l_dtt_bodegasUsuario.DefaultView.ToTable.Rows.Count > 0 Then
                                    .Rows.Add(l_dtt.NewRow)
                                    .Rows(l_dtt.Rows.Count - 1)("detalle") = samm_logica.Miscelanea.f_str_espacios(5) & l_ozd_bodega.a_str_bodega
                                    .Rows(l_dtt.Rows.Count - 1)("id_item") = Rec_itemDocumento("id")
                                    .Rows(l_dtt.Rows.Count - 1)("id_bodega") = l_ozd_bodega.a_int_id
                                    If l_ozd_bodega.a_bol_usaLocalizacion Then

                                        .Rows(l_dtt.Rows.Count - 1)("id_localizacion") = 0
                                        .Rows(l_dtt.Rows.Count - 1)("id_itemLocalizacion") = 0
                                        .Rows(l_dtt.Rows.Count - 1)("existencia") = 0
                                        .Rows(l_dtt.Rows.Count - 1)("maxima") = 0
                                        .Rows(l_dtt.Rows.Count - 1)("cantidad") = 0.0

                                        For Each rec_Localizacion As DataRow In l_dtt_localizaciones.Rows
                                            .Rows.Add(l_dtt.NewRow)
                                            .Rows(l_dtt.Rows.Count - 1)("detalle") = samm_logica.Miscelanea.f_str_espacios(6) & rec_Localizacion("localizacion")
                                            .Rows(l_dtt.Rows.Count - 1)("id_item") = Rec_itemDocumento("id")

                                            .Rows(l_dtt.Rows.Count - 1)("id_localizacion") = rec_Localizacion("id")
                                            l_dtt_localizacionItemDocumento.DefaultView.RowFilter = "id_itemdocumento=" & Rec_itemDocumento("id") & " and id_localizacion=" & rec_Localizacion("id")
                                            If l_dtt_localizacionItemDocumento.DefaultView.ToTable.Rows.Count > 0 Then
                                                .Rows(l_dtt.Rows.Count - 1)("id_itemLocalizacion") = l_dtt_localizacionItemDocumento.DefaultView.ToTable.Rows(0)("id")
                                                .Rows(l_dtt.Rows.Count - 1)("cantidad") = CDbl(l_dtt_localizacionItemDocumento.DefaultView.ToTable.Rows(0)("cantidad"))
                                            Else
                                                .Rows(l_dtt.Rows.Count - 1)("id_itemLocalizacion") = 0
                                                .Rows(l_dtt.Rows.Count - 1)("cantidad") = 0.0
                                            End If
                                            .Rows(l_dtt.Rows.Count - 1)("id_bodega") = l_ozd_bodega.a_int_id
                                            .Rows(l_dtt.Rows.Count - 1)("existencia") = rec_Localizacion("existencia")
                                            .Rows(l_dtt.Rows.Count - 1)("maxima") = rec_Localizacion("existenciamaxima")
                                        Next
                                    Else
                                        'sino usa localizaciones
                                        .Rows(l_dtt.Rows.Count - 1)("id_localizacion") = -1
                                        .Rows(l_dtt.Rows.Count - 1)("id_itemLocalizacion") = -1

                                        l_dtt_bodCatalogo.DefaultView.RowFilter = " id_catalogo=" & Rec_itemDocumento("id_catalogo") & " and id_bodega=" & p_int_bodega
                                        If l_dtt_bodCatalogo.DefaultView.ToTable.Rows.Count > 0 Then

                                            .Rows(l_dtt.Rows.Count - 1)("existencia") = l_dtt_bodCatalogo.DefaultView.ToTable.Rows(0)("existencia")
                                            .Rows(l_dtt.Rows.Count - 1)("maxima") = l_dtt_bodCatalogo.DefaultView.ToTable.Rows(0)("existenciaMaxima")
                                        Else
                                            .Rows(l_dtt.Rows.Count - 1)("existencia") = 0
                                            .Rows(l_dtt.Rows.Count - 1)("maxima") = 0
                                        End If

                                        .Rows(l_dtt.Rows.Count - 1)("cantidad") = Rec_itemDocumento("cantidadPlaneado")
                                    End If
                                End If
                            Else
                                ' If an exit item's catalog is not stocked at the chosen
                                ' warehouse, the whole table becomes Nothing and the loop stops.
                                ' The grid is then bound empty, and a later save exits at its
                                ' first check.
                                l_dtt = Nothing
                                Exit For
                            End If
                        End If
                    End With
                End If
            ElseIf Rec_itemDocumento("id_catalogo") = 0 Then
                'si no tiene plantilla solo hay un item 
                With l_dtt
                    .Rows.Add(l_dtt.NewRow)
                    .Rows(l_dtt.Rows.Count - 1)("detalle") = Rec_itemDocumento("detalle")
                    .Rows(l_dtt.Rows.Count - 1)("id_item") = Rec_itemDocumento("id")
                    .Rows(l_dtt.Rows.Count - 1)("id_localizacion") = 0
                    .Rows(l_dtt.Rows.Count - 1)("id_itemLocalizacion") = 0
                    .Rows(l_dtt.Rows.Count - 1)("id_bodega") = 0
                    .Rows(l_dtt.Rows.Count - 1)("existencia") = 0
                    .Rows(l_dtt.Rows.Count - 1)("maxima") = 0
                    .Rows(l_dtt.Rows.Count - 1)("cantidad") = CDbl(Rec_itemDocumento("cantidadPlaneado"))
                End With
            End If
        Next
        If Not l_dtt Is Nothing Then
            For contador As Integer = 0 To l_dtt.Rows.Count - 1
                ' Sequential ids, as in f_dtt_itemsLocalizacion, so that s_actualizarDatos can
                ' find rows by the label value.
                l_dtt.Rows(contador)("id") = contador
            Next
        End If
        Me.a_dtt_localizacion = l_dtt

        Me.grd_localizaciones.DataSource = l_dtt

        Me.grd_localizaciones.DataBind()
    End Sub

    ''' <summary>
    ''' Saves the grid in two passes over the ViewState table, taking each item once through
    ''' l_arr_items. The first pass checks that each item's quantities add up to its planned
    ''' quantity, along with stock or maximum limits. The second pass runs only if l_bol_ok is still
    ''' True, and writes the catalog-warehouse, localization, link and item records. Each data
    ''' call's returned text is added to lbl_mensaje.
    ''' </summary>
    Private Sub s_guardaritemsMasivo()

        Dim l_doc_itemDocumento As capadatos.samm_datos.doc_itemDocumento
        Dim l_bol_ok As Boolean = True
        Dim l_adc_items As Double = 0

        Dim l_bol_esSalida As Boolean

        Dim l_ocm_catalogo As capadatos.samm_datos.cat_catalogo_bodega
        Dim l_ocm_localizacion As capadatos.samm_datos.gen_localizacion
        Dim l_doc_localizacionItemDocumento As capadatos.samm_datos.gen_localizacion_itemDocumento
        Dim l_dtt_Localizacion_itemDocumento As DataTable

        Dim l_enu_configent As samm_logica.enu_config = samm_logica.enu_config.Localizacion_Catagolo_bodega
        ' General parameter "catalogo" under this configuration name for the current company. Only
        ' the value "1" changes behaviour, allowing negative link quantities at the insert below.
        Dim l_str_catalogo_bodega As String = samm_logica.Aplicacion.f_str_parametroGeneral(l_enu_configent.ToString, "catalogo", web.f_str_empresaActual)

        Dim l_dtt_bodegas_catalogos As DataTable
        Dim l_dtt_localizacion As DataTable
        Dim l_str_items As String
        Dim l_arr_items As New ArrayList
        Dim l_str_catalogoBod As String = ""
        Dim l_odt_documento As capadatos.samm_datos.doc_tipoDocumento = New capadatos.samm_datos.doc_tipoDocumento(New capadatos.samm_datos.doc_documento(a_int_idDocumento, -1).a_int_id_tipodocumento, -1)
        l_bol_esSalida = l_odt_documento.a_bol_esSalida
        Dim l_odt_documento_entrada As capadatos.samm_datos.doc_documento_entrada = Nothing
        'cargo el objeto documento de entrada si es ajuste por entrada si es por si aplica al inventario aunque sea negativo
        If l_odt_documento.a_int_id = 5 Then
            ' For document type 5, the entry-document record with the same id is loaded. Its
            ' a_bol_esPorAjuste flag, together with the parameter above, allows negative
            ' quantities on new links.
            l_odt_documento_entrada = New capadatos.samm_datos.doc_documento_entrada(Me.a_int_idDocumento, -1)
        End If


        '----------pregunta si es un ajuste de catalogo------------------------
        If a_dtt_localizacion Is Nothing Then Exit Sub
        Me.lbl_mensaje.Text = ""

        ' Quantities that s_actualizarDatos could not parse were stored as DBNull. They become 0
        ' here, so the sums and comparisons below see numbers. Select returns a separate array, so
        ' changing rows inside the loop is allowed.
        For Each rec_item As DataRow In a_dtt_localizacion.Select("cantidad is null")
            rec_item("cantidad") = 0.0
        Next

        ' The list repeats an item id once for each of its grid rows. The IN clauses accept the
        ' repeats.
        l_str_items = samm_logica.Miscelanea.f_str_campoToComas(a_dtt_localizacion, "id_item", ",")
        'seeccion de localizaciones de items equipo para validar que se puede 
        l_dtt_Localizacion_itemDocumento = capadatos.samm_datos.gen_localizacion_itemDocumento.f_dttgen_localizacion_itemDocumentos("id_itemdocumento in( " & l_str_items & ")", "", "", web.f_str_empresaActual)

        'catalogo bodega valida si aplica al inventario y activa los catalogos que esta dentro de iten localización
        l_dtt_bodegas_catalogos = capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("active=1 and id_catalogo in (select id_catalogo from view_doc_itemDocumento where id in(" & l_str_items & "))  ", "", "", "")

        'localizacion para valida que esta activa las locazacion vieja e insertar las nuevas
        l_dtt_localizacion = capadatos.samm_datos.gen_localizacion.f_dttgen_localizaciones("active=1 and id_catalogo_bodega in (select cat.id from view_cat_catalogo_bodega cat where cat.active=1 and cat.id_catalogo in (select id_catalogo from view_doc_itemDocumento where id in(" & l_str_items & ")) ) ", "", "", "")

        ' First pass: checks only, with no writes. The filters on -1 and >0 leave out item rows
        ' and warehouse header rows, so only quantity-bearing rows count.
        For Each rec_itemlocalizacion As DataRow In a_dtt_localizacion.Rows
            If Not l_arr_items.Contains(rec_itemlocalizacion("id_item")) Then

                l_doc_itemDocumento = New capadatos.samm_datos.doc_itemDocumento(rec_itemlocalizacion("id_item"), web.f_int_usuarioActual)
                'filtra el datatable de los catalogos nuevos con el mismo item 
                a_dtt_localizacion.DefaultView.RowFilter = "id_item=" & rec_itemlocalizacion("id_item")

                If a_dtt_localizacion.DefaultView.ToTable.Rows.Count > 0 Then
                    ' Entry checks use maxima, the maximum stock shown for the row.
                    If Not l_bol_esSalida Then
                        'sino es salida
                        'activa los catalogos bodega si existe el item
                        'cuando es entrada se valida que halla canitdad para activar los catalogos 
                        'como se ingresan localizaciones existentes canitdada uno por uno
                        'si una bodega no entra en el ajuste  esta se inactiva
                        'filtra a las bodegas que no tiene localizacion para validar exintencias
                        a_dtt_localizacion.DefaultView.RowFilter = "id_localizacion= -1 and  id_item=" & rec_itemlocalizacion("id_item")
                        For Each l_dwr_itemLocalizacion As DataRow In a_dtt_localizacion.DefaultView.ToTable.Rows
                            l_dtt_bodegas_catalogos.DefaultView.RowFilter = " id_catalogo = " & l_doc_itemDocumento.a_int_id_catalogo & " and  id_bodega =" & l_dwr_itemLocalizacion("id_bodega")
                            If l_dtt_bodegas_catalogos.DefaultView.ToTable.Rows.Count > 0 Then
                                ' When the item's catalog is already stocked at this warehouse,
                                ' the row quantity may not exceed the maximum. For example,
                                ' maximum 10 with quantity 12 fails. When it is not stocked there,
                                ' any quantity is accepted and counted.
                                If l_dwr_itemLocalizacion("maxima") >= l_dwr_itemLocalizacion("cantidad") Then
                                    l_adc_items += CDbl(l_dwr_itemLocalizacion("cantidad"))
                                Else
                                    l_bol_ok = False
                                    Exit For
                                End If
                            Else
                                l_adc_items += CDbl(l_dwr_itemLocalizacion("cantidad"))
                            End If
                        Next

                        'filtra a las bodegas que no tiene localizacion enntro del datatabl que ata sin repōetidas
                        a_dtt_localizacion.DefaultView.RowFilter = "id_localizacion>0 and  id_item=" & rec_itemlocalizacion("id_item")
                        ' Localization rows are checked against the maximum only when the
                        ' catalog-warehouse exists and has at least one active localization. If
                        ' the catalog-warehouse exists but has none, the row is neither checked
                        ' nor added to the sum.
                        For Each l_dwr_itemLocalizacion As DataRow In a_dtt_localizacion.DefaultView.ToTable.Rows
                            l_dtt_bodegas_catalogos.DefaultView.RowFilter = " id_catalogo = " & l_doc_itemDocumento.a_int_id_catalogo & " and id_bodega =" & l_dwr_itemLocalizacion("id_bodega")
                            If l_dtt_bodegas_catalogos.DefaultView.ToTable.Rows.Count > 0 Then
                                l_str_catalogoBod = samm_logica.Miscelanea.f_str_campoToComas(l_dtt_bodegas_catalogos.DefaultView.ToTable, "id", ",")
                                l_dtt_localizacion.DefaultView.RowFilter = "id_catalogo_bodega in(" & l_str_catalogoBod & ")"
                                If l_dtt_localizacion.DefaultView.ToTable.Rows.Count > 0 Then
                                    If l_dwr_itemLocalizacion("maxima") >= l_dwr_itemLocalizacion("cantidad") Then
                                        l_adc_items += CDbl(l_dwr_itemLocalizacion("cantidad"))
                                    Else
                                        l_bol_ok = False
                                        Exit For
                                    End If
                                End If
                            Else
                                l_adc_items += CDbl(l_dwr_itemLocalizacion("cantidad"))
                            End If
                        Next
                    Else
                        'caso es salida y  no tiene localizaciones se desacrta todo 
                        'se congela cuando sacar  estos itmes vieaj localizaciones que no esten en elnuevo ajeste vaya a parar en esa bodega

                        a_dtt_localizacion.DefaultView.RowFilter = "id_localizacion= -1 and  id_item=" & rec_itemlocalizacion("id_item")
                        For Each l_dwr_itemLocalizacion As DataRow In a_dtt_localizacion.DefaultView.ToTable.Rows

                            ' On exit, each quantity must not exceed the stock shown. A failure
                            ' appends a message naming the warehouse, and the messages are
                            ' separated by a line-break tag.
                            If l_dwr_itemLocalizacion("existencia") >= l_dwr_itemLocalizacion("cantidad") Then
                                l_adc_items += CDbl(l_dwr_itemLocalizacion("cantidad"))
                            Else
                                Me.lbl_mensaje.Text &= "</br>" & "La cantidad es mayor a la existencia de esta bodega " & New capadatos.samm_datos.gen_bodega(l_dwr_itemLocalizacion("id_bodega"), -1).a_str_bodega
                                l_bol_ok = False
                                Exit For
                            End If

                        Next
                        'filtra a las bodegas que no tiene localizacion enntro del datatabl que ata sin repōetidas
                        a_dtt_localizacion.DefaultView.RowFilter = "id_localizacion>0 and  id_item=" & rec_itemlocalizacion("id_item")
                        For Each l_dwr_itemLocalizacion As DataRow In a_dtt_localizacion.DefaultView.ToTable.Rows
                            ' The same stock check for localization rows. The message names both
                            ' the localization and its warehouse.
                            If l_dwr_itemLocalizacion("existencia") >= l_dwr_itemLocalizacion("cantidad") Then
                                l_adc_items += CDbl(l_dwr_itemLocalizacion("cantidad"))
                            Else
                                Me.lbl_mensaje.Text &= "</br>" & "La cantidad es mayor a la existencia de esta localizacion " & New capadatos.samm_datos.gen_localizacion(l_dwr_itemLocalizacion("id_localizacion"), -1).a_str_localizacion & " de esta bodega " & New capadatos.samm_datos.gen_bodega(l_dwr_itemLocalizacion("id_bodega"), -1).a_str_bodega
                                l_bol_ok = False
                                Exit For
                            End If

                        Next
                    End If
                    ' The rows counted must add up exactly to the item's planned quantity. For
                    ' example, planned 10 with rows 4 and 6 passes, while 4 and 5 appends the
                    ' mismatch message and stops the whole first pass.
                    If l_adc_items = l_doc_itemDocumento.a_dbl_cantidadPlaneado Then
                        l_bol_ok = True
                    Else
                        lbl_mensaje.Text &= "</br>" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "nocoincideTotal")
                        l_bol_ok = False
                        Exit For
                    End If
                End If

                l_adc_items = 0
                ' The sum is reset and the item is marked as done, so its other rows in the outer
                ' loop are skipped.
                l_arr_items.Add(rec_itemlocalizacion("id_item"))
            End If
        Next

        'limpia el ArrayList para saber cuales item hay que acutalizar pues se agrego algo 
        If a_bol_ajustar And l_bol_ok Then
            'eliminar_LocalizacionesIemdocumento vielas
            s_eliminarLocalizacionesviejas(l_str_items)
            'actualiza l_localizacione_itemdocumento porque puede ser que no haya ninguna
            l_dtt_Localizacion_itemDocumento = capadatos.samm_datos.gen_localizacion_itemDocumento.f_dttgen_localizacion_itemDocumentos("active=1 and id_itemdocumento in( " & l_str_items & ")", "", "", web.f_str_empresaActual)
        End If
        'ytas lienas aplica solo pr nuevos items de un ajuste hasta ahacemso validaciones los ajustes por tipo de catalogo

        l_arr_items.Clear()

        ' Before this point, in adjust mode and only after the checks passed, every active link of
        ' these items is deactivated and the link table is reloaded with active links only. A
        ' deactivated link therefore no longer matches at the link lookup below, and the entry
        ' rows take the insert path. The list is cleared so the second pass visits each item once
        ' again.
        If l_bol_ok Then

            For Each rec_itemlocalizacion As DataRow In a_dtt_localizacion.Rows

                If Not l_arr_items.Contains(rec_itemlocalizacion("id_item")) Then
                    ' The item record is loaded with the current user. Its planned quantity and
                    ' warehouse are changed below and saved with f_strActualizar.
                    l_doc_itemDocumento = New capadatos.samm_datos.doc_itemDocumento(rec_itemlocalizacion("id_item"), web.f_int_usuarioActual)

                    'filtra el datatable de los catalogos nuevos con el mismo item 
                    a_dtt_localizacion.DefaultView.RowFilter = "id_item=" & rec_itemlocalizacion("id_item")

                    If a_dtt_localizacion.DefaultView.ToTable.Rows.Count > 0 Then

                        If Not l_bol_esSalida Then

                            'filtra las bodegas que estan el datatbal de los catalogos
                            l_dtt_bodegas_catalogos = capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas(" id_catalogo in (select id_catalogo from view_doc_itemDocumento where id in(" & l_str_items & "))  ", "", "", "")


                            'al item no se le sumo las canitdades de las bodegas pq tiene localziones el comparador de interfaz 
                            'no las suma por todas tiene el mismo valor y se muestre para grabar el dato alli
                            l_doc_itemDocumento.a_dbl_cantidadPlaneado = 0
                            'saca las bodegas cantidades que no uitilizan localizaciones de la plantila para insertarlas 
                            a_dtt_localizacion.DefaultView.RowFilter = "id_localizacion= -1 and  id_item=" & rec_itemlocalizacion("id_item")
                            ' The planned quantity was reset to 0. It becomes the sum of the rows
                            ' without localizations, and then grows by each localization row at
                            ' the end of the next loop. For example, warehouse rows 4 and 2 plus a
                            ' localization row 3 give 9. The item's warehouse becomes the last
                            ' warehouse row's, unless a positive link changes it later.
                            For Each l_dwr_itemLocalizacion As DataRow In a_dtt_localizacion.DefaultView.ToTable.Rows
                                l_doc_itemDocumento.a_dbl_cantidadPlaneado += CDbl(l_dwr_itemLocalizacion("cantidad"))
                                l_doc_itemDocumento.a_int_id_bodega = l_dwr_itemLocalizacion("id_bodega")
                            Next

                            a_dtt_localizacion.DefaultView.RowFilter = "id_localizacion>0 and  id_item=" & rec_itemlocalizacion("id_item")
                            For Each l_dwr_itemLocalizacion As DataRow In a_dtt_localizacion.DefaultView.ToTable.Rows
                                l_dtt_bodegas_catalogos.DefaultView.RowFilter = " id_catalogo = " & l_doc_itemDocumento.a_int_id_catalogo & " and id_bodega =" & l_dwr_itemLocalizacion("id_bodega")
                                If l_dtt_bodegas_catalogos.DefaultView.ToTable.Rows.Count > 0 Then
                                    ' The catalog-warehouse record is loaded, and activated if it
                                    ' was inactive, before any localization under it is used.
                                    l_ocm_catalogo = New capadatos.samm_datos.cat_catalogo_bodega(l_dtt_bodegas_catalogos.DefaultView.ToTable().Rows(0)("id"), web.f_int_usuarioActual)
                                    If Not l_ocm_catalogo.a_bol_active Then
                                        l_ocm_catalogo.a_bol_active = True
                                        lbl_mensaje.Text &= l_ocm_catalogo.f_strActivar(Nothing)
                                    End If
                                    l_str_catalogoBod = samm_logica.Miscelanea.f_str_campoToComas(l_dtt_bodegas_catalogos.DefaultView.ToTable(), "id", ",")
                                    'dt_localizzacion recicle cuando es entrada y hay localizaciones
                                    l_dtt_localizacion.DefaultView.RowFilter = "id_catalogo_bodega in(" & l_str_catalogoBod & ") and id= " & l_dwr_itemLocalizacion("id_localizacion")
                                    ' The row's localization exists under this catalog-warehouse,
                                    ' so only the link needs saving. A link found by the row's
                                    ' id_itemLocalizacion is updated, and otherwise a new link is
                                    ' inserted.
                                    If l_dtt_localizacion.DefaultView.ToTable.Rows.Count > 0 Then
                                        l_dtt_Localizacion_itemDocumento.DefaultView.RowFilter = "id=" & l_dwr_itemLocalizacion("id_itemLocalizacion")
                                        If l_dtt_Localizacion_itemDocumento.DefaultView.ToTable.Rows.Count > 0 Then
                                            l_doc_localizacionItemDocumento = New capadatos.samm_datos.gen_localizacion_itemDocumento(l_dwr_itemLocalizacion("id_itemLocalizacion"), web.f_int_usuarioActual)
                                            ' An existing link is always updated, even to 0. The
                                            ' item's warehouse follows it only when the quantity
                                            ' is positive.
                                            l_doc_localizacionItemDocumento.a_int_cantidad = l_dwr_itemLocalizacion("cantidad")
                                            If l_doc_localizacionItemDocumento.a_int_cantidad > 0 Then
                                                l_doc_itemDocumento.a_int_id_bodega = l_dwr_itemLocalizacion("id_bodega")
                                            End If
                                            lbl_mensaje.Text &= l_doc_localizacionItemDocumento.f_strActualizar(Nothing)

                                        Else
                                            l_doc_localizacionItemDocumento = New capadatos.samm_datos.gen_localizacion_itemDocumento(web.f_int_usuarioActual)
                                            l_doc_localizacionItemDocumento.a_int_id_localizacion = l_dwr_itemLocalizacion("id_localizacion")
                                            l_doc_localizacionItemDocumento.a_int_id_itemDocumento = l_dwr_itemLocalizacion("id_item")
                                            l_doc_localizacionItemDocumento.a_int_cantidad = l_dwr_itemLocalizacion("cantidad")
                                            ' And binds tighter than Or here. The link is inserted
                                            ' when the quantity is positive, or when it is
                                            ' negative while the parameter is "1" and the document
                                            ' is an entry made by adjustment. A quantity of 0 is
                                            ' never inserted.
                                            If l_doc_localizacionItemDocumento.a_int_cantidad > 0 Or (l_str_catalogo_bodega = "1" AndAlso Not l_odt_documento_entrada Is Nothing AndAlso l_odt_documento_entrada.a_bol_esPorAjuste) And l_doc_localizacionItemDocumento.a_int_cantidad < 0 Then
                                                l_doc_itemDocumento.a_int_id_bodega = l_dwr_itemLocalizacion("id_bodega")
                                                lbl_mensaje.Text &= l_doc_localizacionItemDocumento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                                            End If
                                        End If

                                    Else
                                        'inser n localizaciones
                                        l_ocm_localizacion = New capadatos.samm_datos.gen_localizacion(web.f_int_usuarioActual)

                                        ' The localization id is not under this catalog-warehouse,
                                        ' so a new localization with the same name is created
                                        ' there. Its maximum equals the row quantity, and it is
                                        ' inserted only when that quantity is positive. It uses
                                        ' the catalog-warehouse record loaded at the check above.
                                        l_ocm_localizacion.a_int_id_catalogo_bodega = l_ocm_catalogo.a_int_id
                                        l_ocm_localizacion.a_str_localizacion = New capadatos.samm_datos.gen_localizacion(l_dwr_itemLocalizacion("id_localizacion"), -1).a_str_localizacion
                                        l_ocm_localizacion.a_int_existenciaMaxima = l_dwr_itemLocalizacion("cantidad")
                                        'si es mayor que cero me la hace
                                        If l_ocm_localizacion.a_int_existenciaMaxima > 0 Then
                                            lbl_mensaje.Text &= l_ocm_localizacion.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

                                            l_doc_localizacionItemDocumento = New capadatos.samm_datos.gen_localizacion_itemDocumento(web.f_int_usuarioActual)
                                            l_doc_localizacionItemDocumento.a_int_id_localizacion = l_ocm_localizacion.a_int_id
                                            l_doc_localizacionItemDocumento.a_int_cantidad = l_dwr_itemLocalizacion("cantidad")
                                            l_doc_localizacionItemDocumento.a_int_id_itemDocumento = l_dwr_itemLocalizacion("id_item")
                                            If l_doc_localizacionItemDocumento.a_int_cantidad > 0 Then l_doc_itemDocumento.a_int_id_bodega = l_dwr_itemLocalizacion("id_bodega")

                                            lbl_mensaje.Text &= l_doc_localizacionItemDocumento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                                        End If
                                    End If
                                Else
                                    'llego a una solo la primera vez

                                    If CDbl(l_dwr_itemLocalizacion("cantidad")) > 0 Then


                                        ' The item's catalog has no catalog-warehouse row for this
                                        ' warehouse in the reloaded table. Only a positive
                                        ' quantity creates the records: the catalog-warehouse is
                                        ' inserted, or activated and updated if a row is found,
                                        ' with the quantity as its maximum. A localization with
                                        ' the selected name and a link follow.
                                        l_dtt_bodegas_catalogos.DefaultView.RowFilter = " id_catalogo = " & l_doc_itemDocumento.a_int_id_catalogo & " and id_bodega =" & l_dwr_itemLocalizacion("id_bodega")
                                        If l_dtt_bodegas_catalogos.DefaultView.ToTable.Rows.Count > 0 Then
                                            l_ocm_catalogo = New capadatos.samm_datos.cat_catalogo_bodega(l_dtt_bodegas_catalogos.DefaultView.ToTable().Rows(0)("id"), web.f_int_usuarioActual)

                                        Else
                                            l_ocm_catalogo = New capadatos.samm_datos.cat_catalogo_bodega(web.f_int_usuarioActual)
                                        End If
                                        l_ocm_catalogo.a_int_id_bodega = l_dwr_itemLocalizacion("id_bodega")
                                        l_ocm_catalogo.a_int_id_catalogo = l_doc_itemDocumento.a_int_id_catalogo
                                        l_ocm_catalogo.a_dbl_existenciaMaxima = l_dwr_itemLocalizacion("cantidad")
                                        ' An id of 0 means the record was created new above rather
                                        ' than loaded, so it is inserted instead of activated and
                                        ' updated.
                                        If l_ocm_catalogo.a_int_id = 0 Then
                                            lbl_mensaje.Text &= l_ocm_catalogo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                                        Else
                                            l_ocm_catalogo.a_bol_active = True
                                            lbl_mensaje.Text &= l_ocm_catalogo.f_strActivar(Nothing)
                                            lbl_mensaje.Text &= l_ocm_catalogo.f_strActualizar(Nothing)
                                        End If

                                        l_ocm_localizacion = New capadatos.samm_datos.gen_localizacion(web.f_int_usuarioActual)

                                        l_ocm_localizacion.a_int_id_catalogo_bodega = l_ocm_catalogo.a_int_id
                                        l_ocm_localizacion.a_str_localizacion = New capadatos.samm_datos.gen_localizacion(l_dwr_itemLocalizacion("id_localizacion"), -1).a_str_localizacion
                                        l_ocm_localizacion.a_int_existenciaMaxima = l_dwr_itemLocalizacion("cantidad")
                                        lbl_mensaje.Text &= l_ocm_localizacion.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

                                        l_doc_localizacionItemDocumento = New capadatos.samm_datos.gen_localizacion_itemDocumento(web.f_int_usuarioActual)
                                        l_doc_localizacionItemDocumento.a_int_id_localizacion = l_ocm_localizacion.a_int_id
                                        l_doc_localizacionItemDocumento.a_int_cantidad = l_dwr_itemLocalizacion("cantidad")
                                        l_doc_localizacionItemDocumento.a_int_id_itemDocumento = l_dwr_itemLocalizacion("id_item")
                                        If l_doc_localizacionItemDocumento.a_int_cantidad > 0 Then

                                            l_doc_itemDocumento.a_int_id_bodega = l_dwr_itemLocalizacion("id_bodega")
                                            lbl_mensaje.Text &= l_doc_localizacionItemDocumento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                                        End If
                                    End If
                                End If
                                ' Every localization row adds its quantity to the item's planned
                                ' quantity, even rows that caused no insert.
                                l_doc_itemDocumento.a_dbl_cantidadPlaneado += CDbl(l_dwr_itemLocalizacion("cantidad"))
                            Next
                            ' On entry, the item is saved once, after all its rows.
                            lbl_mensaje.Text &= l_doc_itemDocumento.f_strActualizar(Nothing)
                        Else
                            'si es salida 
                            'saca las bodegas cantidades que no uitilizan localizaciones de la plantila para insertarlas 
                            a_dtt_localizacion.DefaultView.RowFilter = "id_localizacion= -1 and  id_item=" & rec_itemlocalizacion("id_item")
                            ' On exit, each warehouse row sets rather than adds the planned
                            ' quantity and warehouse, and saves the item. With several such rows,
                            ' the last one saved is what remains.
                            For Each l_dwr_itemLocalizacion As DataRow In a_dtt_localizacion.DefaultView.ToTable.Rows
                                l_doc_itemDocumento.a_dbl_cantidadPlaneado = l_dwr_itemLocalizacion("cantidad")
                                l_doc_itemDocumento.a_int_id_bodega = l_dwr_itemLocalizacion("id_bodega")
                                lbl_mensaje.Text &= l_doc_itemDocumento.f_strActualizar(Nothing)
                            Next

                            a_dtt_localizacion.DefaultView.RowFilter = "id_localizacion>0 and  id_item=" & rec_itemlocalizacion("id_item")
                            For Each l_dwr_itemLocalizacion As DataRow In a_dtt_localizacion.DefaultView.ToTable.Rows
                                ' A link id of 0 means the row has no saved link. A new link is
                                ' inserted only for a positive quantity. Otherwise the existing
                                ' link is loaded by id and always updated, and the item's
                                ' warehouse moves only for a positive quantity.
                                If l_dwr_itemLocalizacion("id_itemLocalizacion") = 0 Then

                                    l_doc_localizacionItemDocumento = New capadatos.samm_datos.gen_localizacion_itemDocumento(web.f_int_usuarioActual)
                                    l_doc_localizacionItemDocumento.a_int_id_localizacion = l_dwr_itemLocalizacion("id_localizacion")
                                    l_doc_localizacionItemDocumento.a_int_id_itemDocumento = l_dwr_itemLocalizacion("id_item")
                                    l_doc_localizacionItemDocumento.a_int_cantidad = l_dwr_itemLocalizacion("cantidad")
                                    If l_doc_localizacionItemDocumento.a_int_cantidad > 0 Then
                                        l_doc_itemDocumento.a_int_id_bodega = l_dwr_itemLocalizacion("id_bodega")
                                        lbl_mensaje.Text &= l_doc_localizacionItemDocumento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                                    End If
                                Else
                                    l_doc_localizacionItemDocumento = New capadatos.samm_datos.gen_localizacion_itemDocumento(l_dwr_itemLocalizacion("id_itemLocalizacion"), web.f_int_usuarioActual)
                                    l_doc_localizacionItemDocumento.a_int_cantidad = l_dwr_itemLocalizacion("cantidad")
                                    If l_doc_localizacionItemDocumento.a_int_cantidad > 0 Then
                                        l_doc_itemDocumento.a_int_id_bodega = l_dwr_itemLocalizacion("id_bodega")
                                    End If
                                    lbl_mensaje.Text &= l_doc_localizacionItemDocumento.f_strActualizar(Nothing)
                                End If
                                ' On exit, the item is saved again after each localization row,
                                ' carrying the warehouse last set.
                                lbl_mensaje.Text &= l_doc_itemDocumento.f_strActualizar(Nothing)
                            Next
                        End If
                    End If
                    l_arr_items.Add(rec_itemlocalizacion("id_item"))
                End If
            Next
        End If

        ' The success message is used only when no data call and no check wrote any text. The grid
        ' is then rebuilt from the database, which replaces the ViewState table and any adjust
        ' layout. a_bol_ajustar is not reset here.
        If lbl_mensaje.Text = "" Then lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
        Me.s_cargarItemsLocalizacion()
        Me.lbl_mensaje.Visible = True
    End Sub

    ''' <summary>
    ''' Deactivates every active link of the given items, one by one through f_strActivarXID with
    ''' "0". The ids come from a fresh query, so links saved since the page was built are included
    ''' too.
    ''' </summary>
    Private Sub s_eliminarLocalizacionesviejas(ByVal p_str_items As String)

        Dim l_dtt_localizacion As DataTable
        Dim l_str_resultado As String = ""

        l_dtt_localizacion = capadatos.samm_datos.gen_localizacion_itemDocumento.f_dttgen_localizacion_itemDocumentos(" active=1 and id_itemdocumento in(" & p_str_items & ")", "", "", web.f_str_empresaActual)
        For Each rec_localizacion As DataRow In l_dtt_localizacion.Rows
            l_str_resultado &= capadatos.samm_datos.gen_localizacion_itemDocumento.f_strActivarXID(rec_localizacion("id"), "0", web.f_int_usuarioActual, Nothing)
        Next

    End Sub

    ''' <summary>
    ''' Shows the save and adjust buttons only when the document's current state allows editing. The
    ''' document is loaded straight from query key d and the current user.
    ''' </summary>
    Private Sub s_validarEstadoDocumento()
        Dim l_ozd_documento As New capadatos.samm_datos.doc_documento(Request.QueryString("d"), web.f_int_usuarioActual)
        Dim l_ozd_estadoTipoDocumeto As New capadatos.samm_datos.doc_estadoTipoDocumento(l_ozd_documento.a_int_id_estadoTipoDocumento, web.f_int_usuarioActual)

        Me.imbAceptar.Visible = l_ozd_estadoTipoDocumeto.a_bol_editaDocumento
        bti_ajustar.Visible = l_ozd_estadoTipoDocumeto.a_bol_editaDocumento

    End Sub

#End Region


#Region "Page"

    ''' <summary>
    ''' Registers the page's script file once, on the first request. The application version is
    ''' appended to its URL, so the URL changes whenever the version does. With a numeric d, the id
    ''' is stored before s_inicializarControles runs, because that method reads it at once. This
    ''' happens on every request, postbacks included.
    ''' </summary>
    Protected Sub Page_Init1(sender As Object, e As System.EventArgs) Handles Me.Init
        'carga la libreria de funciones js
        If Not Page.IsPostBack Then
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "localizacion", "../../js/Documento/localizacion.js?" & samm_logica.Aplicacion.f_str_version)
        End If
        ' And evaluates both tests. IsNumeric returns False for a missing value, so the block is
        ' skipped when d is absent.
        If Request.QueryString("d") <> "" And IsNumeric(Request.QueryString("d")) Then
            Me.a_int_idDocumento = Request.QueryString("d")
            Me.s_inicializarControles()
        End If

        'esta pagina al cargarla reepmplaza la variable de la clase padre
        Me.popup = Me.popup1
    End Sub

    ''' <summary>
    ''' The grid is built from the database and the buttons are set only on the first request.
    ''' Postbacks rely on the ViewState table and the grid's own state.
    ''' </summary>
    Protected Sub Page_Load1(sender As Object, e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            If Request.QueryString("d") <> "" And IsNumeric(Request.QueryString("d")) Then
                Me.s_cargarItemsLocalizacion()
                s_validarEstadoDocumento()
            End If
        End If
    End Sub

#End Region

#Region "Eventos"


    ''' <summary>
    ''' Does nothing until the picker holds a warehouse above 0. Headers are translated here because
    ''' this path does not go through s_cargarItemsLocalizacion. Quantities typed in the grid are
    ''' not copied first, so the rebuilt table starts again from saved data. The flag makes the next
    ''' save replace the old links.
    ''' </summary>
    Protected Sub bti_ajustar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_ajustar.Click
        Dim l_col_columna As DataControlField
        If Me.bus_bodega.ValorSeleccionado > 0 Then
            'traduce edl grid
            For Each l_col_columna In Me.grd_localizaciones.Columns
                If l_col_columna.HeaderText.Contains(",") Then
                    l_col_columna.HeaderText = web.f_str_textoDesdeArchivoRecurso(l_col_columna.HeaderText.Split(",")(0), l_col_columna.HeaderText.Split(",")(1))
                End If
            Next
            Me.a_bol_ajustar = True
            Me.s_cargarNuevaslocalizacion(Me.bus_bodega.ValorSeleccionado)

        End If
    End Sub

    ''' <summary>
    ''' The typed quantities must reach the ViewState table before s_guardaritemsMasivo reads it,
    ''' hence this call order.
    ''' </summary>
    Protected Sub imbAceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbAceptar.Click
        Me.s_actualizarDatos()
        Me.s_guardaritemsMasivo()
    End Sub

    ''' <summary>
    ''' Each quantity box in a row gets focus and click handlers that call guardarfoco with the
    ''' box's client id. Rows without the box, such as the header, are left alone.
    ''' </summary>
    Protected Sub grd_localizaciones_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_localizaciones.RowDataBound
        Dim l_txt_cantidad As TextBox
        If Not e.Row.FindControl("txt_cantidad") Is Nothing Then
            l_txt_cantidad = e.Row.FindControl("txt_cantidad")

            l_txt_cantidad.Attributes("onfocus") = "guardarfoco('" & l_txt_cantidad.ClientID & "');"
            l_txt_cantidad.Attributes("onclick") = "guardarfoco('" & l_txt_cantidad.ClientID & "');"
        End If

    End Sub

    ''' <summary>
    ''' Copies each visible row's quantity box into the ViewState table row whose id matches the
    ''' row's label. Only the current page's rows are visited. Text that does not parse as a Double
    ''' in the current culture becomes DBNull, for example an empty box, and s_guardaritemsMasivo
    ''' later turns it into 0. The Select assumes the label holds an id present in the table.
    ''' </summary>
    Sub s_actualizarDatos()
        Dim l_txt_cantidad As TextBox
        Dim l_lbl_id As Label
        Dim l_dbl_cantidad As Double
        'recorre el gridview para actualizar los datos antes de paginar 
        For Each l_grw_row As GridViewRow In Me.grd_localizaciones.Rows
            l_txt_cantidad = l_grw_row.FindControl("txt_cantidad")
            l_lbl_id = l_grw_row.FindControl("lbl_id")
            If Double.TryParse(l_txt_cantidad.Text, l_dbl_cantidad) Then
                Me.a_dtt_localizacion.Select("id=" & l_lbl_id.Text)(0)("cantidad") = l_dbl_cantidad
            Else
                Me.a_dtt_localizacion.Select("id=" & l_lbl_id.Text)(0)("cantidad") = DBNull.Value
            End If

        Next
    End Sub


    ''' <summary>
    ''' Edits on the page being left are saved into the ViewState table first, then the new page is
    ''' bound from that table, so the values survive paging.
    ''' </summary>
    Protected Sub grd_localizaciones_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_localizaciones.PageIndexChanging
        Me.s_actualizarDatos()
        Me.grd_localizaciones.PageIndex = e.NewPageIndex
        Me.grd_localizaciones.DataSource = Me.a_dtt_localizacion
        Me.grd_localizaciones.DataBind()
    End Sub


#End Region

End Class
End Namespace
