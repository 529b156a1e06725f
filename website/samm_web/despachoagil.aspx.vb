' Runs a quick rental dispatch page: the user picks a client, an open rental or a new one, and a
' warehouse, then adds equipment, spare parts and extra items to one working table kept in
' ViewState. On every postback the page first copies the quantities and hour-meter readings typed
' into the grid back into that table, and only then do the handlers add, remove or recheck rows
' and rebind the grid. Stock and hour-meter checks write messages into each row's detalle column,
' and any non-empty detalle stops saving. On save the page creates the rental if needed, inserts
' missing rental lines, builds three tables for the dispatch service and, if that succeeds, shows
' links and opens the exit document's report.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Imports samcore

Namespace samm_web
Partial Class forms_alq_despachoagil
    Inherits FormularioASPX


#Region "declaraciones"

    ''' <summary>
    ''' Row kinds stored in the tipoalq column. The grid is sorted on that column, and the duplicate
    ''' checks in s_agegarCatalogo and s_agegarEquipo filter on it.
    ''' </summary>
    Private Enum enu_tipoagil
        equipo = 1
        repuesto = 2
        adicional = 3
    End Enum

    ''' <summary>
    ''' Working detail table for the page, kept in ViewState so it survives postbacks. It stays
    ''' Nothing until s_creartablas builds it, so code that reads it before then must check for
    ''' Nothing first.
    ''' </summary>
    Private Property a_dtt_detalle As DataTable
        Get
            Return Me.ViewState("a_dtt_detalle")
        End Get
        Set(value As DataTable)
            Me.ViewState("a_dtt_detalle") = value
        End Set
    End Property

#End Region


#Region "gestion de eventos"

    ''' <summary>
    ''' The title and popup are set on every request. On a postback, s_actualizardetalle(False)
    ''' copies the grid textboxes into a_dtt_detalle before any event handler runs, so typed values
    ''' are kept. It passes False because the handlers rebind the grid themselves.
    ''' </summary>
    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lbl_tituloPagina.Text = Aplicacion.f_str_textoRecurso("res_titulopagina", "forms_alq_despachoagil")
        popup = pop_liquidacion
        If Not Page.IsPostBack Then
            s_inicializarControles()
        Else
            s_actualizardetalle(False)
        End If

    End Sub

    ''' <summary>
    ''' Only a real client id (greater than zero) resets the dependent lists. Branches are limited
    ''' to that client, and the rental list shows only that client's active rentals whose state code
    ''' is not CAN or CER.
    ''' </summary>
    Protected Sub bus_cliente_seleccionar(sender As Object, e As EventArgs) Handles bus_cliente.seleccionar
        If bus_cliente.ValorSeleccionado > 0 Then
            drp_alquiler.Items.Clear()
            bus_sucursal.a_str_filtroTemporal = " active=1 and  id_tercero in (" & bus_cliente.ValorSeleccionado & ")"
            bus_sucursal.s_enlazar()
            ' Each list item shows the rental's prefix, number and document joined by dashes, and
            ' its value is the rental document id that s_registrarDespacho later reads as
            ' int_alquiler.
            drp_alquiler.DataSource = doc_documento.f_dttdoc_documentos(
                "id_estadotipodocumento in (select id from doc_estadotipodocumento where id_tipodocumento=" & CStr(enu_tipoDocumento.alquiler) & " and estadotipodocumento_codigo not in ('CAN','CER')) and " &
                " active=1 and id_tercero_cliente in (" & bus_cliente.ValorSeleccionado & ")",
                "",
                "id, prefijo +'-'+ cast(documento_numero as varchar(100)) +'-'+ documento  as documento",
                "")
            drp_alquiler.DataTextField = "documento"
            drp_alquiler.DataValueField = "id"
            drp_alquiler.DataBind()
            ' Value "0" means no rental exists yet. s_registrarDespacho then creates one through
            ' f_int_alquiler, and s_validarAlquiler makes the subtype required.
            drp_alquiler.Items.Insert(0, New ListItem("-Nuevo-", "0"))
            s_validarAlquiler()
        End If
    End Sub
    ''' <summary>
    ''' With a warehouse chosen, the part search is limited to catalogs linked to that warehouse.
    ''' With none chosen, the filter is cleared. Stock is then rechecked against the new warehouse.
    ''' </summary>
    Protected Sub bus_bodega_seleccionar(sender As Object, e As EventArgs) Handles bus_bodega.seleccionar
        bus_catalogo.a_str_filtros = ""
        If bus_bodega.ValorSeleccionado > 0 Then
            bus_catalogo.a_str_filtros = "  (id in (select id_catalogo" &
            " from cat_catalogo_bodega" &
            " where active=1 and id_bodega in ( " & bus_bodega.ValorSeleccionado & "))" &
            "    )"
        End If
        bus_catalogo.s_enlazar()
        s_actualizardetalle()
        s_validadExistencias()
    End Sub
    ''' <summary>
    ''' ValorSeleccionado holds a comma-separated list of ids, for example "12,40" adds catalogs 12
    ''' and 40. Each id goes into an Integer parameter, and each add refreshes and rebinds the grid.
    ''' </summary>
    Protected Sub bus_catalogo_seleccionar(sender As Object, e As EventArgs) Handles bus_catalogo.seleccionar
        If bus_catalogo.ValorSeleccionado <> "" Then
            Dim arr_catalogos As String() = bus_catalogo.ValorSeleccionado.Split(",")
            For Each str_catalogo As String In arr_catalogos
                s_agegarCatalogo(str_catalogo)
            Next
        End If


    End Sub
    ''' <summary>
    ''' The refresh saves the typed values and rebinds at the new page index, and then stock
    ''' messages are recomputed.
    ''' </summary>
    Protected Sub grd_detalle_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles grd_detalle.PageIndexChanging
        grd_detalle.PageIndex = e.NewPageIndex
        s_actualizardetalle()
        s_validadExistencias()
    End Sub
    ''' <summary>
    ''' The command argument has the form catalog id, then a pipe, then catalog type, for example
    ''' "15|2". The type is needed because equipment ids and catalog ids share the id_catalogo
    ''' column and could collide.
    ''' </summary>
    Protected Sub grd_detalle_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grd_detalle.RowCommand
        If e.CommandName = "eliminarDET" Then
            s_eliminarDetalle(e.CommandArgument.ToString.Split("|")(0), e.CommandArgument.ToString.Split("|")(1))
        End If
    End Sub

    ''' <summary>
    ''' Both textboxes get a client-side key filter that is passed the current culture's decimal
    ''' separator, so the entered text matches what EsNumero later accepts.
    ''' </summary>
    Protected Sub grd_detalle_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_detalle.RowDataBound

        If e.Row.RowType = DataControlRowType.DataRow Then
            CType(e.Row.FindControl("txt_cantidad"), TextBox).Attributes.Item("onKeyPress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            CType(e.Row.FindControl("txt_horometro"), TextBox).Attributes.Item("onKeyPress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        End If
    End Sub

    Protected Sub drp_alquiler_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_alquiler.SelectedIndexChanged
        s_validarAlquiler()
    End Sub

    ''' <summary>
    ''' When a new rental is selected ("0"), the subtype is cleared and made required, and the
    ''' billing-period list takes part in validation, because f_int_alquiler needs both. When an
    ''' existing rental is chosen, neither is enforced.
    ''' </summary>
    Private Sub s_validarAlquiler()
        If drp_alquiler.SelectedValue = "0" Then
            bus_subtipo.ValorSeleccionado = 0
        End If
        bus_subtipo.a_bln_obligatorio = drp_alquiler.SelectedValue = "0"
        drp_mesVencido.CausesValidation = drp_alquiler.SelectedValue = "0"
    End Sub

    ''' <summary>
    ''' The refresh runs first so the quantities on screen are in a_dtt_detalle before
    ''' s_registrarDespacho validates them.
    ''' </summary>
    Protected Sub btn_guardar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_guardar.Click
        s_actualizardetalle()
        s_registrarDespacho()
    End Sub
    ''' <summary>
    ''' Same comma-list handling as the catalog search. s_agegarCatalogo stores any item whose
    ''' catalog type is not spare part as an extra.
    ''' </summary>
    Protected Sub bus_adicional_seleccionar(sender As Object, e As EventArgs) Handles bus_adicional.seleccionar
        If bus_adicional.ValorSeleccionado <> "" Then
            Dim arr_catalogos As String() = bus_adicional.ValorSeleccionado.Split(",")
            For Each str_catalogo As String In arr_catalogos
                s_agegarCatalogo(str_catalogo)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Each selected id is an equipment id, not a catalog id, and is added through s_agegarEquipo.
    ''' </summary>
    Protected Sub bus_equipo_seleccionar(sender As Object, e As EventArgs) Handles bus_equipo.seleccionar
        If bus_equipo.ValorSeleccionado <> "" Then
            Dim arr_catalogos As String() = bus_equipo.ValorSeleccionado.Split(",")
            For Each str_catalogo As String In arr_catalogos
                s_agegarEquipo(str_catalogo)
            Next
        End If
    End Sub
#End Region

#Region "Metodos"

    ''' <summary>
    ''' Sets labels and search filters, then binds every search control. Each filter must be
    ''' assigned before its s_enlazar call, or the control binds unfiltered.
    ''' </summary>
    Private Sub s_inicializarControles()
        lbl_alquiler.Text = Aplicacion.f_str_textoRecurso("res_metadata", "equ_alquiler_alquiler")
        lbl_bodega.Text = Aplicacion.f_str_textoRecurso("res_metadata", "gen_bodega_bodega")
        lbl_catalogo.Text = Aplicacion.f_str_textoRecurso("res_metadata", "cat_catalogo_repuesto_catalogo_repuesto")
        lbl_adicional.Text = Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "adicional")
        lbl_cliente.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_tercero_tercero")
        lbl_subtipo.Text = Aplicacion.f_str_textoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento")
        lbl_despacho.Text = Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "despacho")
        lbl_mesVencido.Text = Aplicacion.f_str_textoRecurso("res_metadata", "equ_alquiler_tipofactura")
        lbl_sucursal.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_sucursal")
        lbl_equipo.Text = Aplicacion.f_str_textoRecurso("res_metadata", "equ_equipo_equipo")

        vlsFormulario.HeaderText = f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
        ' The period list is filled only once: "" for no choice, "1" for billing at month end, "0"
        ' for billing in advance. f_int_alquiler treats "1" as mesVencido.
        If (drp_mesVencido.Items.Count = 0) Then
            Dim lsi_opcion As ListItem
            lsi_opcion = New ListItem(f_str_textoDesdeArchivoRecurso("res_controles", "seleccione"), "")
            drp_mesVencido.Items.Add(lsi_opcion)
            lsi_opcion = New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equ_alquiler_mesvencido"), "1")
            drp_mesVencido.Items.Add(lsi_opcion)
            lsi_opcion = New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equ_alquiler_mesanticipado"), "0")
            drp_mesVencido.Items.Add(lsi_opcion)
        End If
        drp_mesVencido.SelectedValue = "1"

        fec_despacho.FechaSeleccionada = Now

        ' Limits the part search to active catalogs whose subtype belongs to the spare-part
        ' catalog type. The warehouse filter in a_str_filtros is applied on top of this.
        Dim str_filtro_cat As String = "active=1" & " and id_subtipocatalogo in (select id" &
            " from cat_subtipocatalogo where active=1 and id_tipocatalogo in(" & enu_tipocatalogo.repuesto &
            ")  ) "
        Dim dtt_bodegasUsuario As DataTable = gen_bodega_usuario.f_dttgen_bodega_usuarios("active=1 and id_bodega >0 and id_usuario=" & f_int_usuarioActual, "", "id_bodega", "")
        Dim str_bodegas As String = samcore.Miscelanea.f_str_campoToComas(dtt_bodegasUsuario, "id_bodega")
        ' Warehouses are limited to those assigned to the current user that sit in branches marked
        ' for rental.
        bus_bodega.a_str_filtroTemporal = " id_sucursal in (select id from ter_sucursal where active=1 and  paraalquiler=1 )" &
            " and id  in (select id_bodega from gen_bodega_usuario where active=1 and id_bodega>0 and id_usuario=" & f_int_usuarioActual & "  )"
        ' With exactly one assigned warehouse it is preselected, and the part search is limited to
        ' it as bus_bodega_seleccionar would do. With zero or several, the user must choose.
        If dtt_bodegasUsuario.Rows.Count = 1 Then
            bus_bodega.ValorSeleccionado = dtt_bodegasUsuario.Rows(0).Item("id_bodega")
            bus_catalogo.a_str_filtros = "     ( id in (select id_catalogo" &
                " from cat_catalogo_bodega" &
                " where active=1 and id_bodega in ( " & dtt_bodegasUsuario.Rows(0).Item("id_bodega") & "))" &
                "  ) "
        End If

        ' Extras are catalog items in cat_catalogo.otro with no rental period (periodoalquiler
        ' below 1 or null). s_creardetalle uses the same rule to find existing extra items.
        bus_adicional.a_str_filtros = " id in (select id" &
          " from [cat_catalogo.otro]" &
          " where active=1 and (periodoalquiler<1 or periodoalquiler is null) )"

        bus_subtipo.a_str_filtroTemporal = "id_tipodocumento in (" & CStr(enu_tipoDocumento.alquiler) & ")"
        ' The user's stored subtype preference is applied only when it is numeric. Otherwise the
        ' subtype stays unselected.
        Dim str_subtipo As String = f_str_leerPreferencia(enu_preferencias.despacho_subtipoalquiler.ToString())
        If samm_logica.Miscelanea.EsNumero(str_subtipo) Then
            bus_subtipo.ValorSeleccionado = str_subtipo
        End If

        bus_cliente.a_str_filtroTemporal = " escliente=1 and id_estadotercero= " & enu_estadoTercero.Activo

        ' Only equipment in state 1 located in rental branches can be searched.
        bus_equipo.a_str_filtroTemporal = " id_estadoequipo=1 and " &
        " id_sucursal  in (select id from ter_sucursal where active=1 and paraalquiler=1)"
        bus_subtipo.s_enlazar()
        bus_bodega.s_enlazar()
        bus_cliente.s_enlazar()
        bus_catalogo.a_str_filtroTemporal = str_filtro_cat
        bus_catalogo.s_enlazar()
        bus_adicional.s_enlazar()
        bus_equipo.s_enlazar()
    End Sub

    ''' <summary>
    ''' Adds one spare part or extra item, with quantity 0, for the user to fill in. Duplicates are
    ''' checked on id_catalogo among catalog rows only: equipment rows hold equipment ids there.
    ''' </summary>
    Private Sub s_agegarCatalogo(p_int_catalogo As Integer)
        ' The table is built on first use, because this can be the first row ever added.
        s_creartablas()
        If a_dtt_detalle.Select("id_catalogo ='" & p_int_catalogo & "' and tipoalq<>'" & enu_tipoagil.equipo.ToString & "'").Length = 0 Then
            Dim cat_catalogo As New cat_catalogo(p_int_catalogo, -1)
            a_dtt_detalle.Rows.Add(a_dtt_detalle.NewRow)
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("id_catalogo") = p_int_catalogo
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("catalogo") = cat_catalogo.a_str_catalogo
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("codigoinventario") = cat_catalogo.a_str_codigoInventario
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("serial") = ""
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("existencia") = 0
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("cantidad") = 0
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("id_itempadre") = 0
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("id_detalleALQ") = 0
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("mhor") = False
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("id_tipocatalogo") = cat_catalogo.a_int_id_tipoCatalogo
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("cantidad") = 0
            ' Only spare parts carry stock. Any other catalog type becomes an extra with a blank
            ' existencia, and its id_tipocatalogo is forced to the extra type so later filters on
            ' that column treat it as an extra.
            If cat_catalogo.a_int_id_tipoCatalogo = enu_tipocatalogo.repuesto Then
                a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("tipoalq") = enu_tipoagil.repuesto
            Else
                a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("existencia") = ""
                a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("tipoalq") = enu_tipoagil.adicional
                a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("id_tipocatalogo") = CInt(enu_tipocatalogo.adicional)
            End If
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("detalle") = ""
        End If
        ' The refresh copies typed values, rechecks stock and hour meters and rebinds, even when
        ' the id was a duplicate and nothing was added.
        s_actualizardetalle()

    End Sub
    ''' <summary>
    ''' Rechecks stock for spare-part rows against the selected warehouse. A row with stock 5 and
    ''' quantity 7 gives 5 - 7 = -2, which is below 0, so it gets the insufficient-stock message. A
    ''' catalog missing from the warehouse gets a not-in-stock message.
    ''' </summary>
    Private Sub s_validadExistencias()
        If Not a_dtt_detalle Is Nothing AndAlso a_dtt_detalle.Rows.Count > 0 Then
            Dim bod_bodega As New gen_bodega(bus_bodega.ValorSeleccionado, -1)
            ' The IN list is built from every row's id_catalogo, equipment included, but results
            ' are matched only against spare-part rows below.
            Dim dtt_existencias As DataTable = cat_catalogo_bodega.f_dttcat_catalogo_bodegas(
            " id_bodega in (" & bus_bodega.ValorSeleccionado & ")" &
            " and active=1 and id_bodega>0 and" &
            " id_catalogo in (" & samm_logica.Miscelanea.f_str_campoToComas(a_dtt_detalle, "id_catalogo", ",") & ")",
            "", "", "")
            Dim row_temp_as As DataRow() = a_dtt_detalle.Select("id_tipocatalogo ='" & enu_tipocatalogo.repuesto & "'")
            For Each row_asignado_rev As DataRow In row_temp_as
                ' Clearing first means a fixed quantity removes an old message. With no warehouse
                ' chosen (0) the message stays empty and no stock is checked.
                row_asignado_rev.Item("detalle") = ""
                If bus_bodega.ValorSeleccionado > 0 Then
                    If Not dtt_existencias.Select("id_catalogo ='" & row_asignado_rev.Item("id_catalogo") & "'").Length = 0 Then
                        row_asignado_rev.Item("existencia") = dtt_existencias.Select("id_catalogo ='" & row_asignado_rev.Item("id_catalogo") & "'")(0).Item("existencia")
                        If dtt_existencias.Select("id_catalogo ='" & row_asignado_rev.Item("id_catalogo") & "'")(0).Item("existencia") - row_asignado_rev.Item("cantidad") < 0 Then
                            row_asignado_rev.Item("detalle") = Aplicacion.f_str_textoRecurso("res_mensajes", "existenciasinsuficientes")
                        End If
                    Else
                        row_asignado_rev.Item("detalle") = Aplicacion.f_str_textoRecurso("res_mensajes", "elementosinexistencia")
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Column headers written as "resourceFile,key" are replaced by the translated text. Then the
    ''' grid is bound to a sorted copy of the working table.
    ''' </summary>
    Private Sub s_cargargrilla()
        For Each bou_temp_tco As DataControlField In grd_detalle.Columns
            If bou_temp_tco.HeaderText.Contains(",") Then
                bou_temp_tco.HeaderText = Aplicacion.f_str_textoRecurso(bou_temp_tco.HeaderText.Split(",")(0), bou_temp_tco.HeaderText.Split(",")(1))
            End If
        Next

        If Not a_dtt_detalle Is Nothing Then

            a_dtt_detalle.DefaultView.Sort = "tipoalq asc"
            ' ToTable makes a separate copy in sort order, so the grid is not tied to
            ' a_dtt_detalle. Edits reach the working table only through s_actualizardetalle.
            grd_detalle.DataSource = a_dtt_detalle.DefaultView.ToTable()
            grd_detalle.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Copies each grid row's inputs into the matching a_dtt_detalle row, found by the type and id
    ''' in the delete button's command argument. It then recomputes stock and hour-meter messages,
    ''' and rebinds only when p_bol_cargar is True.
    ''' </summary>
    Private Sub s_actualizardetalle(Optional p_bol_cargar As Boolean = True)
        Dim cmdBoton As ImageButton = Nothing
        Dim txtText As TextBox = Nothing
        For Each grv_rowTemp As GridViewRow In grd_detalle.Rows
            cmdBoton = CType(grv_rowTemp.FindControl("imb_eliminar"), ImageButton)
            ' Grid rows that no longer have a table row, such as one just deleted, are skipped.
            ' The values are quoted because every working-table column holds text.
            If a_dtt_detalle.Select(" id_tipocatalogo ='" & cmdBoton.CommandArgument.Split("|")(1) & "' and id_catalogo ='" & cmdBoton.CommandArgument.Split("|")(0) & "'").Length > 0 Then
                ' The quantity is reset to 0 first, so a blank or non-numeric entry counts as
                ' zero. That zero is what the save check for spare parts and extras rejects.
                ' Equipment rows always keep quantity 0.
                a_dtt_detalle.Select(" id_tipocatalogo ='" & cmdBoton.CommandArgument.Split("|")(1) & "' and id_catalogo ='" & cmdBoton.CommandArgument.Split("|")(0) & "'")(0).Item("cantidad") = 0
                ' Equipment rows take the hour-meter textbox. A non-numeric entry leaves the
                ' previous reading unchanged.
                If cmdBoton.CommandArgument.Split("|")(1) = enu_tipocatalogo.equipo Then
                    txtText = CType(grv_rowTemp.FindControl("txt_horometro"), TextBox)
                    If Not a_dtt_detalle.Select(" id_tipocatalogo ='" & cmdBoton.CommandArgument.Split("|")(1) & "' and id_catalogo ='" & cmdBoton.CommandArgument.Split("|")(0) & "'").Length = 0 AndAlso
                        samm_logica.Miscelanea.EsNumero(txtText.Text) Then
                        a_dtt_detalle.Select(" id_tipocatalogo ='" & cmdBoton.CommandArgument.Split("|")(1) & "' and id_catalogo ='" & cmdBoton.CommandArgument.Split("|")(0) & "'")(0).Item("horometro") = txtText.Text
                    End If
                Else
                    txtText = CType(grv_rowTemp.FindControl("txt_cantidad"), TextBox)
                    If Not a_dtt_detalle.Select(" id_tipocatalogo ='" & cmdBoton.CommandArgument.Split("|")(1) & "' and id_catalogo ='" & cmdBoton.CommandArgument.Split("|")(0) & "'").Length = 0 AndAlso
                        samm_logica.Miscelanea.EsNumero(txtText.Text) Then
                        a_dtt_detalle.Select(" id_tipocatalogo ='" & cmdBoton.CommandArgument.Split("|")(1) & "' and id_catalogo ='" & cmdBoton.CommandArgument.Split("|")(0) & "'")(0).Item("cantidad") = txtText.Text
                    End If
                End If
            End If
        Next
        ' The validations run after the copy, so their messages reflect what the user just typed.
        s_validadExistencias()
        s_validarEquipo()
        If p_bol_cargar Then
            s_cargargrilla()
        End If
    End Sub
    ''' <summary>
    ''' Checks run in order and stop at the first failure: a configured exit-document subtype, the
    ''' date, a non-empty table, no zero quantities, a period for a new rental, and no row messages.
    ''' Only then are the rental and its lines created and the dispatch made.
    ''' </summary>
    Private Sub s_registrarDespacho()
        s_creartablas()
        ' "0" here means a new rental, which is created further down.
        Dim int_alquiler As Integer = drp_alquiler.SelectedValue

        Dim des_newdespacho As IDespacho = FabricaDespacho.f_obj_despacho
        'Registrar el despacho correspondiente a los items listado
        lbl_mensaje.Text = ""
        ' The refresh recomputes stock and hour-meter messages just before the checks, so the
        ' detalle test below sees the current state.
        s_actualizardetalle()
        'Crear datatables de detalle
        Dim dtt_repuesto As New DataTable
        dtt_repuesto.Columns.Add("id_catalogo", GetType(Integer))
        dtt_repuesto.Columns.Add("cantidad", GetType(Integer))
        dtt_repuesto.Columns.Add("id_itempadre", GetType(Integer))
        Dim dtt_datosPro As New DataTable
        dtt_datosPro.Columns.Add("repuesto")
        dtt_datosPro.Columns.Add("id_catalogo")
        dtt_datosPro.Columns.Add("existencias")
        dtt_datosPro.Columns.Add("fechaseleccionada")
        dtt_datosPro.Columns.Add("cantidadDespacho")
        dtt_datosPro.Columns.Add("cantidadalquilada")
        dtt_datosPro.Columns.Add("id_detalleAlquiler")
        dtt_datosPro.Columns.Add("cantidadplaneada")
        dtt_datosPro.Columns.Add("bodega")
        Dim dtt_equipo As New DataTable
        dtt_equipo.Columns.Add("fechaDespachoEqu", GetType(Date))
        dtt_equipo.Columns.Add("equipo")
        dtt_equipo.Columns.Add("serial")
        dtt_equipo.Columns.Add("horometroActual", GetType(Double))
        dtt_equipo.Columns.Add("id_equipo")
        dtt_equipo.Columns.Add("id_detalleAlquiler")
        dtt_equipo.Columns.Add("id_tercero")
        dtt_equipo.Columns.Add("sucursal")
        dtt_equipo.Columns.Add("id_alquiler")
        dtt_equipo.Columns.Add(New DataColumn("chkcomp", GetType(Boolean)))
        dtt_equipo.Columns.Add(New DataColumn("chkot", GetType(Boolean)))
        dtt_equipo.Columns.Add(New DataColumn("id_equipoDes", GetType(Integer)))
        dtt_equipo.Columns.Add(New DataColumn("subot", GetType(Integer)))
        dtt_equipo.Columns.Add(New DataColumn("departamento", GetType(Integer)))
        dtt_equipo.Columns.Add(New DataColumn("servicio", GetType(Integer)))

        Dim str_msj_despacho As String = ""
        Dim str_msj_alquiler As String = ""

        Dim int_subtipo_desp As Integer = 0
        ' The dispatch subtype comes from the document flow that starts at the chosen rental
        ' subtype and ends at an exit document. The first matching row is used, and with none the
        ' save stops.
        Dim dtt_jeraquiaDocumento As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & bus_subtipo.ValorSeleccionado & " and doc_subtipodocumento_destino_id_tipodocumento=" & enu_tipoDocumento.remision_salida, "", "", f_str_empresaActual)
        If dtt_jeraquiaDocumento.Rows.Count > 0 Then
            int_subtipo_desp = dtt_jeraquiaDocumento.Rows(0).Item("id_subtipoDocumento_destino")
        Else
            lbl_mensaje.CssClass = "lbl_mensaje"
            lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "subtiposalnoconfig")
            Exit Sub
        End If
        ' Refuses a dispatch date earlier than today's date. The time of day is dropped by the
        ' formatting.
        If fec_despacho.FechaSeleccionada < Now.ToString("dd/MM/yyyy") Then
            lbl_mensaje.CssClass = "lbl_mensaje"
            lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "fechadespachomenor")
            Exit Sub
        End If
        If a_dtt_detalle.Rows.Count = 0 Then
            lbl_mensaje.CssClass = "lbl_mensaje"
            lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "seleccionarelementodes")
            Exit Sub
        End If
        ' Spare parts and extras need a quantity other than 0. Equipment is not checked here,
        ' since its quantity is always 0.
        If Not a_dtt_detalle.Select("id_tipocatalogo in('" & enu_tipocatalogo.repuesto & "','" & enu_tipocatalogo.adicional & "') and cantidad=0 ").Length = 0 Then
            lbl_mensaje.CssClass = "lbl_mensaje"
            lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "elementosrepadicero")
            Exit Sub
        ElseIf drp_alquiler.SelectedValue = "0" And drp_mesVencido.SelectedValue = "" Then
            lbl_mensaje.CssClass = "lbl_mensaje"
            lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "seleccionarperiodoalquiler")
            Exit Sub
        ElseIf a_dtt_detalle.Select("detalle<>''").Length = 0 Then
            If int_alquiler = 0 Then
                ' A new rental is inserted here from the form values. An id of 0 or less from
                ' f_int_alquiler is reported as a rental error.
                int_alquiler = f_int_alquiler()
            End If
            Dim doc_alquiler As doc_documento_alquiler
            If int_alquiler > 0 Then
                doc_alquiler = New doc_documento_alquiler(int_alquiler, -1)
            Else
                lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "erroralq")
                lbl_mensaje.CssClass = "lbl_mensaje"
                Exit Sub
            End If
            ' Fills id_detalleALQ and id_itempadre on each row and writes any insert result into
            ' detalle, so the check below repeats the message test after the inserts.
            s_creardetalle(int_alquiler)

            If a_dtt_detalle.Select("detalle<>''").Length = 0 Then
                Dim row_mat As DataRow
                Dim row_pro As DataRow
                Dim row_equ As DataRow
                ' Spare-part rows go to dtt_datosPro, with the warehouse and the rental line id
                ' set by s_creardetalle.
                For Each row_mat In a_dtt_detalle.Select("id_tipocatalogo ='" & enu_tipocatalogo.repuesto & "'")
                    dtt_datosPro.Rows.Add(dtt_datosPro.NewRow)
                    dtt_datosPro.Rows(dtt_datosPro.Rows.Count - 1).Item("repuesto") = row_mat.Item("catalogo")
                    dtt_datosPro.Rows(dtt_datosPro.Rows.Count - 1).Item("id_catalogo") = row_mat.Item("id_catalogo")
                    dtt_datosPro.Rows(dtt_datosPro.Rows.Count - 1).Item("existencias") = row_mat.Item("existencia")
                    dtt_datosPro.Rows(dtt_datosPro.Rows.Count - 1).Item("cantidadalquilada") = 0
                    dtt_datosPro.Rows(dtt_datosPro.Rows.Count - 1).Item("fechaseleccionada") = fec_despacho.FechaSeleccionada
                    dtt_datosPro.Rows(dtt_datosPro.Rows.Count - 1).Item("cantidadDespacho") = row_mat.Item("cantidad")
                    dtt_datosPro.Rows(dtt_datosPro.Rows.Count - 1).Item("id_detalleAlquiler") = row_mat.Item("id_detalleALQ")
                    dtt_datosPro.Rows(dtt_datosPro.Rows.Count - 1).Item("cantidadplaneada") = 0
                    dtt_datosPro.Rows(dtt_datosPro.Rows.Count - 1).Item("bodega") = bus_bodega.ValorSeleccionado
                Next
                ' Extra rows go to the table named dtt_repuesto, linked to their rental item
                ' through id_itempadre.
                For Each row_pro In a_dtt_detalle.Select("id_tipocatalogo ='" & enu_tipocatalogo.adicional & "'")
                    dtt_repuesto.Rows.Add(dtt_repuesto.NewRow)
                    dtt_repuesto.Rows(dtt_repuesto.Rows.Count - 1).Item("id_catalogo") = row_pro.Item("id_catalogo")
                    dtt_repuesto.Rows(dtt_repuesto.Rows.Count - 1).Item("cantidad") = row_pro.Item("cantidad")
                    dtt_repuesto.Rows(dtt_repuesto.Rows.Count - 1).Item("id_itempadre") = row_pro.Item("id_itempadre")

                Next
                ' Equipment rows go to dtt_equipo. The id_catalogo column holds the equipment id,
                ' and the client comes from the rental, not from the client search.
                For Each row_equ In a_dtt_detalle.Select("id_tipocatalogo ='" & enu_tipocatalogo.equipo & "'")
                    dtt_equipo.Rows.Add(dtt_equipo.NewRow)
                    Dim equ_equipo As New equ_equipo(row_equ.Item("id_catalogo"), -1)
                    dtt_equipo.Rows(dtt_equipo.Rows.Count - 1).Item("fechaDespachoEqu") = fec_despacho.FechaSeleccionada
                    dtt_equipo.Rows(dtt_equipo.Rows.Count - 1).Item("equipo") = equ_equipo.a_str_equipo
                    dtt_equipo.Rows(dtt_equipo.Rows.Count - 1).Item("serial") = row_equ.Item("serial")
                    dtt_equipo.Rows(dtt_equipo.Rows.Count - 1).Item("horometroActual") = row_equ.Item("horometro")
                    dtt_equipo.Rows(dtt_equipo.Rows.Count - 1).Item("id_equipo") = row_equ.Item("id_catalogo")
                    dtt_equipo.Rows(dtt_equipo.Rows.Count - 1).Item("id_detalleAlquiler") = row_equ.Item("id_detalleALQ")
                    dtt_equipo.Rows(dtt_equipo.Rows.Count - 1).Item("id_tercero") = doc_alquiler.a_int_id_tercero_cliente
                    dtt_equipo.Rows(dtt_equipo.Rows.Count - 1).Item("sucursal") = bus_sucursal.ValorSeleccionado
                    dtt_equipo.Rows(dtt_equipo.Rows.Count - 1).Item("id_alquiler") = int_alquiler
                    dtt_equipo.Rows(dtt_equipo.Rows.Count - 1).Item("chkcomp") = False
                    dtt_equipo.Rows(dtt_equipo.Rows.Count - 1).Item("chkot") = False
                    dtt_equipo.Rows(dtt_equipo.Rows.Count - 1).Item("id_equipoDes") = 0
                    dtt_equipo.Rows(dtt_equipo.Rows.Count - 1).Item("subot") = 0
                    dtt_equipo.Rows(dtt_equipo.Rows.Count - 1).Item("departamento") = 0
                    dtt_equipo.Rows(dtt_equipo.Rows.Count - 1).Item("servicio") = 0
                Next
                ' The service's result is read as pipe-separated text. For a result such as
                ' "ok|123|R-45", field 1 (123) is the exit document id and field 2 (R-45) is its
                ' display text.
                str_msj_despacho = des_newdespacho.f_str_realizarDespacho(dtt_equipo, dtt_datosPro, dtt_repuesto,
                                                                          bus_sucursal.ValorSeleccionado,
                                                                          fec_despacho.FechaSeleccionada,
                                                                          int_alquiler,
                                                                          Aplicacion.f_str_textoRecurso("res_mensajes", "creadodesagil"),
                                                                          int_subtipo_desp,
                                                                          f_int_usuarioActual,
                                                                          f_str_empresaActual)

                ' ''agregar los equipos que se alquilaron y serializados
                If str_msj_despacho.Contains("ok") Then

                    ' The exit document is linked to the rental only when the dispatch reports
                    ' "ok". Its result is appended, which keeps fields 1 and 2 of the dispatch
                    ' result in place.
                    str_msj_despacho &= des_newdespacho.f_str_afiliarDocumentoSalida(int_alquiler, str_msj_despacho.Split("|")(1), 0, f_int_usuarioActual,
                                                                                     fec_despacho.FechaSeleccionada, IIf(bus_bodega.ValorSeleccionado > 0,
                                                                                                                         bus_bodega.ValorSeleccionado, 0),
                                                                                     dtt_equipo, dtt_datosPro, dtt_repuesto)
                End If
                str_msj_alquiler = Aplicacion.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")
                ' When field 1 is numeric, the save succeeded. The page shows links to the rental
                ' and the exit document, disables Save so the same dispatch cannot be sent twice,
                ' and opens the exit document's report as a PDF in a new window.
                If str_msj_despacho.Contains("|") AndAlso samcore.Miscelanea.f_bol_esnumero(str_msj_despacho.Split("|")(1)) Then
                    Dim doc_despacho As New doc_documento(CInt(str_msj_despacho.Split("|")(1)), -1)
                    str_msj_alquiler &= " <a cssclass='lbl' target='_blank'   href='" & f_str_sitioWeb() & "/forms/doc/doc_documento_alquiler.aspx?id=" & int_alquiler & "'>" & doc_alquiler.a_str_prefijo & "-" & doc_alquiler.a_int_documento_numero & "</a> "
                    str_msj_alquiler &= " <a cssclass='lbl' target='_blank'   href='" & f_str_sitioWeb() & "/forms/doc/doc_documento_salida.aspx?id=" & str_msj_despacho.Split("|")(1) & "'>" & str_msj_despacho.Split("|")(2) & "</a> "
                    lbl_mensaje.Text = str_msj_alquiler
                    lbl_mensaje.CssClass = "lbl"
                    Dim int_remision As Integer = 0
                    int_remision = reportes.samm_logica.RFI.f_int_idReporteXRDL("formatos/RemisionSalida", f_str_empresaActual("rep_reporte"))
                    btn_guardar.Enabled = False
                    ScriptManager.RegisterStartupScript(Me, GetType(Page), "impresion", "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" & int_remision & "&acep=1&t=doc_documento_salida&key=rfi&id=" & str_msj_despacho.Split("|")(1) & "&exportPDF=1','_blank')", True)
                ElseIf str_msj_despacho.Contains("|") Then
                    lbl_mensaje.Text = str_msj_despacho.Split("|")(1)
                    lbl_mensaje.CssClass = "lbl_mensaje"
                End If

            Else
                ' An insert in s_creardetalle wrote a message into a row, so the grid is rebound
                ' to show the per-row messages.
                lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "detalleerror")
                lbl_mensaje.CssClass = "lbl_mensaje"
                s_cargargrilla()
            End If
        Else
            ' A row already had a stock or hour-meter message, so no rental or lines were created.
            lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "detalleerror")
            lbl_mensaje.CssClass = "lbl_mensaje"
            s_cargargrilla()
        End If
    End Sub

    ''' <summary>
    ''' Makes sure the rental has one line for each spare part and each piece of equipment, and one
    ''' item for each extra. Existing ones are reused, missing ones are inserted, and their ids are
    ''' written back into the working rows. Default rates are then created from the collected line
    ''' ids.
    ''' </summary>
    Private Sub s_creardetalle(p_int_alquiler As Integer)
        ' Existing rental lines are loaded once and searched in memory by catalog or equipment id
        ' below.
        Dim dtt_detalleAlquiler As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("active=1 and [id_documento.alquiler]=" & p_int_alquiler & " and id_catalogo>0",
                                                                                              "", "", "")
        ' Existing extra items of the rental use the same no-rental-period rule that the extra
        ' search uses.
        Dim dtt_itemsdocumento As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & p_int_alquiler & " and " &
                                                                                        " id_catalogo in " &
                                                                                        "(select id " &
                                                                                        "from [cat_catalogo.otro] where active=1 and (periodoalquiler <1 or periodoalquiler is null) )",
                                                                                        "", "", "")
        Dim equ_detalleAlq As equ_detalleAlquiler = Nothing
        Dim itm_itemDocumento As doc_itemDocumento = Nothing
        Dim otr_otroscatalogos As cat_catalogo_otro
        ' Collects one row per spare-part and equipment line, whether new or reused, for the
        ' default-rate step. Extras are not added.
        Dim dtt_valores As New DataTable
        dtt_valores.Columns.Add("id_detalle")
        dtt_valores.Columns.Add("id_catalogo")
        dtt_valores.Columns.Add("id_equipo")
        dtt_valores.Columns.Add("id_alquiler")
        For Each row_repuesto As DataRow In a_dtt_detalle.Select("id_tipocatalogo='" & enu_tipocatalogo.repuesto & "'")
            dtt_valores.Rows.Add(dtt_valores.NewRow)
            dtt_valores.Rows(dtt_valores.Rows.Count - 1).Item("id_equipo") = 0
            dtt_valores.Rows(dtt_valores.Rows.Count - 1).Item("id_catalogo") = row_repuesto.Item("id_catalogo")
            dtt_valores.Rows(dtt_valores.Rows.Count - 1).Item("id_alquiler") = p_int_alquiler
            ' A spare part without a line on this rental gets one in dispatched state, with the
            ' requested quantity. Whatever text the insert returns lands in detalle, and non-empty
            ' text blocks the dispatch.
            If dtt_detalleAlquiler.Select(" id_catalogo='" & row_repuesto.Item("id_catalogo") & "'").Length = 0 Then
                equ_detalleAlq = New equ_detalleAlquiler(f_int_usuarioActual)
                equ_detalleAlq.a_int_id_catalogo = row_repuesto.Item("id_catalogo")
                equ_detalleAlq.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
                equ_detalleAlq.a_int_id_tercero = bus_cliente.ValorSeleccionado
                equ_detalleAlq.a_int_cantidadSolicitada = row_repuesto.Item("cantidad")
                equ_detalleAlq.a_dat_fechaDespacho_ff = fec_despacho.FechaSeleccionada
                equ_detalleAlq.a_int_estadoalquiler = enu_estadosAlquiler.despachado
                equ_detalleAlq.a_str_detalleAlquiler_codigo = enu_estadosAlquiler.despachado.ToString
                equ_detalleAlq.a_str_detalleAlquiler = row_repuesto.Item("catalogo")
                equ_detalleAlq.a_int_id_documento_alquiler = p_int_alquiler
                row_repuesto.Item("detalle") = equ_detalleAlq.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
                row_repuesto.Item("id_detalleALQ") = equ_detalleAlq.a_int_id
            Else
                ' A reused line keeps its stored values, and only its id is taken.
                row_repuesto.Item("id_detalleALQ") = dtt_detalleAlquiler.Select(" id_catalogo='" & row_repuesto.Item("id_catalogo") & "'")(0).Item("id")
            End If
            dtt_valores.Rows(dtt_valores.Rows.Count - 1).Item("id_detalle") = row_repuesto.Item("id_detalleALQ")
        Next

        For Each row_item As DataRow In a_dtt_detalle.Select("id_tipocatalogo='" & enu_tipocatalogo.adicional & "'")
            ' A new extra item is planned with the entered quantity and the catalog's sale price
            ' as its unit value. Its id goes to id_itempadre for the dispatch table.
            If dtt_itemsdocumento.Select("id_catalogo='" & row_item.Item("id_catalogo") & "'").Length() = 0 Then
                otr_otroscatalogos = New cat_catalogo_otro(row_item.Item("id_catalogo"), -1)
                itm_itemDocumento = New doc_itemDocumento(f_int_usuarioActual)
                itm_itemDocumento.a_int_id_catalogo = row_item.Item("id_catalogo")
                itm_itemDocumento.a_dbl_cantidadPlaneado = row_item.Item("cantidad")
                itm_itemDocumento.a_str_itemDocumento = row_item.Item("catalogo")
                itm_itemDocumento.a_int_id_documento = p_int_alquiler
                itm_itemDocumento.a_dbl_valorUnitarioPlaneado = otr_otroscatalogos.a_dbl_precioVenta
                row_item.Item("detalle") = itm_itemDocumento.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)

                row_item.Item("id_itempadre") = itm_itemDocumento.a_int_id
            Else
                row_item.Item("id_itempadre") = dtt_itemsdocumento.Select("id_catalogo='" & row_item.Item("id_catalogo") & "'")(0).Item("id")
            End If
        Next
        ' For equipment, id_catalogo holds the equipment id, so it is set as id_equipo and the
        ' catalog in the rate row is 0.
        For Each row_equipo As DataRow In a_dtt_detalle.Select("id_tipocatalogo='" & enu_tipocatalogo.equipo & "'")

            dtt_valores.Rows.Add(dtt_valores.NewRow)
            dtt_valores.Rows(dtt_valores.Rows.Count - 1).Item("id_equipo") = row_equipo.Item("id_catalogo")
            dtt_valores.Rows(dtt_valores.Rows.Count - 1).Item("id_catalogo") = 0
            dtt_valores.Rows(dtt_valores.Rows.Count - 1).Item("id_alquiler") = p_int_alquiler

            ' New equipment lines are marked serialized and dispatched, with no quantity set.
            If dtt_detalleAlquiler.Select("id_equipo='" & row_equipo.Item("id_catalogo") & "'").Length() = 0 Then
                equ_detalleAlq = New equ_detalleAlquiler(f_int_usuarioActual)
                equ_detalleAlq.a_int_id_equipo = row_equipo.Item("id_catalogo")
                equ_detalleAlq.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
                equ_detalleAlq.a_int_id_tercero = bus_cliente.ValorSeleccionado
                equ_detalleAlq.a_dat_fechaDespacho_ff = fec_despacho.FechaSeleccionada
                equ_detalleAlq.a_int_estadoalquiler = enu_estadosAlquiler.despachado
                equ_detalleAlq.a_str_detalleAlquiler_codigo = enu_estadosAlquiler.despachado.ToString
                equ_detalleAlq.a_str_detalleAlquiler = row_equipo.Item("catalogo")
                equ_detalleAlq.a_int_id_documento_alquiler = p_int_alquiler
                equ_detalleAlq.a_bol_esSerializado = True
                row_equipo.Item("detalle") = equ_detalleAlq.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
                row_equipo.Item("id_detalleALQ") = equ_detalleAlq.a_int_id
            Else
                row_equipo.Item("id_detalleALQ") = dtt_detalleAlquiler.Select("id_equipo='" & row_equipo.Item("id_catalogo") & "'")(0).Item("id")
            End If
            dtt_valores.Rows(dtt_valores.Rows.Count - 1).Item("id_detalle") = row_equipo.Item("id_detalleALQ")
        Next
        ' Default rates are created for every line gathered in dtt_valores.
        Dim tar_aplicar As ITarifa
        tar_aplicar = FabricaTarifa.f_obj_obtenerTarifas()
        tar_aplicar.f_str_crearTarifasXDefecto(dtt_valores, f_int_usuarioActual, f_str_empresaActual)
    End Sub

    ''' <summary>
    ''' Inserts a new rental from the form: client, subtype and its prefix, the dispatch date as
    ''' both dates, and the period ("1" sets mesVencido). Its name and code come from the selected
    ''' branch, and its state is the subtype's initial state. It returns the new id, which the
    ''' caller requires to be above 0.
    ''' </summary>
    Private Function f_int_alquiler() As Integer
        Dim doc_alquiler As New doc_documento_alquiler(f_int_usuarioActual)
        Dim ter_sucursal As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
        doc_alquiler.a_bol_mesVencido = drp_mesVencido.SelectedValue = "1"
        doc_alquiler.a_int_id_subtipoDocumento = bus_subtipo.ValorSeleccionado
        doc_alquiler.a_dat_fechaSugerida_fh = fec_despacho.FechaSeleccionada
        doc_alquiler.a_dat_fecha_fh = fec_despacho.FechaSeleccionada
        doc_alquiler.a_str_observaciones = Aplicacion.f_str_textoRecurso("res_mensajes", "creadodesagil")
        doc_alquiler.a_int_id_tercero_cliente = bus_cliente.ValorSeleccionado
        Dim subt_subtipo As New doc_subtipoDocumento(bus_subtipo.ValorSeleccionado, -1)
        doc_alquiler.a_str_prefijo = subt_subtipo.a_str_prefijo
        doc_alquiler.a_str_documento_alquiler = ter_sucursal.a_str_sucursal
        doc_alquiler.a_str_documento_codigo = ter_sucursal.a_str_sucursal_codigo
        doc_alquiler.a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(doc_alquiler.a_int_id_subtipoDocumento, f_str_empresaActual("doc_estadotipodocumento"))
        doc_alquiler.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
        Return doc_alquiler.a_int_id
    End Function

    ''' <summary>
    ''' The row is found by catalog type and id, since equipment and catalog ids share id_catalogo.
    ''' The table is then refreshed and rebound. The typed values were already saved by Page_Load.
    ''' </summary>
    Private Sub s_eliminarDetalle(p_int_catalogo As Integer, p_int_tipo As Integer)
        a_dtt_detalle.Rows.Remove(a_dtt_detalle.Select("id_tipocatalogo='" & p_int_tipo & "' and id_catalogo='" & p_int_catalogo & "'")(0))
        s_actualizardetalle()
    End Sub

    ''' <summary>
    ''' Every column is untyped text, which is why filters quote their values. Because DataTable
    ''' string comparisons ignore case by default, a stored "True" in mhor matches mhor='true'.
    ''' </summary>
    Private Sub s_creartablas()
        If a_dtt_detalle Is Nothing Then
            a_dtt_detalle = New DataTable
            a_dtt_detalle.Columns.Add("id_catalogo")
            a_dtt_detalle.Columns.Add("catalogo")
            a_dtt_detalle.Columns.Add("codigoinventario")
            a_dtt_detalle.Columns.Add("serial")
            a_dtt_detalle.Columns.Add("existencia")
            a_dtt_detalle.Columns.Add("cantidad")
            a_dtt_detalle.Columns.Add("detalle")
            a_dtt_detalle.Columns.Add("id_detalleALQ")
            a_dtt_detalle.Columns.Add("id_tipocatalogo")
            a_dtt_detalle.Columns.Add("id_itempadre")
            a_dtt_detalle.Columns.Add("tipoalq")
            a_dtt_detalle.Columns.Add("horometro")
            a_dtt_detalle.Columns.Add("horometroactual")
            a_dtt_detalle.Columns.Add("fechaactual")
            a_dtt_detalle.Columns.Add("mhor")
        End If
    End Sub

    ''' <summary>
    ''' Adds one equipment row unless that equipment is already listed. Its name and inventory code
    ''' come from the equipment's catalog, and its starting hour-meter reading comes from its latest
    ''' trace record.
    ''' </summary>
    Private Sub s_agegarEquipo(p_int_equipo As Integer)
        s_creartablas()
        If a_dtt_detalle.Select("id_catalogo='" & p_int_equipo & "' and tipoalq='" & enu_tipoagil.equipo.ToString & "'").Length = 0 Then
            Dim equ_equipo As New equ_equipo(p_int_equipo, -1)
            Dim cate_cat As New cat_catalogo_equipo(equ_equipo.a_int_id_catalogo_equipo, -1)
            Dim dbl_horoemtro As Double = 0
            ' The latest reading is the newest trace by date, with ties broken by the highest
            ' hour-meter cycle id. Equipment with no trace starts at 0.
            Dim dtt_ultimaLec As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("active=1 and id_equipo=" & p_int_equipo & " ", "fecha_ff desc,id_ciclohorometro desc ", " top 1 horometro", "")
            If dtt_ultimaLec.Rows.Count > 0 Then
                dbl_horoemtro = dtt_ultimaLec.Rows(0).Item("horometro")
            End If
            a_dtt_detalle.Rows.Add(a_dtt_detalle.NewRow)
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("id_catalogo") = p_int_equipo
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("catalogo") = cate_cat.a_str_catalogo
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("codigoinventario") = cate_cat.a_str_codigoInventario
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("serial") = equ_equipo.a_str_equipo_serial
            ' The same reading is stored twice: horometro is edited in the grid, while
            ' horometroactual keeps the starting value.
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("horometro") = dbl_horoemtro
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("horometroactual") = dbl_horoemtro
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("fechaactual") = equ_equipo.a_dat_ultimaLectura_fh
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("detalle") = ""
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("id_detalleALQ") = 0
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("cantidad") = 0
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("id_tipocatalogo") = cate_cat.a_int_id_tipoCatalogo
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("id_itempadre") = 0
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("tipoalq") = enu_tipoagil.equipo
            ' Only equipment whose catalog tracks hours is checked by s_validarEquipo.
            a_dtt_detalle.Rows(a_dtt_detalle.Rows.Count - 1).Item("mhor") = cate_cat.a_bol_manejaHorometro
        End If
        s_actualizardetalle()
    End Sub

    ''' <summary>
    ''' For hour-tracking equipment, the entered reading is checked against the equipment and the
    ''' dispatch date. The result replaces detalle on each refresh, and any non-empty result blocks
    ''' saving.
    ''' </summary>
    Private Sub s_validarEquipo()
        If Not a_dtt_detalle Is Nothing Then
            Dim row_errorMhor As DataRow() = a_dtt_detalle.Select(" mhor='true' and id_tipocatalogo ='" & enu_tipocatalogo.equipo & "'")
            For Each row_equ As DataRow In row_errorMhor
                row_equ.Item("detalle") = samm_logica.Equipo.f_str_horometroValido(row_equ.Item("horometro"), row_equ.Item("id_catalogo"), fec_despacho.FechaSeleccionada)
            Next
        End If

    End Sub

#End Region


End Class
End Namespace
