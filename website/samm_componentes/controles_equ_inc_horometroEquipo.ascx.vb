' Manages a grid of one equipment's hourmeter trace records. The user can search them by cycle,
' hourmeter range and date range, add a reading, or edit or delete a selected one, and each row
' links to its events, technical reports, documents and rentals. The same header controls serve
' three modes, carried by Label1's text and a_int_indiceSeleccionado. s_controlesBuscar,
' s_controlesNuevo and s_controlesEditar switch the mode, and btiAceptar_Click reads both values
' to choose between searching, inserting and updating. Every change goes through Equipo and is
' followed by s_bindGrilla, whose WHERE clause f_str_filtro builds from those same header
' controls, while grd_horometro_RowDataBound turns each row's stored ids into readable links.
Imports System.Globalization
Imports samm_logica
Imports website.samm_controles
Imports website.samm_web.web
Imports website.Resources
Imports website.Resources.res_controles
Imports capadatos.samm_datos
Imports System.Web.UI.WebControls
Imports System.Web.UI



Namespace samm_componentes
Public Class controles_equ_inc_horometroEquipo
    Inherits Componente

    ''' <summary>
    ''' indice de alarma seleccionado
    ''' </summary>
    Property a_int_indiceSeleccionado() As Integer
        Get
            ' Holds the id of the selected trace record, taken from the row's lbl_id, not a grid
            ' row index; -1 means nothing is selected. Kept in ViewState across postbacks; before
            ' it is first set it reads as 0, and s_enlazar puts it to -1 through
            ' s_deseleccionarRegistro.
            Return CType(ViewState("a_int_indiceSeleccionado"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_indiceSeleccionado") = value
        End Set
    End Property


    ''' <summary>
    ''' Usado para determinar si se debe mostrar la columna que contiene los eventos, reportes y documentos
    ''' </summary>
    Public Property a_bol_mostrarColumna() As Boolean
        Get
            ' Only grd_horometro_RowDataBound raises it and only s_enlazar lowers it back to
            ' False. So once some bound row has associations, column 6 stays visible on later
            ' rebinds until the control is bound to an equipment again.
            Return CType(ViewState("a_bol_mostrarColumna"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_mostrarColumna") = value
        End Set
    End Property
    ''' <summary>
    '''muestra los detalles del equipo 
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        s_inicializarControles()

        s_controlesBuscar(True)
        btiAceptar.Enabled = True
        btnEliminar.Enabled = False
        ' Reset before s_bindGrilla so the associations column is recomputed from this equipment's
        ' rows.
        a_bol_mostrarColumna = False
        s_deseleccionarRegistro()
        s_bindGrilla()

        ' The export page gets the sort order (newest date first), a column list and a filter on
        ' this equipment, each passed through f_str_registrarFiltro; criteria typed in the header
        ' are not part of this filter.
        lnk_exportar.NavigateUrl = "../../forms/general/exportarDatos.aspx?tbl=equ_trazabilidad&o=" & f_str_registrarFiltro("fecha_ff desc") & "&c=" & f_str_registrarFiltro("equ_equipo_equipo,fecha_ff,horometro") & "&f=" & f_str_registrarFiltro("id_equipo=" & a_int_idRegistro)


    End Sub
    ''' <summary>
    ''' Para no perder las propiedades de los controles hijos al hacer postbak
    ''' </summary>
    Private Sub s_inicializarControles()
        txtNuevoHorometro.Text = ""
        lblmensaje.Text = ""

        fecFecha.FechaSeleccionada = Nothing
        ' The cycle lookup offers only this equipment's cycles that appear in at least one of its
        ' active trace records.
        bus_cicloHorometro.a_str_filtros = "id_equipo=" & a_int_idRegistro & " and id in(select distinct id_ciclohorometro from equ_trazabilidad where active=1 and id_equipo=" & a_int_idRegistro & ")"
        bus_cicloHorometro.CssClass = "_bus"
        bus_cicloHorometro.s_enlazar()
        'configurar el textbox para que solo reciba numeros con la parte decimal dependiendo de la configuracion regional del sistema
        ftb_horometro.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' The filtered textbox accepts the current culture's decimal separator besides digits;
        ' only when that separator is a comma is the pulsaNumero keypress script also attached.
        If ftb_horometro.ValidChars = "," Then
            txtNuevoHorometro.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        Dim p_seg_seguridad As New Seguridad
        p_seg_seguridad.s_setPermisos(f_str_rolActual())
        ' Only the New button depends on the create permission here; edit and delete permissions
        ' are checked when a row is selected, in s_controlesEditar.
        btnNuevo.Enabled = p_seg_seguridad.f_bln_tienePermiso("equ_trazabilidad", "crear")
        lbl_horometro_busDesde.Text = desde
        lbl_horometro_busA.Text = Resources.res_controles.a
        lbl_fecha_busDesde.Text = desde
        lbl_fecha_busA.Text = Resources.res_controles.a

        lbl_ciclo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_ciclohorometro_ciclohorometro")

    End Sub
    ''' <summary>
    ''' Llama a los métodos de la capa logica para establecer o cambiar los datos del elemento horometro/trazabilidad
    ''' </summary>
    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        lblmensaje.Text = ""
        ' With no trace selected, Label1's text decides the mode: the "nuevo" text set by
        ' s_controlesNuevo inserts, and anything else is search mode, where accept only re-runs
        ' the grid query with the header criteria.
        If a_int_indiceSeleccionado = -1 Then
            'quiere decir que se este ingresando un nuevo horometro

            If Label1.Text = f_str_textoDesdeArchivoRecurso("res_controles", "nuevo") Then
                lblmensaje.Text = Equipo.f_str_actualizarHorometro(a_int_idRegistro, IIf(txtNuevoHorometro.Text = "", 0, CDbl(txtNuevoHorometro.Text)), fecFecha.FechaSeleccionada, f_int_usuarioActual(), enu_tipoTraza.Overhall)
                ' An empty returned string means success; any other text is shown as the message
                ' and the fields keep their values. On success s_controlesBuscar(True) clears the
                ' entry fields first, so f_str_filtro does not read the saved values as search
                ' bounds.
                If lblmensaje.Text = "" Then
                    s_controlesBuscar(True)
                    s_bindGrilla()
                End If
            Else
                s_bindGrilla()
            End If
        Else
            'quiere decir que esta editando el horometro/trazabilidad
            lblmensaje.Text = Equipo.f_str_actualizarHorometro(a_int_idRegistro, a_int_indiceSeleccionado, IIf(txtNuevoHorometro.Text = "", 0, CDbl(txtNuevoHorometro.Text)), fecFecha.FechaSeleccionada, f_int_usuarioActual(), enu_tipoTraza.Overhall, , (New equ_trazabilidad(a_int_indiceSeleccionado, -1).a_int_id_documento))
            ' The update passes the selected trace id plus the id_documento the stored trace
            ' already has, read through an equ_trazabilidad loaded with user -1; as with insert,
            ' an empty result means success.
            If lblmensaje.Text = "" Then
                s_controlesBuscar(True)
                s_bindGrilla()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cambia la pagina de la grilla
    ''' </summary>
    Protected Sub grd_horometro_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_horometro.PageIndexChanging
        grd_horometro.PageIndex = e.NewPageIndex
        ' Changing page drops any selection and returns to a cleared search; with nothing selected
        ' the header fields are kept, so f_str_filtro applies the same criteria to the new page.
        If grd_horometro.SelectedIndex > -1 Then
            s_deseleccionarRegistro()
            s_controlesBuscar(True)
        Else
            s_controlesBuscar(False)
        End If
        s_bindGrilla()
    End Sub

    ''' <summary>
    ''' Configura las columnas para que sean clickeables, y crea los eliminables de la columna de eventos, reportes, documentos
    ''' </summary>
    Protected Sub grd_horometro_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_horometro.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then

            Dim p_str_mostrar As String = ""
            Dim p_img_imagen As Image

            Dim p_bol_sinAsociaciones As Boolean = True

            'agrega las llamadas para rowClick
            For i = 2 To 4
                ' Clicking cells 2 to 4 posts back the GridView command "Select$" plus the row
                ' index, which raises grd_horometro_SelectedIndexChanging for that row.
                e.Row.Cells(i).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grd_horometro, "Select$" & e.Row.RowIndex)

            Next

            Dim p_lbl_estado As Label = Nothing
            'Muestra los links a eventos, documentos y reportes tecnicos
            Dim p_hyp_link As HyperLink = CType(e.Row.FindControl("hyp_evento"), HyperLink)

            ' A visible link's Text holds the bound record id, parsed with CInt and then replaced
            ' by display text. The bubble HTML is gathered in p_str_mostrar, with record texts
            ' HTML-encoded.
            If p_hyp_link.Visible Then
                Dim p_evt_evento As New dis_evento(CInt(p_hyp_link.Text), f_int_usuarioActual())
                p_hyp_link.Text = res_metadata.dis_evento_evento
                p_hyp_link.ToolTip = p_evt_evento.a_str_evento

                ' Events before the configured day-change hour count for the previous day. With
                ' HoraCambioDia at 06:00, an event on 10/05 at 03:00 links with fec=09/05. Only
                ' hours are compared, so with 06:30 an event at 06:10 (hour 6, not below 6) keeps
                ' its own date.
                If p_evt_evento.a_dat_fechaHoraInicio_ff.Hour < CDate(samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.HoraCambioDia.ToString(), "ots", f_str_empresaActual("gen_config"))).Hour Then
                    p_hyp_link.NavigateUrl = "../../forms/dis/evento.aspx?e=" & p_evt_evento.a_int_id_equipo & "&fec=" & Format(p_evt_evento.a_dat_fechaHoraInicio_ff.AddDays(-1), "dd/MM/yyyy")
                Else
                    p_hyp_link.NavigateUrl = "../../forms/dis/evento.aspx?e=" & p_evt_evento.a_int_id_equipo & "&fec=" & Format(p_evt_evento.a_dat_fechaHoraInicio_ff, "dd/MM/yyyy")
                End If

                p_str_mostrar = res_metadata.dis_evento_evento & " " & System.Web.HttpUtility.HtmlEncode(p_evt_evento.a_str_evento) & "<br/>"
                p_bol_sinAsociaciones = False
            End If

            p_hyp_link = CType(e.Row.FindControl("hyp_reporte"), HyperLink)
            If p_hyp_link.Visible Then

                Dim p_rte_reporte As New ort_reporteTecnico(CInt(p_hyp_link.Text), f_int_usuarioActual())
                ' The tooltip falls back to the report's work description when the report has no
                ' number.
                p_hyp_link.ToolTip = IIf(p_rte_reporte.a_str_numero <> "", p_rte_reporte.a_str_numero, p_rte_reporte.a_str_trabajos)
                p_hyp_link.Text = "REP"
                p_hyp_link.NavigateUrl = "../../forms/ort/ort_reporteTecnico.aspx?rt=" & p_rte_reporte.a_int_id & "&n=4"
                p_str_mostrar &= res_metadata.ort_reportetecnico_reportetecnico & " " & System.Web.HttpUtility.HtmlEncode(p_rte_reporte.a_str_trabajos) & "<br/>"
                p_bol_sinAsociaciones = False
            End If

            p_hyp_link = CType(e.Row.FindControl("hyp_documento"), HyperLink)
            If p_hyp_link.Visible Then
                Dim p_doc_documento As New doc_documento(CInt(p_hyp_link.Text), f_int_usuarioActual())
                p_hyp_link.Text = p_doc_documento.a_str_prefijo & "-" & p_doc_documento.a_int_documento_numero
                ' The page name is built from the enu_tipoDocumento member name of the document's
                ' type id, so each document type opens its own doc_documento_ form.
                p_hyp_link.NavigateUrl = "../../forms/doc/doc_documento_" & CType(p_doc_documento.a_int_id_tipodocumento, enu_tipoDocumento).ToString & ".aspx?id=" & p_doc_documento.a_int_id
                p_str_mostrar &= res_metadata.doc_documento_documento & " " & System.Web.HttpUtility.HtmlEncode(p_doc_documento.a_str_prefijo & "-" & p_doc_documento.a_int_documento_numero) & "<br/>"
                p_bol_sinAsociaciones = False
            End If

            p_lbl_estado = CType(e.Row.FindControl("lbl_estadoEquipo"), Label)
            ' The status label is not an association and adds nothing to the bubble; it only swaps
            ' the bound status id for its name.
            If p_lbl_estado.Visible Then
                Dim p_equ_estadoEquipo As New equ_estadoEquipo(CInt(p_lbl_estado.Text), f_int_usuarioActual())
                p_lbl_estado.Text = p_equ_estadoEquipo.a_str_estadoEquipo
            End If

            p_hyp_link = CType(e.Row.FindControl("hyp_alquiler"), HyperLink)

            If p_hyp_link.Visible Then
                Dim p_doc_documento_alquiler As New doc_documento_alquiler(CInt(p_hyp_link.Text), f_int_usuarioActual())
                p_hyp_link.Text = p_doc_documento_alquiler.a_str_prefijo & "-" & p_doc_documento_alquiler.a_int_documento_numero
                p_hyp_link.NavigateUrl = "../../forms/doc/doc_documento_alquiler.aspx" & "?id=" & p_doc_documento_alquiler.a_int_id
                p_str_mostrar &= res_metadata.equ_alquiler_alquiler & " " & System.Web.HttpUtility.HtmlEncode(p_doc_documento_alquiler.a_str_documento_alquiler & p_doc_documento_alquiler.a_str_prefijo & "-" & p_doc_documento_alquiler.a_int_documento_numero) & "<br/>"
                p_bol_sinAsociaciones = False
            End If

            p_img_imagen = CType(e.Row.FindControl("imbEliminar"), Image)
            ' imbEliminar is shown only for rows with at least one event, report, document or
            ' rental, and then opens the bubble listing them rather than deleting.
            ' grd_horometro_SelectedIndexChanging reads this visibility to forbid deleting such
            ' rows.
            p_img_imagen.Visible = Not p_bol_sinAsociaciones
            If p_img_imagen.Visible Then
                s_crearEliminable(p_img_imagen, p_str_mostrar)
            End If
            'deja mostrarColumna en false solo si todas las filas no muestran a la columna
            a_bol_mostrarColumna = a_bol_mostrarColumna Or Not p_bol_sinAsociaciones
        End If

    End Sub


    ''' <summary>
    ''' Configura el control para que permita al usuario, editar o eliminar el elemento horometro/trazabilidad
    ''' seleccionado
    ''' </summary>
    Protected Sub grd_horometro_SelectedIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles grd_horometro.SelectedIndexChanging
        'Quiere decir que se seleccionara una traza para editar/eliminar
        'el numero de la traza se obtiene de la grilla
        Dim row As GridViewRow = grd_horometro.Rows(e.NewSelectedIndex)
        ' s_controlesEditar sets btnEliminar from the delete permission first; the check below can
        ' only narrow it.
        s_controlesEditar()

        'Selecciona la traza
        s_establecerTrazaSeleccionada(CInt(CType(sender.Rows(e.NewSelectedIndex).FindControl("lbl_id"), Label).Text))

        ' Deleting also needs the row to have no associations and the shown page to hold more than
        ' one row. Rows.Count counts only the current page, so a record alone on its page cannot
        ' be deleted from there.
        If grd_horometro.Rows.Count > 1 Then
            btnEliminar.Enabled = btnEliminar.Enabled AndAlso Not CType(sender.Rows(e.NewSelectedIndex).FindControl("imbEliminar"), Image).Visible
        Else
            btnEliminar.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Muestra los controles para ingresar un nuevo elemento horometro/trazabilidad
    ''' </summary>
    Protected Sub btnNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnNuevo.Click
        s_controlesNuevo()

    End Sub

    ''' <summary>
    ''' llama a los metodos de la capa logica para elimina la traza de horometro
    ''' </summary>
    Protected Sub btnEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnEliminar.Click
        ' The trace id goes first, then the equipment id. On success the grid returns to a cleared
        ' search; otherwise the returned text is shown and the selection stays.
        Dim p_str_resultado As String = Equipo.f_str_eliminarTraza(a_int_indiceSeleccionado, a_int_idRegistro, f_int_usuarioActual)
        If p_str_resultado = "" Then
            s_deseleccionarRegistro()
            s_controlesBuscar(True)
            s_bindGrilla()
        Else
            lblmensaje.Text = p_str_resultado
        End If

    End Sub

    ''' <summary>
    ''' dejar las casillas vacias para buscar y nuevo
    ''' </summary>
    Public Sub s_deseleccionarRegistro()
        ' Resets both the grid highlight and the stored trace id; btiAceptar_Click relies on -1 to
        ' know nothing is selected.
        grd_horometro.SelectedIndex = -1
        a_int_indiceSeleccionado = -1
    End Sub

    ''' <summary>
    ''' carga los datos en la grilla
    ''' </summary>
    Sub s_bindGrilla()

        ' f_str_filtro returns either an empty string or clauses that each end in " and ", so it
        ' can be put directly before the fixed conditions below.
        Dim p_str_filtro As String = f_str_filtro()

        ' Headers are set by column index on every bind: 3 hourmeter, 4 cycle number, 5 origin; 6
        ' is the associations column toggled after binding.
        grd_horometro.Columns(3).HeaderText = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "equ_overhall_horometro")
        grd_horometro.Columns(4).HeaderText = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "equ_ciclohorometro_nciclo")
        grd_horometro.Columns(5).HeaderText = f_str_textoDesdeArchivoRecurso("res_nombreColumna", "origen")

        With grd_horometro
            .AllowPaging = True
            .PageSize = f_int_numeroRegistrosGrilla()

            ' Reads only this equipment's active rows, excluding trace types 0 and 3, newest cycle
            ' first, then date and hourmeter descending. The aliases (fecha, ciclo, id_alquiler)
            ' are the field names the grid receives.
            Dim dtt_OverhaulsGenerador As DataTable = equ_trazabilidad.f_dttequ_trazabilidades(p_str_filtro & " active=1 and id_tipoTrazabilidad not in (0,3) and id_equipo=" & a_int_idRegistro, "equ_cicloHorometro_Nciclo desc, fecha_ff  desc ,horometro desc", _
                                                                                                 "id, id_tipoTrazabilidad,fecha_ff as fecha, horometro,[id_documento.alquiler] as 'id_alquiler',id_prestamo,id_reportetecnico,id_evento,id_documento,equ_cicloHorometro_Nciclo as ciclo,id_estadoEquipo", f_str_empresaActual("equ_equipo"))

            .DataSource = dtt_OverhaulsGenerador
            .DataBind()

        End With
        ' Set after DataBind because RowDataBound, which fires during DataBind, is what updates
        ' a_bol_mostrarColumna.
        grd_horometro.Columns(6).Visible = a_bol_mostrarColumna

    End Sub


    ''' <summary>
    ''' Crea los botones bocadillos para los links de los eventos, reportes, documentos
    ''' </summary>
    ''' <param name="p_str_mostrar">Texto que se va a mostrar</param>
    Sub s_crearEliminable(ByVal p_img_imagen As Image, ByVal p_str_mostrar As String)

        ' The bubble starts with a [X] link that calls ocultar_bocadillo to close it.
        p_str_mostrar = "<a class=""lnk"" onclick=""javascript:ocultar_bocadillo();"">[X]</a><br/>" & p_str_mostrar
        ' The text goes into a single-quoted JavaScript string: CRLF becomes <br/>, and
        ' backslashes are doubled before quotes are escaped so the added backslashes are not
        ' doubled again. For example O'Brien becomes O\'Brien and a\b becomes a\\b.
        p_img_imagen.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & p_str_mostrar.Replace(Chr(13) & Chr(10), "<br/>").Replace("\", "\\").Replace("'", "\'") & "')"
        p_img_imagen.CssClass = "lnk"
    End Sub

    ''' <summary>
    ''' muestra controles para la busqueda
    ''' </summary>
    Protected Sub btnBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnBuscar.Click
        s_controlesBuscar(True)

    End Sub


    ''' <summary>
    ''' muestra hora y elimina los controles de busqueda
    ''' </summary>
    Private Sub s_controlesBuscar(ByVal p_bol_limpiar As Boolean)
        ' This "buscar" text is what btiAceptar_Click treats as search mode.
        Label1.Text = f_str_textoDesdeArchivoRecurso("res_controles", "buscar")
        ' Clearing also drops the selection; with False the typed criteria survive, which
        ' grd_horometro_PageIndexChanging needs.
        If p_bol_limpiar Then
            txtNuevoHorometro.Text = ""
            fecFecha.FechaSeleccionada = Nothing
            txtHorometro_bus.Text = ""
            fecFecha_bus.FechaSeleccionada = Nothing
            s_deseleccionarRegistro()
        End If
        btnEliminar.Enabled = False
        btiAceptar.Enabled = True
        ' In this mode txtNuevoHorometro and fecFecha act as the lower bounds and the _bus
        ' controls as the upper bounds read by f_str_filtro; the desde and a labels shown below
        ' mark that pairing.
        txtNuevoHorometro.CssClass = "txt_numero_bus"
        fecFecha.CssClass = "txt_fecha_bus"
        fecFecha.CssClassHora = "txt_hora_bus"

        txtHorometro_bus.CssClass = "txt_numero_bus"
        fecFecha_bus.CssClass = "txt_fecha_bus"
        fecFecha_bus.CssClassHora = "txt_hora_bus"

        txtHorometro_bus.Visible = True
        fecFecha_bus.Visible = True
        fecFecha_bus.Visible = True
        lbl_fecha_busA.Visible = True
        lbl_fecha_busDesde.Visible = True
        lbl_horometro_busDesde.Visible = True
        lbl_horometro_busA.Visible = True
        ' Required checks are off so a search may leave any bound empty.
        fecFecha.a_bln_obligatorio = False
        fecFecha_bus.a_bln_obligatorio = False
        rfv_horometro.Enabled = False
        lbl_ciclo.Visible = True
        bus_cicloHorometro.Visible = True

    End Sub

    ''' <summary>
    ''' Establece el estado de los controles a los que se mostrara para editar los datos del elemento horometro/trazabilidad
    ''' </summary>
    Private Sub s_controlesEditar()
        Dim p_seg_seguridad As New Seguridad
        p_seg_seguridad.s_setPermisos(f_str_rolActual())
        ' Permissions come from the current role on every selection; accept is enabled only for
        ' users allowed to edit.
        btnEliminar.Enabled = p_seg_seguridad.f_bln_tienePermiso("equ_trazabilidad", "eliminar")
        btiAceptar.Enabled = p_seg_seguridad.f_bln_tienePermiso("equ_trazabilidad", "editar")
        Label1.Text = f_str_textoDesdeArchivoRecurso("res_controles", "editar")
        ' Date and hourmeter become required for an update.
        fecFecha.a_bln_obligatorio = True
        rfv_horometro.Enabled = True
        txtNuevoHorometro.CssClass = "txt_numero"
        fecFecha.CssClass = "txt_fecha"
        fecFecha.CssClassHora = "txt_hora"

        ' Upper-bound search controls and the cycle lookup are hidden, leaving txtNuevoHorometro
        ' and fecFecha as the values to save.
        txtHorometro_bus.Visible = False
        fecFecha_bus.Visible = False
        fecFecha_bus.Visible = False
        lbl_fecha_busA.Visible = False
        lbl_fecha_busDesde.Visible = False
        lbl_horometro_busDesde.Visible = False
        lbl_horometro_busA.Visible = False
        lbl_ciclo.Visible = False
        bus_cicloHorometro.Visible = False


    End Sub

    ''' <summary>
    ''' muestra los valores del elemento horometro/trazabilidad seleccionado
    ''' </summary>
    Private Sub s_establecerTrazaSeleccionada(ByVal p_int_idTraza As Integer)
        ' Stores the trace id, not the grid row index, as the update and delete calls take it.
        a_int_indiceSeleccionado = p_int_idTraza
        Dim p_equ_tarazabilidad As New equ_trazabilidad(p_int_idTraza, f_int_usuarioActual)
        ' The Double becomes text in the current culture, matching the separator the textbox
        ' accepts and the CDbl parse in btiAceptar_Click.
        txtNuevoHorometro.Text = p_equ_tarazabilidad.a_dbl_horometro
        fecFecha.FechaSeleccionada = p_equ_tarazabilidad.a_dat_fecha_ff
    End Sub

    ''' <summary>
    ''' configurar controles para agregar un nuevo elemento horometro/trazabilidad
    ''' </summary>
    Private Sub s_controlesNuevo()
        ' btiAceptar_Click compares Label1 against this same "nuevo" text to choose the insert
        ' path.
        Label1.Text = f_str_textoDesdeArchivoRecurso("res_controles", "nuevo")
        txtNuevoHorometro.Text = ""

        fecFecha.FechaSeleccionada = Nothing
        ' Deselecting sets a_int_indiceSeleccionado to -1, which accept also needs for the insert
        ' path.
        s_deseleccionarRegistro()

        fecFecha.a_bln_obligatorio = True
        rfv_horometro.Enabled = True
        txtNuevoHorometro.CssClass = "txt_numero"
        fecFecha.CssClass = "txt_fecha"
        fecFecha.CssClassHora = "txt_hora"

        btnEliminar.Enabled = False
        btiAceptar.Enabled = True

        txtHorometro_bus.Visible = False
        fecFecha_bus.Visible = False
        fecFecha_bus.Visible = False
        lbl_fecha_busA.Visible = False
        lbl_fecha_busDesde.Visible = False
        lbl_horometro_busDesde.Visible = False
        lbl_horometro_busA.Visible = False
        lbl_ciclo.Visible = False
        bus_cicloHorometro.Visible = False
    End Sub



    ''' <summary>
    ''' obtener el filtro que se aplicar a la consulta
    ''' </summary>
    Private Function f_str_filtro() As String
        Dim p_str_filtro As String = ""
        ' A value of zero or less means no cycle is picked.
        If bus_cicloHorometro.ValorSeleccionado > 0 Then
            p_str_filtro &= " id_cicloHorometro=" & bus_cicloHorometro.ValorSeleccionado.ToString & " and "
        End If


        ' Non-numeric text is skipped silently. Numbers are written in the invariant culture so
        ' the query gets a dot: under a comma culture "1234,5" becomes "horometro>=1234.5 and ".
        If txtNuevoHorometro.Text <> "" AndAlso IsNumeric(txtNuevoHorometro.Text) Then
            p_str_filtro &= "horometro>=" & CDbl(txtNuevoHorometro.Text).ToString(CultureInfo.InvariantCulture) & " and "
        End If

        If txtHorometro_bus.Text <> "" AndAlso IsNumeric(txtHorometro_bus.Text) Then
            p_str_filtro &= "horometro<=" & CDbl(txtHorometro_bus.Text).ToString(CultureInfo.InvariantCulture) & " and "
        End If

        ' fecFecha gives the lower and fecFecha_bus the upper date bound, each formatted for the
        ' query by Quavavan.f_str_fechaBD_hora.
        If fecFecha.FechaSeleccionada <> Nothing AndAlso IsDate(fecFecha.FechaSeleccionada) Then
            p_str_filtro &= "fecha_ff>=" & Quavavan.f_str_fechaBD_hora(CDate(fecFecha.FechaSeleccionada)) & " and "
        End If

        If fecFecha_bus.FechaSeleccionada <> Nothing AndAlso IsDate(fecFecha_bus.FechaSeleccionada) Then
            p_str_filtro &= "fecha_ff<=" & Quavavan.f_str_fechaBD_hora(CDate(fecFecha_bus.FechaSeleccionada)) & " and "
        End If


        If p_str_filtro <> "" Then
            Return p_str_filtro
        Else
            Return ""
        End If
    End Function

    Protected Sub bus_cicloHorometro_seleccionar(sender As Object, e As EventArgs) Handles bus_cicloHorometro.seleccionar
        ' Picking a cycle drops any selection and rebinds at once, combining that cycle with
        ' whatever bounds are in the header fields.
        s_deseleccionarRegistro()
        s_bindGrilla()
    End Sub
End Class
End Namespace
