' Lets a user dispatch the serialized equipment, non-serialized parts and additional items of one
' rental document, whose id comes from the query string. Equipment and part rows live in ViewState
' DataTables. Popup additions, row deletions and the OT checkboxes edit those tables and rebind
' their grids, and choosing a branch reloads the three grids and the stock counts. On dispatch,
' the selected grid rows are copied into fresh tables and a chain of checks appends errors to
' lbl_mensaje. Only an empty label lets the dispatch service run: create the dispatch, affiliate
' the exit document, then, for a month not yet expired, register an anticipated liquidation and
' adjust start dates.
Imports System.Globalization.CultureInfo
Imports System.Linq
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports capadatos.samm_datos
Imports samcore
Imports samcore.Aplicacion
Imports samcore.Miscelanea
Imports website.samm_controles

Namespace samm_web
Partial Public Class forms_alq_alq_despachoEquipos
    Inherits FormularioASPX

    ''' <summary>
    ''' Read once when the page object is built and passed to the client-side pulsaNumero filter, so
    ''' horometer keystrokes accept the current culture's currency decimal separator, for example a
    ''' comma under a culture that writes 1,5.
    ''' </summary>
    Dim t_str_separador As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    ''' <summary>
    ''' Dispatch service from its factory, shared by the whole request. f_str_equiposalquilados asks
    ''' it whether equipment is already rented, and btn_despachar_Click uses it to create the
    ''' dispatch, affiliate the exit document and adjust start dates, in that order.
    ''' </summary>
    Dim t_obj_despacho As IDespacho = FabricaDespacho.f_obj_despacho
