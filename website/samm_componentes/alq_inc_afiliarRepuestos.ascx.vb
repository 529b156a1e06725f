' Links spare parts to one rental document, whose id is taken from the "alq" query string or from
' s_establecerParametro. Loading shows two grids. The first lists the rental's existing catalog
' detail lines, each with its outgoing documents and tariffs. The second lists warehouse stock
' rows, either for parts quoted in the rental's source quotation or for the parts and warehouses
' picked in the two searches. The user checks rows, sets quantities, a branch and one delivery
' date, and, under Opcion2 or Opcion3, tariffs per part. Those tariffs are kept in the ViewState
' table a_dtt_tarifasRepuestos. Saving turns the checked rows into rental detail lines and
' outgoing-document items; under Opcion2 or Opcion3 it also closes the outgoing document and
' registers the tariffs.
Imports samm_logica
Imports website.samm_web.web
Imports capadatos.samm_datos
Namespace samm_componentes
Partial Public Class controles_alq_inc_afiliarRepuestos
    Inherits Componente

    ''' <summary>
    ''' Controls declared in the markup; events of drp_opcionafiliacion, chk_repuestosEquipo,
    ''' bus_bodega, grv_repuestonSinalquiler and bti_guardar are routed to handlers in this class
    ''' through their Handles clauses.
    ''' </summary>
    Protected WithEvents lbl_afilacion As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Its selected value switches tariff handling: Opcion2 and Opcion3 show tariff pickers and
    ''' close documents on save, while Opcion1 does neither; s_inicializarControles adds only
    ''' Opcion1 and Opcion2 as items.
    ''' </summary>
    Protected WithEvents drp_opcionafiliacion As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents lbl_numEquipos As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chk_repuestosEquipo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_repuesto As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Multiple selection; its ValorSeleccionado is split on commas by f_str_listaEnteros before it
    ''' is used in the stock query of s_seleccionarRepuesto.
    ''' </summary>
    Protected WithEvents bus_repuesto As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents lbl_bodega As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_bodega As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_repuestosAfiliados As Global.System.Web.UI.WebControls.Label
    Protected WithEvents div_repuestos As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' Shows the rental's existing detail lines; each row holds lbl_documentos for
    ''' outgoing-document links and a nested grv_tarifas grid, both filled in s_cargarRepuestos.
    ''' </summary>
    Protected WithEvents grv_repuestos As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents lbl_repuestosSinAlquiler As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaEntrega As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' The single date chosen here is copied into fechaDespacho of every selected row by
    ''' f_dtt_repuestosAfiliar.
    ''' </summary>
    Protected WithEvents fec_entrega As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents div_repuestosSinAlquiler As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' Candidate stock rows; rows whose chb_seleccionar is checked become the input of
    ''' f_str_guardar through f_dtt_repuestosAfiliar.
    ''' </summary>
    Protected WithEvents grv_repuestonSinalquiler As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents bti_guardar As Global.controles.BotonImagen

