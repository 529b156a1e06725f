' Handles the return of rented items for the one rental document whose id comes in the query
' string. On the first request it sets filters, labels and lookups, and then fills grids with
' serialized equipment, non-serialized parts, missing parts and additions; the equipment rows are
' kept in ViewState so checkbox postbacks can rebind them without a new query. The return-type
' drop-down switches between loading lines by the client branch of the rental and loading them by
' a chosen dispatch document. The return button validates the page selections and copies the
' checked or filled grid rows into DataTables. It then runs date, hour-meter and quantity checks
' and passes everything to the IDevolucion object, after which the grids are reloaded and a link
' to the created document is shown.
Imports samcore
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samcore.Miscelanea

Namespace samm_web
Partial Class forms_alq_alq_DevolucionEquipos
    Inherits FormularioASPX

#Region "Atributos"
    ''' <summary>
    ''' Return service from the factory, created with each page instance and used only by
    ''' btn_devolver_Click to record the return.
    ''' </summary>
    Private t_obj_devolucionAlquiler As samcore.IDevolucion = FabricaDevolucion.f_obj_obtenerDevolucion()
    ''' <summary>
    ''' Decimal separator of the current culture, passed to the client pulsaNumero script so the
    ''' hour-meter box accepts the separator users type, for example a comma where the culture
    ''' writes 12,5.
    ''' </summary>
    Private t_str_separador As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
#End Region

#Region "Propiedades"

    ''' <summary>
    ''' Rental document id, set from the query string in Page_Init on every request and kept in
    ''' ViewState; nearly every query on the page filters by it, and a missing entry converts to 0.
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
    ''' Equipment rows last bound to grv_devequipos, kept in ViewState so chk_CheckedChanged can
    ''' flip one row's chkot value and rebind without querying again; cargar_equipos replaces it on
    ''' every load.
    ''' </summary>
    Private Property a_dtt_equipos() As DataTable
        Get
            Return ViewState("a_dtt_equipos")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_equipos") = value
        End Set
    End Property
#End Region

#Region "Eventos"
    ''' <summary>
    ''' Runs on every request, before Load, so a_int_alquiler always matches the current query
    ''' string; it also hands the pop_devolver control to the base page's popup member.
    ''' </summary>
    Protected Sub Page_Init1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        a_int_alquiler = Request.QueryString("id")
        popup = pop_devolver
    End Sub

    ''' <summary>
    ''' Filters and lookups are set up only on the first request, while the tabs and the information
    ''' header are rebuilt on every request, postbacks included.
    ''' </summary>
    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' Limits the branch lookup to branches of third parties marked esEmpresaPropia = 1; it
            ' must be set before s_inicializarControles binds bus_sucursal.
            bus_sucursal.a_str_filtroTemporal = "id_tercero in (select [id] from ter_tercero as tercero where tercero.esEmpresaPropia = 1)"
            s_inicializarControles()
        End If
        s_crearTabs()
        s_llenarInformacion()
    End Sub
#End Region