#Region "Atributos"

    ''' <summary>
    ''' Equipment rows kept in ViewState so they survive postbacks. s_cargarEquiposAfiliados
    ''' replaces the table, while the popup handler, s_eliminardetalleequipo and chk_CheckedChanged
    ''' edit it in place and rebind grv_equipos. It is Nothing until the first load has run.
    ''' </summary>
    Private Property a_dtt_equipos() As DataTable
        Get
            Return CType(ViewState("a_dtt_equipos"), DataTable)
        End Get
        Set(value As DataTable)
            ViewState("a_dtt_equipos") = value
        End Set
    End Property

    ''' <summary>
    ''' Rental document id, written by Page_Init1 from the query string on every request, so it is
    ''' set before any Load or event handler reads it; Init always overwrites the ViewState copy.
    ''' </summary>
    Private Property a_int_alquiler() As Integer
        Get
            Return CInt(ViewState("a_int_alquiler"))
        End Get
        Set(value As Integer)
            ViewState("a_int_alquiler") = value
        End Set
    End Property


    ''' <summary>
    ''' Non-serialized part rows of the rental, replaced by s_cargarRepuestosAfiliados and edited by
    ''' the popup handler and s_eliminarDetalleRepuesto. The row-count checks in Page_Load1 and
    ''' bus_sucursal_seleccionar assume it has been loaded.
    ''' </summary>
    Private Property a_dtt_repuestos() As DataTable
        Get
            Return CType(ViewState("a_dtt_repuestos"), DataTable)
        End Get
        Set(value As DataTable)
            ViewState("a_dtt_repuestos") = value
        End Set
    End Property
    ''' <summary>
    ''' Dispatch block flag of the rental's subtype, refreshed in Page_Init1. When True,
    ''' btn_despachar_Click also runs the per-part block and quantity checks; equipment block checks
    ''' run whether or not it is set.
    ''' </summary>
    Private Property a_bol_bloqueaDespachoSubtipo() As Boolean
        Get
            Return CBool(ViewState("a_bol_bloqueaDespachoSubtipo"))
        End Get
        Set(value As Boolean)
            ViewState("a_bol_bloqueaDespachoSubtipo") = value
        End Set
    End Property
#End Region
#Region "Metodos"
    ''' <summary>
    ''' Points the page's shared popup, which Page_Init1 binds to pop_agregarEquipo, at the
    ''' equipment search control and shows it. The control's answer comes back through
    ''' pop_agregarEquipo_aceptar, which tells equipment from parts by command name.
    ''' </summary>
    Private Sub s_mostrarPop()
        With CType(Page, FormularioASPX)
            .popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "BuscarEquipos")
            .popup.a_str_control = "alq/pop_buscarEquipos.ascx"
            .popup.a_str_parametro = ""
            .popup.a_bol_mostrarSAMM = True
            .popup.a_bol_visible = True
            .Visible = True

        End With
    End Sub

    ''' <summary>
    ''' Same popup setup as s_mostrarPop but loading the part search control; its answer reaches the
    ''' same aceptar handler under the agregar_Repuesto command.
    ''' </summary>
    Private Sub s_mostrarPop2()
        With CType(Page, FormularioASPX)
            .popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "BuscarRepuestos")
            .popup.a_str_control = "alq/pop_buscarRepuestos.ascx"
            .popup.a_str_parametro = ""
            .popup.a_bol_mostrarSAMM = True
            .popup.a_bol_visible = True
            .Visible = True
        End With
    End Sub

    ''' <summary>
    ''' The argument has the form "idDetalleAlquiler|id_equipo". If no row matches, indexing the
    ''' empty Select result throws.
    ''' </summary>
    Private Sub s_eliminardetalleequipo(p_str_iddetalle As String)
        ' Both key parts go straight into the Select filter, e.g. '12|345' becomes
        ' idDetalleAlquiler=12 and id_equipo= 345. Only the ViewState table changes and nothing is
        ' written to the database; rows added from the popup carry idDetalleAlquiler 0.
        a_dtt_equipos.Rows.Remove(a_dtt_equipos.Select("idDetalleAlquiler=" & p_str_iddetalle.Split("|")(0) & " and id_equipo= " & p_str_iddetalle.Split("|")(1))(0))
        grv_equipos.DataSource = a_dtt_equipos
        grv_equipos.DataBind()
    End Sub
    ''' <summary>
    ''' Reloads the serialized rows of the rental into a_dtt_equipos, relabels the grid headers,
    ''' binds and wires the header checkboxes. The selected columns stamp fechaDespachoEq with the
    ''' server's current time as text, start chkot as the text 'false' and sucursal as 0, and look
    ''' up whether the equipment's catalog entry handles a horometer.
    ''' </summary>
    Private Sub s_cargarEquiposAfiliados(p_int_alquiler As Integer)
        ' Both filters start as 1=0, a condition no row satisfies, so nothing loads unless
        ' bus_sucursal holds a value above 0.
        Dim lt_str_filtros As String = "1=0", lt_str_filtroSerializado As String = "1=0"
        If bus_sucursal.ValorSeleccionado > 0 Then
            lt_str_filtros = "1=0 and active = 1 and id_sucursal in (" & bus_sucursal.ValorSeleccionado & ") "
            lt_str_filtroSerializado = "esSerializado > 0 and equ_equipo_equipo_serial <> ''"
        End If

        If Not a_dtt_equipos Is Nothing Then
            a_dtt_equipos.Rows.Clear()
        End If
        ' SQL gives AND precedence over OR, so the filter reads (lt_str_filtros and id_equipo>0)
        ' or (lt_str_filtroSerializado and this rental and estadoalquiler=1). Both operands begin
        ' with 1=0 until a branch is picked, so on first load the grid is empty. After that, rows
        ' come from the second operand: serialized equipment of this rental with a non-empty
        ' serial.
        a_dtt_equipos = equ_detalleAlquiler.f_dttequ_detalleAlquileres(lt_str_filtros & " and id_equipo>0 or " & lt_str_filtroSerializado & " and [id_documento.alquiler]=" & p_int_alquiler & " and estadoalquiler=" & 1, "[equ_equipo_equipo] asc ", "'" & Date.Now.ToString & "' as fechaDespachoEq,fechadespacho_ff as 'despacho',[equ_equipo_equipo] as equipo,[equ_equipo_equipo_serial] as serial,[equ_equipo_horometroactual] as horometroActual,[id_equipo],[id] as idDetalleAlquiler,[id_tercero] as id_tercero,[id_documento.alquiler] as id_Alquiler,0 as sucursal,'' as chk_despacharEquipos,(select mlo.manejahorometro from [cat_catalogo.equipo] mlo where mlo.id=view_equ_detallealquiler.[equ_equipo_id_catalogo.equipo]) as tienehorometro,equ_equipo_id_equipo as id_equipoPadre,'false' as chkot,bloquearDespacho", "")
        s_cargartitulogrid(grv_equipos)
        grv_equipos.DataSource = a_dtt_equipos
        grv_equipos.DataBind()
        ' The header is only touched when there are data rows, because with no data rows the grid
        ' may have no HeaderRow. The client scripts receive the grid's client id and row count so
        ' they can walk every row's select or omit-horometer checkbox. Both header boxes are reset
        ' to unchecked after each reload.
        If grv_equipos.Rows.Count > 0 Then
            CType(grv_equipos.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "javascript:s_checkTodoEquipo(this," & grv_equipos.ClientID & "," & grv_equipos.Rows.Count & ");"
            CType(grv_equipos.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False
            CType(grv_equipos.HeaderRow.FindControl("lbl_horometro"), Label).Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_horometroactual")
            CType(grv_equipos.HeaderRow.FindControl("chb_omitirHorometro"), CheckBox).ToolTip = f_str_textoDesdeArchivoRecurso("res_mensajes", "omitirHorometro")
            CType(grv_equipos.HeaderRow.FindControl("chb_omitirHorometro"), CheckBox).Attributes("onclick") = "javascript:s_checkTodoOmitirHorometro(this," & grv_equipos.ClientID & "," & grv_equipos.Rows.Count & ", 'txt_horometroActual');"
            CType(grv_equipos.HeaderRow.FindControl("chb_omitirHorometro"), CheckBox).Checked = False
        End If

    End Sub
    ''' <summary>
    ''' Loads the rental's non-serialized lines that have a catalog id, optionally restricted to the
    ''' chosen branch. cantidadDespacho is proposed as requested minus already rented, e.g. 10
    ''' requested and 4 rented gives 6. existencias starts empty and calcular_existencias later
    ''' fills the label for the selected warehouse.
    ''' </summary>
    Private Sub s_cargarRepuestosAfiliados(p_int_alquiler As Integer)

        Dim lt_str_filtros As String = "[id_documento.alquiler]=" & p_int_alquiler & " and esSerializado = 0 and id_Catalogo > 0 "

        If bus_sucursal.ValorSeleccionado > 0 Then
            ' The base filter ends in a space, so this appends cleanly, for example as '...
            ' id_Catalogo > 0 and id_sucursal =7'.
            lt_str_filtros += "and id_sucursal =" & bus_sucursal.ValorSeleccionado
        End If

        a_dtt_repuestos = equ_detalleAlquiler.f_dttequ_detalleAlquileres(lt_str_filtros, "[cat_catalogo_catalogo] asc", "cat_catalogo_codigoinventario as codigoinventario,[cat_catalogo_catalogo] as repuesto,[id_catalogo]as id_catalogo,'' as existencias,'" & Date.Now.ToString & "' as fechaseleccionada,[cantidadSolicitada]-[cantidadAlquilada] as cantidadDespacho,[cantidadAlquilada] as cantidadalquilada,[id] as id_detalleAlquiler,[cantidadSolicitada] as cantidadplaneada, '' as chk_despacharrepuestos, bloquearDespacho", "")

        s_cargartitulogrid(grv_repuestos)
        grv_repuestos.DataSource = a_dtt_repuestos
        grv_repuestos.DataBind()

    End Sub

    Private Sub s_eliminarDetalleRepuesto(p_str_iddetalle As String)
        ' Here the argument order is id_catalogo first, then the detail id: '77|12' selects
        ' id_detallealquiler =12 and id_catalogo = 77. A key with no matching row makes the (0)
        ' index throw, and only the ViewState table changes.
        a_dtt_repuestos.Rows.Remove(a_dtt_repuestos.Select("id_detallealquiler  =" & p_str_iddetalle.Split("|")(1) & " and id_catalogo = " & p_str_iddetalle.Split("|")(0))(0))
        grv_repuestos.DataSource = a_dtt_repuestos
        grv_repuestos.DataBind()
    End Sub
#End Region

#Region "Eventos"

    ''' <summary>
    ''' Runs on every request, postbacks included, so the rental id and the subtype's block flag are
    ''' always reloaded before Load and before any control event. The popup must be bound here
    ''' because s_mostrarPop, s_mostrarPop2 and s_limpiarpop all act on the page's popup property. A
    ''' non-numeric id in the query string makes CInt throw.
    ''' </summary>
    Protected Sub Page_Init1(sender As Object, e As System.EventArgs) Handles Me.Init
        Dim lo_doc_documento As doc_documento_alquiler = Nothing
        popup = pop_agregarEquipo
        a_int_alquiler = CInt(Request.QueryString("id"))
        lo_doc_documento = New doc_documento_alquiler(a_int_alquiler, -1)
        Dim lo_subtipo As New doc_subtipoDocumento(lo_doc_documento.a_int_id_subtipoDocumento, -1)
        a_bol_bloqueaDespachoSubtipo = lo_subtipo.a_bol_bloquearDespacho
    End Sub
    Protected Sub Page_Load1(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Registered on every load, outside the IsPostBack check, so restaurar_enter runs again
        ' for btn_despachar after each round trip.
        ScriptManager.RegisterStartupScript(Me.Page, Me.GetType(), "JavaScript", "javascript:restaurar_enter('" & btn_despachar.ClientID & "');", True)
        If Not IsPostBack Then
            ' Active warehouses of active, rental-enabled branches of the own company. When
            ' exactly one exists it is preselected; otherwise the user must pick one.
            Dim lt_dtt As DataTable = gen_bodega.f_dttgen_bodegas(" active=1 and  id_sucursal in ( select id from ter_sucursal where active=1 and paraalquiler =1 and id_tercero in (select id from ter_tercero where active=1 and esempresapropia=1))", "", "id", "")
            If lt_dtt.Rows.Count = 1 Then
                bus_bodega.ValorSeleccionado = lt_dtt.Rows(0)("id")
            End If

            ' Order matters: both loaders must run before the row counts below read
            ' a_dtt_repuestos and a_dtt_equipos. With no branch chosen yet, the equipment grid
            ' comes back empty while parts load for every branch.
            s_cargarEquiposAfiliados(a_int_alquiler)
            s_cargarRepuestosAfiliados(a_int_alquiler)
            s_cargarAdicional()

            If (a_dtt_repuestos.Rows.Count > 0) Or (a_dtt_equipos.Rows.Count > 0) Then
                txt_observacionesDesp.Enabled = True
            End If
            fec_despacho.FechaSeleccionada = Date.Now
            ' The branch picker only offers branches that appear on this rental's detail lines.
            bus_sucursal.a_str_filtroTemporal = "id in(select id_sucursal from view_equ_detalleAlquiler where [id_documento.alquiler]=" & a_int_alquiler & ")"
            bus_sucursal.s_enlazar()

            s_inicializarControles()
        End If
        ' Tabs are rebuilt on every request, and s_crearTabs also decides each time whether the
        ' production tab is hidden.
        s_crearTabs()

    End Sub

    ''' <summary>
    ''' Sets labels, client handlers and search-control filters on first load. Both document-subtype
    ''' pickers follow the same rule: start with all active subtypes of the target document type.
    ''' When the document flow has rows from this rental's subtype to that type, only the flow's
    ''' destinations are kept; with no flow rows the broad filter stays.
    ''' </summary>
    Private Sub s_inicializarControles()
        Dim lt_str_filtroSubtipoDestino As String
        Dim lt_str_filtroBodega As String
        Dim lt_str_filtroSucursal As String
        Dim lt_dtt_subtipoAlquiler As DataTable
        Dim lt_dtt_subtypeRelations As DataTable
        Dim lt_dtt_bodegaUsuario As DataTable
        Dim lt_dtt_subtypeRelationSalida As DataTable
        Dim lo_doc_documento As doc_documento_alquiler = Nothing

        btn_despachar.Attributes("onkeypress") = "javascript:return eval_enter(event,'" & btn_despachar.ClientID & "','" & lbl_mensaje.ClientID & "');"
        lo_doc_documento = New doc_documento_alquiler(a_int_alquiler, -1)
        ' Inventory-affecting states of the exit document type. With none configured, the dispatch
        ' button is disabled and noEstadoAfectainventario is shown at the end of this method.
        lt_dtt_subtipoAlquiler = doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("id_tipodocumento=" & tipodocumento.salida & " and afectainventario=1 ", "", "id,estadoTipoDocumento_codigo", "")

        lt_str_filtroSubtipoDestino = "active=1 and id_tipodocumento in(" & tipodocumento.salida & ")"
        lt_dtt_subtypeRelations = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & lo_doc_documento.a_int_id_subtipoDocumento & " and doc_subtipodocumento_destino_id_tipodocumento=" & tipodocumento.salida, "", "", f_str_empresaActual())
        If lt_dtt_subtypeRelations.Rows.Count > 0 Then
            lt_str_filtroSubtipoDestino &= " and id in(" & f_str_campoToComas(lt_dtt_subtypeRelations, "id_subtipoDocumento_destino") & ")"
        End If

        lt_str_filtroBodega = ""
        lt_str_filtroSucursal = ""
        ' Warehouses assigned to the current user. With no assignment, lt_str_filtroBodega stays
        ' empty and bus_bodega is bound with an empty temporary filter.
        lt_dtt_bodegaUsuario = gen_bodega_usuario.f_dttgen_bodega_usuarios("active= 1 and id_usuario=" & f_int_usuarioActual(), "", "", f_str_empresaActual())
        If lt_dtt_bodegaUsuario.Rows.Count > 0 Then
            lt_str_filtroBodega = " id in(" & f_str_campoToComas(lt_dtt_bodegaUsuario, "id_bodega") & ")"
        End If

        Dim lt_str_filtroSubtipoSalida As String = "active=1 and id_tipodocumento in(" & tipodocumento.subalquiler & ")"
        lt_dtt_subtypeRelationSalida = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & lo_doc_documento.a_int_id_subtipoDocumento & " and doc_subtipodocumento_destino_id_tipodocumento=" & tipodocumento.subalquiler, "", "", f_str_empresaActual())
        If lt_dtt_subtypeRelationSalida.Rows.Count > 0 Then
            lt_str_filtroSubtipoSalida &= " and id in(" & f_str_campoToComas(lt_dtt_subtypeRelationSalida, "id_subtipoDocumento_destino") & ")"
        End If

        btn_despachar.OnClientClick = "javascript:deshabilitarControl(this);"
        lbl_bodega.Text = f_str_textoRecurso("res_etiquetas_alq", "bodegaorigen")
        lbl_fechadespacho.Text = f_str_textoRecurso("res_etiquetas_alq", "fechaDespacho")
        lbl_sucursal.Text = f_str_textoRecurso("res_metadata", "ter_sucursal_sucursal")
        lbl_tituloPagina.Text = f_str_textoRecurso("res_titulopagina", "forms_alq_despacho")
        lbl_observaciones.Text = f_str_textoRecurso("res_etiquetas_alq", "observaciones")
        lbl_subtipo.Text = f_str_textoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento")
        lbl_departamentoSolicitud.Text = f_str_textoRecurso("res_metadata", "ort_departamentosolicitud_departamentosolicitud")
        lbl_tipoServicio.Text = f_str_textoRecurso("res_metadata", "gen_tiposervicio_tiposervicio")
        lbl_subtipoDocumento.Text = f_str_textoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento")
        chk_todosot.Text = f_str_textoRecurso("res_etiquetas", "aplicarTodos")
        pnl_equipo.GroupingText = f_str_textoRecurso("res_etiquetas_alq", "serializados")
        pnl_repuesto.GroupingText = f_str_textoRecurso("res_etiquetas_alq", "noserializados")
        pnl_detalleDespacho.GroupingText = f_str_textoRecurso("res_etiquetas_alq", "detalle")
        pnl_adicional.GroupingText = f_str_textoRecurso("res_etiquetas_alq", "adicional")
        s_llenarInformacion()
        bus_subtipo.a_str_filtroTemporal = lt_str_filtroSubtipoDestino
        bus_subtipo.s_enlazar()
        bus_bodega.a_str_filtroTemporal = lt_str_filtroBodega
        bus_bodega.s_enlazar()

        bus_sucursal.a_str_filtros = lt_str_filtroSucursal
        txt_observacionesDesp.TextMode = TextBoxMode.MultiLine
        btn_despachar.Enabled = lt_dtt_subtipoAlquiler.Rows.Count > 0
        ' The confirm prompt returns false when declined, which stops the click before the
        ' postback.
        btn_despachar.Attributes("onclick") = "javascript:if(!confirm('" & f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarSeleccion") & "')){return false;};"

        bus_subtipoDocumento.a_str_filtroTemporal = lt_str_filtroSubtipoSalida
        bus_subtipoDocumento.s_enlazar()
        bus_tipoServicio.s_enlazar()
        bus_departamentoSolicitud.s_enlazar()

        ' The OT fields start hidden; chk_CheckedChanged shows them once any equipment row has
        ' chkot set.
        bus_subtipoDocumento.Visible = False
        bus_departamentoSolicitud.Visible = False
        bus_tipoServicio.Visible = False
        lbl_departamentoSolicitud.Visible = False
        lbl_subtipoDocumento.Visible = False
        lbl_tipoServicio.Visible = False

        If lt_dtt_subtipoAlquiler.Rows.Count = 0 Then
            lbl_mensaje.Text = f_str_textoRecurso("res_mensajes", "noEstadoAfectainventario")
            lbl_mensaje.CssClass = "lbl_mensaje"
            lbl_mensaje.Visible = lbl_mensaje.Text <> ""
        End If
    End Sub
    ''' <summary>
    ''' Only arguments containing '|' are forwarded, because s_eliminardetalleequipo indexes both
    ''' halves of the split.
    ''' </summary>
    Protected Sub grv_equipos_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grv_equipos.RowCommand
        If e.CommandName = "eliminar" Then
            If e.CommandArgument.ToString().Contains("|") Then
                s_eliminardetalleequipo(e.CommandArgument)
            End If

        End If
    End Sub
    Protected Sub btn_agregarEquipo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_agregarEquipo.Click
        s_mostrarPop()
    End Sub
    ''' <summary>
    ''' Handles both popups. 'agregarEquipo' carries comma-separated equipment ids and
    ''' 'agregar_Repuesto' carries comma-separated catalog ids. Each id is loaded and appended as a
    ''' new row with detail id 0. The grid is then rebound and the popup reset, and every row in the
    ''' grid, old or new, gets its dispatch checkbox checked. A non-numeric id makes CInt throw.
    ''' </summary>
    Protected Sub pop_agregarEquipo_aceptar(sender As Object, e As System.EventArgs) Handles pop_agregarEquipo.aceptar
        Dim lt_ids As String()
        Dim lt_obj_equipo As equ_equipo
        If (CType(e, CommandEventArgs).CommandName = "agregarEquipo") Then
            lt_ids = CType(e, CommandEventArgs).CommandArgument.ToString.Split(",")
            For Each lt_id In lt_ids
                lt_obj_equipo = New capadatos.samm_datos.equ_equipo(CInt(lt_id), -1)

                a_dtt_equipos.Rows.Add(a_dtt_equipos.NewRow())
                a_dtt_equipos.Rows(a_dtt_equipos.Rows.Count - 1)("idDetalleAlquiler") = 0
                a_dtt_equipos.Rows(a_dtt_equipos.Rows.Count - 1)("id_equipo") = lt_obj_equipo.a_int_id
                a_dtt_equipos.Rows(a_dtt_equipos.Rows.Count - 1)("equipo") = lt_obj_equipo.a_str_equipo
                a_dtt_equipos.Rows(a_dtt_equipos.Rows.Count - 1)("serial") = lt_obj_equipo.a_str_equipo_serial
                ' DataTable column names match without regard to case when only one column fits,
                ' so this fills the horometroActual column selected in s_cargarEquiposAfiliados.
                a_dtt_equipos.Rows(a_dtt_equipos.Rows.Count - 1)("horometroactual") = lt_obj_equipo.a_dbl_horometroActual
            Next
            s_cargartitulogrid(grv_equipos)
            grv_equipos.DataSource = a_dtt_equipos
            grv_equipos.DataBind()
            s_limpiarpop()
            For Each lt_row As GridViewRow In grv_equipos.Rows
                CType(lt_row.FindControl("chk_despacharEquipos"), CheckBox).Checked = True
            Next
        End If
        If (CType(e, CommandEventArgs).CommandName = "agregar_Repuesto") Then
            Dim lt_obj_catalogo As cat_catalogo
            lt_ids = CType(e, CommandEventArgs).CommandArgument.ToString.Split(",")

            For Each lt_id In lt_ids
                lt_obj_catalogo = New cat_catalogo(CInt(lt_id), -1)
                ' New part rows propose a dispatch quantity of 0 and take the current time as
                ' their selected date.
                a_dtt_repuestos.Rows.Add(a_dtt_repuestos.NewRow())
                a_dtt_repuestos.Rows(a_dtt_repuestos.Rows.Count - 1)("id_detalleAlquiler") = 0
                a_dtt_repuestos.Rows(a_dtt_repuestos.Rows.Count - 1)("repuesto") = lt_obj_catalogo.a_str_catalogo
                a_dtt_repuestos.Rows(a_dtt_repuestos.Rows.Count - 1)("id_catalogo") = lt_obj_catalogo.a_int_id
                a_dtt_repuestos.Rows(a_dtt_repuestos.Rows.Count - 1)("existencias") = lt_obj_catalogo.a_str_catalogo_codigo
                a_dtt_repuestos.Rows(a_dtt_repuestos.Rows.Count - 1)("fechaseleccionada") = Date.Now
                a_dtt_repuestos.Rows(a_dtt_repuestos.Rows.Count - 1)("cantidadDespacho") = 0
            Next

            s_cargartitulogrid(grv_repuestos)
            grv_repuestos.DataSource = a_dtt_repuestos
            grv_repuestos.DataBind()
            s_limpiarpop()
            For Each lt_row As GridViewRow In grv_repuestos.Rows
                CType(lt_row.FindControl("chk_despacharrepuestos"), CheckBox).Checked = True
            Next
        End If

    End Sub
    Protected Sub btn_agregarRepuesto_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_agregarRepuesto.Click

        s_mostrarPop2()
        ClearChildViewState()
    End Sub

    ''' <summary>
    ''' As with equipment rows, an argument without '|' is ignored, so the split in
    ''' s_eliminarDetalleRepuesto always has two parts.
    ''' </summary>
    Protected Sub grv_repuestos_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grv_repuestos.RowCommand
        If e.CommandName = "eliminarRepu" Then
            If e.CommandArgument.ToString().Contains("|") Then
                s_eliminarDetalleRepuesto(e.CommandArgument)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Validates and performs the dispatch. The grids are copied into tables first, so every check
    ''' and every service call sees the same selection. Messages build up in lbl_mensaje, and the
    ''' service runs only when the label is still empty after all checks. The horometer check
    ''' returns its own codes, which the final Else branches translate.
    ''' </summary>
    Protected Sub btn_despachar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_despachar.Click
        Dim lt_str_mensaje As String
        Dim lt_str_mensajeequipos As String = ""
        Dim lt_int_usuario As Integer = f_int_usuarioActual()
        Dim lt_dbl_ajustehorometro As Double = 0
        Dim lt_dtt_equipos As DataTable = f_dtt_crearTablaEquipos()
        Dim lt_tbl_repuestos As DataTable = f_dtt_crearTablaRepuestos()
        Dim ldt_adicionales As DataTable = f_dtt_crearTablaAdicionales()
        Dim lt_doc_doc As New doc_documento_alquiler(a_int_alquiler, f_int_usuarioActual())
        Dim lt_str_msjAdicionales As String = ""
        ' Returns the first stock, duplicate or preliquidation problem, or an empty string. Any
        ' text here skips the remaining checks, which are nested under this If.
        lbl_mensaje.Text = f_str_validarDespachoPrevio(lt_doc_doc, lt_tbl_repuestos, lt_dtt_equipos, bus_bodega.ValorSeleccionado)
        If lbl_mensaje.Text = "" Then
            ' The subtype, date and warehouse checks assign the label, so when several fail only
            ' the last one's message remains. The branch check appends after a break, so a missing
            ' subtype and a missing branch together show the subtype text followed by the branch
            ' text.
            If bus_subtipo.ValorSeleccionado < 1 Then
                lbl_mensaje.Text = f_str_textoRecurso("res_mensajes", "seleccionarSubtipo")
                lbl_mensaje.CssClass = "lbl_mensaje"
            End If
            ' Equality with this literal date is taken as no date chosen and yields
            ' seleccionarfecha.
            If fec_despacho.FechaSeleccionada = #1/1/1900# Then
                lbl_mensaje.Text = f_str_textoRecurso("res_mensajes", "seleccionarfecha")
                lbl_mensaje.CssClass = "lbl_mensaje"
            End If
            If bus_bodega.ValorSeleccionado = 0 Then
                lbl_mensaje.Text = f_str_textoRecurso("res_mensajes", "selbodegadespachar")
                lbl_mensaje.CssClass = "lbl_mensaje"
            End If
            If bus_sucursal.ValorSeleccionado <= 0 Then
                lbl_mensaje.Text &= "</br>" & f_str_textoRecurso("res_mensajes", "selsucursalespachar")
                lbl_mensaje.CssClass = "lbl_mensaje"
            End If

            'Si el mes por el cual se está despachando está activo y la fecha es mayor a la última facturada muestra mensaje de error.
            If fec_despacho.FechaSeleccionada > #1/1/1900# AndAlso Not lt_doc_doc.a_bol_mesVencido Then

                ' Ordering by fechaUltimafactura_fh is ascending and only the top row is kept, so
                ' this is the earliest last-invoice date among this rental's lines that are not
                ' totaldespachado. A dispatch date later than it appends fechaDespachomayor. When
                ' no line has been invoiced, the query returns no row and nothing is checked.
                Dim lt_dtt_fechasDespachoAuxi As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres(" [id_documento.alquiler] =  '" & a_int_alquiler &
                                                                                          "' and fechaUltimafactura_fh > convert(datetime,'01/01/1900',103) and estadoalquiler <> " & CInt(estadoalquiler.totaldespachado),
                                                                                          "fechaUltimafactura_fh", "top 1 id,fechaUltimafactura_fh", f_str_empresaActual())
                If lt_dtt_fechasDespachoAuxi.Rows.Count > 0 AndAlso fec_despacho.FechaSeleccionada > CDate(lt_dtt_fechasDespachoAuxi.Rows(0)("fechaUltimafactura_fh")) Then
                    lbl_mensaje.Text &= "</br>" & f_str_textoRecurso("res_mensajes", "fechaDespachomayor")
                    lbl_mensaje.CssClass = "lbl_mensaje"
                End If

            End If

            If a_bol_bloqueaDespachoSubtipo Then
                'Validaciones de repuestos cantidad alquilada.
                For Each lt_row As DataRow In lt_tbl_repuestos.Rows
                    ' This Boolean column was filled from each row's hidden
                    ' bloqueadespacho_repuesto field.
                    If lt_row("bloquearDespacho") Then
                        lbl_mensaje.Text &= "</br> " & f_str_textoRecurso("res_etiquetas_alq", "mensajeDespacho") & " " & lt_row("repuesto") & " " & f_str_textoRecurso("res_etiquetas_alq", "despachoBloqueado")
                        lbl_mensaje.CssClass = "lbl_mensaje"
                    End If
                    ' Both values are grid text. The cap is rented minus the existencias column
                    ' read from the grid: rented 10 and existencias 3 allow at most 7, so asking
                    ' for 8 appends the message with 7.
                    If lt_row("cantidadDespacho") <> "" And lt_row("cantidadalquilada") <> "" Then
                        If CInt(lt_row("cantidadDespacho")) > CInt(lt_row("cantidadalquilada")) - CInt(lt_row("existencias")) Then
                            lbl_mensaje.Text &= "</br> " & f_str_textoRecurso("res_etiquetas_alq", "cantidadDespachoSolicitada1") & " " & lt_row("repuesto") & " " & f_str_textoRecurso("res_etiquetas_alq", "cantidadDespachoSolicitada2") & " " & (CInt(lt_row("cantidadalquilada")) - CInt(lt_row("existencias")))
                            lbl_mensaje.CssClass = "lbl_mensaje"
                        End If
                    End If

                    'Se valida la relacion de cantidad despachada con el control del itemdocumento que se recupera por medio del detalle de alquiler
                    Dim lt_dtt_itemDocumento As DataTable = alq_detallealquiler_itemdocumento.f_dttalq_detallealquiler_itemdocumentos(" id_detalleAlquiler =  " & lt_row("id_detalleAlquiler") & "", "", "doc_itemDocumento_cantidadEjecutado,id_detalleAlquiler, id_itemDocumento, doc_itemDocumento_id_documento", f_str_empresaActual())
                    ' Net quantity already executed for this detail line across its linked item
                    ' documents, used as a second cap below.
                    Dim lt_int_sumaCant As Integer = 0 'Se utiliza para sumar los valores acumulados de los items que se encuentran dentro del detalleDocumento
                    For Each lt_drw As DataRow In lt_dtt_itemDocumento.Rows
                        ' The month test is repeated for every item row. When the month is expired
                        ' no item counts and the sum stays 0.
                        If Not New doc_documento_alquiler(a_int_alquiler, CInt("-1")).a_bol_mesVencido Then 'Si es mes vencido no se toma en cuenta
                            Dim lt_estadoTipDoc As DataTable = doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("active = 1 and id in (select id_estadoTipoDocumento from doc_documento where id = " & lt_drw("doc_itemDocumento_id_documento") & ") and estadoTipoDocumento_codigo <> 'CAN'", "", "", f_str_empresaActual())
                            If lt_estadoTipDoc.Rows.Count > 0 Then
                                ' Only documents whose state is active and not CAN count. Items
                                ' from a document whose type id differs from 5 add their executed
                                ' quantity. Items from a type-5 document whose parent id is not
                                ' this rental subtract it. For example, executed 3 and 2, plus 1
                                ' on such a type-5 document, give 4.
                                If (New doc_tipoDocumento(New doc_subtipoDocumento(New doc_documento(CInt(lt_drw("doc_itemDocumento_id_documento")), CInt("-1")).a_int_id_subtipoDocumento, CInt("-1")).a_int_id_tipoDocumento, CInt("-1")).a_int_id <> 5) Then
                                    lt_int_sumaCant += lt_drw("doc_itemDocumento_cantidadEjecutado")
                                ElseIf (New doc_documento(CInt(lt_drw("doc_itemDocumento_id_documento")), f_int_usuarioActual()).a_int_id_documento <> a_int_alquiler) Then
                                    lt_int_sumaCant -= lt_drw("doc_itemDocumento_cantidadEjecutado")
                                End If
                            End If
                        End If
                    Next

                    ' Late binding turns the text columns into numbers here. With rented 10 and a
                    ' net executed sum of 4, up to 6 may be dispatched, so asking for 7 appends
                    ' cantidadSumaDespacho with 6.
                    If lt_row("cantidadDespacho") > lt_row("cantidadalquilada") - lt_int_sumaCant Then
                        lbl_mensaje.Text &= "</br> " & f_str_textoRecurso("res_etiquetas_alq", "cantidadDespachoSolicitada1") & " " & lt_row("repuesto") & " " & f_str_textoRecurso("res_etiquetas_alq", "cantidadSumaDespacho") & " " & (CInt(lt_row("cantidadalquilada")) - lt_int_sumaCant)
                        lbl_mensaje.CssClass = "lbl_mensaje"
                    End If
                Next
            End If
            'Validaciones de equipos bloqueados para despacho
            For Each lt_row As DataRow In lt_dtt_equipos.Rows
                ' Equipment block flags come from the grid's hidden bloqueadespacho_equipo field
                ' and are checked whatever the subtype flag says. Each blocked unit adds one line.
                If lt_row("bloquearDespacho") Then
                    lbl_mensaje.Text &= "</br> " & f_str_textoRecurso("res_etiquetas_alq", "mensajeDespacho") & " " & lt_row("equipo") & " " & f_str_textoRecurso("res_etiquetas_alq", "despachoBloqueado")
                    lbl_mensaje.CssClass = "lbl_mensaje"
                End If
            Next
        End If
        If lbl_mensaje.Text = "" Then
            ' At least one equipment, part or additional row must be selected; otherwise
            ' noequiposrepuestoalquiler is shown.
            If lt_dtt_equipos.Rows.Count > 0 Or lt_tbl_repuestos.Rows.Count > 0 Or ldt_adicionales.Rows.Count > 0 Then
                ' Part quantities must convert to non-negative integers. As a side effect, boxes
                ' holding non-numeric text are rewritten to 0.
                If f_bol_validarCantiDespacho() Then

                    ' Empty means every selected horometer passed. Any other text is routed to the
                    ' messages in the outermost Else.
                    Dim lt_str_validarhorometro As String = f_bol_validarHorometroEquipos()
                    If lt_str_validarhorometro = "" Then
                        ' Equipment already on this rental, or on another live or historical
                        ' rental, produces text here. The dispatch proceeds only when it is empty,
                        ' and the same variable then collects the service responses.
                        lt_str_mensajeequipos = f_str_equiposalquilados(lt_dtt_equipos)
                        If lt_str_mensajeequipos = "" Then
                            Dim lt_str_observaciones As String
                            Dim lt_str_observacionesAuxi As String
                            lt_str_observaciones = txt_observacionesDesp.Text
                            lt_str_observacionesAuxi = txt_observacionesDesp.Text

                            ' Snapshot of every detail line of the rental, read before the
                            ' dispatch changes them; it is passed later to the anticipated
                            ' liquidation.
                            Dim lt_dtt_detalleAlq As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("[id_documento.alquiler] = '" & a_int_alquiler & "'", "id", "", "01")
                            'Se usa el ternario para determinar si se manda una sucursal por seleccionar en el despacho sin facturas previas.
                            lt_str_mensajeequipos &= t_obj_despacho.f_str_realizarDespacho(lt_dtt_equipos, lt_tbl_repuestos, ldt_adicionales,
                                                                    IIf(bus_sucursal.ValorSeleccionado > 0, bus_sucursal.ValorSeleccionado, 0),
                                                                    fec_despacho.FechaSeleccionada, a_int_alquiler,
                                                                        lt_str_observaciones, IIf(bus_subtipo.ValorSeleccionado > 0, bus_subtipo.ValorSeleccionado, 0), f_int_usuarioActual(), f_str_empresaActual())

                            ' On success the service returns text containing ok, with
                            ' '|'-separated segments. The second segment is taken as the new exit
                            ' document id and handed to f_str_afiliarDocumentoSalida.
                            If lt_str_mensajeequipos.Contains("ok") Then

                                ' The affiliation result is appended to the same string, so the
                                ' later tests and the link below read the combined text.
                                lt_str_mensajeequipos &= t_obj_despacho.f_str_afiliarDocumentoSalida(a_int_alquiler, lt_str_mensajeequipos.Split("|")(1), lt_dbl_ajustehorometro, lt_int_usuario, fec_despacho.FechaSeleccionada,
                                                              IIf(bus_bodega.ValorSeleccionado > 0, bus_bodega.ValorSeleccionado, 0), lt_dtt_equipos, lt_tbl_repuestos, ldt_adicionales)

                                ' Runs only for a rental whose month is not expired, checked on a
                                ' document reloaded after the dispatch. The liquidation object
                                ' first receives the dispatched equipment and then records the
                                ' anticipated liquidation with the pre-dispatch snapshot. Finally,
                                ' start dates are adjusted for the same equipment, parts, branch
                                ' and date.
                                If lt_str_mensajeequipos.Contains("ok") AndAlso Not New doc_documento_alquiler(a_int_alquiler, f_int_usuarioActual()).a_bol_mesVencido Then
                                    'SE almacena la liquidación anticipada para los alquileres antes de ejecutar el mes.
                                    Dim l_obj_liquidacionAlquiler As ILiquidacionAlquiler = FabricaLiquidacionAlquiler.f_obj_liquidacionAlquiler
                                    Dim lt_dts_detalleliquidacion As New DataSet

                                    l_obj_liquidacionAlquiler.f_dtt_asignarEquiposDespachados(lt_dtt_equipos)
                                    l_obj_liquidacionAlquiler.f_str_registrarLiquidacionAnticipada(a_int_alquiler,
                                                                                                  lt_dtt_detalleAlq,
                                                                                                   lt_dts_detalleliquidacion, fec_despacho.FechaSeleccionada,
                                                                                               f_int_usuarioActual(), f_str_empresaActual())

                                    t_obj_despacho.f_str_ajustefechasInicio(lt_dtt_equipos, lt_tbl_repuestos, IIf(bus_sucursal.ValorSeleccionado > 0, bus_sucursal.ValorSeleccionado, 0), fec_despacho.FechaSeleccionada, a_int_alquiler, f_int_usuarioActual, f_str_empresaActual())

                                End If

                            End If
                            ' The label is cleared so that only the final outcome is shown.
                            lbl_mensaje.Text = ""
                            ' respuesta.ok.ToString gives the enum member's name, ok, so this test
                            ' matches the same text as the earlier ones.
                            If lt_str_mensajeequipos.Contains(respuesta.ok.ToString) Then
                                lt_str_mensaje = f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")
                                Dim lo_doc_doc As doc_documento
                                ' When the second segment is numeric, the success text becomes a
                                ' link that opens doc_documento_salida.aspx for that id, labelled
                                ' with the third segment. For example, 'ok|812|S-40' links to
                                ' id=812 and shows the message plus S-40.
                                If lt_str_mensajeequipos.Contains("|") AndAlso f_bol_esnumero(lt_str_mensajeequipos.Split("|")(1)) Then
                                    lo_doc_doc = New doc_documento(CInt(lt_str_mensajeequipos.Split("|")(1)), -1)
                                    lt_str_mensaje = "<a cssclass='lbl' target='_blank'   href='" & f_str_sitioWeb() & "/forms/doc/doc_documento_salida.aspx?id=" & lt_str_mensajeequipos.Split("|")(1) & "'>" & lt_str_mensaje & " " & lt_str_mensajeequipos.Split("|")(2) & "</a> "
                                End If

                                lbl_mensaje.Text = lt_str_mensaje
                                lbl_mensaje.CssClass = "lbl"
                                ' Grids are reloaded from the database so they reflect the lines
                                ' after dispatch.
                                s_cargarEquiposAfiliados(a_int_alquiler)
                                s_cargarRepuestosAfiliados(a_int_alquiler)
                            Else
                                ' Failure text is shown without its 'fallo|' prefix.
                                lbl_mensaje.Text = lt_str_mensajeequipos.Replace("fallo|", "")
                                lbl_mensaje.CssClass = "lbl_mensaje"
                            End If
                        Else
                            lbl_mensaje.Text = lt_str_mensajeequipos
                            lbl_mensaje.CssClass = "lbl_mensaje"

                        End If
                    Else
                        ' A dispatch date after today overrides any code with fechasfuturas.
                        ' Otherwise, the code FechaFutura maps to fechaInvalida,
                        ' FechaInvalidaEquipo maps to its own resource, and any other text maps to
                        ' horometroInvalido.
                        lbl_mensaje.Text = lt_str_validarhorometro
                        Dim lt_dtm_hoy As Date = Date.Today
                        lbl_mensaje.CssClass = "lbl_mensaje"
                        If fec_despacho.FechaSeleccionada > lt_dtm_hoy Then
                            lbl_mensaje.Text = f_str_textoRecurso("res_mensajes", "fechasfuturas")
                        Else
                            If lbl_mensaje.Text = "FechaFutura" Then
                                lbl_mensaje.Text = f_str_textoRecurso("res_mensajes", "fechaInvalida")
                            ElseIf lbl_mensaje.Text = "FechaInvalidaEquipo" Then
                                lbl_mensaje.Text = f_str_textoRecurso("res_mensajes", "FechaInvalidaEquipo")
                            Else
                                lbl_mensaje.Text = f_str_textoRecurso("res_mensajes", "horometroInvalido")
                            End If
                        End If

                    End If


                Else
                    lbl_mensaje.Text = f_str_textoRecurso("res_mensajes", "cantidadDespachoIncorrecta")
                    lbl_mensaje.CssClass = "lbl_mensaje"
                End If

            Else
                lbl_mensaje.Text = f_str_textoRecurso("res_mensajes", "noequiposrepuestoalquiler")
                lbl_mensaje.CssClass = "lbl_mensaje"
            End If
        End If

        ' The label is shown only when something was written to it.
        lbl_mensaje.Visible = lbl_mensaje.Text <> ""
        s_crearTabs()
    End Sub


    ''' <summary>
    ''' For each data row, limits the row's equipment search to units of this rental in Despachado
    ''' state. It shows that search for rows with a parent, or the checked component box for rows
    ''' without one. It attaches the component bubble when the unit has components and wires the
    ''' horometer box with keystroke filtering, a tooltip of the last reading and the omit checkbox.
    ''' </summary>
    Protected Sub grv_equipos_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grv_equipos.RowDataBound

        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim lt_bocadillo As String = ""
            Dim lt_lbl_idpadre As Label = CType(e.Row.FindControl("lbl_idpadre"), Label)
            Dim lt_chk_componente As CheckBox = CType(e.Row.FindControl("chk_componente"), CheckBox)
            Dim lt_chbOmitirHorometro As CheckBox = CType(e.Row.FindControl("chb_omitirHorometro"), CheckBox)
            Dim lt_bus_equipo As busquedaAvanzada = CType(e.Row.FindControl("bus_equipo"), busquedaAvanzada)
            Dim lt_txt_horometroActual As TextBox

            Dim lt_str_equipo As String = ""
            Dim lo_equipo As equ_equipo = Nothing
            Dim lt_str_Horometro As String = f_str_textoDesdeArchivoRecurso("res_etiquetas", "ultimoHorometro").ToString
            Dim lt_str_Ultimolectura As String = f_str_textoDesdeArchivoRecurso("res_etiquetas", "fechaHorometro").ToString
            lt_bus_equipo.a_str_filtroTemporal = " id in ( select id_equipo from equ_detallealquiler where active=1 and id_equipo>0 and estadoalquiler in(" & CStr(estadoalquiler.Despachado) & ") and [id_documento.alquiler] in(" & a_int_alquiler & "))"
            lt_bus_equipo.s_enlazar()
            ' A parent id above 0 marks the row as a component: the destination equipment search
            ' is shown, and chk_componente is hidden and unchecked.
            If CInt(lt_lbl_idpadre.Text) > 0 Then
                lt_bus_equipo.Visible = True
                lt_chk_componente.Visible = False
                lt_chk_componente.Checked = False
            Else
                lt_bus_equipo.Visible = False
                lt_chk_componente.Visible = True
                lt_chk_componente.Checked = True
            End If

            ' The label variable is reused for lbl_idequipo, so from here on the row's own
            ' equipment id drives the component bubble and the horometer tooltip.
            lt_lbl_idpadre = CType(e.Row.FindControl("lbl_idequipo"), Label)
            lt_bocadillo = f_str_componentesHTML(CInt(lt_lbl_idpadre.Text))

            If Not lt_bocadillo = "" Then
                ' The component table is escaped for a JavaScript string before being embedded.
                ' The bubble opens only while tbl_bocadillo is hidden.
                lt_chk_componente.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & System.Web.HttpUtility.JavaScriptStringEncode(lt_bocadillo) & "',40)}window.scrollTo(screen.height, screen.width); return false;"
                lt_chk_componente.Attributes("onblur") = "javascript:ocultar_bocadillo();"
                lt_chk_componente.Attributes("onmouseout") = "javascript:ocultar_bocadillo();"
            End If
            lt_txt_horometroActual = CType(e.Row.FindControl("txt_horometroActual"), TextBox)
            lt_str_equipo = CInt(lt_lbl_idpadre.Text)
            lo_equipo = New equ_equipo(lt_str_equipo, f_int_usuarioActual)
            lt_txt_horometroActual.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & t_str_separador & "');"
            lt_txt_horometroActual.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            ' The tooltip shows the unit's stored horometer and last reading date, loaded for each
            ' row through equ_equipo.
            lt_txt_horometroActual.Attributes.Add("onmouseover", "javascript:s_mostrarBocadillo(event,'<strong>" & lt_str_Horometro & ": </strong>" & lo_equipo.a_dbl_horometroActual & "<br /><strong>" & lt_str_Ultimolectura & ": </strong>" & lo_equipo.a_dat_ultimaLectura_fh & "');")
            lt_txt_horometroActual.Attributes.Add("onmouseout", "javascript:document.getElementById('tbl_bocadillo').style.display='none';")
            'Al presionar el check de omitirHorometro, se deshabilita el campo de texto para rellenar arbitrariamente
            lt_chbOmitirHorometro.Attributes("onclick") = "javascript:s_deshabilitarAlCambiar(document.getElementById('" & lt_chbOmitirHorometro.ClientID & "'), document.getElementById('" & lt_txt_horometroActual.ClientID & "'));"
            lt_chbOmitirHorometro.ToolTip = f_str_textoDesdeArchivoRecurso("res_mensajes", "omitirHorometro")
        End If
    End Sub

    ''' <summary>
    ''' Builds the tab links, each carrying the rental id, and marks despacho as active. The
    ''' production tab is hidden unless an active production-type tariff exists on a line of this
    ''' rental in Despachado state or state 3.
    ''' </summary>
    Private Sub s_crearTabs()
        Tabs.a_str_parametrosLink = "configuracion,id=" & a_int_alquiler & _
            "|devolucion,id=" & a_int_alquiler &
            "|liquidacion,id=" & a_int_alquiler &
            "|produccion,id=" & a_int_alquiler
        Tabs.a_str_tabActivo = "despacho"
        If alq_tarifa.f_dttalq_tarifas("equ_detallealquiler_estadoalquiler in (" & CInt(estadoalquiler.Despachado) & "," & 3 & ")  and  active=1 and [equ_detallealquiler_id_documento.alquiler]=" & a_int_alquiler & " and id_tipotarifa =" & CInt(tipotarifa.produccion), "", "", "").Rows.Count = 0 Then
            Tabs.a_str_tabsOcultos = "produccion"
        Else
            Tabs.a_str_tabsOcultos = ""
        End If
        Tabs.s_enlazar()
    End Sub


#End Region

    ''' <summary>
    ''' Closes the popup and clears its control and parameter, so the next open starts from the
    ''' control that s_mostrarPop or s_mostrarPop2 sets.
    ''' </summary>
    Public Sub s_limpiarpop()
        popup.a_str_parametro = String.Empty
        popup.a_str_control = String.Empty
        popup.a_str_parametro = String.Empty
        popup.a_bol_visible = False
    End Sub

    ''' <summary>
    ''' Returns the first failing check's message, or an empty string. A warehouse id of 0 or less
    ''' fails at once. Stock checks run only when the warehouse does not allow exits into negative
    ''' stock: each part's dispatch quantity, and one unit per equipment catalog, must be covered.
    ''' Then duplicate equipment is rejected. For a month not yet expired, at least one
    ''' non-cancelled preliquidation must exist.
    ''' </summary>
    Private Function f_str_validarDespachoPrevio(p_obj_alq As doc_documento_alquiler, p_dtt_repuestos As DataTable, p_dtt_equipos As DataTable, p_int_idBodega As Integer) As String
        Dim lt_str_err = ""
        Dim lt_str_emp As String = f_str_empresaActual()

        If p_int_idBodega <= 0 Then
            Return f_str_textoDesdeArchivoRecurso("res_mensajes", "selbodegadespachar")
        Else
            If p_dtt_repuestos.Rows.Count > 0 AndAlso Not New gen_bodega(p_int_idBodega, -1).a_bol_salidasEnRojo Then

                ' One query fetches stock for all part catalogs at the warehouse, and RowFilter
                ' narrows it for each row. Exactly one match is expected; none or several is
                ' reported as insufficient stock with the catalog id. For example, stock 5 against
                ' a dispatch of 6 returns the message with the inventory code.
                Dim lt_dtv_catalogoBodega As New DataView(cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_catalogo in (" & f_str_campoToComas(p_dtt_repuestos, "id_catalogo") & ") and id_bodega=" & p_int_idBodega, "", "id_catalogo,id_bodega,existencia,cat_catalogo_codigoInventario", lt_str_emp))
                For Each lt_row As DataRow In p_dtt_repuestos.Rows
                    lt_dtv_catalogoBodega.RowFilter = "id_catalogo=" & lt_row("id_catalogo") & " and id_bodega=" & p_int_idBodega
                    If lt_dtv_catalogoBodega.Count = 1 Then
                        If lt_dtv_catalogoBodega(0)("existencia") < lt_row("cantidadDespacho") Then
                            Return f_str_textoDesdeArchivoRecurso("res_mensajes", "existenciasinsuficientes") & " (" & Resources.res_metadata.cat_catalogo_codigoinventario & ": " & lt_dtv_catalogoBodega(0)("cat_catalogo_codigoInventario") & ")"
                        End If
                    Else
                        Return f_str_textoDesdeArchivoRecurso("res_mensajes", "existenciasinsuficientes") & " (id_catalogo: " & lt_row("id_catalogo") & ")"
                    End If
                Next
            End If

            If p_dtt_equipos.Rows.Count > 0 Then
                'Verificar si alguno de los equipos cuenta con un catalogo repetido dentro del detalle
                'buscar si el equipo esta disponible
                Dim lt_equipo As equ_equipo = Nothing

                If Not New gen_bodega(p_int_idBodega, -1).a_bol_salidasEnRojo Then
                    ' Stock is fetched for the catalogs of all selected equipment through a
                    ' subquery on equ_equipo. Each unit is then checked on its own for a stock of
                    ' at least 1 under its catalog.
                    Dim lt_dtv_catalogoBodega As New DataView(cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_catalogo in (select [id_catalogo.equipo] from equ_equipo where id in(" & f_str_campoToComas(p_dtt_equipos, "id_equipo") & "))" & _
                                                                                                             " and id_bodega=" & p_int_idBodega, "", "id_catalogo,existencia,id_bodega", lt_str_emp))
                    For Each lt_row As DataRow In p_dtt_equipos.Rows
                        lt_equipo = New equ_equipo(CInt(lt_row("id_equipo")), -1)
                        lt_dtv_catalogoBodega.RowFilter = "id_catalogo=" & lt_equipo.a_int_id_catalogo_equipo & " and id_bodega=" & p_int_idBodega
                        If lt_dtv_catalogoBodega.Count = 1 Then
                            If lt_dtv_catalogoBodega(0)("existencia") < 1 Then
                                Return f_str_textoDesdeArchivoRecurso("res_mensajes", "existenciasinsuficientes") & " (id_catalogo: " & lt_equipo.a_int_id_catalogo_equipo & ")"
                            End If
                        Else
                            Return f_str_textoDesdeArchivoRecurso("res_mensajes", "existenciasinsuficientes") & " (id_catalogo: " & lt_equipo.a_int_id_catalogo_equipo & ")"
                        End If
                    Next
                End If

                ' Sorting by id_equipo puts duplicates next to each other, so comparing each entry
                ' with the next finds them: ids 7, 3, 7 sort to 3, 7, 7, and the match at
                ' positions 1 and 2 returns msjEquiposRepetidos with that serial. With zero or one
                ' row the loop bound is negative and nothing runs.
                Dim lt_dtv_equipos As New DataView(p_dtt_equipos, "", "id_equipo", DataViewRowState.CurrentRows)
                For lt_int_ind As Integer = 0 To lt_dtv_equipos.Count - 2
                    If lt_dtv_equipos(lt_int_ind)("id_equipo") = lt_dtv_equipos(lt_int_ind + 1)("id_equipo") Then
                        lt_equipo = New equ_equipo(CInt(lt_dtv_equipos(lt_int_ind)("id_equipo")), -1)
                        Return f_str_textoDesdeArchivoRecurso("res_mensajes", "msjEquiposRepetidos") & " (" & f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_serial") & ": " & lt_equipo.a_str_equipo_serial & ")"
                    End If
                Next

            End If

            'Se valida que se posea al menos una liquidacion cuando se está cruzando el mes activo del alquiler
            If Not p_obj_alq.a_bol_mesVencido Then

                ' Non-cancelled preliquidation-type documents that hang from this rental. The
                ' first subtype that f_bol_esPreliquidacion accepts sets the flag, and later rows
                ' are not evaluated. Without one, msjLiquidacionNecesaria is returned.
                Dim lt_dtt_liqAuxi As DataTable = doc_documento.f_dttdoc_documentos("id_documento=" & p_obj_alq.a_int_id & " and doc_subtipodocumento_id_tipodocumento=" & CInt(tipodocumento.preliquidacion) &
                                                                                 " and doc_estadotipodocumento_estadotipodocumento_codigo not in ('CAN')", "", "id,id_subtipodocumento", lt_str_emp)
                Dim lt_objSubtipo As doc_subtipoDocumento
                Dim lt_bolLiquidacion As Boolean = False


                For Each lt_row As DataRow In lt_dtt_liqAuxi.Rows
                    lt_objSubtipo = New doc_subtipoDocumento(CInt(lt_row("id_subtipodocumento")), -1)
                    If Not lt_bolLiquidacion Then
                        lt_bolLiquidacion = samm_logica.Documento.f_bol_esPreliquidacion(lt_objSubtipo, lt_str_emp)
                    End If
                Next
                If Not lt_bolLiquidacion Then
                    Return f_str_textoDesdeArchivoRecurso("res_mensajes", "msjLiquidacionNecesaria")
                End If
            End If
        End If

        Return lt_str_err
    End Function

    ''' <summary>
    ''' Copies each grid row whose chb_seleccionar is checked into a new table shaped for the
    ''' dispatch service. Equipment and serial come from the first and second data cells, and ids
    ''' come from hidden labels. The branch and the OT subtype, service and department come from the
    ''' page-level pickers (0 when unset), and chkot is always written as False.
    ''' </summary>
    Private Function f_dtt_crearTablaEquipos() As DataTable
        Dim lt_txt_horometro As TextBox
        Dim lt_lbl_iddetalle As Label
        Dim lt_bus_sucursal As busquedaAvanzada
        Dim lt_lbl_id_alquiler As Label
        Dim lt_lbl_idTercero As Label
        Dim lt_chk_componente As CheckBox
        Dim lt_lbl_equipoDestino As Label
        Dim lt_des_despa As New DataTable

        lt_des_despa.Columns.Add("fechaDespachoEqu", GetType(DateTime))
        lt_des_despa.Columns.Add("equipo")
        lt_des_despa.Columns.Add("serial")
        lt_des_despa.Columns.Add("horometroActual", GetType(Double))
        lt_des_despa.Columns.Add("id_equipo")
        lt_des_despa.Columns.Add("id_detalleAlquiler")
        lt_des_despa.Columns.Add("id_tercero")
        lt_des_despa.Columns.Add("sucursal")
        lt_des_despa.Columns.Add("id_alquiler")
        lt_des_despa.Columns.Add(New DataColumn("bloquearDespacho", GetType(Boolean)))
        Dim lt_chk_repDesp As CheckBox
        lt_des_despa.Columns.Add(New DataColumn("chkcomp", GetType(Boolean)))
        lt_des_despa.Columns.Add(New DataColumn("chkot", GetType(Boolean)))
        lt_des_despa.Columns.Add(New DataColumn("id_equipoDes", GetType(Integer)))
        lt_des_despa.Columns.Add(New DataColumn("subot", GetType(Integer)))
        lt_des_despa.Columns.Add(New DataColumn("departamento", GetType(Integer)))
        lt_des_despa.Columns.Add(New DataColumn("servicio", GetType(Integer)))

        Dim lt_drw_catalogo As DataRow
        lt_drw_catalogo = lt_des_despa.NewRow

        Dim lt_chk_omitirHorometro As CheckBox
        For Each lt_fila_datos As GridViewRow In grv_equipos.Rows
            lt_chk_repDesp = CType(lt_fila_datos.FindControl("chb_seleccionar"), CheckBox)
            lt_chk_omitirHorometro = CType(lt_fila_datos.FindControl("chb_omitirHorometro"), CheckBox)
            If lt_chk_repDesp.Checked Then
                lt_bus_sucursal = CType(lt_fila_datos.FindControl("bus_sucursal"), busquedaAvanzada)
                lt_des_despa.Rows.Add(lt_des_despa.NewRow)
                lt_lbl_iddetalle = CType(lt_fila_datos.FindControl("lbl_idDetalleAlquiler"), Label)
                lt_txt_horometro = CType(lt_fila_datos.FindControl("txt_horometroActual"), TextBox)
                lt_lbl_equipoDestino = CType(lt_fila_datos.FindControl("lbl_idequipo"), Label)
                lt_lbl_id_alquiler = CType(lt_fila_datos.FindControl("lbl_idAlquiler"), Label)
                lt_lbl_idTercero = CType(lt_fila_datos.FindControl("lbl_idTercero"), Label)
                lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("fechaDespachoEqu") = fec_despacho.FechaSeleccionada
                lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("equipo") = lt_fila_datos.Cells(1).Text
                lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("serial") = lt_fila_datos.Cells(2).Text
                lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("horometroActual") = 0.0
                'Se agrega el campo para determinar si se puede despachar el equipo
                Dim lt_hdd_bloqDespacho As HiddenField = CType(lt_fila_datos.FindControl("bloqueadespacho_equipo"), HiddenField)
                ' The hidden field's text is converted by the Boolean column.
                lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("bloquearDespacho") = lt_hdd_bloqDespacho.Value
                'si se indica que se omitirá el ajuste de horómetro se asigna la última lectura como base para adicionar los valores.
                If lt_chk_omitirHorometro.Checked Then
                    ' With omit checked, the unit's last traceability horometer becomes the value,
                    ' or 0 when there is no trace, since ?. yields Nothing for a missing trace.
                    ' Without omit, numeric text is used, and anything else leaves 0.
                    Dim lt_dbl_ultHorometro As Double? = samm_logica.Equipo.f_obj_ultimaTrazabilidad(CInt(lt_lbl_equipoDestino.Text))?.a_dbl_horometro
                    lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("horometroActual") = If(lt_dbl_ultHorometro, 0)
                ElseIf IsNumeric(lt_txt_horometro.Text) Then
                    lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("horometroActual") = CDbl(lt_txt_horometro.Text)
                End If

                lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("id_equipo") = lt_lbl_equipoDestino.Text
                lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("id_detalleAlquiler") = lt_lbl_iddetalle.Text
                lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("id_tercero") = lt_lbl_idTercero.Text
                lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("sucursal") = bus_sucursal.ValorSeleccionado
                lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("id_alquiler") = lt_lbl_id_alquiler.Text
                ' The variable is reused for the row's bus_equipo. A selection above 0 becomes
                ' id_equipoDes; otherwise it stays 0.
                lt_bus_sucursal = CType(lt_fila_datos.FindControl("bus_equipo"), busquedaAvanzada)
                lt_chk_componente = CType(lt_fila_datos.FindControl("chk_componente"), CheckBox)
                lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("chkcomp") = lt_chk_componente.Checked
                lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("id_equipoDes") = 0
                If lt_bus_sucursal.ValorSeleccionado > 0 Then
                    lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("id_equipoDes") = lt_bus_sucursal.ValorSeleccionado
                End If
                lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("chkot") = False
                lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("subot") = 0
                lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("servicio") = 0
                lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("departamento") = 0
                If bus_subtipoDocumento.ValorSeleccionado > 0 Then
                    lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("subot") = bus_subtipoDocumento.ValorSeleccionado
                End If
                If bus_tipoServicio.ValorSeleccionado > 0 Then
                    lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("servicio") = bus_tipoServicio.ValorSeleccionado
                End If
                If bus_departamentoSolicitud.ValorSeleccionado > 0 Then
                    lt_des_despa.Rows(lt_des_despa.Rows.Count - 1)("departamento") = bus_departamentoSolicitud.ValorSeleccionado
                End If

            End If
        Next

        Return lt_des_despa
    End Function

    ''' <summary>
    ''' Copies part rows whose quantity box holds a number above 0, so blank, 'abc' or 0 are
    ''' skipped. Name, existencias, rented and planned quantities come from data cells 1, 3, 4 and
    ''' 5. Each row also records the selected date, the warehouse and its hidden block flag.
    ''' </summary>
    Private Function f_dtt_crearTablaRepuestos() As DataTable
        Dim lt_txt_cantidad As TextBox
        Dim lt_lbl_iddetalle As Label
        Dim lt_dtt_repuestosdespacho As New DataTable()

        lt_dtt_repuestosdespacho.Columns.Add("repuesto")
        lt_dtt_repuestosdespacho.Columns.Add("id_catalogo")
        lt_dtt_repuestosdespacho.Columns.Add("existencias")
        lt_dtt_repuestosdespacho.Columns.Add("fechaseleccionada")
        lt_dtt_repuestosdespacho.Columns.Add("cantidadDespacho")
        lt_dtt_repuestosdespacho.Columns.Add("cantidadalquilada")
        lt_dtt_repuestosdespacho.Columns.Add("id_detalleAlquiler")
        lt_dtt_repuestosdespacho.Columns.Add("cantidadplaneada")
        lt_dtt_repuestosdespacho.Columns.Add("bodega")
        lt_dtt_repuestosdespacho.Columns.Add(New DataColumn("bloquearDespacho", GetType(Boolean)))

        Dim lt_hid_bloqDespacho As HiddenField

        For Each lt_fila_datos As GridViewRow In grv_repuestos.Rows
            lt_txt_cantidad = CType(lt_fila_datos.FindControl("txt_cantidadDespacho"), TextBox)
            If f_bol_esnumero(lt_txt_cantidad.Text) AndAlso CInt(lt_txt_cantidad.Text) > 0 Then
                lt_dtt_repuestosdespacho.Rows.Add(lt_dtt_repuestosdespacho.NewRow)
                lt_lbl_iddetalle = CType(lt_fila_datos.FindControl("lbl_idDetalle"), Label)
                lt_dtt_repuestosdespacho.Rows(lt_dtt_repuestosdespacho.Rows.Count - 1)("repuesto") = lt_fila_datos.Cells(1).Text
                lt_dtt_repuestosdespacho.Rows(lt_dtt_repuestosdespacho.Rows.Count - 1)("id_catalogo") = CType(lt_fila_datos.FindControl("lbl_idcatalogo"), Label).Text
                lt_dtt_repuestosdespacho.Rows(lt_dtt_repuestosdespacho.Rows.Count - 1)("existencias") = lt_fila_datos.Cells(3).Text
                lt_dtt_repuestosdespacho.Rows(lt_dtt_repuestosdespacho.Rows.Count - 1)("cantidadalquilada") = lt_fila_datos.Cells(4).Text
                lt_dtt_repuestosdespacho.Rows(lt_dtt_repuestosdespacho.Rows.Count - 1)("fechaseleccionada") = fec_despacho.FechaSeleccionada
                lt_dtt_repuestosdespacho.Rows(lt_dtt_repuestosdespacho.Rows.Count - 1)("cantidadDespacho") = lt_txt_cantidad.Text
                lt_dtt_repuestosdespacho.Rows(lt_dtt_repuestosdespacho.Rows.Count - 1)("id_detalleAlquiler") = lt_lbl_iddetalle.Text
                lt_dtt_repuestosdespacho.Rows(lt_dtt_repuestosdespacho.Rows.Count - 1)("cantidadplaneada") = lt_fila_datos.Cells(5).Text
                lt_dtt_repuestosdespacho.Rows(lt_dtt_repuestosdespacho.Rows.Count - 1)("bodega") = bus_bodega.ValorSeleccionado
                lt_hid_bloqDespacho = CType(lt_fila_datos.FindControl("bloqueadespacho_repuesto"), HiddenField)
                lt_dtt_repuestosdespacho.Rows(lt_dtt_repuestosdespacho.Rows.Count - 1)("bloquearDespacho") = CBool(lt_hid_bloqDespacho.Value)
            End If
        Next

        Return lt_dtt_repuestosdespacho
    End Function

    ''' <summary>
    ''' Copies additional-item rows with a positive numeric quantity, keeping the catalog id, the
    ''' quantity and the parent item id from lbl_id. The Integer columns convert the label text and
    ''' the CDbl result.
    ''' </summary>
    Private Function f_dtt_crearTablaAdicionales() As DataTable
        Dim lt_txt_cantidad As TextBox
        Dim lt_dtt_adicionalesDespacho As New DataTable

        lt_dtt_adicionalesDespacho.Columns.Add("id_catalogo", GetType(Integer))
        lt_dtt_adicionalesDespacho.Columns.Add("cantidad", GetType(Integer))
        lt_dtt_adicionalesDespacho.Columns.Add("id_itempadre", GetType(Integer))

        For Each lt_fila_datos As GridViewRow In grv_adicionales.Rows
            lt_txt_cantidad = CType(lt_fila_datos.FindControl("txt_cantidad"), TextBox)
            If f_bol_esnumero(lt_txt_cantidad.Text) AndAlso CInt(lt_txt_cantidad.Text) > 0 Then
                lt_dtt_adicionalesDespacho.Rows.Add(lt_dtt_adicionalesDespacho.NewRow)
                lt_dtt_adicionalesDespacho.Rows(lt_dtt_adicionalesDespacho.Rows.Count - 1)("cantidad") = CDbl(lt_txt_cantidad.Text)
                lt_dtt_adicionalesDespacho.Rows(lt_dtt_adicionalesDespacho.Rows.Count - 1)("id_catalogo") = CType(lt_fila_datos.FindControl("lbl_idcatalogo"), Label).Text
                lt_dtt_adicionalesDespacho.Rows(lt_dtt_adicionalesDespacho.Rows.Count - 1)("id_itempadre") = CType(lt_fila_datos.FindControl("lbl_id"), Label).Text
            End If
        Next

        Return lt_dtt_adicionalesDespacho
    End Function

    ''' <summary>
    ''' Each part quantity box that is not numeric is rewritten to 0, then converted with CUInt.
    ''' CUInt throws for a negative value such as -3, and that sets the flag to False; lt_bol_valido
    ''' is reassigned for every row.
    ''' </summary>
    Private Function f_bol_validarCantiDespacho() As Boolean
        Dim lt_txt_cantidad As TextBox
        Dim lt_int_cantidad As Integer
        Dim lt_bol_valido As Boolean = True
        For Each lt_fila_datos As GridViewRow In grv_repuestos.Rows
            lt_txt_cantidad = CType(lt_fila_datos.FindControl("txt_cantidadDespacho"), TextBox)
            Try
                If Not f_bol_esnumero(lt_txt_cantidad.Text) Then
                    lt_txt_cantidad.Text = 0
                End If
                lt_int_cantidad = CUInt(lt_txt_cantidad.Text)
                lt_bol_valido = True
            Catch ex As Exception
                lt_bol_valido = False
            End Try

        Next
        Return lt_bol_valido
    End Function

    ''' <summary>
    ''' Writes each part row's stock at the selected warehouse into its existencias label. Any
    ''' exception during the lookup, such as no stock row so that Rows(0) fails, shows 0. Called
    ''' when the warehouse or the branch changes.
    ''' </summary>
    Private Sub calcular_existencias()
        'determinar las existencias
        Dim lt_lbl_cantexistencias As Label
        Dim lt_int_idcatalogo As Integer
        Dim lt_str_existencias As String
        Dim lt_bd As String = CStr(bus_bodega.ValorSeleccionado)
        For Each lt_fila_datos As GridViewRow In grv_repuestos.Rows
            lt_lbl_cantexistencias = CType(lt_fila_datos.FindControl("lbl_existencias"), Label)
            lt_int_idcatalogo = CType(lt_fila_datos.FindControl("lbl_idcatalogo"), Label).Text
            Try
                lt_str_existencias = capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("[id_catalogo]=" & lt_int_idcatalogo & "and id_bodega =" & lt_bd, "", "existencia", "").Rows(0)("existencia")
            Catch gt_en_errr As Exception
                lt_str_existencias = CStr(0)
            End Try
            lt_lbl_cantexistencias.Text = lt_str_existencias
        Next
    End Sub
    Protected Sub bus_bodega_seleccionar(sender As Object, e As EventArgs) Handles bus_bodega.seleccionar
        'determinar las existencias
        calcular_existencias()

    End Sub

    ''' <summary>
    ''' Returns a message string, empty when every reading is accepted. Only rows that are selected
    ''' and whose horometer box is visible are checked, each through the equipment service with its
    ''' reading, id and the dispatch date. The returned messages accumulate in lt_equipoMsj, and
    ''' that accumulated text becomes the result.
    ''' </summary>
    Protected Function f_bol_validarHorometroEquipos() As String
        Dim lt_txt_atrones As TextBox
        Dim lt_lbl_idequipo As Label
        Dim lt_str_mensaje As String = ""
        Dim lt_equipoMsj As String

        'Si hay horometro lo valida.
        Dim lt_equipo As samcore.IEquipo = FabricaEquipo.f_str_CrearEquipo(f_int_usuarioActual(), f_str_empresaActual())

        For Each lt_fila_datos As GridViewRow In grv_equipos.Rows
            lt_txt_atrones = CType(lt_fila_datos.FindControl("txt_horometroActual"), TextBox)
            lt_lbl_idequipo = CType(lt_fila_datos.FindControl("lbl_idequipo"), Label)
            If lt_txt_atrones.Visible And CType(lt_fila_datos.FindControl("chb_seleccionar"), CheckBox).Checked Then
                lt_equipoMsj &= lt_equipo.f_str_ValidarHorometro(CType(lt_txt_atrones.Text, Double), CInt(lt_lbl_idequipo.Text), fec_despacho.FechaSeleccionada)
                lt_str_mensaje = IIf(lt_equipoMsj <> "", lt_equipoMsj, lt_str_mensaje)
            End If
        Next
        Return lt_str_mensaje
    End Function

    'titulos de la grilla
    Private Sub s_cargartitulogrid(p_grd As GridView)
        ' Headers written as 'resourceFile,key' are replaced by the resource text; headers without
        ' a comma are left alone.
        For Each lt_column As DataControlField In p_grd.Columns
            If lt_column.HeaderText.Contains(",") Then
                lt_column.HeaderText = samm_logica.Aplicacion.f_str_textoRecurso(lt_column.HeaderText.Split(",")(0), lt_column.HeaderText.Split(",")(1))
            End If

        Next
    End Sub
    ''' <summary>
    ''' Feeds the information panel with the rental's id and the plain HTML produced from
    ''' f_tbl_Informacion.
    ''' </summary>
    Sub s_llenarInformacion()
        inf_alquiler.a_str_tabla = "doc_documento"

        inf_alquiler.a_int_id = a_int_alquiler
        inf_alquiler.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)

    End Sub

    ''' <summary>
    ''' Builds a one-cell table with a link, labelled prefix-number, to the rental document,
    ''' followed by its description and the latest dispatch date from f_str_fechaInicioAlquiler.
    ''' When the document id is not above 0, the cell stays empty.
    ''' </summary>
    Function f_tbl_Informacion() As WebControls.Table
        Dim lt_tabla As New Table
        Dim lt_row01 As New TableRow
        Dim lt_cel01 As New TableCell

        Dim lt_lbl_documento As Label
        Dim lt_hpl_documento As HyperLink
        Dim lt_lbl_fechageneral As Label
        Dim lo_doc_doc As New doc_documento_alquiler(a_int_alquiler, f_int_usuarioActual)
        Dim lt_dtt_subtipoDocumento As DataTable = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipoDocumento=" & tipodocumento.alquiler, "", "top 1 prefijo", f_str_empresaActual("doc_subtipoDocumento"))
        If lo_doc_doc.a_int_id > 0 Then
            lt_cel01.Controls.Add(New LiteralControl("<br/>"))

            lt_hpl_documento = New HyperLink
            lt_hpl_documento.CssClass = "lbl_textoInformacion"
            lt_hpl_documento.Text = lo_doc_doc.a_str_prefijo & "-" & lo_doc_doc.a_int_documento_numero
            lt_hpl_documento.NavigateUrl = f_str_sitioWeb() & "/forms/doc/doc_documento_alquiler.aspx?id=" & lo_doc_doc.a_int_id
            lt_cel01.Controls.Add(lt_hpl_documento)

            lt_cel01.Controls.Add(New LiteralControl("<br/>"))

            lt_lbl_documento = New Label
            lt_lbl_fechageneral = New Label
            lt_lbl_documento.CssClass = "lbl_textoInformacion"
            lt_lbl_fechageneral.CssClass = "lbl_etiquetaInformacion"

            lt_lbl_fechageneral.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_alquiler_alquiler") & ": "
            lt_lbl_documento.Text = lo_doc_doc.a_str_documento
            lt_cel01.Controls.Add(lt_lbl_fechageneral)
            lt_cel01.Controls.Add(New LiteralControl("<br/>"))
            lt_cel01.Controls.Add(lt_lbl_documento)
            lt_cel01.Controls.Add(New LiteralControl("<br/>"))
            lt_lbl_documento = New Label
            lt_lbl_fechageneral = New Label
            lt_lbl_documento.CssClass = "lbl_textoInformacion"
            lt_lbl_fechageneral.CssClass = "lbl_etiquetaInformacion"
            lt_lbl_fechageneral.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_fechadespacho_ff") & ": "
            lt_lbl_documento.Text = f_str_fechaInicioAlquiler()
            lt_cel01.Controls.Add(lt_lbl_fechageneral)
            lt_cel01.Controls.Add(New LiteralControl("<br/>"))
            lt_cel01.Controls.Add(lt_lbl_documento)
        End If

        lt_row01.Controls.Add(lt_cel01)
        lt_tabla.Controls.Add(lt_row01)

        Return lt_tabla
    End Function

    ''' <summary>
    ''' Sorting fechadespacho_ff in descending order makes the first row the latest dispatch date
    ''' among active lines. With no lines, the noFechaAlquiler text is returned instead.
    ''' </summary>
    Private Function f_str_fechaInicioAlquiler() As String
        Dim lt_dtt As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("active=1 and [id_documento.alquiler]=" & a_int_alquiler, "fechadespacho_ff DESC", "id,fechadespacho_ff", f_str_empresaActual("doc_documento"))

        If lt_dtt.Rows.Count > 0 Then
            Return lt_dtt.Rows(0)("fechadespacho_ff")
        Else
            Return f_str_textoDesdeArchivoRecurso("res_mensajes", "noFechaAlquiler")
        End If
    End Function

    ''' <summary>
    ''' Evento que tiene el 'Doble click' para realizar la consulta con el filtro que se llama de base de datos.
    ''' </summary>
    Protected Sub bus_sucursal_seleccionar(sender As Object, e As EventArgs) Handles bus_sucursal.seleccionar

        ' Selecting a branch reloads parts, equipment and additional items for it, so the
        ' equipment grid, empty on first load, fills here. The observations box stays enabled only
        ' when a grid has rows. Stock labels are then refreshed, and tariffs are checked unless
        ' the month is expired.
        s_cargarRepuestosAfiliados(a_int_alquiler)
        s_cargarEquiposAfiliados(a_int_alquiler)
        s_cargarAdicional()
        txt_observacionesDesp.Enabled = True
        If a_dtt_repuestos.Rows.Count = 0 And a_dtt_equipos.Rows.Count = 0 And grv_adicionales.Rows.Count = 0 Then
            txt_observacionesDesp.Enabled = False
        End If
        calcular_existencias()
        'Si el mes del cual se está despachando está como vencido no se revisan las tarifas
        If Not New doc_documento_alquiler(a_int_alquiler, -1).a_bol_mesVencido Then
            s_validarTarifas()
        End If

    End Sub
    ''' <summary>
    ''' With no branch selected, the message is cleared and the method returns before inspecting
    ''' tariffs. Otherwise the button is enabled, then disabled again when any itemdocumento lacks a
    ''' tariff, and each one is listed.
    ''' </summary>
    Private Sub s_validarTarifas()
        Dim lt_dtt_tarifasNoAsignadas As DataTable = FabricaConfiguracion.f_obj_obtenerconfiguracion.f_dtt_tarifasNoasignadas(a_int_alquiler, f_int_usuarioActual(), f_str_empresaActual(), f_str_licencia(True))
        If bus_sucursal.ValorSeleccionado = 0 Then

            lbl_mensaje.Visible = False
            lbl_mensaje.Text = ""
            Exit Sub
        Else
            btn_despachar.Enabled = True
        End If
        If lt_dtt_tarifasNoAsignadas.Rows.Count > 0 Then
            btn_despachar.Enabled = False
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "tarifasNoAsignadas")
            For Each lt_row As DataRow In lt_dtt_tarifasNoAsignadas.Rows
                lbl_mensaje.Text &= "<br/>" & lt_row("itemdocumento")
            Next
            lbl_mensaje.CssClass = "lbl"
            lbl_mensaje.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Builds an error text for each equipment unit. A unit already on this rental gives
    ''' serialesDespachados. Otherwise, rows from other rentals for the dispatch date are split by
    ''' state: estadoalquiler 0 or Despachado adds the serial and its documents, and Historico adds
    ''' the historical message. An empty result means no conflict.
    ''' </summary>
    Private Function f_str_equiposalquilados(ByVal p_dtt As DataTable) As String
        Dim lt_str_error As String = ""
        Dim lt_obj_equipo As equ_equipo
        Dim lt_dts_alquiladoEq As DataTable
        For Each lt_row As DataRow In p_dtt.Rows
            lt_obj_equipo = New equ_equipo(CInt(lt_row("id_equipo")), -1)

            If t_obj_despacho.f_bol_equipoalquilado(CInt(lt_row("id_equipo")), a_int_alquiler) Then
                lt_str_error &= f_str_textoRecurso("res_mensajes", "serialesDespachados") & ": " & lt_obj_equipo.a_str_equipo_serial & "</br>"
            Else
                lt_dts_alquiladoEq = t_obj_despacho.f_dtt_equipoAlquiladoOtroAlquiler(CInt(lt_row("id_equipo")), a_int_alquiler, fec_despacho.FechaSeleccionada)
                If lt_dts_alquiladoEq.Rows.Count > 0 Then
                    ' DefaultView's RowFilter is replaced before each ToTable, so the two filters
                    ' each work on the full result.
                    lt_dts_alquiladoEq.DefaultView.RowFilter = " estadoalquiler =0 or estadoalquiler=" & CStr(estadoalquiler.Despachado)
                    If lt_dts_alquiladoEq.DefaultView.ToTable.Rows.Count > 0 Then
                        lt_str_error &= f_str_textoRecurso("res_mensajes", "serialesDespachados") & ": " & lt_obj_equipo.a_str_equipo_serial & "->" & f_str_campoToComas(lt_dts_alquiladoEq.DefaultView.ToTable, "documento") & "</br>"
                    End If
                    lt_dts_alquiladoEq.DefaultView.RowFilter = "estadoalquiler=" & CStr(estadoalquiler.Historico)
                    If lt_dts_alquiladoEq.DefaultView.ToTable.Rows.Count > 0 Then
                        lt_str_error &= f_str_textoRecurso("res_mensajes", "serialesDespachadoshistorico") & ": " & lt_obj_equipo.a_str_equipo_serial & "->" & f_str_campoToComas(lt_dts_alquiladoEq.DefaultView.ToTable, "documento") & "</br>"
                    End If
                End If

            End If
        Next
        Return lt_str_error
    End Function
    'Funcion que devuelve la cadena de html que será usada por el bocadillo de los equipos padres para mostrar los componentes.
    Private Function f_str_componentesHTML(ByVal p_int_equipo As Integer) As String
        ' Loads the active units whose parent is p_int_equipo, that is, its components, and
        ' renders them as table rows with HTML-encoded serial, model, branch and location. The
        ' header row is added only when at least one component exists, so an empty string means no
        ' bubble.
        Dim lt_dtt As DataTable = equ_equipo.f_dttequ_equipos("id_equipo>0 and active=1 and id_equipo in(" & p_int_equipo & ")", "", "equipo_serial as 'serial',[cat_catalogo.equipo_catalogo.equipo] as 'modelo',ter_sucursal_sucursal as 'sucursal',ubicacion", "")
        Dim lt_str_tabla As String = ""
        For Each lt_row As DataRow In lt_dtt.Rows
            lt_str_tabla &= "<tr  class=gri_item><td>" & System.Web.HttpUtility.HtmlEncode(lt_row("serial").ToString()) & "</td><td>" & System.Web.HttpUtility.HtmlEncode(lt_row("modelo").ToString()) & "</td><td>" & System.Web.HttpUtility.HtmlEncode(lt_row("sucursal").ToString()) & "</td><td>" & System.Web.HttpUtility.HtmlEncode(lt_row("ubicacion").ToString()) & "</td></tr>"
        Next
        If lt_str_tabla <> "" Then
            lt_str_tabla = "<table><tr  class=gri_titulo><td>" & f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_serial") & "</td>" &
                                                        "<td>" & f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_equipo_catalogo_equipo") & "</td>" &
                                                        "<td>" & f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_sucursal") & "</td>" &
                                                        "<td>" & f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_ubicacion") & "</td></tr>" & lt_str_tabla & "</table>"
        End If

        Return lt_str_tabla
    End Function

    ''' <summary>
    ''' Evento para realizar el cambio de check en el datagrid con valor de true o false en los equipos que se van a despachar
    ''' </summary>
    Protected Sub chk_CheckedChanged(sender As Object, e As EventArgs)
        ' The header box chk_todosot sets chkot on every row. A row's own box updates only the row
        ' whose detail id matches the label found through its NamingContainer.
        If CType(sender, CheckBox).ID = "chk_todosot" Then
            For Each lt_dtr As DataRow In a_dtt_equipos.Rows
                lt_dtr("chkot") = CType(sender, CheckBox).Checked
            Next
        Else
            a_dtt_equipos.Select("iddetallealquiler=" & CType(CType(sender, CheckBox).NamingContainer.FindControl("lbl_idDetalleAlquiler"), Label).Text)(0)("chkot") = CType(sender, CheckBox).Checked
        End If
        grv_equipos.DataSource = a_dtt_equipos
        grv_equipos.DataBind()

        bus_subtipoDocumento.Visible = False
        bus_departamentoSolicitud.Visible = False
        bus_tipoServicio.Visible = False
        lbl_departamentoSolicitud.Visible = False
        lbl_subtipoDocumento.Visible = False
        lbl_tipoServicio.Visible = False
        ' chkot began as the text 'false', so a checked value is stored as the text True. Select
        ' compares strings without regard to case by default, so 'true' matches it. Any such row
        ' reveals the OT subtype, department and service pickers.
        If a_dtt_equipos.Select("chkot='true'").Length > 0 Then

            bus_subtipoDocumento.Visible = True
            bus_departamentoSolicitud.Visible = True
            bus_tipoServicio.Visible = True
            lbl_departamentoSolicitud.Visible = True
            lbl_subtipoDocumento.Visible = True
            lbl_tipoServicio.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' The additional items are not kept in ViewState; they live only in grv_adicionales, which
    ''' f_dtt_crearTablaAdicionales reads back.
    ''' </summary>
    Private Sub s_cargarAdicional()
        Dim lt_dtt_adicionales As DataTable = doc_documento_alquiler.f_dtt_obtenerAdicionalesDespacho(a_int_alquiler)

        s_cargartitulogrid(grv_adicionales)
        grv_adicionales.DataSource = lt_dtt_adicionales
        grv_adicionales.DataBind()
    End Sub
    ''' <summary>
    ''' Reads the required-field settings and switches label style and validation for observations,
    ''' branch and subtype. Each lookup takes Rows(0), so the settings must contain a row for each
    ''' of the three columns or an exception is raised.
    ''' </summary>
    Private Sub camposRequeridosObligatorios()
        Dim lt_DtView_datosDespachoEqu As DataTable = camposRequeridosEntrada.f_dtt_document(5)

        If New DataView(lt_DtView_datosDespachoEqu, "columna = 'observaciones'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_observaciones.CssClass = "lblobligatorio"
            rfv_observaciones.Enabled = True
        Else
            lbl_observaciones.CssClass = "lbl"
            rfv_observaciones.Enabled = False
        End If

        If New DataView(lt_DtView_datosDespachoEqu, "columna = 'id_sucursal'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_sucursal.CssClass = "lblobligatorio"
            bus_sucursal.a_bln_obligatorio = True
        Else
            lbl_sucursal.CssClass = "lbl"
            bus_sucursal.a_bln_obligatorio = False
        End If

        If New DataView(lt_DtView_datosDespachoEqu, "columna = 'id_subtipoDocumento'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_subtipo.CssClass = "lblobligatorio"
            bus_subtipo.a_bln_obligatorio = True
        Else
            lbl_subtipo.CssClass = "lbl"
            bus_subtipo.a_bln_obligatorio = False
        End If
    End Sub

End Class
End Namespace