#Region "PROPIEDADES"

    Private Property a_dtt_preseleccionados() As DataTable
        Get
            Return CType(Me.ViewState("a_dtt_preseleccionados"), DataTable)
        End Get
        Set(ByVal value As DataTable)
            Me.ViewState("a_dtt_preseleccionados") = value
        End Set
    End Property

    ''' <summary>
    ''' Tariff choices per spare part, kept in ViewState so they survive postbacks between picking
    ''' tariffs and saving; rows are keyed by id_catalogo plus id (the tariff item document), and
    ''' because Page_Load adds the columns without a type, the filters below compare quoted values.
    ''' </summary>
    Private Property a_dtt_tarifasRepuestos() As DataTable
        Get
            Return CType(Me.ViewState("a_dtt_tarifasRepuestos"), DataTable)
        End Get
        Set(ByVal value As DataTable)
            Me.ViewState("a_dtt_tarifasRepuestos") = value
        End Set
    End Property

    ''' <summary>
    ''' Guarda la búsqueda en la cual se desea mostrar el equipo
    ''' </summary>
    Private Property a_bool_buscarModelos() As Boolean
        Get
            ' CBool of a missing ViewState entry (Nothing) yields False, so the property reads
            ' False until it is first set.
            Return CBool(Me.ViewState("a_bool_buscarModelos"))
        End Get
        Set(ByVal value As Boolean)
            Me.ViewState("a_bool_buscarModelos") = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Entry point for loading the rental; an id of zero or less leaves the control untouched. The
    ''' order matters: s_inicializarControles fills the option dropdown before s_cargarRepuestos
    ''' binds grids whose RowDataBound reads that dropdown, and s_validarconfiguracion reads the
    ''' final selection.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)

        MyBase.s_establecerParametro(p_str)
        ' CInt raises an exception for text that is not numeric, so the parameter must be a plain
        ' integer string.
        a_int_idRegistro = CInt(p_str)

        If a_int_idRegistro > 0 Then
            Dim l_alq_alquiler = New doc_documento_alquiler(a_int_idRegistro, f_int_usuarioActual)
            s_inicializarControles()
            s_cargarRepuestos(l_alq_alquiler)
            s_validarconfiguracion()
        End If

    End Sub
    ''' <summary>
    ''' Fills both grids for the rental. First it binds its detail lines with a catalog item, adding
    ''' outgoing-document links and tariffs to each row. Then, only when the rental's source
    ''' document is a quotation, it binds warehouse rows for the quoted spare parts into the
    ''' candidate grid; otherwise it binds an empty table there.
    ''' </summary>
    Private Sub s_cargarRepuestos(ByRef p_alquiler As doc_documento_alquiler)


        Dim l_dtt_detallealquiler As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres(
                                                                   "[id_documento.alquiler]=" & a_int_idRegistro & " and id_catalogo>0",
                                                                    "", "", f_str_empresaActual)

        Dim l_dtt_itemdocumento As New DataTable
        Dim l_dtt_salidas As New DataTable
        Dim l_dtt_tarifas As New DataTable
        If l_dtt_detallealquiler.Rows.Count > 0 Then
            ' Column headers written as "resourceFile,key" are replaced by the localized text;
            ' once replaced, a header no longer contains a comma unless the resource text has one,
            ' so later calls leave it alone.
            For Each columna As DataControlField In grv_repuestos.Columns
                If columna.HeaderText.Contains(",") Then
                    columna.HeaderText = f_str_textoDesdeArchivoRecurso(columna.HeaderText.Split(",")(0), columna.HeaderText.Split(",")(1))
                End If
            Next
            grv_repuestos.DataSource = l_dtt_detallealquiler
            grv_repuestos.DataBind()
            Dim l_stri_idsalida As String = String.Empty
            Dim l_documento As doc_documento_salida
            For Each l_fila As GridViewRow In grv_repuestos.Rows
                ' Collects the ids of documents of Salida type that carry this row's catalog item
                ' and have this rental as their source; the comma list feeds the IN filter on the
                ' outgoing-document headers below.
                l_stri_idsalida = Miscelanea.f_str_campoToComas(doc_itemDocumento.f_dttdoc_itemDocumentos(" id_catalogo=" &
                               CType(l_fila.FindControl("lbl_idcatalogo"), Label).Text & "  and doc_documento_id_documento=" & a_int_idRegistro &
                               " and doc_documento_id_subtipodocumento in(select id from doc_subtipodocumento where active=1 and id_tipodocumento=" & enu_tipoDocumento.Salida & ")",
                               "id,itemdocumento,id_documento,cantidadplaneado,cantidadejecutado", "", f_str_empresaActual), "id_documento", ",")
                If l_stri_idsalida <> "" Then
                    l_dtt_salidas = doc_documento_salida.f_dttdoc_documento_salidas("id in(" & l_stri_idsalida & ")", "", "id,doc_documento_salida_documento_numero as numero,doc_documento_salida_prefijo as prefijo", f_str_empresaActual)
                End If
                l_dtt_tarifas = alq_tarifa.f_dttalq_tarifas("id_detalleAlquiler= " & CType(l_fila.FindControl("lbl_iditem"), Label).Text, "", "", f_str_empresaActual)
                ' The variable is reused from here on to accumulate one HTML link per outgoing
                ' document, each followed by a line break.
                l_stri_idsalida = String.Empty
                For Each fila As DataRow In l_dtt_salidas.Rows
                    l_documento = New doc_documento_salida(CInt(fila("id")), f_int_usuarioActual)
                    ' Link text is prefix, dash, number; a document with prefix RS and number 15
                    ' shows as "RS-15" and opens doc_documento_salida.aspx with its id.
                    l_stri_idsalida &= "<a href='../doc/doc_documento_salida.aspx?id=" & l_documento.a_int_id & "'>" & l_documento.a_str_prefijo & "-" & l_documento.a_int_documento_numero & "</a></br>"
                Next
                CType(l_fila.FindControl("lbl_documentos"), Label).Text = l_stri_idsalida

                ' The nested tariff grid is localized and bound only when the detail line has
                ' tariffs, so lines without tariffs show an unbound grid.
                If l_dtt_tarifas.Rows.Count > 0 Then
                    For Each columna As DataControlField In CType(l_fila.FindControl("grv_tarifas"), GridView).Columns
                        If columna.HeaderText.Contains(",") Then
                            columna.HeaderText = f_str_textoDesdeArchivoRecurso(columna.HeaderText.Split(",")(0), columna.HeaderText.Split(",")(1))
                        End If
                    Next

                    CType(l_fila.FindControl("grv_tarifas"), GridView).DataSource = l_dtt_tarifas
                    CType(l_fila.FindControl("grv_tarifas"), GridView).DataBind()
                End If

            Next
            ' The container starts hidden; lbl_repuestosAfiliados toggles it on the client through
            ' the visualizar script set in s_inicializarControles.
            div_repuestos.Attributes("style") = "display:none;overflow:auto; width: 1000px; white-space: nowrap  "
        End If

        Dim doc_refencia_cotizascion As doc_documento_cotizacion
        Dim dtt_itemrefencia As DataTable
        Dim l_stri_itemsrefencia As String
        Dim dtt_repuestoCotizado As DataTable
        Dim l_dtt_tarifaCotizadas As DataTable
        ' Decides the second grid's source by the type of the document this rental was created
        ' from; only a quotation source lists quoted parts.
        If New doc_documento(p_alquiler.a_int_id_documento, f_int_usuarioActual).a_int_id_tipodocumento = enu_tipoDocumento.Cotizacion Then
            doc_refencia_cotizascion = New doc_documento_cotizacion(p_alquiler.a_int_id_documento, CInt(f_str_empresaActual))
            dtt_itemrefencia = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & doc_refencia_cotizascion.a_int_id, "", "id,id_catalogo,id_documento,id_itemDocumento_superior,cat_catalogo_id_subTipoCatalogo as id_subtipoCatalogo", f_str_empresaActual)
            l_stri_itemsrefencia = String.Empty

            dtt_repuestoCotizado = New DataTable
            l_dtt_tarifaCotizadas = New DataTable
            dtt_repuestoCotizado.Columns.Add("id_repuestos")
            l_dtt_tarifaCotizadas.Columns.Add("id_tarifa")
            For Each fila As DataRow In dtt_itemrefencia.Rows
                ' Keeps only quotation items whose catalog subtype is Repuesto; the same catalog
                ' id may be added more than once if it appears on several items.
                If fila("id_subtipoCatalogo") = enu_subTipoCatalogo.Repuesto Then
                    dtt_repuestoCotizado.Rows.Add(fila("id_catalogo"))
                End If
            Next

            l_stri_itemsrefencia = Miscelanea.f_str_campoToComas(dtt_repuestoCotizado, "id_repuestos", ",")
            ' An empty id list skips the query and leaves the candidate grid as previously bound.
            If l_stri_itemsrefencia <> String.Empty Then
                ' Replaces the one-column list with warehouse rows for those catalog ids, so a
                ' part stocked in two warehouses yields two candidate rows.
                dtt_repuestoCotizado = cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_catalogo in (" & l_stri_itemsrefencia & ") ",
                                                                              "id_catalogo",
                                                                              "",
                                                                              f_str_empresaActual)

                For Each columna As DataControlField In grv_repuestonSinalquiler.Columns
                    If columna.HeaderText.Contains(",") Then
                        columna.HeaderText = f_str_textoDesdeArchivoRecurso(columna.HeaderText.Split(",")(0), columna.HeaderText.Split(",")(1))
                    End If
                Next
                grv_repuestonSinalquiler.DataSource = dtt_repuestoCotizado
                grv_repuestonSinalquiler.DataBind()
                div_repuestosSinAlquiler.Attributes("style") = "overflow:auto; width: 1000px; white-space: nowrap  "
            End If
            l_stri_itemsrefencia = Miscelanea.f_str_campoToComas(l_dtt_tarifaCotizadas, "id_tarifa", ",")
            For Each l_fila As GridViewRow In grv_repuestonSinalquiler.Rows
                ' Each row's tariff search control is bound after the grid's own DataBind, once
                ' RowDataBound has set its filters.
                CType(l_fila.FindControl("bus_tarifas"), samm_controles.controles_busquedaAvanzada).s_enlazar()

                If grv_repuestonSinalquiler.Rows.Count > 0 Then
                    ' The header checkbox calls the client script with the grid's client id and
                    ' row count, e.g. three rows give "s_checkTodoEquipo(this,<clientId>,3);", and
                    ' starts unchecked.
                    CType(grv_repuestonSinalquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," & grv_repuestonSinalquiler.ClientID & "," & grv_repuestonSinalquiler.Rows.Count & ");"
                    CType(grv_repuestonSinalquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False
                End If
            Next


        Else
            ' A rental not created from a quotation gets an empty candidate grid until parts and
            ' warehouses are picked in the searches.
            l_dtt_detallealquiler = New DataTable
            grv_repuestonSinalquiler.DataSource = l_dtt_detallealquiler
            grv_repuestonSinalquiler.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Shortens the part id and part name labels to 30 characters and the serial label to 15,
    ''' moving the full text to the tooltip; a 42-character name shows its first 30 characters. The
    ''' row must contain all three labels, since FindControl returns Nothing otherwise.
    ''' </summary>
    Protected Sub s_formatoFilaGrilla(ByVal p_gvr As GridViewRow)
        Dim l_lbl_etiqueta As Label
        Dim l_int_numeroMaximoCaracteres As Integer = 30

        l_lbl_etiqueta = CType(p_gvr.FindControl("lbl_idRepuesto"), Label)
        If l_lbl_etiqueta.Text.Length > l_int_numeroMaximoCaracteres Then
            l_lbl_etiqueta.ToolTip = l_lbl_etiqueta.Text
            l_lbl_etiqueta.Text = Left(l_lbl_etiqueta.Text, l_int_numeroMaximoCaracteres)
        End If

        l_lbl_etiqueta = CType(p_gvr.FindControl("lbl_repuesto"), Label)
        If l_lbl_etiqueta.Text.Length > l_int_numeroMaximoCaracteres Then
            l_lbl_etiqueta.ToolTip = l_lbl_etiqueta.Text
            l_lbl_etiqueta.Text = Left(l_lbl_etiqueta.Text, l_int_numeroMaximoCaracteres)
        End If

        l_lbl_etiqueta = CType(p_gvr.FindControl("lbl_serial"), Label)
        If l_lbl_etiqueta.Text.Length > 15 Then
            l_lbl_etiqueta.ToolTip = l_lbl_etiqueta.Text
            l_lbl_etiqueta.Text = Left(l_lbl_etiqueta.Text, 15)
        End If

    End Sub

    ''' <summary>
    ''' Agrega a la tabla temporal las filas de cada una de las familias de los equipos o herramientas pre-cotizados
    ''' </summary>
    ''' <param name="p_dtt_source">Tabla temporal en la cual se desean agregar las filas</param>
    ''' <param name="p_dtr_new">Fila nueva </param>
    ''' <param name="p_familia">Familia de la cual se va insertar la fila</param>
    ''' <param name="p_alquiler">Orden de alquiler</param>
    Private Sub s_agregarNuevaFilaFamilia(ByRef p_dtt_source As DataTable,
                                     ByRef p_dtr_new As DataRow,
                                     ByVal p_familia As Integer,
                                     ByRef p_alquiler As equ_alquiler,
                                     ByVal p_int_idUsuario As Integer)
        ' Appends a family header row: esFamilia is True, id_equipo holds the family id, and the
        ' date is the rental's commitment date. The target table must already have the columns
        ' equipo, esFamilia, esModelo, fecha, mHorometro and id_equipo, and the new row is handed
        ' back to the caller through the ByRef parameter.
        Dim l_glt_familia As New gen_familia(p_familia, p_int_idUsuario)
        p_dtr_new = p_dtt_source.NewRow
        p_dtr_new("equipo") = l_glt_familia.a_str_familia
        p_dtr_new("esFamilia") = True
        p_dtr_new("esModelo") = False
        p_dtr_new("fecha") = p_alquiler.a_dat_fechaCompromiso_ff
        p_dtr_new("mHorometro") = False
        p_dtr_new("id_equipo") = p_familia
        p_dtt_source.Rows.Add(p_dtr_new)
    End Sub

    ''' <summary>
    ''' Agrega a la tabla temporal las filas de cada una de los modelos de los equipos o herramientas pre-cotizados
    ''' </summary>
    ''' <param name="p_dtt_source">Tabla temporal en la cual se desean agregar las filas</param>
    ''' <param name="p_dtr_new">Fila nueva </param>
    ''' <param name="p_modelo">Modelo del cual se va insertar la fila</param>
    ''' <param name="p_alquiler">Orden de alquiler</param>
    Private Sub s_agregarNuevaFilaModelo(ByRef p_dtt_source As DataTable,
                                     ByRef p_dtr_new As DataRow,
                                     ByVal p_modelo As Integer,
                                     ByRef p_alquiler As equ_alquiler,
                                     ByVal p_int_idUsuario As Integer,
                                     ByVal p_int_modelosCotizados As Integer)
        ' Appends a model row whose text carries the quoted count in parentheses; a model named
        ' ABC with 3 quoted units shows "ABC (3)".
        Dim l_cat_modelo As New cat_catalogo(p_modelo, p_int_idUsuario)
        p_dtr_new = p_dtt_source.NewRow
        p_dtr_new("equipo") = "" & l_cat_modelo.a_str_catalogo & " (" & p_int_modelosCotizados & ")"
        p_dtr_new("esModelo") = True
        p_dtr_new("esFamilia") = False
        p_dtr_new("mHorometro") = False
        p_dtr_new("fecha") = p_alquiler.a_dat_fechaCompromiso_ff
        p_dtr_new("id_equipo") = p_modelo
        p_dtt_source.Rows.Add(p_dtr_new)
    End Sub

    ''' <summary>
    ''' COnfigura la grilla segun el tipo de afiliacion seleccionado por el usuaio
    ''' </summary>
    Protected Sub grv_equiposSinAlquiler_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grv_repuestonSinalquiler.RowDataBound

        ' Header and footer rows are skipped; only data rows get pickers configured.
        If e.Row.RowType = DataControlRowType.DataRow Then

            ' The rental is reloaded for every bound row to get its client.
            Dim l_alquiler As doc_documento_alquiler = New doc_documento_alquiler(a_int_idRegistro, f_int_usuarioActual)

            ' Only the client's first branch is fetched; it becomes the default of the mandatory
            ' branch picker.
            Dim l_dtt_sucursal As DataTable = ter_sucursal.f_dttter_sucursales(
            "id_tercero=" & l_alquiler.a_int_id_tercero_cliente, "", "top 1 id", f_str_empresaActual)
            Dim l_bus_buscador As samm_controles.busquedaAvanzada
            Dim l_lbl_etiqueta As Label = CType(e.Row.FindControl("lbl_id_catalogo"), Label)
            ' The tariff links of this spare part, looked up by the row's catalog id; whether any
            ' exist narrows the tariff picker below.
            Dim l_dtt_tiemposRepuestos As DataTable = cat_tarifaCatalogo.f_dttcat_tarifaCatalogos(" id_catalogo_elemento=" & l_lbl_etiqueta.Text, "", "", "")
            l_bus_buscador = e.Row.FindControl("bus_sucursal")
            l_bus_buscador.a_bln_obligatorio = True
            l_bus_buscador.a_str_filtros = "id_tercero=" & l_alquiler.a_int_id_tercero_cliente
            ' Rows(0) needs the client to have at least one branch; with none, indexing the empty
            ' table throws.
            l_bus_buscador.ValorSeleccionado = CInt(l_dtt_sucursal.Rows(0)("id"))
            l_bus_buscador.s_enlazar()
            ' Under Opcion2 or Opcion3 the row shows a tariff item picker and a tariff type
            ' picker; under any other option both are hidden together with their labels.
            If drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion2 Or drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion3 Then
                l_bus_buscador = e.Row.FindControl("bus_tarifas")
                l_bus_buscador.a_str_filtros = "id_documento=" & a_int_idRegistro
                ' Offers only items of this rental whose catalog has a rental period above zero;
                ' when the part has tariff links, the appended clause further limits the choices
                ' to the linked tariff catalogs.
                l_bus_buscador.a_str_filtroTemporal = " id>0 and id_catalogo>0 and id_catalogo in (select  id from [cat_catalogo.otro] where active=1 and periodoalquiler>0)"
                If l_dtt_tiemposRepuestos.Rows.Count > 0 Then
                    l_bus_buscador.a_str_filtroTemporal &= "and id_catalogo in( select id_catalogo_tarifa from cat_tarifacatalogo where active=1 and id_catalogo_elemento=" & l_lbl_etiqueta.Text & " )"
                End If

                l_bus_buscador.Visible = True
                l_bus_buscador.s_enlazar()
                l_bus_buscador = e.Row.FindControl("bus_tipotarifa")
                ' The tariff type defaults to tarifahora before binding.
                l_bus_buscador.ValorSeleccionado = enu_tipoTarifa.tarifahora
                l_bus_buscador.Visible = True
                l_bus_buscador.s_enlazar()
                l_lbl_etiqueta = e.Row.FindControl("lbl_tarifas")
                l_lbl_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "tarifas")
                l_lbl_etiqueta.Visible = True
                CType(e.Row.FindControl("lbl_tipotarifa"), Label).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "tipotarifa")
                CType(e.Row.FindControl("lbl_tipotarifa"), Label).Visible = True
            Else
                l_bus_buscador = e.Row.FindControl("bus_tarifas")
                l_bus_buscador.Visible = False
                l_bus_buscador = e.Row.FindControl("bus_tipotarifa")
                l_bus_buscador.Visible = False
                l_lbl_etiqueta = e.Row.FindControl("lbl_tarifas")
                l_lbl_etiqueta.Visible = False
                l_lbl_etiqueta = e.Row.FindControl("lbl_tipotarifa")
                l_lbl_etiqueta.Visible = False
            End If

            ' Restricts the quantity box on the client to numeric keys, passing the current
            ' culture's currency decimal separator so that decimals are typed the way the
            ' server-side Double conversion in f_dtt_repuestosAfiliar parses them.
            CType(e.Row.FindControl("txt_cantidad"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"


        End If
    End Sub

    ''' <summary>
    ''' Sets labels, search filters and the option dropdown. It reads the alq parameter
    ''' a_prorizar_repuestos_posalquiler, which decides whether Opcion2 is preselected here and
    ''' whether s_validarconfiguracion adds a confirmation.
    ''' </summary>
    Private Sub s_inicializarControles()
        Dim l_str_configuarcion As String = Aplicacion.f_str_parametroGeneral(enu_config.a_prorizar_repuestos_posalquiler.ToString, "alq", f_str_empresaActual)
        Dim l_str_filtroAdicional = ""

        Dim l_int_cantidad As Integer = 0
        ' A user with no rows in gen_bodega_usuario is not limited to assigned warehouses; with at
        ' least one row, the extra filter keeps only the warehouses assigned to that user.
        l_int_cantidad = gen_bodega_usuario.f_dttgen_bodega_usuarios("id_usuario=" & f_int_usuarioActual, "", "", "").Rows.Count
        If l_int_cantidad > 0 Then
            l_str_filtroAdicional = " and view_gen_bodega.id in(select id_bodega from gen_bodega_usuario where active=1 and id_usuario=" & f_int_usuarioActual & " )"
        End If
        ' Warehouses must be active and belong to an active branch that is either marked for
        ' rental or owned by the company's own third party.
        bus_bodega.a_str_filtros = "active=1 and id_sucursal in (select ter_sucursal.id from ter_sucursal inner join ter_tercero on ter_sucursal.id_tercero =ter_tercero.id  where ter_sucursal.active=1 and (paraalquiler=1 or ter_tercero.esempresapropia=1)  " & l_str_filtroAdicional & "  )"
        lbl_bodega.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gen_bodega_bodega")
        lbl_repuesto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_repuesto_catalogo_repuesto")
        chk_repuestosEquipo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "repuestosAsociadosEquipos")
        bus_repuesto.a_str_tabla = "cat_catalogo"
        ' Limits the part search to catalog items of type Repuestos;
        ' chk_repuestosEquipo_CheckedChanged can narrow this further.
        bus_repuesto.a_str_filtroTemporal = "cat_subtipocatalogo_id_tipoCatalogo=" & enu_tipoCatalogo.Repuestos


        Dim l_str_mensajeCotiazar = f_str_textoDesdeArchivoRecurso("res_campogrilla", "mesCalendario")

        lbl_afilacion.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "afiliacion")

        lbl_repuestosAfiliados.Text = "<a class ='lnk' style='color:#28679d'><b>" & f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "repuestos_afiliados") & "</b></a>"
        ' Clicking the label toggles the container of affiliated parts on the client and returns
        ' false so no postback happens.
        lbl_repuestosAfiliados.Attributes("onclick") = " javascript:visualizar('" & div_repuestos.ClientID & "');return false;"

        lbl_fechaEntrega.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "fechaEntrega")
        fec_entrega.Visible = False
        lbl_fechaEntrega.Visible = False
        div_repuestos.Attributes("style") = "display:none"

        ' The dropdown keeps its items across postbacks, so items are added only while it is
        ' empty; repeated calls through s_aplicarFiltro do not duplicate them.
        If drp_opcionafiliacion.Items.Count = 0 Then
            drp_opcionafiliacion.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", enu_opcionafiliacionALQ.Opcion1.ToString), CInt(enu_opcionafiliacionALQ.Opcion1)))
            drp_opcionafiliacion.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", enu_opcionafiliacionALQ.Opcion2.ToString), CInt(enu_opcionafiliacionALQ.Opcion2)))
        End If
        ' An empty parameter keeps the default selection; a non-empty value goes through CBool, so
        ' "True" preselects Opcion2 and text that is not boolean throws.
        If l_str_configuarcion <> "" Then
            If CBool(l_str_configuarcion) Then
                drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion2
            End If
        End If
    End Sub


    ''' <summary>
    ''' Saves the checked candidate rows and returns the error text, where an empty string means
    ''' success. Each row either adds its quantity to an open outgoing item for the same client,
    ''' part and warehouse, or gets a new detail line and a new item. For Opcion2 or Opcion3 it also
    ''' changes the outgoing documents' state and registers the collected tariffs.
    ''' </summary>
    Private Function f_str_guardar() As String
        Dim l_str_error As String = String.Empty
        Dim l_doc_salida As New doc_documento_salida(f_int_usuarioActual)
        Dim l_doc_alquiler As New doc_documento_alquiler(a_int_idRegistro, CInt(f_str_empresaActual))
        Dim l_doc_itemsalida As New doc_itemDocumento(f_int_usuarioActual)
        Dim l_dtt_repuestos As New DataTable

        Dim l_dtt_classdetalle As New DataTable
        Dim l_dtt_tarifasAlquiler As DataTable
        Dim l_alq_tarifa As New alq_tarifa(f_int_usuarioActual)
        Dim l_det_detalleAlquiler As New equ_detalleAlquiler(f_int_usuarioActual)
        Dim l_dat_fechaDespacho As Date = Nothing
        ' The outgoing subtype defaults to salida_alquiler; if a document flow leads from the
        ' rental's subtype to a Salida subtype, the destination of the first flow row is used
        ' instead.
        Dim l_int_id_subtipodocumento As Integer = enu_subTipoDocumento.salida_alquiler
        l_dtt_repuestos = f_dtt_repuestosAfiliar()
        Dim l_ArrItems As String() = Nothing
        Dim l_int_estadoCerrado As Integer

        ' The CER and CAN state ids of Salida documents; they exclude finished documents when
        ' looking for an open item, and CER is the target state when closing.
        Dim l_dtt_estadotdocumento As DataTable = doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos(
                                                                                            "id_tipodocumento=" & enu_tipoDocumento.Salida &
                                                                                            " and estadoTipoDocumento_codigo in ('CER','CAN')",
                                                                                            "",
                                                                                            "id,estadoTipoDocumento_codigo",
                                                                                            f_str_empresaActual)
        doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipodocumento=" & enu_tipoDocumento.Salida & "and prioridadDocumento_codigo='BAJA'",
                                                            "", "id", f_str_empresaActual)
        Dim l_doc_documento As doc_documento

        Dim lDtt_tarifadetalle As New DataTable
        Dim dtt_flujoSubtipodocumento As DataTable

        dtt_flujoSubtipodocumento = New DataTable
        If l_doc_alquiler.a_int_id_subtipoDocumento > 0 Then
            dtt_flujoSubtipodocumento = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & l_doc_alquiler.a_int_id_subtipoDocumento & " and doc_subtipodocumento_destino_id_tipodocumento=" & enu_tipoDocumento.Salida, "", "", f_str_empresaActual)
            If dtt_flujoSubtipodocumento.Rows.Count > 0 Then
                l_int_id_subtipodocumento = CInt(dtt_flujoSubtipodocumento.Rows(0)("id_subtipoDocumento_destino"))
            End If
        End If

        ' Untyped table handed to f_dtt_registrartarifas: one row per chosen tariff, linked to the
        ' rental detail line it belongs to.
        lDtt_tarifadetalle.Columns.Add("id_itemdocumento")
        lDtt_tarifadetalle.Columns.Add("id_detallealquiler")
        lDtt_tarifadetalle.Columns.Add("id_tipotarifa")
        lDtt_tarifadetalle.Columns.Add("horasincluida")
        lDtt_tarifadetalle.Columns.Add("error")

        ' Without any CER or CAN state configured for Salida, nothing is saved and the fixed
        ' message at the end is returned.
        If l_dtt_estadotdocumento.Rows.Count > 0 Then

            ' A row whose date was never chosen holds the default Date, 01/01/0001 00:00:00, which
            ' is formatted into the filter here; any such row blocks the whole save with the
            ' missing-date message.
            If l_dtt_repuestos.Select("fechaDespacho=#" & CDate(Nothing).ToString("MM/dd/yyyy HH:mm:ss") & "#").Length = 0 Then

                ' An empty quantity box becomes 0 in f_dtt_repuestosAfiliar, so any unfilled or
                ' zero quantity blocks the save.
                If l_dtt_repuestos.Select("cantidad=0.0").Length = 0 Then
                    'si existe el mismo repuemto para alquilar no se vuelve a crear alquiler de repeustos igual
                    Dim l_itemSalida As doc_itemDocumento
                    Dim l_dtt_detallealquiler As DataTable
                    Dim l_dtt_itemsalida As DataTable

                    For Each l_fila As DataRow In l_dtt_repuestos.Rows

                        ' The rental detail line that already exists for this catalog item, if
                        ' any; both branches below use it.
                        l_dtt_detallealquiler = equ_detalleAlquiler.f_dttequ_detalleAlquileres("[id_documento.alquiler]=" & a_int_idRegistro & " and id_catalogo=" & l_fila("id_catalogo"), "", "", f_str_empresaActual)
                        ' Looks for an item of an outgoing-rental document that is still open (not
                        ' CER or CAN) for the same client, catalog item, warehouse and source
                        ' rental; the state ids are joined with commas to build the exclusion
                        ' list.
                        l_dtt_itemsalida = doc_itemDocumento.f_dttdoc_itemDocumentos("doc_documento_id_tercero_cliente=" & l_doc_alquiler.a_int_id_tercero_cliente & " and id_catalogo=" & l_fila("id_catalogo") & " and id_bodega=" & l_fila("id_bodega") & " and doc_documento_id_documento=" & a_int_idRegistro & " and doc_documento_id_subtipodocumento=" & enu_subTipoDocumento.salida_alquiler & " and doc_documento_id_estadoTipoDocumento not in(" & Miscelanea.f_str_campoToComas(l_dtt_estadotdocumento, "id", ",") & " )",
                                                                         "id,itemdocumento,id_documento,cantidadplaneado,cantidadejecutado", "", f_str_empresaActual)

                        If l_dtt_itemsalida.Rows.Count > 0 Then
                            l_doc_salida = New doc_documento_salida(CInt(l_dtt_itemsalida.Rows(0)("id_documento")), f_int_usuarioActual)
                            ' This branch reads Rows(0) of the detail-line lookup, so an open
                            ' outgoing item is expected to have a matching detail line for the
                            ' same catalog item.
                            l_det_detalleAlquiler = New equ_detalleAlquiler(CInt(l_dtt_detallealquiler.Rows(0)("id")), f_int_usuarioActual)

                            l_doc_itemsalida = New doc_itemDocumento(CInt(l_dtt_itemsalida.Rows(0)("id")), f_int_usuarioActual)
                            ' Quantities add up rather than being replaced: 5 planned plus 3
                            ' selected leaves 8 on the item, and the detail line's requested
                            ' quantity grows by the same 3.
                            l_doc_itemsalida.a_dbl_cantidadPlaneado += l_fila("cantidad")
                            l_doc_itemsalida.f_strActualizar(Nothing)

                            l_det_detalleAlquiler.a_int_cantidadSolicitada += l_fila("cantidad")
                            l_det_detalleAlquiler.f_strActualizar(Nothing)


                            If drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion2 Or drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion3 Then
                                l_doc_documento = New doc_documento(CInt(l_dtt_itemsalida.Rows(0)("id_documento")), f_int_usuarioActual)
                                ' Under Opcion2 or Opcion3 the existing outgoing document is moved
                                ' to the state in the first row of the CER/CAN lookup, dated with
                                ' the detail line's dispatch date.
                                l_str_error = New samm_logica.Documento().f_str_cambiarEstadoDocumento(l_doc_documento, CInt(l_dtt_estadotdocumento.Rows(0)("id")), f_str_empresaActual("doc_documento"), f_str_licencia(True), f_int_usuarioActual, f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"), False, "", l_det_detalleAlquiler.a_dat_fechaDespacho_ff, True, Nothing, Nothing, Nothing, True, "", True)
                            End If


                            If drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion2 Or drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion3 Then
                                If l_fila("id_itemdocumento").ToString <> "" Then
                                    ' id_itemdocumento holds "item|type|hours" entries joined by
                                    ' "-"; "57|1|0-58|2|0" yields two tariff rows: item 57 of type
                                    ' 1 with 0 hours, and item 58 of type 2 with 0 hours.
                                    l_ArrItems = l_fila("id_itemdocumento").ToString.Split("-")
                                    For Each l_str_idItem As String In l_ArrItems
                                        lDtt_tarifadetalle.Rows.Add(lDtt_tarifadetalle.NewRow)
                                        lDtt_tarifadetalle.Rows(lDtt_tarifadetalle.Rows.Count - 1)("id_itemdocumento") = l_str_idItem.Split("|")(0)
                                        lDtt_tarifadetalle.Rows(lDtt_tarifadetalle.Rows.Count - 1)("id_detallealquiler") = l_det_detalleAlquiler.a_int_id
                                        lDtt_tarifadetalle.Rows(lDtt_tarifadetalle.Rows.Count - 1)("id_tipotarifa") = l_str_idItem.Split("|")(1)
                                        lDtt_tarifadetalle.Rows(lDtt_tarifadetalle.Rows.Count - 1)("horasincluida") = CDbl(l_str_idItem.Split("|")(2))
                                    Next
                                End If
                            End If

                        Else
                            ' The three listed options take this path; any other selected value
                            ' only sets the no-selection message.
                            If drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion2 Or drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion3 Or drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion1 Then

                                ' l_doc_salida is shared across loop iterations. It is created
                                ' only while its id is still zero, so later rows reaching this
                                ' branch add their items to the document already created or loaded
                                ' by an earlier row.
                                If l_doc_salida.a_int_id = 0 Then
                                    l_int_estadoCerrado = a_int_idRegistro
                                    ' The new outgoing document uses the row's branch and the
                                    ' flow-derived subtype, and its description names the rental
                                    ' as prefix-number.
                                    samm_logica.doc_Alquiler.f_str_crearRS(l_doc_salida,
                                                                           l_int_estadoCerrado,
                                                                           New doc_documento_alquiler(a_int_idRegistro, f_int_usuarioActual),
                                                                           CInt(l_fila("id_sucursal")),
                                                                           l_int_id_subtipodocumento,
                                                                           "salida de repuestos-alquiler: " & l_doc_alquiler.a_str_prefijo & "-" & l_doc_alquiler.a_int_documento_numero,
                                                                           f_str_empresaActual,
                                                                           f_str_licencia(True))


                                End If

                                ' Without a detail line for this part, one is inserted with the
                                ' row's quantity, dispatch date and branch; otherwise the existing
                                ' line's requested quantity is increased. Errors from either call
                                ' are appended to the result.
                                If l_dtt_detallealquiler.Rows.Count = 0 Then
                                    l_det_detalleAlquiler = New equ_detalleAlquiler(CInt(f_str_empresaActual))
                                    With l_det_detalleAlquiler
                                        .a_int_id_documento_alquiler = a_int_idRegistro
                                        .a_int_id_catalogo = l_fila("id_catalogo")
                                        .a_str_detalleAlquiler = l_fila("repuesto")
                                        .a_int_cantidadSolicitada += l_fila("cantidad")
                                        .a_dat_fechaDespacho_ff = l_fila("fechaDespacho")
                                        .a_int_id_sucursal = l_fila("id_sucursal")
                                        l_str_error &= .f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
                                    End With
                                Else

                                    l_det_detalleAlquiler = New equ_detalleAlquiler(CInt(l_dtt_detallealquiler.Rows(0)("id")), f_int_usuarioActual)
                                    l_det_detalleAlquiler.a_int_cantidadSolicitada += l_fila("cantidad")
                                    l_str_error &= l_det_detalleAlquiler.f_strActualizar(Nothing)

                                End If

                                ' Each row gets its own outgoing item with the planned quantity,
                                ' taken from the row's warehouse.
                                l_doc_itemsalida = New doc_itemDocumento(f_int_usuarioActual)
                                With l_doc_itemsalida
                                    .a_int_id_documento = l_doc_salida.a_int_id
                                    .a_str_itemDocumento = l_fila("repuesto")
                                    .a_int_id_catalogo = l_fila("id_catalogo")
                                    .a_int_id_bodega = l_fila("id_bodega")
                                    .a_dbl_cantidadPlaneado = l_fila("cantidad")
                                    .a_int_id_documento = l_doc_salida.a_int_id
                                    l_str_error &= .f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
                                End With

                                If drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion2 Or drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion3 Then
                                    If l_fila("id_itemdocumento").ToString <> "" Then
                                        l_ArrItems = l_fila("id_itemdocumento").ToString.Split("-")
                                        For Each l_str_idItem As String In l_ArrItems
                                            lDtt_tarifadetalle.Rows.Add(lDtt_tarifadetalle.NewRow)
                                            lDtt_tarifadetalle.Rows(lDtt_tarifadetalle.Rows.Count - 1)("id_itemdocumento") = l_str_idItem.Split("|")(0)
                                            lDtt_tarifadetalle.Rows(lDtt_tarifadetalle.Rows.Count - 1)("id_detallealquiler") = l_det_detalleAlquiler.a_int_id
                                            lDtt_tarifadetalle.Rows(lDtt_tarifadetalle.Rows.Count - 1)("id_tipotarifa") = l_str_idItem.Split("|")(1)
                                            lDtt_tarifadetalle.Rows(lDtt_tarifadetalle.Rows.Count - 1)("horasincluida") = CDbl(l_str_idItem.Split("|")(2))
                                        Next
                                    End If

                                End If
                            Else
                                l_str_error = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "alq_noSeleccionRepuestos")
                            End If
                        End If
                        ' Keeps the latest dispatch date of all rows for the final state change;
                        ' an unset date compares as Nothing. Since every row takes the same date
                        ' from fec_entrega, the rows normally agree.
                        If l_dat_fechaDespacho = Nothing Or CDate(l_fila("fechaDespacho")) > l_dat_fechaDespacho Then
                            l_dat_fechaDespacho = CDate(l_fila("fechaDespacho"))
                        End If

                    Next

                    If drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion2 Or drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion3 Then
                        ' Only the outgoing document left in l_doc_salida after the loop is closed
                        ' here, using the CER state; Select(...)(0) needs a CER row among the
                        ' fetched states.
                        l_doc_documento = New doc_documento(l_doc_salida.a_int_id, f_int_usuarioActual)
                        If l_dtt_estadotdocumento.Rows.Count > 0 Then

                            For Each filaestadodestino As DataRow In l_dtt_estadotdocumento.Rows
                                l_str_error = New samm_logica.Documento().f_str_cambiarEstadoDocumento(l_doc_documento, CInt(l_dtt_estadotdocumento.Select("estadoTipoDocumento_codigo='CER'")(0)("id")), f_str_empresaActual("doc_documento"), f_str_licencia(True), f_int_usuarioActual, f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"), False, "", l_dat_fechaDespacho, True, Nothing, Nothing, Nothing, True, "", True)
                                l_itemSalida = New doc_itemDocumento(l_doc_itemsalida.a_int_id, f_int_usuarioActual)
                            Next
                        End If
                    End If
                Else
                    l_str_error = f_str_textoDesdeArchivoRecurso("res_mensajes", "repuestosSincantidad")
                End If
            Else
                l_str_error = f_str_textoDesdeArchivoRecurso("res_mensajes", "repuestosSinfechaentrega")

            End If

            If drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion2 Or drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion3 Then
                ' Under Opcion2 or Opcion3, registration runs after every validation branch,
                ' including those that only set a message, in which case the tariff table may be
                ' empty. Any result row with a non-empty error adds that error and the catalog's
                ' inventory code, followed by a line break.
                l_dtt_classdetalle = samm_logica.doc_Alquiler.f_dtt_registrartarifas(lDtt_tarifadetalle, l_doc_alquiler.a_int_id, f_int_usuarioActual, f_str_empresaActual, f_str_licencia(True))
                For Each filatarifa As DataRow In l_dtt_classdetalle.Select("error<>''")
                    l_str_error &= filatarifa("error") & " " & New cat_catalogo(New equ_detalleAlquiler(CInt(filatarifa("id_detallealquiler")), -1).a_int_id_catalogo, -1).a_str_codigoInventario & " </br>"
                Next
            End If

        Else
            l_str_error = "no hay estado cerrado en salida"
        End If

        Return l_str_error
    End Function

    ''' <summary>
    ''' On a non-empty result only the message is shown and the inputs stay as they are. On success
    ''' the searches, date and candidate grid are reset and the affiliated-parts grid is reloaded.
    ''' </summary>
    Protected Sub bti_guardar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_guardar.Click
        lbl_mensaje.Text = ""
        Dim l_str_resultado As String = ""
        Dim l_doc_alquiler As New doc_documento_alquiler(a_int_idRegistro, CInt(f_str_empresaActual))

        l_str_resultado = f_str_guardar()

        If l_str_resultado <> "" Then
            lbl_mensaje.Text = l_str_resultado
        Else
            bus_bodega.s_limpiar()
            bus_repuesto.s_limpiar()
            lbl_fechaEntrega.Visible = False
            fec_entrega.Visible = False
            fec_entrega.FechaSeleccionada = CDate(Nothing)
            s_cargarRepuestos(l_doc_alquiler)
            ' With both searches cleared, s_seleccionarRepuesto binds Nothing, which empties the
            ' candidate grid and hides the date picker.
            s_seleccionarRepuesto()
        End If
    End Sub

    ''' <summary>
    ''' Builds a typed table from the candidate grid, one row per checked checkbox that is neither
    ''' hidden by style nor marked with the CSS class "invisible". The row carries quantity, catalog
    ''' item, warehouse, branch, the shared delivery date and the encoded tariff list.
    ''' </summary>
    Private Function f_dtt_repuestosAfiliar() As DataTable
        Dim dtt_Repuestos As New DataTable
        Dim dtt_tarifas As New DataTable
        Dim drw_fila As DataRow
        Dim chk_equipo As CheckBox
        dtt_Repuestos.Columns.Add(New DataColumn("id", GetType(Integer)))
        dtt_Repuestos.Columns.Add(New DataColumn("id_catalogo", GetType(Integer)))
        dtt_Repuestos.Columns.Add(New DataColumn("id_bodega", GetType(Integer)))
        dtt_Repuestos.Columns.Add(New DataColumn("cantidad", GetType(Double)))
        dtt_Repuestos.Columns.Add(New DataColumn("repuesto", GetType(String)))
        dtt_Repuestos.Columns.Add(New DataColumn("id_itemdocumento", GetType(String)))
        dtt_Repuestos.Columns.Add(New DataColumn("id_sucursal", GetType(String)))
        dtt_Repuestos.Columns.Add(New DataColumn("fechaDespacho", GetType(Date)))

        For Each fila As GridViewRow In grv_repuestonSinalquiler.Rows
            chk_equipo = CType(fila.FindControl("chb_seleccionar"), CheckBox)
            If chk_equipo.Attributes("style") <> "display:none" AndAlso chk_equipo.Checked Then

                If chk_equipo.CssClass <> "invisible" Then
                    drw_fila = dtt_Repuestos.NewRow()
                    drw_fila("id") = CType(fila.FindControl("lbl_id"), Label).Text
                    If CType(fila.FindControl("txt_cantidad"), TextBox).Text = String.Empty Then
                        drw_fila("cantidad") = 0
                    Else
                        ' The text is converted with the current culture, so "2,5" and "2.5" parse
                        ' differently by locale, and text that is not numeric throws.
                        drw_fila("cantidad") = CType(CType(fila.FindControl("txt_cantidad"), TextBox).Text, Double)
                    End If

                    drw_fila("id_catalogo") = CType(fila.FindControl("lbl_id_catalogo"), Label).Text
                    drw_fila("id_bodega") = CType(fila.FindControl("lbl_id_bodega"), Label).Text
                    drw_fila("repuesto") = CType(fila.FindControl("lbl_repuesto"), Label).Text
                    drw_fila("id_itemdocumento") = ""
                    ' Each tariff saved for this part appends "-id|type|hours"; tariffs 57 (type
                    ' 1, 0 hours) and 58 (type 2, 0 hours) give "-57|1|0-58|2|0", and removing the
                    ' first character leaves the form parsed in f_str_guardar.
                    For Each filatarifa As DataRow In a_dtt_tarifasRepuestos.Select("id_catalogo=" & drw_fila("id_catalogo"))
                        drw_fila("id_itemdocumento") &= "-" & filatarifa("id") & "|" & filatarifa("idtipotarifa") & "|" & filatarifa("horasincluida")
                    Next
                    If Not drw_fila("id_itemdocumento") = "" Then
                        drw_fila("id_itemdocumento") = drw_fila("id_itemdocumento").ToString.Remove(0, 1)
                    End If
                    drw_fila("id_sucursal") = CType(fila.FindControl("bus_sucursal"), samm_controles.busquedaAvanzada).ValorSeleccionado
                    drw_fila("fechaDespacho") = fec_entrega.FechaSeleccionada
                    dtt_Repuestos.Rows.Add(drw_fila)
                End If
            End If
        Next
        Return dtt_Repuestos
    End Function

    ''' <summary>
    ''' Reloads the whole control by running the parameter entry point again with the current rental
    ''' id.
    ''' </summary>
    Private Sub s_aplicarFiltro()
        s_establecerParametro(CStr(a_int_idRegistro))
    End Sub

    ''' <summary>
    ''' On the first request the tariff table starts empty; its columns are added whenever it has
    ''' none, before any handler reads it.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not IsPostBack Then
            a_dtt_tarifasRepuestos = New DataTable
        End If
        If a_dtt_tarifasRepuestos.Columns.Count = 0 Then
            a_dtt_tarifasRepuestos.Columns.Add("id_catalogo")
            a_dtt_tarifasRepuestos.Columns.Add("id")
            a_dtt_tarifasRepuestos.Columns.Add("itemdocumento")
            a_dtt_tarifasRepuestos.Columns.Add("valorunitarioplaneado")
            a_dtt_tarifasRepuestos.Columns.Add("idtipotarifa")
            a_dtt_tarifasRepuestos.Columns.Add("tipotarifa")
            a_dtt_tarifasRepuestos.Columns.Add("horasincluida")
        End If

        ' When no rental id is set yet, it comes from the "alq" query value; calling ToString on a
        ' missing value throws.
        If a_int_idRegistro = 0 Then
            s_establecerParametro(Request.QueryString("alq").ToString)
        End If

    End Sub


    ''' <summary>
    ''' Valida que el estado actual del equipo sea el correcto para poder ejecutar la acción que permite
    ''' avanzar ó retroceder cualquier equipo
    ''' </summary>
    ''' <param name="p_dtt_equipos">Tabla con los equipos sobre los cuales se avanzará/retroderá</param>
    ''' <param name="p_int_idUsuarioModifico">ID del usuario que va a modificar el estado de los equipos</param>
    ''' <param name="p_bol_efectuarAlquiler">Indica si se va a alquilar o no, si es TRUE no valida el estado del equipo por que es una disponibilidad en la cual no se le esta cambiando estado al equipo</param>
    Private Function f_bol_validarEstadoActualEquipos(ByVal p_dtt_equipos As DataTable,
                                              ByVal p_int_idUsuarioModifico As Integer,
                                              ByVal p_bol_efectuarAlquiler As Boolean,
                                              ByVal p_eid As String) As Boolean

        Dim l_equ_equipo As equ_equipo
        ' When no rental is being made, the method returns True without any checks.
        If p_bol_efectuarAlquiler Then
            ' The branches marked for rental in company p_eid; each equipment's branch must be one
            ' of them.
            Dim l_dtt_sucursales As DataTable = ter_sucursal.f_dttter_sucursales("paraAlquiler=1", "", "id", p_eid)
            Dim l_bol_sucursalParaAlquiler As Boolean = False

            For Each l_fila_equipo As DataRow In p_dtt_equipos.Rows

                ' Equipment rows must carry id_equipo; each id is loaded to read its branch.
                l_equ_equipo = New equ_equipo(l_fila_equipo("id_equipo"), p_int_idUsuarioModifico)

                'Todos los equipos deben estar en sucursales declaradas como
                'sucursales de alquiler
                For Each l_fila_sucursal As DataRow In l_dtt_sucursales.Rows

                    If l_equ_equipo.a_int_id_sucursal = l_fila_sucursal("id") Then

                        l_bol_sucursalParaAlquiler = True
                        Exit For

                    End If

                Next

                ' The method returns False on the first equipment whose branch is not in the
                ' rental-branch list, and True once all rows have been checked.
                If Not l_bol_sucursalParaAlquiler Then

                    Return False

                End If

            Next

            Return True

        End If
        Return True
    End Function

    ''' <summary>
    ''' Handles a tariff pick in a candidate row: the sender is that row's search control, and its
    ''' NamingContainer leads back to the GridViewRow. Under Opcion2 or Opcion3, when both the
    ''' tariff item and the type are chosen, the ViewState tariff table gets a new row or an update
    ''' for this part and item. In every case the row's nested grid is rebound with this part's
    ''' tariffs.
    ''' </summary>
    Public Sub s_seleccionartarifa(p_obj_sender As Object, p_obj_arg As EventArgs)
        lbl_mensaje.Text = ""
        Dim l_buscadornumerouno As samm_controles.controles_busquedaAvanzada = CType(p_obj_sender, samm_controles.controles_busquedaAvanzada)
        Dim l_fila As GridViewRow = CType(l_buscadornumerouno.NamingContainer, GridViewRow)
        Dim l_id_catalogo As Integer = CType(l_fila.FindControl("lbl_id_catalogo"), Label).Text
        Dim l_gridTarigias As GridView = CType(l_fila.FindControl("grv_tarifas"), GridView)
        Dim l_buscadornumerodos As samm_controles.busquedaAvanzada
        Dim l_itemproductivo As doc_itemDocumento
        Dim l_cat_catalogo As cat_catalogo_otro
        If drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion2 Or drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion3 Then

            l_buscadornumerodos = CType(l_fila.FindControl("bus_tipotarifa"), samm_controles.busquedaAvanzada)
            ' The chosen tariff item is loaded with user -1, and its catalog record is loaded from
            ' it.
            l_itemproductivo = New doc_itemDocumento(l_buscadornumerouno.ValorSeleccionado, -1)
            l_cat_catalogo = New cat_catalogo_otro(l_itemproductivo.a_int_id_catalogo, -1)

            For Each columna As DataControlField In l_gridTarigias.Columns
                If columna.HeaderText.Contains(",") Then
                    columna.HeaderText = f_str_textoDesdeArchivoRecurso(columna.HeaderText.Split(",")(0), columna.HeaderText.Split(",")(1))
                End If
            Next


            If l_buscadornumerouno.ValorSeleccionado > 0 And l_buscadornumerodos.ValorSeleccionado > 0 Then
                ' A part/item pair already present has its fields overwritten instead of being
                ' added twice, so each pair appears at most once.
                If a_dtt_tarifasRepuestos.Select("id_catalogo='" & l_id_catalogo & "' and id= '" & l_buscadornumerouno.ValorSeleccionado & "'").Length > 0 Then
                    a_dtt_tarifasRepuestos.Select("id_catalogo='" & l_id_catalogo & "' and id= '" & l_buscadornumerouno.ValorSeleccionado & "'")(0)("id_catalogo") = l_id_catalogo
                    a_dtt_tarifasRepuestos.Select("id_catalogo='" & l_id_catalogo & "' and id= '" & l_buscadornumerouno.ValorSeleccionado & "'")(0)("id") = l_itemproductivo.a_int_id
                    a_dtt_tarifasRepuestos.Select("id_catalogo='" & l_id_catalogo & "' and id= '" & l_buscadornumerouno.ValorSeleccionado & "'")(0)("itemdocumento") = l_itemproductivo.a_str_itemDocumento
                    a_dtt_tarifasRepuestos.Select("id_catalogo='" & l_id_catalogo & "' and id= '" & l_buscadornumerouno.ValorSeleccionado & "'")(0)("idtipotarifa") = l_buscadornumerodos.ValorSeleccionado
                    ' Stores the enum member's name as display text beside the numeric type id.
                    a_dtt_tarifasRepuestos.Select("id_catalogo='" & l_id_catalogo & "' and id= '" & l_buscadornumerouno.ValorSeleccionado & "'")(0)("tipotarifa") = CType(l_buscadornumerodos.ValorSeleccionado, enu_tipoTarifa).ToString
                Else
                    a_dtt_tarifasRepuestos.Rows.Add(a_dtt_tarifasRepuestos.NewRow)
                    a_dtt_tarifasRepuestos.Rows(a_dtt_tarifasRepuestos.Rows.Count - 1)("id_catalogo") = l_id_catalogo
                    a_dtt_tarifasRepuestos.Rows(a_dtt_tarifasRepuestos.Rows.Count - 1)("valorunitarioplaneado") = l_itemproductivo.a_dbl_valorUnitarioPlaneado
                    a_dtt_tarifasRepuestos.Rows(a_dtt_tarifasRepuestos.Rows.Count - 1)("id") = l_itemproductivo.a_int_id
                    a_dtt_tarifasRepuestos.Rows(a_dtt_tarifasRepuestos.Rows.Count - 1)("itemdocumento") = l_itemproductivo.a_str_itemDocumento
                    a_dtt_tarifasRepuestos.Rows(a_dtt_tarifasRepuestos.Rows.Count - 1)("idtipotarifa") = l_buscadornumerodos.ValorSeleccionado
                    a_dtt_tarifasRepuestos.Rows(a_dtt_tarifasRepuestos.Rows.Count - 1)("tipotarifa") = CType(l_buscadornumerodos.ValorSeleccionado, enu_tipoTarifa).ToString
                End If
                ' Hours included are set to 0 for the added or updated pair, which
                ' f_dtt_repuestosAfiliar then encodes as the third field.
                a_dtt_tarifasRepuestos.Select("id_catalogo='" & l_id_catalogo & "' and id= '" & l_buscadornumerouno.ValorSeleccionado & "'")(0)("horasincluida") = 0

            Else
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccionTipoTarifas")
            End If
        End If
        ' RowFilter plus ToTable copies only this part's rows; with tariffs for parts 12 and 15,
        ' part 12's grid shows only its own rows.
        a_dtt_tarifasRepuestos.DefaultView.RowFilter = "id_catalogo='" & l_id_catalogo & "'"
        l_gridTarigias.DataSource = a_dtt_tarifasRepuestos.DefaultView.ToTable
        l_gridTarigias.DataBind()
        lbl_mensaje.Visible = lbl_mensaje.Text <> ""
    End Sub

    Protected Sub bus_bodega_seleccionar(sender As Object, e As EventArgs) Handles bus_bodega.seleccionar
        s_seleccionarRepuesto()
    End Sub

    ''' <summary>
    ''' Deleting a row of a nested tariff grid removes the matching part/item pair from the
    ''' ViewState table and rebinds that grid. The grid's NamingContainer is the outer candidate
    ''' row, which supplies the catalog id, and a matching pair must exist because Select(...)(0) is
    ''' taken directly.
    ''' </summary>
    Public Sub s_tarifasEliminar(sender As Object, ByVal e As GridViewDeleteEventArgs)
        Dim l_grid As GridView = CType(sender, GridView)
        a_dtt_tarifasRepuestos.Rows.Remove(a_dtt_tarifasRepuestos.Select("id_catalogo='" & CType(l_grid.NamingContainer.FindControl("lbl_id_catalogo"), Label).Text & "' and id='" & CType(l_grid.Rows(e.RowIndex).FindControl("lbl_id"), Label).Text & "'")(0))
        a_dtt_tarifasRepuestos.DefaultView.RowFilter = "id_catalogo='" & CType(l_grid.NamingContainer.FindControl("lbl_id_catalogo"), Label).Text & "'"
        l_grid.DataSource = a_dtt_tarifasRepuestos.DefaultView.ToTable
        l_grid.DataBind()
    End Sub

    ''' <summary>
    ''' Rebinds the candidate grid with the stock rows (existence above zero) that match the chosen
    ''' parts and warehouses. If either search has no usable ids, Nothing is bound and the grid
    ''' empties. The delivery date then resets to the rental's suggested date and shows only when
    ''' rows were found and no message was set.
    ''' </summary>
    Private Sub s_seleccionarRepuesto()
        lbl_mensaje.Text = ""
        Dim l_alquiler As doc_documento_alquiler = New doc_documento_alquiler(a_int_idRegistro, f_int_usuarioActual)
        Dim l_dtt_repuestos As DataTable = Nothing
        ' Both search values are reduced to integer lists before they are placed in the IN
        ' clauses.
        Dim l_str_idsRepuestos As String = f_str_listaEnteros(bus_repuesto.ValorSeleccionado)
        Dim l_str_idsBodegas As String = f_str_listaEnteros(bus_bodega.ValorSeleccionado)
        If l_str_idsRepuestos <> "" AndAlso l_str_idsBodegas <> "" Then
            l_dtt_repuestos = cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_catalogo in (" & l_str_idsRepuestos & ") and id_bodega in(" & l_str_idsBodegas & ") and existencia >0", "", "", f_str_empresaActual)
            If l_dtt_repuestos.Rows.Count > 0 Then
                For Each columna As DataControlField In grv_repuestonSinalquiler.Columns
                    If columna.HeaderText.Contains(",") Then
                        columna.HeaderText = f_str_textoDesdeArchivoRecurso(columna.HeaderText.Split(",")(0), columna.HeaderText.Split(",")(1))
                    End If
                Next
                grv_repuestonSinalquiler.DataSource = l_dtt_repuestos
                grv_repuestonSinalquiler.DataBind()
                div_repuestosSinAlquiler.Attributes("style") = "overflow:auto; width: 1000px; white-space: nowrap  "
                lbl_repuesto.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "alq_repuestosAlquiler")
                If grv_repuestonSinalquiler.Rows.Count > 0 Then
                    CType(grv_repuestonSinalquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," & grv_repuestonSinalquiler.ClientID & "," & grv_repuestonSinalquiler.Rows.Count & ");"
                    CType(grv_repuestonSinalquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False
                End If
            Else
                ' Selected parts with no stock in the selected warehouses leave the previous grid
                ' content and show the no-stock message.
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "noExistencias")
            End If
        Else

            grv_repuestonSinalquiler.DataSource = l_dtt_repuestos
            grv_repuestonSinalquiler.DataBind()
        End If
        fec_entrega.FechaSeleccionada = l_alquiler.a_dat_fechaSugerida_fh
        ' The AndAlso inside the parentheses guards the Nothing table; the date picker and its
        ' label share the same visibility rule.
        fec_entrega.Visible = lbl_mensaje.Text = "" And (l_dtt_repuestos IsNot Nothing AndAlso l_dtt_repuestos.Rows.Count > 0)
        lbl_fechaEntrega.Visible = lbl_mensaje.Text = "" And (l_dtt_repuestos IsNot Nothing AndAlso l_dtt_repuestos.Rows.Count > 0)
    End Sub

    ''' <summary>
    ''' Keeps only the comma-separated tokens that parse as integers and rejoins them with commas in
    ''' invariant form; " 4, x,7 " gives "4,7", while Nothing or all-invalid input gives an empty
    ''' string, which callers treat as no selection.
    ''' </summary>
    Private Function f_str_listaEnteros(ByVal p_str_valores As String) As String
        Dim l_lst_valores As New System.Collections.Generic.List(Of String)
        If p_str_valores Is Nothing Then Return ""
        For Each l_str_valor As String In p_str_valores.Split(","c)
            Dim l_int_valor As Integer
            If Integer.TryParse(l_str_valor.Trim(), l_int_valor) Then
                l_lst_valores.Add(l_int_valor.ToString(Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return String.Join(",", l_lst_valores)
    End Function

    ''' <summary>
    ''' The filter is first reset to all spare parts. When the box is checked, it is narrowed to
    ''' parts in the work-time lists (tempario) of the equipment models on this rental's active
    ''' detail lines, and the search is rebound. Unchecking only resets the filter without rebinding
    ''' here.
    ''' </summary>
    Protected Sub chk_repuestosEquipo_CheckedChanged(sender As Object, e As EventArgs) Handles chk_repuestosEquipo.CheckedChanged
        bus_repuesto.a_str_filtroTemporal = "cat_subtipocatalogo_id_tipoCatalogo=" & enu_tipoCatalogo.Repuestos
        'se cargan los repuestos que hacen parte del tempario del equipo
        If chk_repuestosEquipo.Checked Then
            bus_repuesto.a_str_filtroTemporal = " cat_subtipocatalogo_id_tipoCatalogo=" & enu_tipoCatalogo.Repuestos & "  and id in" &
                                                " (select rep.id" &
                                                " from [cat_catalogo.equipo_catalogo.tempario]  equtem" &
                                                " inner join cat_detalleTempario detalle on detalle.[id_catalogo.tempario] =equtem .[id_catalogo.tempario] and detalle.active =1 and equtem.active=1" &
                                                " inner join [cat_catalogo.repuesto] rep on rep.id =detalle.id_catalogo and rep.active =1" &
                                                " inner join equ_equipo equipo on equipo .[id_catalogo.equipo] =equtem.[id_catalogo.equipo]" &
                                                " inner join equ_detalleAlquiler detal on detal .id_equipo =equipo .id  and detal .active=1 and detal.[id_documento.alquiler]=" & a_int_idRegistro & ")"

            bus_repuesto.s_enlazar()
        End If

    End Sub

    ''' <summary>
    ''' The candidate grid is rebound first because its RowDataBound shows or hides the tariff
    ''' pickers by the new option; the save confirmation is then re-evaluated.
    ''' </summary>
    Protected Sub drp_opcionafiliacion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_opcionafiliacion.SelectedIndexChanged

        s_seleccionarRepuesto()
        s_validarconfiguracion()

    End Sub

    ''' <summary>
    ''' When the rental parameter is true and Opcion1 is selected, the save button asks the user to
    ''' confirm on the client before posting back. Any other combination leaves the button's onclick
    ''' untouched here.
    ''' </summary>
    Private Sub s_validarconfiguracion()

        Dim l_str_configuarcion As String = Aplicacion.f_str_parametroGeneral(enu_config.a_prorizar_repuestos_posalquiler.ToString, "alq", f_str_empresaActual)
        If Not l_str_configuarcion.Equals("") Then
            If drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.Opcion1 And CBool(l_str_configuarcion) Then
                bti_guardar.Attributes("onclick") = "javascript:if(!confirm('" & f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarreservaalquiler") & "')){return false};"
            End If
        End If
    End Sub

End Class
End Namespace