#Region "Metodos No Arrastrados"

    ''' <summary>
    ''' Loads the page for one chosen dispatch document. It narrows the return warehouse to
    ''' warehouses used on that document's active items, fixes the client branch to the document's
    ''' branch, and limits the return subtype to flow destinations of document type 5 from the
    ''' document's subtype. It then reloads both grids in the current return mode.
    ''' </summary>
    Private Sub s_cargarNORECIBIDOS(p_int_doc As Integer)

        Dim l_doc_documento As New doc_documento_salida(p_int_doc, -1)

        ' Only warehouses that appear on active items of this document remain selectable for the
        ' return.
        bus_bodegadev.a_str_filtros = " id in (select id_bodega from doc_itemdocumento where active=1 and id_documento  in(" & p_int_doc & ") )"

        ' The client-branch lookup gets exactly one choice, the document's branch, and it is
        ' preselected so the branch filter in cargar_equipos and cargar_repuestos finds the
        ' document's lines.
        bus_succliente.a_str_filtroTemporal = "id in(" & l_doc_documento.a_int_id_sucursal & ")"
        bus_succliente.ValorSeleccionado = l_doc_documento.a_int_id_sucursal

        bus_succliente.s_enlazar()

        bus_bodegadev.s_enlazar()

        ' Clears the previous subtype before rebinding with the new filter so a subtype from the
        ' earlier context cannot stay selected.
        bus_subtipo.s_limpiar()

        Dim p_strFiltro As String = ""

        ' Flow rows whose origin is the dispatch document's subtype and whose destination subtype
        ' belongs to document type 5.
        Dim l_dtt_flujosdoc = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & l_doc_documento.a_int_id_subtipoDocumento & " and doc_subtipodocumento_destino_id_tipodocumento=" & 5, "", "", f_str_empresaActual)

        ' With flows, the destination ids are joined with commas, for example destinations 14 and
        ' 22 give " id in(14,22)".
        If l_dtt_flujosdoc.Rows.Count > 0 Then
            p_strFiltro &= " id in(" & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_flujosdoc, "id_subtipoDocumento_destino") & ")"
        Else
            ' With no flow the filter matches nothing, so no subtype can be chosen and the click
            ' handler stops at its subtype check.
            p_strFiltro &= " 1=0"
        End If

        bus_subtipo.a_str_filtroTemporal = p_strFiltro
        bus_subtipo.s_enlazar()

        ' The selected value is a string that VB converts to the enum parameter; both loaders read
        ' bus_documento, so they must run after the document is selected.
        cargar_equipos(a_int_alquiler, drp_tipodev.SelectedValue)
        cargar_repuestos(a_int_alquiler, drp_tipodev.SelectedValue)
    End Sub

    ''' <summary>
    ''' Loading path for the return-by-rental mode: it preselects the return warehouse when exactly
    ''' one qualifies, loads the equipment and part grids, then the missing-part grid and the
    ''' additions grid.
    ''' </summary>
    Private Sub s_cargarALQUILERELEMENTOS()
        'implementacion para liquidacion o alquiler propio

        '----Busca bodegas de la empresa dueña del alquiler
        Dim l_dtt_bodegas = gen_bodega.f_dttgen_bodegas(" active=1 and  id_sucursal in ( select id from ter_sucursal where active=1 and paraalquiler =1 and id_tercero in (select id from ter_tercero where active=1 and esempresapropia=1))", "", "id", "")

        ''----selecciona la bodega de la empresa propia si solo existe una
        If l_dtt_bodegas.Rows.Count = 1 Then

            ' With zero or several matching warehouses nothing is preselected and the user must
            ' pick one before returning.
            bus_bodegadev.ValorSeleccionado = l_dtt_bodegas.Rows(0)("id")

        End If


        ' Both grids use the client branch selected in bus_succliente; with none selected the
        ' queries return no lines.
        cargar_equipos(a_int_alquiler, drp_tipodev.SelectedValue)
        cargar_repuestos(a_int_alquiler, drp_tipodev.SelectedValue)

        ''---Siempre considera a los repuestos como faltantes 
        s_CargarFaltantes(a_int_alquiler)
        '------cargar adiciones 
        s_cargarAdicional()


    End Sub

    ''' <summary>
    ''' Sets up the page for the rental. It is called on the first request, when the return type
    ''' changes and when the dispatch document is cleared. It styles the required fields, binds
    ''' every lookup with its filter, fills the two drop-downs only once, and ends in
    ''' s_mostrarcontroles, which loads the grids in rental mode.
    ''' </summary>
    Private Sub s_inicializarControles()
        ' Must run first because it sets required flags on controls that are bound below.
        camposRequeridosObligatorios()
        ' Default return date is the current server time; cargar_equipos embeds this date in its
        ' devuelveAntes comparison.
        fec_devolucion.FechaSeleccionada = Date.Now

        Dim l_doc_documento As New doc_documento_alquiler(a_int_alquiler, -1)
        ' States of document type 5 that affect inventory; when there are none the return button
        ' is disabled and a message explains why.
        Dim l_dtt_estados = doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("id_tipodocumento=" & 5 & " and afectainventario=1 ", "", "id,estadoTipoDocumento_codigo", "")
        ' Unlike s_cargarNORECIBIDOS, having no flow here leaves every active subtype of type 5
        ' selectable rather than none.
        Dim p_strFiltro As String = "active=1 and id_tipodocumento in(" & 5 & ")"

        Dim l_dtt_flujosdoc = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & l_doc_documento.a_int_id_subtipoDocumento & " and doc_subtipodocumento_destino_id_tipodocumento=" & 5, "", "", f_str_empresaActual)
        If l_dtt_flujosdoc.Rows.Count > 0 Then
            p_strFiltro &= " and id in(" & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_flujosdoc, "id_subtipoDocumento_destino") & ")"
        End If


        'filtro de empresa----
        Dim p_filtrosucursal = ""
        '-------valida bodega de usuario 
        Dim l_dtt_usuariobodega As DataTable = gen_bodega_usuario.f_dttgen_bodega_usuarios(" active= 1 and id_usuario=" & f_int_usuarioActual, "", "", f_str_empresaActual)

        Dim p_filtrobodega As String = ""
        If l_dtt_usuariobodega.Rows.Count > 0 Then
            ' The branch filter uses the branches of those same warehouses, so the branch and
            ' warehouse choices stay consistent.
            p_filtrobodega = " id in(" & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_usuariobodega, "id_bodega") & ")"
            p_filtrosucursal = " id in(" & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_usuariobodega, "gen_bodega_id_sucursal") & ")"
        End If

        ' Captions come from resource files through (file, key) pairs.
        lbl_otrosalquileres.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas", "otrosAlquileres")
        chk_todosot.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas", "aplicarTodos")


        lbl_sucursal.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_sucursal")
        lbl_bodegadev.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "gen_bodega_bodega")
        lbl_fechaDevolucion.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "fechadevolucion")
        lbl_observacionesdev.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "observaciones")
        lbl_tituloPagina.Text = samcore.Aplicacion.f_str_textoRecurso("res_titulopagina", "forms_alq_devolucion")
        pnl_equipos.GroupingText = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "serializados")
        pnl_repuestos.GroupingText = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "noserializados")

        pnl_detalle.GroupingText = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "detalle")

        lbl_subtipo.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento")
        lbl_sucursalCliente.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "sucursalCliente")
        chk_crearotRepuesto.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "creaotrepuesto")

        lbl_departamentoSolicitud.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "ort_departamentosolicitud_departamentosolicitud")
        lbl_tipoServicio.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "gen_tiposervicio_tiposervicio")
        lbl_subtipoDocumento.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento")

        pnl_adicional.GroupingText = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "adicional")
        pnl_faltantes.GroupingText = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "faltantes")
        ''---enlazar busquedas avanzadas ----

        bus_subtipo.a_str_filtroTemporal = p_strFiltro
        bus_subtipo.s_enlazar()

        bus_bodegadev.a_str_filtroTemporal = p_filtrobodega
        bus_bodegadev.s_enlazar()

        ' The return button works only when some type-5 state affects inventory, matching the
        ' check made in the click handler.
        btn_devolver.Enabled = (l_dtt_estados.Rows.Count > 0)

        ' Client branches are those that appear on detail lines of this rental in
        ' view_equ_detalleAlquiler.
        bus_succliente.a_str_filtroTemporal = "id in(select id_sucursal from view_equ_detalleAlquiler where [id_documento.alquiler]=" & l_doc_documento.a_int_id & ")"
        bus_succliente.s_enlazar()

        bus_sucursal.a_str_filtros = p_filtrosucursal
        bus_sucursal.s_enlazar()

        ' Client-side confirmation; returning false cancels the postback, so btn_devolver_Click
        ' runs only after the user accepts.
        btn_devolver.Attributes("onclick") = "javascript:if(!confirm('" & f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarSeleccion") & "')){return false;};"

        ' The same variable is reused for a second subtype filter on document type 2, narrowed by
        ' flows from the rental's subtype; its lookup value becomes the subot column of each
        ' returned equipment row.
        p_strFiltro = "active=1 and id_tipodocumento in(" & 2 & ")"

        Dim l_dtt_flujosdocdes = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & l_doc_documento.a_int_id_subtipoDocumento & " and doc_subtipodocumento_destino_id_tipodocumento=" & 2, "", "", f_str_empresaActual)
        If l_dtt_flujosdocdes.Rows.Count > 0 Then
            p_strFiltro &= " and id in(" & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_flujosdocdes, "id_subtipoDocumento_destino") & ")"

        End If

        bus_subtipoDocumento.a_str_filtroTemporal = p_strFiltro
        bus_subtipoDocumento.s_enlazar()

        bus_tipoServicio.s_enlazar()
        bus_departamentoSolicitud.s_enlazar()

        ' These three lookups and their labels stay hidden until chk_CheckedChanged finds a row
        ' with chkot true.
        bus_subtipoDocumento.Visible = False
        bus_departamentoSolicitud.Visible = False
        bus_tipoServicio.Visible = False

        lbl_departamentoSolicitud.Visible = False
        lbl_subtipoDocumento.Visible = False
        lbl_tipoServicio.Visible = False


        ' Shown next to the disabled button so the user sees why returning is not possible.
        If l_dtt_estados.Rows.Count = 0 Then
            lbl_mensaje.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "noEstadoAfectainventario")
            lbl_mensaje.CssClass = "lbl_mensaje"
            lbl_mensaje.Visible = (lbl_mensaje.Text <> "")
        End If


        ' Dispatch documents of this rental, excluding any that appear in a liquidation detail
        ' where neither the document nor the invoice is in state CAN and the invoice date is on or
        ' after the document's fechaCierre; documents already settled this way are not offered.
        bus_documento.a_str_filtros = " id_documento in (" & a_int_alquiler & ") and id not in ( select sal.id from doc_documento sal inner join view_alq_detalleLiquidacion detliq on detliq .id_documento_movimiento=sal.id inner join doc_estadotipodocumento estsal on estsal.id=sal.id_estadotipodocumento and estsal.estadotipodocumento_codigo not in ('CAN') inner join doc_documento fac on fac.id=detliq .doc_itemdocumento_id_documento inner join doc_estadoTipoDocumento estfac on estfac.id = fac.id_estadotipodocumento and estfac.estadotipodocumento_codigo not in ('CAN') where fac.fecha_fh >= sal.fechaCierre_ff and sal.id>0 and detliq.[equ_detallealquiler_id_documento.alquiler]=" & a_int_alquiler & ")"


        bus_documento.s_enlazar()

        lbl_tipodev.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "tipodevolucion")
        lbl_salida.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "documentodespacho")


        ' The guard keeps repeated calls from this method adding the two return types again; the
        ' list item values are the enum values.
        If drp_tipodev.Items.Count = 0 Then

            ' Return by rental is added first, so it is the default selection on the first
            ' request.
            drp_tipodev.Items.Add(New System.Web.UI.WebControls.ListItem(samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", enu_tipodevolucion.ByAlquiler.ToString), enu_tipodevolucion.ByAlquiler))
            drp_tipodev.Items.Add(New System.Web.UI.WebControls.ListItem(samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", enu_tipodevolucion.ByComodatoinicial.ToString), enu_tipodevolucion.ByComodatoinicial))

        End If


        ' Filled only once. The query finds active rentals of the same client that are not in
        ' state CER or CAN and that have a detail line with estadoalquiler 2.
        If drp_otrosAlquileres.Items.Count = 0 Then

            Dim l_dtt_otrosalquiler = doc_documento_alquiler.f_dttdoc_documento_alquileres("active =  1 and doc_documento_alquiler_doc_estadoTipoDocumento_estadoTipoDocumento_codigo not in ('CER','CAN')" &
                                                                                            " and doc_documento_alquiler_id_tercero_cliente = '" & l_doc_documento.a_int_id_tercero_cliente & "' and id in " &
                                                                                         "(select [id_documento.alquiler] from equ_detallealquiler where estadoalquiler = '" & 2 & "' and active = 1 )", "", "", f_str_empresaActual)

            ' The list is shown only when more than one rental is found; the current rental is
            ' then selected, so it must be among the rows.
            If (l_dtt_otrosalquiler.Rows.Count > 1) Then
                lbl_otrosalquileres.Visible = True
                drp_otrosAlquileres.Visible = True
                For Each l_drw_alquiler As DataRow In l_dtt_otrosalquiler.Rows
                    ' Item text is prefix-number followed by the rental name in brackets, for
                    ' example P-120[X], and the value is the rental id.
                    drp_otrosAlquileres.Items.Add(New System.Web.UI.WebControls.ListItem(l_drw_alquiler("doc_documento_alquiler_prefijo") & "-" & l_drw_alquiler("doc_documento_alquiler_documento_numero") & "[" & l_drw_alquiler("documento.alquiler") & "]", l_drw_alquiler("id")))
                Next
                drp_otrosAlquileres.SelectedValue = l_doc_documento.a_int_id

            Else
                lbl_otrosalquileres.Visible = False
                drp_otrosAlquileres.Visible = False

            End If

        End If

        ' In rental mode this loads the grids through s_cargarALQUILERELEMENTOS; in dispatch mode
        ' the grids wait until a document is selected.
        s_mostrarcontroles(drp_tipodev.SelectedValue = enu_tipodevolucion.ByAlquiler)


    End Sub


#End Region

    ''' <summary>
    ''' Builds the tab strip on every request, passes the rental id to each tab link, marks this
    ''' page's tab as active, and hides the produccion tab when the rental has no tariff of type 9
    ''' on lines with estadoalquiler 2 or 3.
    ''' </summary>
    Private Sub s_crearTabs()
        ' Format is tab,param pairs joined by "|"; for rental 42 the first entry is
        ' "configuracion,id=42".
        Tabs.a_str_parametrosLink = "configuracion,id=" & a_int_alquiler & "|despacho,id=" & a_int_alquiler & "|liquidacion,id=" & a_int_alquiler & "|produccion,id=" & a_int_alquiler
        Tabs.a_str_tabActivo = "devolucion"

        Dim l_dtt_producciones = alq_tarifa.f_dttalq_tarifas("equ_detallealquiler_estadoalquiler in (" & 2 & "," & 3 & ")  and   active=1 and [equ_detallealquiler_id_documento.alquiler]=" & a_int_alquiler & " and id_tipotarifa =" & 9, "", "", "")

        If l_dtt_producciones.Rows.Count = 0 Then
            Tabs.a_str_tabsOcultos = "produccion"
        End If

        Tabs.s_enlazar()
    End Sub

    ''' <summary>
    ''' Fills a_dtt_equipos and binds the equipment grid. By rental it takes this client branch's
    ''' lines in the Alquilado state that carry an equipment id. By dispatch document it takes the
    ''' lines linked to active items of the chosen document, with no branch filter. Both queries
    ''' return empty placeholder columns for the grid's input fields and a devuelveAntes flag.
    ''' </summary>
    Protected Sub cargar_equipos(ByVal p_int_idalquiler As Integer, ByVal p_enu_dev As enu_tipodevolucion)

        ' Without a client branch the "1=0 " condition makes the rental-mode query return no
        ' lines.
        Dim p_strFiltroSucursal As String = "1=0 "
        If bus_succliente.ValorSeleccionado > 0 Then
            p_strFiltroSucursal = "id_sucursal =" & bus_succliente.ValorSeleccionado
        End If

        Select Case p_enu_dev

            Case enu_tipodevolucion.ByAlquiler

                ' id_itemsal is 0 because lines found by rental are not tied to a dispatch item.
                ' devuelveAntes is 'True' when the last invoice date is after the chosen return
                ' date, read with SQL convert style 103 as day/month/year.
                a_dtt_equipos = equ_detalleAlquiler.f_dttequ_detalleAlquileres(p_strFiltroSucursal & " and detallealquiler_codigo='" & enu_estadosAlquiler.Alquilado.ToString & "' and id_equipo>0 and [id_documento.alquiler]=" & p_int_idalquiler & " and [detalleAlquiler_codigo] = '" & enu_estadosAlquiler.Alquilado.ToString & "'", " detalleAlquiler asc ",
                                                                               "detalleAlquiler as equipo,[equ_equipo_equipo_serial] as serial,equ_equipo_horometroactual as horometro_salida, '' as horometroDev,'' as danado,'' as comentario ,'' as chk_devequipos ,[id_equipo] as id_equipo,[id_documento.alquiler] as id_eqalquiler,[id] as id_eqdetalleAlquiler,[id_sucursal] as id_eqsucursal,[id_tercero] as id_eqtercero,fechadespacho_ff as despacho,equ_equipo_horometroactual as horodespacho,0 as id_itemsal,(select mlo.manejahorometro from [cat_catalogo.equipo] mlo where mlo.id=view_equ_detallealquiler.[equ_equipo_id_catalogo.equipo]) as tienehorometro,equ_equipo_id_equipo as id_equipopadre,'false' as chkot,equ_equipo_ultimaLectura_fh as fech_ultlectura,fechaUltimaFactura_fh,(case when fechaUltimaFactura_fh >  convert( datetime ,'" & fec_devolucion.FechaSeleccionada & "' , 103) then 'True' else 'False' END) as devuelveAntes ", "")


            Case enu_tipodevolucion.ByComodatoinicial



                ' id_itemsal is the document item linked to each line, which is later sent with
                ' the return; a selected value of 0 matches no items and so gives no rows.
                a_dtt_equipos = equ_detalleAlquiler.f_dttequ_detalleAlquileres(" id in (select id_detallealquiler from alq_detallealquiler_itemdocumento where active=1 and id_itemdocumento in (select id from  doc_itemdocumento where active=1 and id_documento in (" & bus_documento.ValorSeleccionado & ")  ) )  and id_equipo>0 and [id_documento.alquiler]=" & p_int_idalquiler, " detalleAlquiler asc ",
                                                                               "detalleAlquiler as equipo,[equ_equipo_equipo_serial] as serial,equ_equipo_horometroactual as horometro_salida, '' as horometroDev,'' as danado,'' as comentario ,'' as chk_devequipos ,[id_equipo] as id_equipo,[id_documento.alquiler] as id_eqalquiler,[id] as id_eqdetalleAlquiler,[id_sucursal] as id_eqsucursal,[id_tercero] as id_eqtercero,fechadespacho_ff as despacho,equ_equipo_horometroactual as horodespacho,(select id_itemdocumento from view_alq_detallealquiler_itemdocumento where id_detallealquiler =view_equ_detallealquiler.id and doc_itemdocumento_id_documento=" & bus_documento.ValorSeleccionado & ") as id_itemsal,(select mlo.manejahorometro from [cat_catalogo.equipo] mlo where mlo.id=view_equ_detallealquiler.[equ_equipo_id_catalogo.equipo]) as tienehorometro,equ_equipo_id_equipo as id_equipopadre,'false' as chkot,equ_equipo_ultimaLectura_fh as fech_ultlectura,(case when fechaUltimaFactura_fh >  convert( datetime ,'" & fec_devolucion.FechaSeleccionada & "' , 103) then 'True' else 'False' END) as devuelveAntes", "")

        End Select

        ''----traduce todo los titulos de la grilla
        For Each l_dgn_columnas As DataControlField In grv_devequipos.Columns
            ' Headers written in the markup as "file,key" are replaced by the resource text; for
            ' example "res_etiquetas_alq,serial" becomes the text of key serial in file
            ' res_etiquetas_alq.
            If (l_dgn_columnas.HeaderText.Contains(",")) Then
                l_dgn_columnas.HeaderText = samm_logica.Aplicacion.f_str_textoRecurso(l_dgn_columnas.HeaderText.Split(",")(0), l_dgn_columnas.HeaderText.Split(",")(1))
            End If
        Next

        ' estadoHorometro is added after the query. Preference modificadorHorometro set to 1 marks
        ' every row true, any other value marks every row false, and no preference also gives
        ' false.
        a_dtt_equipos.Columns.Add("estadoHorometro", GetType(System.Boolean))
        If f_str_leerPreferencia(enu_preferencias.modificadorHorometro.ToString) <> "" Then
            Dim p_estadohor = CInt(f_str_leerPreferencia(enu_preferencias.modificadorHorometro.ToString))
            For Each l_drw_modificadorhorometro As DataRow In a_dtt_equipos.Rows
                If p_estadohor = 1 Then
                    l_drw_modificadorhorometro("estadoHorometro") = True
                Else
                    l_drw_modificadorhorometro("estadoHorometro") = False
                End If
            Next
        Else
            For Each l_drw_modificadorhorometro As DataRow In a_dtt_equipos.Rows
                l_drw_modificadorhorometro("estadoHorometro") = False
            Next
        End If

        grv_devequipos.DataSource = a_dtt_equipos
        grv_devequipos.DataBind()

        ' Header controls exist only when the grid has rows, so they are looked up only then.
        If grv_devequipos.Rows.Count > 0 Then
            Dim p_selectTodo As CheckBox = CType(grv_devequipos.HeaderRow.FindControl("chb_seleccionar"), CheckBox)
            ' The client script gets the grid's client id and row count so it can check the select
            ' box of every row.
            p_selectTodo.Attributes("onclick") = "javascript:s_checkTodoEquipo(this," & grv_devequipos.ClientID & "," & grv_devequipos.Rows.Count & ");"
            p_selectTodo.Checked = False

            Dim p_lbl_horometro As Label = CType(grv_devequipos.HeaderRow.FindControl("lbl_horometro"), Label)
            p_lbl_horometro.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "horometrodevolucion")

            Dim p_selecthorometro As CheckBox = CType(grv_devequipos.HeaderRow.FindControl("chb_omitirHorometro"), CheckBox)
            p_selecthorometro.ToolTip = f_str_textoDesdeArchivoRecurso("res_mensajes", "omitirHorometro")
            ' The last argument names the per-row textbox that the client script toggles when all
            ' hour-meter readings are skipped.
            p_selecthorometro.Attributes("onclick") = "javascript:s_checkTodoOmitirHorometro(this," & grv_devequipos.ClientID & "," & grv_devequipos.Rows.Count & ", 'txt_horometroDev');"
            p_selecthorometro.Checked = False

        End If
        ' Rentals whose a_bol_mesVencido is false show the grid's last column and warn when any
        ' line was invoiced after the return date; otherwise that column is hidden. This relies on
        ' the flag column being last in the markup.
        If Not (New doc_documento_alquiler(a_int_alquiler, f_int_usuarioActual)).a_bol_mesVencido Then
            grv_devequipos.Columns(grv_devequipos.Columns.Count - 1).Visible = True

            ' devuelveAntes is a string column, so the filter compares against the text 'True'.
            If a_dtt_equipos.Select("devuelveAntes = 'True'").Length > 0 Then
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "devueltoAntes")
                lbl_mensaje.CssClass = "lbl_textoInformacion"
                lbl_mensaje.Visible = True
            End If


        Else

            grv_devequipos.Columns(grv_devequipos.Columns.Count - 1).Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Binds the non-serialized part lines (no equipment id, rented quantity above 0) in the same
    ''' two modes as cargar_equipos. The column whose translated header matches the cantidaddoc text
    ''' is hidden by rental and shown by document, and it holds the quantity on the dispatch
    ''' document.
    ''' </summary>
    Protected Sub cargar_repuestos(ByVal p_ind_id_alquiler As Integer, ByVal p_enu_dev As enu_tipodevolucion)

        ' As for equipment, a missing client branch makes the rental-mode query empty.
        Dim p_strFiltroSucursal As String = "1=0 "
        If bus_succliente.ValorSeleccionado > 0 Then
            p_strFiltroSucursal = "id_sucursal =" & bus_succliente.ValorSeleccionado
        End If

        Dim p_dtt_repuestos As DataTable

        Select Case p_enu_dev

            Case enu_tipodevolucion.ByAlquiler

                ' devolucion starts at '0' for the user to fill; candoc and id_itemsal are 0
                ' because no dispatch document is involved.
                p_dtt_repuestos = equ_detalleAlquiler.f_dttequ_detalleAlquileres(p_strFiltroSucursal & " and  cantidadalquilada>0 and id_equipo=0 and [id_documento.alquiler]= " & p_ind_id_alquiler & " and [detalleAlquiler_codigo]='" & enu_estadosAlquiler.Alquilado.ToString & "'", "cat_catalogo_catalogo asc",
                                                                               "cat_catalogo_codigoinventario as codigoinventario,[id_documento.alquiler] as id_alquiler,[cat_catalogo_catalogo] as repuesto,[id_catalogo] as id_catalogo, cantidadAlquilada as cantiAlquilada,'0' as devolucion,'' as repdanado,'' as repfaltante,'' as comentariorep,'' as repfaltantes,'' as chk_devrptos, '' as cantdanado,[id] as id_detalleAlquiler,[id_sucursal] as id_sucursal,[id_tercero] as id_tercero,0 as candoc,0 as id_itemsal", "")

                For Each l_dgn_columnas As DataControlField In grv_devrepuestos.Columns
                    If l_dgn_columnas.HeaderText.Contains(",") Then
                        l_dgn_columnas.HeaderText = samm_logica.Aplicacion.f_str_textoRecurso(l_dgn_columnas.HeaderText.Split(",")(0), l_dgn_columnas.HeaderText.Split(",")(1))
                    End If
                    ' The comparison uses the translated header, so the translation on the line
                    ' above must happen first in the same loop pass.
                    If l_dgn_columnas.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "cantidaddoc") Then
                        l_dgn_columnas.Visible = False

                    End If
                Next

            Case enu_tipodevolucion.ByComodatoinicial

                For Each l_dgn_columnas As DataControlField In grv_devrepuestos.Columns
                    If l_dgn_columnas.HeaderText.Contains(",") Then
                        l_dgn_columnas.HeaderText = samm_logica.Aplicacion.f_str_textoRecurso(l_dgn_columnas.HeaderText.Split(",")(0), l_dgn_columnas.HeaderText.Split(",")(1))
                    End If
                    If l_dgn_columnas.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "cantidaddoc") Then
                        l_dgn_columnas.Visible = True
                    End If
                Next

                ' candoc is doc_itemdocumento_cantidadejecutado of the linked dispatch item;
                ' f_str_evaluarCantidadDev uses it as an upper bound for returned plus missing
                ' quantities.
                p_dtt_repuestos = equ_detalleAlquiler.f_dttequ_detalleAlquileres("id in (select id_detallealquiler from alq_detallealquiler_itemdocumento where active=1 and id_itemdocumento in (select id from  doc_itemdocumento where active=1 and id_documento in (" & bus_documento.ValorSeleccionado & ")  ) )   and  cantidadalquilada>0 and id_equipo=0 and [id_documento.alquiler]= " & p_ind_id_alquiler, "cat_catalogo_catalogo asc",
                                                                               "cat_catalogo_codigoinventario as codigoinventario,[id_documento.alquiler] as id_alquiler,[cat_catalogo_catalogo] as repuesto,[id_catalogo] as id_catalogo, cantidadAlquilada as cantiAlquilada,'0' as devolucion,'' as repdanado,'' as repfaltante,'' as comentariorep,'' as repfaltantes,'' as chk_devrptos, '' as cantdanado,[id] as id_detalleAlquiler,[id_sucursal] as id_sucursal,[id_tercero] as id_tercero,(select doc_itemdocumento_cantidadejecutado from view_alq_detallealquiler_itemdocumento where id_detallealquiler =view_equ_detallealquiler.id and doc_itemdocumento_id_documento=" & bus_documento.ValorSeleccionado & ") as candoc,(select id_itemdocumento from view_alq_detallealquiler_itemdocumento where id_detallealquiler =view_equ_detallealquiler.id and doc_itemdocumento_id_documento=" & bus_documento.ValorSeleccionado & ") as id_itemsal", "")

        End Select

        grv_devrepuestos.DataSource = p_dtt_repuestos
        grv_devrepuestos.DataBind()


    End Sub

    ''' <summary>
    ''' Postback of a row's damaged checkbox: the comment box is shown only while damaged is
    ''' checked, and is emptied when it is unchecked so no old comment remains.
    ''' </summary>
    Protected Sub chk_eqdanado_cambia(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim p_chk As CheckBox = CType(sender, CheckBox)
        ' The checkbox's NamingContainer is its GridViewRow, so FindControl searches only that
        ' row.
        Dim p_rowgrid As GridViewRow = DirectCast(p_chk.NamingContainer, GridViewRow)
        Dim p_txt As System.Web.UI.WebControls.TextBox = CType(p_rowgrid.FindControl("txt_comentario"), System.Web.UI.WebControls.TextBox) 'informcion de la fila objetivo

        Dim p_chkdaniado As CheckBox = CType(p_rowgrid.FindControl("chk_danado"), CheckBox) 'informcion de la fila objetivo

        If p_chkdaniado.Checked Then

            p_txt.Visible = True
        Else
            p_txt.Visible = False
            p_txt.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' Postback of either checkbox in a part row. It toggles that row's missing and damaged inputs
    ''' and shows or hides grid columns 9, 6 and 7 for the whole grid based on this one row, so the
    ''' indexes depend on the markup column order.
    ''' </summary>
    Protected Sub chk_rep_danado(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim p_chk As CheckBox = CType(sender, CheckBox)
        Dim p_rowgrid As GridViewRow = DirectCast(p_chk.NamingContainer, GridViewRow)
        Dim p_txt As System.Web.UI.WebControls.TextBox = CType(p_rowgrid.FindControl("txt_comentariorep"), System.Web.UI.WebControls.TextBox) 'informcion de la fila objetivo
        Dim p_txt_faltantes As System.Web.UI.WebControls.TextBox = CType(p_rowgrid.FindControl("txt_faltantes"), System.Web.UI.WebControls.TextBox) 'informcion de la fila objetivo
        Dim p_txt_candanada As System.Web.UI.WebControls.TextBox = CType(p_rowgrid.FindControl("txt_cantidadrepdanado"), System.Web.UI.WebControls.TextBox) 'informcion de la fila objetivo
        Dim p_chkdaniado As CheckBox = CType(p_rowgrid.FindControl("chk_repdanado"), CheckBox) 'informcion de la fila objetivo

        Dim p_chkfaltantes As CheckBox = CType(p_rowgrid.FindControl("chk_repfaltante"), CheckBox) 'informcion de la fila objetivo

        If p_chkfaltantes.Checked Then
            p_txt_faltantes.Visible = True
            grv_devrepuestos.Columns(9).Visible = True
        Else
            grv_devrepuestos.Columns(9).Visible = False
            p_txt_faltantes.Visible = False
            p_txt_faltantes.Text = ""
            ' Unchecking missing also clears the damaged quantity; if damaged stays checked, the
            ' box remains visible but empty.
            p_txt_candanada.Text = ""

        End If

        If p_chkdaniado.Checked Then
            grv_devrepuestos.Columns(6).Visible = True
            grv_devrepuestos.Columns(7).Visible = True
            p_txt.Visible = True
            p_txt_candanada.Visible = True
        Else
            grv_devrepuestos.Columns(6).Visible = False
            grv_devrepuestos.Columns(7).Visible = False
            p_txt.Visible = False
            p_txt_candanada.Visible = False
            p_txt.Text = ""
            p_txt_candanada.Text = ""

        End If

    End Sub


    ''' <summary>
    ''' Shows the row's lookup only while its checkbox is checked; unchecking resets the lookup to 0
    ''' so an earlier choice is not kept.
    ''' </summary>
    Protected Sub chk_crearOtEquipo(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim p_chk As CheckBox = CType(sender, CheckBox)
        Dim p_rowgrid As GridViewRow = DirectCast(p_chk.NamingContainer, GridViewRow)
        Dim p_bus As samm_controles.busquedaAvanzada = CType(p_rowgrid.FindControl("bus_otequipo"), samm_controles.busquedaAvanzada)

        Dim p_chkbox As CheckBox = CType(p_rowgrid.FindControl("chk_crearotEquipo"), CheckBox)

        If p_chkbox.Checked Then
            p_bus.Visible = True
        Else
            p_bus.Visible = False
            p_bus.ValorSeleccionado = 0
        End If

    End Sub

    ''' <summary>
    ''' Same pattern for the part rows' lookup bus_otsRtos.
    ''' </summary>
    Protected Sub chk_crearOtrpsto(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim p_chk As CheckBox = CType(sender, CheckBox)
        Dim p_rowgrid As GridViewRow = DirectCast(p_chk.NamingContainer, GridViewRow)
        Dim p_bus As samm_controles.busquedaAvanzada = CType(p_rowgrid.FindControl("bus_otsRtos"), samm_controles.busquedaAvanzada)

        Dim p_chkbox As CheckBox = CType(p_rowgrid.FindControl("chk_crearOtrpsto"), CheckBox)
        If p_chkbox.Checked Then
            p_bus.Visible = True
        Else
            p_bus.Visible = False
            p_bus.ValorSeleccionado = 0
        End If

    End Sub

#Region "DevolverAlquiler"

    ''' <summary>
    ''' Validates the page selections, gathers equipment, part, missing and addition rows into
    ''' DataTables, runs the date, hour-meter and quantity checks, and calls
    ''' f_str_devolverElementos. A reply containing exito reloads the grids and shows a link; any
    ''' other reply is shown as an error.
    ''' </summary>
    Protected Sub btn_devolver_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_devolver.Click
        Dim p_dtt_equipos As New DataTable
        Dim p_dtt_adicionales As DataTable = Nothing
        Dim p_bus_subtdoc As samm_controles.busquedaAvanzada
        Dim p_txt_comentario As System.Web.UI.WebControls.TextBox
        Dim p_chk_danado As CheckBox
        Dim p_str_devolucion As String = ""
        Dim p_str_mensaje As String = ""
        Dim p_obj_estado As Utilitario.Documento.IEstadoDocumento

        ' State helper used to ask whether the chosen subtype may affect inventory.
        p_obj_estado = FabricaSubtipoDocumento.f_obj_obtenerEstadoDocumento(f_int_usuarioActual, f_str_empresaActual)


        ' Each failing check below overwrites the message, so only the last failure is shown, but
        ' any failure stops the return.
        lbl_mensaje.Text = ""

        If bus_subtipo.ValorSeleccionado < 1 Then

            lbl_mensaje.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "seleccionarSubtipo")
            lbl_mensaje.CssClass = "lbl_mensaje"

        Else
            ' Reached only when a subtype was chosen.
            If Not p_obj_estado.f_bol_puedeAfectarInventario(bus_subtipo.ValorSeleccionado) Then

                lbl_mensaje.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "estadoDEVnoConfigurado")
                lbl_mensaje.CssClass = "lbl_mensaje"

            End If
        End If

        ' A selected date of 1 Jan 1900 gives the seleccionarfecha message.
        If fec_devolucion.FechaSeleccionada = #1/1/1900# Then
            lbl_mensaje.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "seleccionarfecha")
            lbl_mensaje.CssClass = "lbl_mensaje"
        End If

        If bus_succliente.ValorSeleccionado <= 0 Then
            lbl_mensaje.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "noselsucursal")
            lbl_mensaje.CssClass = "lbl_mensaje"
        End If

        If bus_bodegadev.ValorSeleccionado <= 0 Then
            lbl_mensaje.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "selbodegadevolver")
            lbl_mensaje.CssClass = "lbl_mensaje"
        End If

        ' The dispatch document check runs only when every earlier check passed and a document is
        ' selected; any text it returns blocks the return.
        If lbl_mensaje.Text = "" And bus_documento.ValorSeleccionado > 0 Then
            lbl_mensaje.Text = f_str_verificarDEV(bus_documento.ValorSeleccionado)
            lbl_mensaje.CssClass = "lbl_mensaje"
        End If


        If lbl_mensaje.Text = "" Then


            ' Equipment columns expected by f_str_devolverElementos; one row is added per selected
            ' grid row.
            Dim l_dtt_equipo As New DataTable("devolucion")
            l_dtt_equipo.Columns.Add(New DataColumn("id", GetType(Integer)))
            l_dtt_equipo.Columns.Add(New DataColumn("id_equipo", GetType(Integer)))
            l_dtt_equipo.Columns.Add(New DataColumn("id_ciclo", GetType(Integer)))
            l_dtt_equipo.Columns.Add(New DataColumn("id_sucursal", GetType(Integer)))
            l_dtt_equipo.Columns.Add(New DataColumn("fechaDev", GetType(Date)))
            l_dtt_equipo.Columns.Add(New DataColumn("horometro", GetType(Double)))
            l_dtt_equipo.Columns.Add(New DataColumn("ultimaLectura", GetType(Date)))
            l_dtt_equipo.Columns.Add(New DataColumn("ot", GetType(Integer)))
            l_dtt_equipo.Columns.Add(New DataColumn("subot", GetType(Integer)))
            l_dtt_equipo.Columns.Add(New DataColumn("departamento", GetType(Integer)))
            l_dtt_equipo.Columns.Add(New DataColumn("servicio", GetType(Integer)))
            l_dtt_equipo.Columns.Add(New DataColumn("chkot", GetType(Boolean)))
            l_dtt_equipo.Columns.Add(New DataColumn("chkcomp", GetType(Boolean)))
            l_dtt_equipo.Columns.Add(New DataColumn("id_equipoDes", GetType(Integer)))
            l_dtt_equipo.Columns.Add(New DataColumn("id_itemsal", GetType(Integer)))


            For Each l_row As GridViewRow In grv_devequipos.Rows

                ' This variable first holds the row's select checkbox and later the component
                ' checkbox.
                p_chk_danado = DirectCast(l_row.FindControl("chb_seleccionar"), CheckBox)  'chek de la fila

                Dim p_selecthorometro As CheckBox = CType(l_row.FindControl("chb_omitirHorometro"), CheckBox)

                If p_chk_danado.Checked Then

                    ' Each new row is then filled by addressing it as the last row.
                    l_dtt_equipo.Rows.Add(l_dtt_equipo.NewRow)
                    Dim p_txt As System.Web.UI.WebControls.TextBox = CType(l_row.FindControl("txt_horometroDev"), System.Web.UI.WebControls.TextBox) 'informcion de la fila objetivo
                    Dim p_chk_perdido As CheckBox = CType(l_row.FindControl("chk_danado"), CheckBox) 'informcion de la fila objetivo

                    Dim p_txt_comentar As System.Web.UI.WebControls.TextBox = CType(l_row.FindControl("txt_comentario"), System.Web.UI.WebControls.TextBox) 'informcion de la fila objetivo

                    l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("id") = CType(l_row.FindControl("lbl_eqidDetalle"), Label).Text
                    l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("id_equipo") = CType(l_row.FindControl("lbl_idEquipo"), Label).Text
                    l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("id_ciclo") = 0
                    l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("id_sucursal") = 0
                    ' Branch 0 stands for none chosen; the same rule applies to subot,
                    ' departamento and servicio below.
                    If bus_sucursal.ValorSeleccionado > 0 Then
                        l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("id_sucursal") = bus_sucursal.ValorSeleccionado
                    End If
                    l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("horometro") = 0

                    ' When the reading is skipped, the hour meter of the equipment's last
                    ' traceability record is used, or 0.0 when there is none.
                    If p_selecthorometro.Checked Then

                        Dim l_int_equipo As Integer = CInt(CType(l_row.FindControl("lbl_idEquipo"), Label).Text)

                        Dim l_dbl_horometro As Double = If(samm_logica.Equipo.f_obj_ultimaTrazabilidad(l_int_equipo)?.a_dbl_horometro, 0.0)

                        l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("horometro") = l_dbl_horometro
                    Else
                        If p_txt.Text <> "" Then

                            ' A typed reading goes in as text and the DataRow converts it to
                            ' Double.
                            l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("horometro") = p_txt.Text
                        Else
                            ' An empty reading on any selected row stops the whole click; rows
                            ' collected so far are dropped and nothing is saved.
                            lbl_mensaje.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "horometroVacio")
                            lbl_mensaje.CssClass = "lbl_mensaje"
                            lbl_mensaje.Visible = (lbl_mensaje.Text <> "")
                            Exit Sub
                        End If

                    End If

                    l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("chkcomp") = False
                    l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("id_equipoDes") = 0

                    ' ot is always 0 in this table.
                    l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("ot") = 0

                    l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("subot") = 0
                    If bus_subtipoDocumento.ValorSeleccionado > 0 Then
                        l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("subot") = bus_subtipoDocumento.ValorSeleccionado
                    End If

                    l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("id_itemsal") = CType(l_row.FindControl("lbl_iditemsal"), Label).Text
                    l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("departamento") = 0
                    If bus_departamentoSolicitud.ValorSeleccionado > 0 Then
                        l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("departamento") = bus_departamentoSolicitud.ValorSeleccionado
                    End If
                    l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("servicio") = 0
                    If bus_tipoServicio.ValorSeleccionado > 0 Then
                        l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("servicio") = bus_tipoServicio.ValorSeleccionado
                    End If
                    ' Both the last reading date and the return date take the chosen return date.
                    l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("ultimaLectura") = fec_devolucion.FechaSeleccionada
                    l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("fechaDev") = fec_devolucion.FechaSeleccionada
                    p_chk_danado = DirectCast(l_row.FindControl("chk_componente"), CheckBox) 'chek de la fila
                    p_bus_subtdoc = DirectCast(l_row.FindControl("bus_equipo"), samm_controles.busquedaAvanzada)

                    ' The component checkbox starts checked for equipment without a parent (see
                    ' grv_devequipos_RowDataBound); for equipment with a parent it is hidden and
                    ' unchecked.
                    l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("chkcomp") = p_chk_danado.Checked
                    l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("id_equipoDes") = 0
                    If p_bus_subtdoc.ValorSeleccionado > 0 Then
                        ' id_equipoDes is taken from the row's lookup, which is shown only for
                        ' equipment that has a parent.
                        l_dtt_equipo.Rows(l_dtt_equipo.Rows.Count - 1)("id_equipoDes") = p_bus_subtdoc.ValorSeleccionado
                    End If
                End If


            Next
            ' Part columns: cantidad is the quantity returned, cantidadfalta the quantity missing,
            ' calq the rented quantity, and candoc the dispatch document quantity.
            Dim l_dtt_repuestos As New DataTable
            l_dtt_repuestos.Columns.Add(New DataColumn("id", GetType(Integer)))
            l_dtt_repuestos.Columns.Add(New DataColumn("id_repuesto", GetType(Integer)))
            l_dtt_repuestos.Columns.Add(New DataColumn("id_bodega", GetType(Integer)))
            l_dtt_repuestos.Columns.Add(New DataColumn("id_bodegafalta", GetType(Integer)))
            l_dtt_repuestos.Columns.Add(New DataColumn("cantidad", GetType(Double)))
            l_dtt_repuestos.Columns.Add(New DataColumn("cantidadfalta", GetType(Double)))
            l_dtt_repuestos.Columns.Add(New DataColumn("calq", GetType(Double)))
            l_dtt_repuestos.Columns.Add(New DataColumn("id_sucursal", GetType(Integer)))
            l_dtt_repuestos.Columns.Add(New DataColumn("candoc", GetType(Double)))
            l_dtt_repuestos.Columns.Add(New DataColumn("id_itemsal", GetType(Integer)))

            For Each l_fila As GridViewRow In grv_devrepuestos.Rows
                Dim p_txt As System.Web.UI.WebControls.TextBox = CType(l_fila.FindControl("txt_devolucion"), System.Web.UI.WebControls.TextBox)

                ' Only rows with a numeric quantity above 0 are taken; for example "3" is taken,
                ' while "0" or "" skips the row.
                If f_bol_esnumero(p_txt.Text) AndAlso CInt(p_txt.Text) > 0 Then

                    Dim p_lbl_idalquiler As Label = CType(l_fila.FindControl("lbl_idAlquiler"), Label)
                    Dim p_dbl_candanada As System.Web.UI.WebControls.TextBox = CType(l_fila.FindControl("txt_cantidadrepdanado"), System.Web.UI.WebControls.TextBox) 'informcion de la fila objetivo
                    Dim p_chk_faltantes As CheckBox = CType(l_fila.FindControl("chk_repfaltante"), CheckBox) 'informcion de la fila objetivo
                    Dim p_txt_comentar As System.Web.UI.WebControls.TextBox = CType(l_fila.FindControl("txt_comentariorep"), System.Web.UI.WebControls.TextBox) 'informcion de la fila objetivo
                    Dim p_txt_faltante As System.Web.UI.WebControls.TextBox = CType(l_fila.FindControl("txt_faltantes"), System.Web.UI.WebControls.TextBox) 'informcion de la fila objetivo
                    ''devolucion de repuestos 
                    Dim p_chk_daniado As CheckBox = CType(l_fila.FindControl("chk_repdanado"), CheckBox) 'informcion de la fila objetivo

                    l_dtt_repuestos.Rows.Add(l_dtt_repuestos.NewRow)

                    l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("id") = CType(l_fila.FindControl("lbl_idDetalle"), Label).Text
                    l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("id_repuesto") = CType(l_fila.FindControl("lbl_idcatalogo"), Label).Text
                    l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("cantidad") = 0
                    l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("cantidadfalta") = 0
                    l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("calq") = 0
                    l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("id_itemsal") = CType(l_fila.FindControl("lbl_iditemsal"), Label).Text
                    l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("candoc") = 0
                    ' candoc stays 0 unless the label holds a number, which in rental mode is 0
                    ' anyway.
                    If f_bol_esnumero(CType(l_fila.FindControl("lbl_candoc"), Label).Text) Then

                        l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("candoc") = CType(l_fila.FindControl("lbl_candoc"), Label).Text
                    End If

                    If f_bol_esnumero(p_txt.Text) Then

                        l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("cantidad") = p_txt.Text
                    End If
                    '-------nuevo campo bodega devolucion
                    l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("id_bodega") = 0
                    ' Returned parts go to the return warehouse, or 0 when none is chosen.
                    If bus_bodegadev.ValorSeleccionado > 0 Then
                        l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("id_bodega") = bus_bodegadev.ValorSeleccionado
                    End If
                    l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("id_sucursal") = 0
                    If bus_sucursal.ValorSeleccionado > 0 Then
                        l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("id_sucursal") = bus_sucursal.ValorSeleccionado
                    End If
                    ' calq is the rented quantity shown in the row, used as the first limit in
                    ' f_str_evaluarCantidadDev.
                    If f_bol_esnumero(CType(l_fila.FindControl("lbl_alquilado"), Label).Text) Then

                        l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("calq") = CDbl(CType(l_fila.FindControl("lbl_alquilado"), Label).Text)
                    End If

                End If

            Next

            Dim p_txt_cantidadfaltante As System.Web.UI.WebControls.TextBox
            Dim p_lbl_iddetalle As Label
            p_txt_cantidadfaltante = Nothing
            p_lbl_iddetalle = Nothing

            '-------en produccion------
            For Each l_fila As GridViewRow In grv_faltantes.Rows

                p_lbl_iddetalle = CType(l_fila.FindControl("lbl_iddetalle"), Label)
                p_txt_cantidadfaltante = CType(l_fila.FindControl("txt_faltantes"), System.Web.UI.WebControls.TextBox)

                If Not f_bol_esnumero(p_txt_cantidadfaltante.Text) Then
                    ' Non-numeric text is rewritten as 0 so the value can be stored in the Double
                    ' column.
                    p_txt_cantidadfaltante.Text = 0

                End If

                If l_dtt_repuestos.Select("id=" & p_lbl_iddetalle.Text).Length > 0 Then
                    l_dtt_repuestos.Select("id=" & p_lbl_iddetalle.Text)(0)("cantidadfalta") = p_txt_cantidadfaltante.Text
                    ' Missing quantities go to the warehouse chosen in bus_bodegaPerdidos.
                    l_dtt_repuestos.Select("id=" & p_lbl_iddetalle.Text)(0)("id_bodegafalta") = bus_bodegaPerdidos.ValorSeleccionado
                Else

                    l_dtt_repuestos.Rows.Add(l_dtt_repuestos.NewRow)
                    l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("id") = p_lbl_iddetalle.Text
                    l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("cantidad") = 0
                    ' Rows that only have missing quantities get their catalog id by loading the
                    ' detail line; their id_bodega, id_sucursal, candoc and id_itemsal are left
                    ' unset.
                    l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("id_repuesto") = New equ_detalleAlquiler(p_lbl_iddetalle.Text, -1).a_int_id_catalogo
                    l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("calq") = 0
                    l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("cantidadfalta") = p_txt_cantidadfaltante.Text
                    l_dtt_repuestos.Rows(l_dtt_repuestos.Rows.Count - 1)("id_bodegafalta") = bus_bodegaPerdidos.ValorSeleccionado

                End If


            Next
            ' Addition rows with a quantity above 0 from the additions grid.
            p_dtt_adicionales = f_dtt_crearTablaAdicionales()
            ' At least one equipment, part or addition row is needed; otherwise a fallo reply with
            ' seleccionarelementodev is built.
            If l_dtt_equipo.Rows.Count > 0 Or l_dtt_repuestos.Rows.Count > 0 Or p_dtt_adicionales.Rows.Count > 0 Then

                ' All three checks add their messages, and the service is called only if all of
                ' them come back empty.
                p_str_devolucion &= f_str_validarfechadev(l_dtt_equipo, fec_devolucion.FechaSeleccionada)
                p_str_devolucion &= f_str_horometrovalido(l_dtt_equipo)
                p_str_devolucion &= f_str_evaluarCantidadDev(l_dtt_repuestos)

                If p_str_devolucion = "" Then
                    ' Subtype and client branch go in as 0 when not chosen; the return type and
                    ' selected dispatch document are passed so the service knows which mode
                    ' produced the rows.
                    p_str_devolucion = t_obj_devolucionAlquiler.f_str_devolverElementos(l_dtt_equipo, l_dtt_repuestos, p_dtt_adicionales, a_int_alquiler, IIf(bus_subtipo.ValorSeleccionado > 0, bus_subtipo.ValorSeleccionado, 0), bus_bodegadev.ValorSeleccionado, bus_sucursal.ValorSeleccionado, IIf(bus_succliente.ValorSeleccionado > 0, bus_succliente.ValorSeleccionado, 0), fec_devolucion.FechaSeleccionada, txt_observacionesDev.Texto, chk_crearotRepuesto.Checked, bus_otrepuesto.ValorSeleccionado, drp_tipodev.SelectedValue, bus_documento.ValorSeleccionado, f_int_usuarioActual, f_str_empresaActual)
                End If
            Else
                p_str_devolucion = respuesta.fallo.ToString & "|" & f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccionarelementodev")
            End If

            ' Success is recognised by the name of respuesta.exito appearing in the reply; a
            ' numeric second field after "|" is the id of the created document.
            If p_str_devolucion.Contains(respuesta.exito.ToString) Then

                p_str_mensaje = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")
                If p_str_devolucion.Contains("|") AndAlso f_bol_esnumero(p_str_devolucion.Split("|")(1)) Then

                    Dim p_doc_devolucion As New doc_documento(p_str_devolucion.Split("|")(1), -1)
                    ' For example a reply of exito|1534 loads document 1534 and links to its entry
                    ' form, with the success text followed by its prefix and number.
                    p_str_mensaje = "<a cssclass='lbl' target='_blank'   href='" & f_str_sitioWeb() & "/forms/doc/doc_documento_entrada.aspx?id=" & p_str_devolucion.Split("|")(1) & "'>" & p_str_mensaje & " " & p_doc_devolucion.a_str_prefijo & "-" & p_doc_devolucion.a_int_documento_numero & "</a> "

                End If
                ' The grids are reloaded so they show the lines as they stand after the return.
                cargar_equipos(a_int_alquiler, drp_tipodev.SelectedValue)
                cargar_repuestos(a_int_alquiler, drp_tipodev.SelectedValue)

                lbl_mensaje.Text = p_str_mensaje
                lbl_mensaje.CssClass = "lbl"
            Else
                ' Failure replies start with "fallo|", which is stripped before display; messages
                ' from the quantity check have no prefix and are shown as they are.
                lbl_mensaje.Text = p_str_devolucion.Replace("fallo|", "")
                lbl_mensaje.CssClass = "lbl_mensaje"
            End If

        End If

        lbl_mensaje.Visible = (lbl_mensaje.Text <> "")

    End Sub

    ''' <summary>
    ''' Returns the despachoNoRecibido message when the dispatch document already has an active
    ''' child document of type 5 that is not in state CAN, and an empty string otherwise; an empty
    ''' result lets the return go ahead.
    ''' </summary>
    Function f_str_verificarDEV(ByVal p_int_idDES As Integer) As String
        Dim l_int_despacho As Integer
        l_int_despacho = p_int_idDES
        Dim l_str_tibdev As String = ""

        If doc_documento.f_dttdoc_documentos("active =1 and " & _
                                              "id_documento = " & l_int_despacho & " and id_estadoTipoDocumento not in " & _
                                              "(select id from doc_estadoTipoDocumento where estadoTipoDocumento_codigo" & _
                                              " = 'CAN' and id_tipoDocumento = " & 5 & " ) and " & _
                                              "id_subtipoDocumento in (select id from doc_subtipodocumento where id_tipodocumento = " & 5 & ")", "", "", f_str_empresaActual).Rows.Count > 0 Then
            l_str_tibdev = f_str_textoDesdeArchivoRecurso("res_mensajes", "despachoNoRecibido")
        End If
        Return l_str_tibdev
    End Function

#End Region

#Region "Informacion"
    ''' <summary>
    ''' Fills the shared information header with the rental document, rendering the table from
    ''' f_tbl_Informacion into plain HTML.
    ''' </summary>
    Sub s_llenarInformacion()

        inf_alquiler.a_str_tabla = "doc_documento"
        inf_alquiler.a_int_id = a_int_alquiler
        inf_alquiler.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion, False)

    End Sub

    ''' <summary>
    ''' Builds a one-cell table with a link to the rental form, the rental name and the start date.
    ''' When the rental id does not load (a_int_id not above 0) the cell stays empty.
    ''' </summary>
    Function f_tbl_Informacion() As Table

        Dim l_tbl_info As New Table
        Dim l_tbr_info As New TableRow
        Dim l_tdc_info As New TableCell
        Dim l_doc_alquiler As New doc_documento_alquiler(a_int_alquiler, f_int_usuarioActual)
        Dim l_dtt_subtipodoc = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipoDocumento=" & 9 & "", "", "top 1 prefijo", f_str_empresaActual("doc_subtipoDocumento"))

        If l_doc_alquiler.a_int_id > 0 Then

            l_tdc_info.Controls.Add(New LiteralControl("<br/>"))

            Dim l_link As New HyperLink
            l_link.CssClass = "lbl_textoInformacion"
            ' Link text is prefix-number of the rental document.
            l_link.Text = l_doc_alquiler.a_str_prefijo & "-" & l_doc_alquiler.a_int_documento_numero
            l_link.NavigateUrl = f_str_sitioWeb() & "/forms/doc/doc_documento_alquiler.aspx?id=" & l_doc_alquiler.a_int_id
            l_tdc_info.Controls.Add(l_link)

            l_tdc_info.Controls.Add(New LiteralControl("<br/>"))

            Dim l_lbl_valor_contratante As New Label
            Dim l_lbl_etiqueta_contratante As New Label
            l_lbl_valor_contratante.CssClass = "lbl_textoInformacion"
            l_lbl_etiqueta_contratante.CssClass = "lbl_etiquetaInformacion"

            l_lbl_etiqueta_contratante.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_alquiler_alquiler") & ": "
            l_lbl_valor_contratante.Text = l_doc_alquiler.a_str_documento

            l_tdc_info.Controls.Add(l_lbl_etiqueta_contratante)
            l_tdc_info.Controls.Add(New LiteralControl("<br/>"))
            l_tdc_info.Controls.Add(l_lbl_valor_contratante)
            l_tdc_info.Controls.Add(New LiteralControl("<br/>"))

            Dim l_lbl_valor_fechaInicioAlquiler As New Label
            Dim l_lbl_etiqueta_fechaInicioAlquiler As New Label
            l_lbl_valor_fechaInicioAlquiler.CssClass = "lbl_textoInformacion"
            l_lbl_etiqueta_fechaInicioAlquiler.CssClass = "lbl_etiquetaInformacion"

            l_lbl_etiqueta_fechaInicioAlquiler.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_fechadespacho_ff") & ": "
            ' Start date comes from f_str_fechaInicioAlquiler.
            l_lbl_valor_fechaInicioAlquiler.Text = f_str_fechaInicioAlquiler()

            l_tdc_info.Controls.Add(l_lbl_etiqueta_fechaInicioAlquiler)
            l_tdc_info.Controls.Add(New LiteralControl("<br/>"))
            l_tdc_info.Controls.Add(l_lbl_valor_fechaInicioAlquiler)

        End If

        l_tbr_info.Controls.Add(l_tdc_info)
        l_tbl_info.Controls.Add(l_tbr_info)

        Return l_tbl_info

    End Function

    ''' <summary>
    ''' Returns the dispatch date of the rental's active lines; because of the descending sort the
    ''' first row holds the latest dispatch date. With no lines it returns the noFechaAlquiler
    ''' message.
    ''' </summary>
    Private Function f_str_fechaInicioAlquiler() As String
        Dim l_dtt_equipos As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("active=1 and [id_documento.alquiler]=" & a_int_alquiler, "fechadespacho_ff DESC", "id,fechadespacho_ff", _
                                                                              f_str_empresaActual("doc_documento"))
        Dim l_str_fechaInicioAlquiler As String
        If l_dtt_equipos.Rows.Count > 0 Then
            l_str_fechaInicioAlquiler = l_dtt_equipos.Rows(0).Item("fechadespacho_ff")
        Else
            l_str_fechaInicioAlquiler = f_str_textoDesdeArchivoRecurso("res_mensajes", "noFechaAlquiler")
        End If
        Return l_str_fechaInicioAlquiler
    End Function

#End Region

    ''' <summary>
    ''' All three grids filter by the client branch, so a new branch reloads each of them.
    ''' </summary>
    Protected Sub bus_succliente_seleccionar(sender As Object, e As EventArgs) Handles bus_succliente.seleccionar
        cargar_repuestos(a_int_alquiler, drp_tipodev.SelectedValue)
        cargar_equipos(a_int_alquiler, drp_tipodev.SelectedValue)
        s_CargarFaltantes(a_int_alquiler)
    End Sub

    ''' <summary>
    ''' Same show-and-reset pattern as the row checkboxes, for the page-level part lookup that is
    ''' passed to the service.
    ''' </summary>
    Protected Sub chk_crearotRepuesto_CheckedChanged(sender As Object, e As EventArgs) Handles chk_crearotRepuesto.CheckedChanged

        If chk_crearotRepuesto.Checked Then
            bus_otrepuesto.Visible = True
        Else
            bus_otrepuesto.Visible = False
            bus_otrepuesto.ValorSeleccionado = 0
        End If
    End Sub

    ''' <summary>
    ''' For each data row it binds the component lookup to rental branches, then chooses between
    ''' that lookup and the component checkbox by the parent id. It also sets a hover list of
    ''' sub-components, a numeric filter on the hour-meter box, the skip-reading toggle, and the
    ''' "++" mark for lines invoiced after the return date.
    ''' </summary>
    Protected Sub grv_devequipos_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grv_devequipos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then

            Dim p_str_componentes As String = ""
            Dim p_lbl_componente As Label = CType(e.Row.FindControl("lbl_idpadre"), Label)
            Dim p_chk_componente As CheckBox = CType(e.Row.FindControl("chk_componente"), CheckBox)
            Dim p_listaComponentes As samm_controles.busquedaAvanzada = CType(e.Row.FindControl("bus_equipo"), samm_controles.busquedaAvanzada)
            Dim p_txthorometro As TextBox
            Dim p_chk_omitirhorometro As CheckBox

            p_listaComponentes.a_str_filtroTemporal = " id_sucursal in( select id from ter_sucursal where active=1 and paraalquiler=1)"
            p_listaComponentes.s_enlazar()

            ' Equipment with a parent (lbl_idpadre above 0) shows the lookup to pick where it
            ' goes; equipment without one shows a checked component box.
            If CInt(p_lbl_componente.Text) > 0 Then
                p_listaComponentes.Visible = True
                p_chk_componente.Visible = False
                p_chk_componente.Checked = False
            Else
                p_listaComponentes.Visible = False
                p_chk_componente.Visible = True
                p_chk_componente.Checked = True
            End If

            ' The same variable is reused for the equipment id label.
            p_lbl_componente = CType(e.Row.FindControl("lbl_idequipo"), Label)

            p_str_componentes = f_str_componentesHTML(CInt(p_lbl_componente.Text))


            If p_str_componentes <> "" Then
                ' The components HTML is JavaScript-escaped because it is placed inside a
                ' single-quoted script argument; its cell values are already HTML-encoded.
                p_chk_componente.Attributes("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" & System.Web.HttpUtility.JavaScriptStringEncode(p_str_componentes) & "',40)}window.scrollTo(screen.height, screen.width); return false;"
                p_chk_componente.Attributes("onblur") = "javascript:ocultar_bocadillo();"
                p_chk_componente.Attributes("onmouseout") = "javascript:ocultar_bocadillo();"
            Else
                ' With no components the handlers are cleared so rebound rows do not keep an older
                ' tooltip.
                p_chk_componente.Attributes("onmouseover") = ""
                p_chk_componente.Attributes("onblur") = ""
                p_chk_componente.Attributes("onmouseout") = ""
            End If

            p_txthorometro = CType(e.Row.FindControl("txt_horometroDev"), TextBox)
            p_txthorometro.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & t_str_separador & "');"

            p_chk_omitirhorometro = CType(e.Row.FindControl("chb_omitirHorometro"), CheckBox)
            ' The client script enables or disables the reading box whenever the skip box changes.
            p_chk_omitirhorometro.Attributes("onclick") = "javascript:s_deshabilitarAlCambiar(document.getElementById('" & p_chk_omitirhorometro.ClientID & "'), document.getElementById('" & p_txthorometro.ClientID & "'));"
            p_chk_omitirhorometro.ToolTip = f_str_textoDesdeArchivoRecurso("res_mensajes", "omitirHorometro")


            ' Both equipment queries return devuelveAntes as the text 'True' or 'False', which
            ' CBool parses.
            If CBool(CType(e.Row.DataItem, DataRowView).Row("devuelveAntes").ToString) Then

                p_lbl_componente = CType(e.Row.FindControl("lbl_validacionFechaDevolucion"), Label)

                p_lbl_componente.Text = "++"
                p_lbl_componente.Visible = True
            Else
                p_lbl_componente = CType(e.Row.FindControl("lbl_validacionFechaDevolucion"), Label)
                p_lbl_componente.Visible = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Lists the equipment whose id_equipo equals the given id, as table rows with serial, model,
    ''' branch and location, each HTML-encoded. The header row is added only when at least one
    ''' component exists, so the result is "" for none.
    ''' </summary>
    Private Function f_str_componentesHTML(ByVal p_int_equipo As Integer) As String

        Dim p_dtt_componentes As DataTable = equ_equipo.f_dttequ_equipos("id_equipo>0 and active=1 and id_equipo in(" & p_int_equipo & ")", "", "equipo_serial as 'serial',[cat_catalogo.equipo_catalogo.equipo] as 'modelo',ter_sucursal_sucursal as 'sucursal',ubicacion", "")
        Dim p_str_componentesHTML As String = ""

        For Each l_drw_componente As DataRow In p_dtt_componentes.Rows
            p_str_componentesHTML &= "<tr  class=gri_item>" & _
                                    "<td>" & System.Web.HttpUtility.HtmlEncode(l_drw_componente("serial").ToString()) & "</td>" & _
                                    "<td>" & System.Web.HttpUtility.HtmlEncode(l_drw_componente("modelo").ToString()) & "</td>" & _
                                    "<td>" & System.Web.HttpUtility.HtmlEncode(l_drw_componente("sucursal").ToString()) & "</td>" & _
                                    "<td>" & System.Web.HttpUtility.HtmlEncode(l_drw_componente("ubicacion").ToString()) & "</td></tr>"
        Next
        If p_str_componentesHTML <> "" Then
            p_str_componentesHTML = "<table>" & _
                                        "<tr  class=gri_titulo>" & _
                                            "<td>" & f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_serial") & "</td>" & _
                                            "<td>" & f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_equipo_catalogo_equipo") & "</td>" & _
                                            "<td>" & f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_sucursal") & "</td>" & _
                                            "<td>" & f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_ubicacion") & "</td></tr>" & _
                                        p_str_componentesHTML & _
                                    "</table>"
        End If

        Return p_str_componentesHTML
    End Function

    ''' <summary>
    ''' Loads each equipment line; the first line dispatched after the return date gives a fallo
    ''' message and stops the loop. For example, a line dispatched on 10 March with a return on 5
    ''' March fails, while a return on 10 March passes because the test is strict.
    ''' </summary>
    Private Function f_str_validarfechadev(p_dtt_equipo As DataTable, p_dat_devolucion As Date) As String
        Dim l_str_fechas As String = ""

        For Each l_row As DataRow In p_dtt_equipo.Rows

            Dim p_det As New equ_detalleAlquiler(l_row("id"), -1)

            If p_dat_devolucion < p_det.a_dat_fechaDespacho_ff Then
                l_str_fechas = respuesta.fallo.ToString & "|" & f_str_textoDesdeArchivoRecurso("res_mensajes", "fechadevmenorades")
                Exit For
            End If

        Next

        Return l_str_fechas

    End Function


    ''' <summary>
    ''' Runs only when parameter validaCantidadesDevolucion is not "0". A row that breaks the rented
    ''' or document limit is then measured against the historical balance, and the first failure
    ''' ends the loop. Rows within those limits still need the balance to cover them, and every
    ''' failing row adds its own message.
    ''' </summary>
    Private Function f_str_evaluarCantidadDev(p_dtt_repuesto As DataTable) As String

        Dim p_str_cantidades As String = ""
        Dim p_dbl_saldo As Double = 0
        Dim l_doc_alquilerlogica As New samm_logica.doc_Alquiler
        Dim p_doc_despacho As doc_documento = Nothing
        If samcore.Aplicacion.f_str_parametroGeneral("validaCantidadesDevolucion", "alq", f_str_empresaActual) <> "0" Then

            If bus_documento.ValorSeleccionado > 0 Then
                p_doc_despacho = New doc_documento(bus_documento.ValorSeleccionado, -1)
            End If
            For Each l_rowrep As DataRow In p_dtt_repuesto.Rows
                p_dbl_saldo = 0
                ' Quick test. For example calq 10, cantidad 8 and missing 3 give 10 - 11 < 0, so
                ' this row goes on to the balance check.
                If CDbl(l_rowrep("calq")) - CDbl(l_rowrep("cantidad")) < 0 Or
                        CDbl(l_rowrep("calq")) - (CDbl(l_rowrep("cantidad")) + CDbl(l_rowrep("cantidadfalta"))) < 0 Or _
                        (l_rowrep("candoc") > 0 And CDbl(l_rowrep("candoc")) - (CDbl(l_rowrep("cantidad")) + CDbl(l_rowrep("cantidadfalta"))) < 0) Then

                    ' Balance of the catalog item for this rental and client branch at the return
                    ' date.
                    p_dbl_saldo = l_doc_alquilerlogica.f_dbl_obtenerSaldohistorico(fec_devolucion.FechaSeleccionada, a_int_alquiler, l_rowrep("id_repuesto"), bus_succliente.ValorSeleccionado, 0)

                    ' With that example and a balance of 12, 12 - 11 = 1 passes; a balance of 10
                    ' would fail with devolucionesnegativashis.
                    If p_dbl_saldo - CDbl(l_rowrep("cantidad")) < 0 Or p_dbl_saldo - (CDbl(l_rowrep("cantidad")) + CDbl(l_rowrep("cantidadfalta"))) < 0 Then
                        p_str_cantidades &= samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "devolucionesnegativashis") & " " & (New equ_detalleAlquiler(l_rowrep("id"), -1)).a_str_detalleAlquiler & " </br>"
                        Exit For
                    Else
                        ' A balance that covers the row can still fail the document limit, for
                        ' example candoc 9 against 11 returned plus missing, which names the
                        ' dispatch document and its quantity.
                        If l_rowrep("candoc") > 0 And CDbl(l_rowrep("candoc")) - (CDbl(l_rowrep("cantidad")) + CDbl(l_rowrep("cantidadfalta"))) < 0 Then
                            p_str_cantidades &= samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "cantidadmenordocdesp") & " " & (New equ_detalleAlquiler(l_rowrep("id"), -1)).a_str_detalleAlquiler & " " & samcore.Aplicacion.f_str_textoRecurso("res_metadata", "doc_documento_documento") & " " & p_doc_despacho.a_str_prefijo & "-" & p_doc_despacho.a_int_documento_numero & " cant:" & l_rowrep("candoc") & " </br>"
                            Exit For
                        End If
                    End If

                Else
                    p_dbl_saldo = l_doc_alquilerlogica.f_dbl_obtenerSaldohistorico(fec_devolucion.FechaSeleccionada, a_int_alquiler, l_rowrep("id_repuesto"), bus_succliente.ValorSeleccionado, 0)

                    ' Rows inside the rented limit are still checked against the balance and the
                    ' document quantity, and every failing row adds a line.
                    If p_dbl_saldo - CDbl(l_rowrep("cantidad")) < 0 Or p_dbl_saldo - (CDbl(l_rowrep("cantidad")) + CDbl(l_rowrep("cantidadfalta"))) < 0 Or
                            (l_rowrep("candoc") > 0 And CDbl(l_rowrep("candoc")) - (CDbl(l_rowrep("cantidad")) + CDbl(l_rowrep("cantidadfalta"))) < 0) Then
                        p_str_cantidades &= samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "devolucionesnegativashis") & " " & (New equ_detalleAlquiler(l_rowrep("id"), -1)).a_str_detalleAlquiler & " </br>"
                    End If
                End If

            Next
        End If

        Return p_str_cantidades

    End Function

    ''' <summary>
    ''' Concatenates the messages from Equipo.f_str_horometroValido for each equipment row. The
    ''' reading goes through CInt, which rounds halves to even, so 12.5 is checked as 12 and 13.5 as
    ''' 14.
    ''' </summary>
    Private Function f_str_horometrovalido(p_dtt_equipo As DataTable) As String
        Dim p_str_horometros As String = ""

        For Each l_row As DataRow In p_dtt_equipo.Rows
            p_str_horometros &= samm_logica.Equipo.f_str_horometroValido(CInt(l_row("horometro")), CInt(CDbl(l_row("id_equipo"))), fec_devolucion.FechaSeleccionada)
        Next
        Return p_str_horometros
    End Function

    ''' <summary>
    ''' Choosing a return branch limits the return warehouse lookup to that branch; clearing it
    ''' resets the filter, and this replaces any filter set by s_cargarNORECIBIDOS.
    ''' </summary>
    Protected Sub bus_sucursal_seleccionar(sender As Object, e As EventArgs) Handles bus_sucursal.seleccionar
        If bus_sucursal.ValorSeleccionado > 0 Then
            bus_bodegadev.a_str_filtros = " id_sucursal=" & bus_sucursal.ValorSeleccionado
        Else
            bus_bodegadev.a_str_filtros = ""
        End If
        bus_bodegadev.s_enlazar()
    End Sub

    ''' <summary>
    ''' Shared by the header chk_todosot box and the per-row boxes. It writes chkot into the stored
    ''' equipment table, rebinds the grid from it, and shows the three page-level lookups when any
    ''' row is marked. Rebinding rebuilds every row from the stored values.
    ''' </summary>
    Protected Sub chk_CheckedChanged(sender As Object, e As EventArgs)
        If CType(sender, CheckBox).ID = "chk_todosot" Then
            For Each l_dtr_equipo As DataRow In a_dtt_equipos.Rows
                l_dtr_equipo("chkot") = CType(sender, CheckBox).Checked
            Next
        Else
            ' The row is found by matching its lbl_eqidDetalle text to id_eqdetalleAlquiler; that
            ' detail id must be in the stored table.
            a_dtt_equipos.Select("id_eqdetalleAlquiler=" & CType(CType(sender, CheckBox).NamingContainer.FindControl("lbl_eqidDetalle"), Label).Text)(0)("chkot") = CType(sender, CheckBox).Checked
        End If

        grv_devequipos.DataSource = a_dtt_equipos
        grv_devequipos.DataBind()

        bus_subtipoDocumento.Visible = False
        bus_departamentoSolicitud.Visible = False
        bus_tipoServicio.Visible = False
        lbl_departamentoSolicitud.Visible = False
        lbl_subtipoDocumento.Visible = False
        lbl_tipoServicio.Visible = False

        ' chkot began as the string 'false' from SQL and holds the Boolean as text once set;
        ' DataTable string comparisons ignore case by default, so 'true' matches "True".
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
    ''' Binds the additions of this rental's dispatches, translating the grid headers first.
    ''' </summary>
    Private Sub s_cargarAdicional()
        Dim p_dtt_adicional As DataTable = doc_documento_alquiler.f_dtt_obtenerAdicionalesDespacho(a_int_alquiler)
        s_cargartitulogrid(grv_adicionales)
        grv_adicionales.DataSource = p_dtt_adicional
        grv_adicionales.DataBind()
    End Sub

    ''' <summary>
    ''' Replaces every "file,key" header with its resource text, the same rule applied inline in the
    ''' other loaders.
    ''' </summary>
    Private Sub s_cargartitulogrid(ByVal p_grd As GridView)

        For Each l_dgn_columnas As DataControlField In p_grd.Columns
            If (l_dgn_columnas.HeaderText.Contains(",")) Then
                l_dgn_columnas.HeaderText = samm_logica.Aplicacion.f_str_textoRecurso(l_dgn_columnas.HeaderText.Split(",")(0), l_dgn_columnas.HeaderText.Split(",")(1))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds the additions table from grid rows whose quantity is numeric and above 0, taking the
    ''' catalog id and the parent item id from the row labels.
    ''' </summary>
    Private Function f_dtt_crearTablaAdicionales() As DataTable
        Dim p_dtt_adicional As New DataTable
        p_dtt_adicional.Columns.Add("id_catalogo", GetType(Integer))
        p_dtt_adicional.Columns.Add("cantidad", GetType(Integer))
        p_dtt_adicional.Columns.Add("id_itempadre", GetType(Integer))

        Dim p_txt_cantidad As TextBox
        For Each l_fila As GridViewRow In grv_adicionales.Rows
            p_txt_cantidad = CType(l_fila.FindControl("txt_cantidad"), TextBox)
            If f_bol_esnumero(p_txt_cantidad.Text) Then
                If CInt(p_txt_cantidad.Text) > 0 Then
                    p_dtt_adicional.Rows.Add(p_dtt_adicional.NewRow)
                    p_dtt_adicional.Rows(p_dtt_adicional.Rows.Count - 1)("cantidad") = CDbl(p_txt_cantidad.Text)
                    p_dtt_adicional.Rows(p_dtt_adicional.Rows.Count - 1)("id_catalogo") = CType(l_fila.FindControl("lbl_idcatalogo"), Label).Text
                    p_dtt_adicional.Rows(p_dtt_adicional.Rows.Count - 1)("id_itempadre") = CType(l_fila.FindControl("lbl_id"), Label).Text
                End If
            End If
        Next

        Return p_dtt_adicional
    End Function

    ''' <summary>
    ''' Fills the missing-part grid. The bodegaFaltantes general parameter gives the warehouse ids;
    ''' without it a bogperdidosnoconfig message is shown. Without a tariff of type 6 on this rental
    ''' a faltantesnoconfig message is shown. Otherwise the lost-goods warehouse lookup is bound and
    ''' the grid gets the part lines that carry such a tariff.
    ''' </summary>
    Private Sub s_CargarFaltantes(ByVal p_int_idalquiler As Integer)

        lbl_mensajeperdidos.Text = ""

        Dim p_enu_config = enu_config.bodegaFaltantes

        ' The parameter text is placed directly inside an "id in (...)" filter, so it must be a
        ' comma-separated id list.
        Dim p_int_idconfig As String = samcore.Aplicacion.f_str_parametroGeneral(p_enu_config.ToString, "alq", f_str_empresaActual)

        Dim p_str_filtroSucursal As String = "1=0 "
        If bus_succliente.ValorSeleccionado > 0 Then
            p_str_filtroSucursal = "id_sucursal =" & bus_succliente.ValorSeleccionado
        End If

        For Each l_dgn_columnas As DataControlField In grv_faltantes.Columns
            If (l_dgn_columnas.HeaderText.Contains(",")) Then
                l_dgn_columnas.HeaderText = samm_logica.Aplicacion.f_str_textoRecurso(l_dgn_columnas.HeaderText.Split(",")(0), l_dgn_columnas.HeaderText.Split(",")(1))
            End If
        Next

        Dim l_dtt_faltantes As DataTable = alq_tarifa.f_dttalq_tarifas("active=1 and [equ_detallealquiler_id_documento.alquiler] in (" & a_int_alquiler & ") and id_tipotarifa in (" & 6 & ") ", "", "", "")

        If p_int_idconfig <> "" Then
            If l_dtt_faltantes.Rows.Count = 0 Then
                lbl_mensajeperdidos.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "faltantesnoconfig")
            Else
                ' Only configured warehouses that are also assigned to the current user can
                ' receive missing parts.
                bus_bodegaPerdidos.a_str_filtroTemporal = " id in (" & p_int_idconfig & ") and id in (select id_bodega from gen_bodega_usuario where active=1 and id_usuario in (" & f_int_usuarioActual & "))"
                bus_bodegaPerdidos.s_enlazar()

                Dim p_dtt_repuesto As DataTable

                ' Same branch and Alquilado conditions as the part grid, limited to lines joined
                ' to an active type-6 tariff.
                p_dtt_repuesto = equ_detalleAlquiler.f_dttequ_detalleAlquileres(p_str_filtroSucursal & " and  cantidadalquilada>0 and id_equipo=0 and [id_documento.alquiler]= " & p_int_idalquiler & " and [detalleAlquiler_codigo]='" & enu_estadosAlquiler.Alquilado.ToString & "' and id in (select det.id from equ_detallealquiler det inner join alq_tarifa tar on tar.id_detallealquiler =det.id where tar.active=1 and tar.id_tipotarifa in(" & 6 & ") and det.active=1 and det.[id_documento.alquiler]=" & a_int_alquiler & ")", "", "cat_catalogo_codigoinventario as codigoinventario,[id_documento.alquiler] as id_alquiler,[cat_catalogo_catalogo] as repuesto,[id_catalogo] as id_catalogo,[id] as id_detalleAlquiler", "")

                grv_faltantes.DataSource = p_dtt_repuesto
                grv_faltantes.DataBind()

            End If
        Else
            ' In both message branches the grid is not bound again.
            lbl_mensajeperdidos.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "bogperdidosnoconfig")
        End If

        lbl_mensajeperdidos.Visible = (lbl_mensajeperdidos.Text <> "")
    End Sub

    ''' <summary>
    ''' Picking a dispatch document loads the page for it; clearing the lookup rebuilds the page
    ''' from the rental.
    ''' </summary>
    Protected Sub bus_documento_seleccionar(sender As Object, e As EventArgs) Handles bus_documento.seleccionar

        If bus_documento.ValorSeleccionado > 0 Then
            s_cargarNORECIBIDOS(bus_documento.ValorSeleccionado)
        Else
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' s_inicializarControles already ends in s_mostrarcontroles, so in rental mode the grids are
    ''' loaded twice. If a dispatch document is still selected when switching to rental mode, it is
    ''' cleared and the page is set up a third time.
    ''' </summary>
    Protected Sub drp_tipodev_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_tipodev.SelectedIndexChanged
        s_inicializarControles()
        s_mostrarcontroles(drp_tipodev.SelectedValue = enu_tipodevolucion.ByAlquiler)
        If drp_tipodev.SelectedValue = enu_tipodevolucion.ByAlquiler AndAlso bus_documento.ValorSeleccionado > 0 Then
            bus_documento.ValorSeleccionado = 0
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' True selects rental mode, which shows the client branch and additions and loads the grids;
    ''' false selects dispatch mode, which shows the document lookup and leaves loading to
    ''' bus_documento_seleccionar.
    ''' </summary>
    Private Sub s_mostrarcontroles(ByVal p_bol_mostrar As Boolean)

        lbl_salida.Visible = Not p_bol_mostrar
        bus_documento.Visible = Not p_bol_mostrar
        lbl_sucursalCliente.Visible = p_bol_mostrar
        bus_succliente.Visible = p_bol_mostrar

        pnl_adicional.Visible = p_bol_mostrar
        If p_bol_mostrar Then
            s_cargarALQUILERELEMENTOS()
        End If

    End Sub

    ''' <summary>
    ''' Reloads this page for the chosen rental; Redirect ends the current response, so nothing
    ''' after it runs.
    ''' </summary>
    Protected Sub drp_otrosAlquileres_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_otrosAlquileres.SelectedIndexChanged

        Dim p_url As String = f_str_sitioWeb() & "/forms/alq/alq_DevolucionEquipos.aspx?id=" & drp_otrosAlquileres.SelectedValue
        Response.Redirect(p_url)

    End Sub


    ''' <summary>
    ''' Reads the required-field setup of document 5 and, for observaciones, id_sucursal,
    ''' id_tercero_cliente and id_subtipoDocumento, sets the label style and the control's mandatory
    ''' flag. Each lookup reads Rows(0), so the setup must contain a row for every one of these
    ''' columns.
    ''' </summary>
    Private Sub camposRequeridosObligatorios()
        'cargar los campos requeridos-obligatorios
        Dim l_dtt_camposobligatorios = camposRequeridosEntrada.f_dtt_document(5)
        Dim l_objcampo As New DataView(l_dtt_camposobligatorios, "columna = 'observaciones'", "", DataViewRowState.CurrentRows)
        If l_objcampo.ToTable().Rows(0)("requerido") = True Then
            lbl_observacionesdev.CssClass = "lblobligatorio"
            txt_observacionesDev.a_bln_obligatorio = True
        Else
            lbl_observacionesdev.CssClass = "lbl"
            txt_observacionesDev.a_bln_obligatorio = False
        End If
        l_objcampo = New DataView(l_dtt_camposobligatorios, "columna = 'id_sucursal'", "", DataViewRowState.CurrentRows)
        If l_objcampo.ToTable().Rows(0)("requerido") = True Then
            lbl_sucursal.CssClass = "lblobligatorio"
            bus_sucursal.a_bln_obligatorio = True
        Else
            lbl_sucursal.CssClass = "lbl"
            bus_sucursal.a_bln_obligatorio = False
        End If
        l_objcampo = New DataView(l_dtt_camposobligatorios, "columna = 'id_tercero_cliente'", "", DataViewRowState.CurrentRows)
        If l_objcampo.ToTable().Rows(0)("requerido") = True Then
            lbl_sucursalCliente.CssClass = "lblobligatorio"
            bus_succliente.a_bln_obligatorio = True
        Else
            lbl_sucursalCliente.CssClass = "lbl"
            bus_succliente.a_bln_obligatorio = False
        End If
        l_objcampo = New DataView(l_dtt_camposobligatorios, "columna = 'id_subtipoDocumento'", "", DataViewRowState.CurrentRows)
        If l_objcampo.ToTable().Rows(0)("requerido") = True Then
            lbl_subtipo.CssClass = "lblobligatorio"
            bus_subtipo.a_bln_obligatorio = True
        Else
            lbl_subtipo.CssClass = "lbl"
            bus_subtipo.a_bln_obligatorio = False
        End If
    End Sub


End Class
End Namespace
