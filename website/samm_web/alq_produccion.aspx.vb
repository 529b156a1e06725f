' Records production against a rental document whose id comes from the "id" query string and is
' kept in ViewState across postbacks. On first load it builds the information panel for the
' document, limits the equipment picker to the document's equipment in rental state 2 or 3 with an
' active tariff of type 9, and wires client scripts for the numeric fields. Picking equipment
' fills the detail grid with its tariffs, stores the rental detail id and shows its status dates
' and last trace reading. The accept button validates the inputs, builds a table of catalog, price
' and quantity rows and passes everything to the dispatch object's production registration. Every
' request also rebuilds the tab links and the grid of events already created for the document.
Imports System.Globalization
Imports capadatos.samm_datos
Imports samcore
Imports website.samm_controles.samm_colecciones
Imports website.samm_web.controles
Imports web = samcore.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Class forms_alq_produccion
    Inherits FormularioASPX

    ''' <summary>
    ''' Held in ViewState so it survives postbacks; Page_Load fills it from the same query-string
    ''' value as a_int_id_doc_alquiler.
    ''' </summary>
    Private Property a_int_idalquiler() As Integer
        Get
            Return ViewState("a_int_idalquiler")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idalquiler") = value
        End Set
    End Property

    ''' <summary>
    ''' Rental document id used by every query filter, the tab links and the information panel;
    ''' assigned only on the first load, so later requests depend on ViewState.
    ''' </summary>
    Private Property a_int_id_doc_alquiler() As Integer
        Get
            Return ViewState("a_int_id_doc_alquiler")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_id_doc_alquiler") = value
        End Set
    End Property

    ''' <summary>
    ''' Rental detail id taken from the first tariff row when equipment is selected and later passed
    ''' to production registration; it keeps its previous value if a new selection returns no tariff
    ''' rows.
    ''' </summary>
    Private Property a_int_iddetallealquiler() As Integer
        Get
            Return ViewState("a_int_iddetallealquiler")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_iddetallealquiler") = value
        End Set
    End Property

#Region "Métodos"

    ''' <summary>
    ''' Points the information control at the doc_documento record and hands it the table below
    ''' rendered as plain HTML, so a_int_id_doc_alquiler must already be set.
    ''' </summary>
    Public Sub s_llenarInformacion()
        inf_alquiler.a_str_tabla = "doc_documento"
        inf_alquiler.a_int_id = a_int_id_doc_alquiler

        inf_alquiler.a_str_textoHtml = Web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
    End Sub
    ''' <summary>
    ''' Builds a one-row, one-cell table; the cell gets content only when the document loads with an
    ''' id above zero, otherwise an empty table is returned.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim tbl_tabla As New Table
        Dim tr_fila As New TableRow
        Dim tc_celda As New TableCell

        Dim doc As New capadatos.samm_datos.doc_documento_alquiler(a_int_id_doc_alquiler, Web.f_int_usuarioActual)
        Dim dttsbt = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipoDocumento=" + CStr(9), "", "top 1 prefijo", Web.f_str_empresaActual("doc_subtipoDocumento"))

        If doc.a_int_id > 0 Then
            ' documento
            tc_celda.Controls.Add(New LiteralControl("<br/>"))
            Dim lnk_documento As New HyperLink
            lnk_documento.CssClass = "lbl_textoInformacion"
            ' Link text joins prefix and number with a dash, e.g. prefix "AL" and number 15 give
            ' "AL-15".
            lnk_documento.Text = doc.a_str_prefijo & "-" & doc.a_int_documento_numero
            lnk_documento.NavigateUrl = Web.f_str_sitioWeb & "/forms/doc/doc_documento_alquiler.aspx?id=" & doc.a_int_id
            tc_celda.Controls.Add(lnk_documento)
            tc_celda.Controls.Add(New LiteralControl("<br/>"))

            Dim lbl_infodocumento As New Label
            Dim lbl_etiqueta As New Label

            lbl_infodocumento.CssClass = "lbl_textoInformacion"
            lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            lbl_etiqueta.Text = Web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_alquiler_alquiler") & ": "
            lbl_infodocumento.Text = doc.a_str_documento

            tc_celda.Controls.Add(lbl_etiqueta)
            tc_celda.Controls.Add(New LiteralControl("<br/>"))
            tc_celda.Controls.Add(lbl_infodocumento)

            tc_celda.Controls.Add(New LiteralControl("<br/>"))

            ' Fresh label instances are needed because the previous ones are already in the cell;
            ' changing them would overwrite the text already added.
            lbl_infodocumento = New Label
            lbl_etiqueta = New Label

            lbl_infodocumento.CssClass = "lbl_textoInformacion"
            lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            lbl_etiqueta.Text = Web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_fechadespacho_ff") & ": "
            lbl_infodocumento.Text = f_str_fechaInicioAlquiler()

            tc_celda.Controls.Add(lbl_etiqueta)
            tc_celda.Controls.Add(New LiteralControl("<br/>"))
            tc_celda.Controls.Add(lbl_infodocumento)
        End If
        
        '----------
        tr_fila.Controls.Add(tc_celda)
        tbl_tabla.Controls.Add(tr_fila)
        Return tbl_tabla
    End Function

    ''' <summary>
    ''' Active detail rows of this document are sorted by fechadespacho_ff descending, so row 0
    ''' holds the latest dispatch date; with no rows a resource message is shown in place of a date.
    ''' </summary>
    Private Function f_str_fechaInicioAlquiler() As String
        Dim rf_str = ""
        Dim dtt_tabla = equ_detalleAlquiler.f_dttequ_detalleAlquileres("active=1 and [id_documento.alquiler]=" & a_int_id_doc_alquiler, "fechadespacho_ff DESC", "id,fechadespacho_ff", Web.f_str_empresaActual("doc_documento"))
        If dtt_tabla.Rows.Count > 0 Then
            rf_str = dtt_tabla.Rows(0)("fechadespacho_ff")
        Else
            rf_str = Web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noFechaAlquiler")
        End If

        Return rf_str
    End Function

#End Region

#Region "Métodos de la página"

    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Cleared on every request so a message from an earlier postback is not shown again.
        lbl_error.Text = ""

        If Not Page.IsPostBack Then

            a_int_id_doc_alquiler = Request.QueryString("id")
            a_int_idalquiler = Request.QueryString("id")

            Dim doc As New doc_documento_alquiler(a_int_id_doc_alquiler, -1)
            s_llenarInformacion()

            ' Restricts the picker to equipment ids found in active detail rows of this document
            ' with estadoalquiler 2 or 3 that also have an active tariff of type 9.
            bus_equipo.a_str_filtros = " id in (select det.id_equipo from equ_detallealquiler det inner join alq_tarifa tar on tar.id_detallealquiler=det.id where det.[id_documento.alquiler]=" & CStr(a_int_id_doc_alquiler) & " and det.active=1 and ( det.estadoalquiler=2 or  det.estadoalquiler=3 )and tar.active=1 and   tar.id_tipotarifa in(" & CStr(9) & "))"
            bus_equipo.s_enlazar()
            ' The current culture's currency decimal separator is handed to pulsaNumero so the key
            ' filter accepts the local decimal mark, e.g. "," under a Spanish culture.
            Dim str_punto As String = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            txt_horometro.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + str_punto + "');"
            txt_horometroFin.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + str_punto + "');"
            ' Both hour-meter boxes call obtenerdirerencias on change and on blur, passing client
            ' ids so lbl_diferencia is refreshed whichever box is edited.
            txt_horometroFin.Attributes("onchange") = "javascript:obtenerdirerencias('" & txt_horometro.ClientID & "','" & txt_horometroFin.ClientID & "','" & lbl_diferencia.ClientID & "');"
            txt_horometroFin.Attributes("onblur") = "javascript:obtenerdirerencias('" & txt_horometro.ClientID & "','" & txt_horometroFin.ClientID & "','" & lbl_diferencia.ClientID & "');"
            txt_horometro.Attributes("onchange") = "javascript:obtenerdirerencias('" & txt_horometro.ClientID & "','" & txt_horometroFin.ClientID & "','" & lbl_diferencia.ClientID & "');"
            txt_horometro.Attributes("onblur") = "javascript:obtenerdirerencias('" & txt_horometro.ClientID & "','" & txt_horometroFin.ClientID & "','" & lbl_diferencia.ClientID & "');"

            ' The entry fields stay hidden until equipment is picked.
            s_mostrarCampos(False)

            lbl_dif.Text = Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "diferencia")
            lbl_tituloPagina.Text = Aplicacion.f_str_textoRecurso("res_tituloPagina", "forms_alq_produccion")
            lbl_equipo.Text = Aplicacion.f_str_textoRecurso("res_metadata", "equ_equipo_equipo")
            lbl_fecha.Text = Aplicacion.f_str_textoRecurso("res_metadata", "equ_campana_fechainicio_ff")
            lbl_fechaFin.Text = Aplicacion.f_str_textoRecurso("res_metadata", "equ_campana_fechafin_ff")
            lbl_fecha_horometroInicio.Text = Aplicacion.f_str_textoRecurso("res_metadata", "equ_ciclohorometro_horometroinicial")
            lbl_fecha_horometroFin.Text = Aplicacion.f_str_textoRecurso("res_metadata", "equ_ciclohorometro_horometrofinal")

            lbl_codigo.Text = Aplicacion.f_str_textoRecurso("res_metadata", "equ_equipo_equipo_codigo")

        End If

        ' Runs on postbacks too, because Page_Load runs before the click handler; s_guardar
        ' reloads the grid again after a successful save.
        s_cargarEventosCreados()
        '---------------------------------------------------------------------------------------------------------------------------------
        ' Tabs
        '---------------------------------------------------------------------------------------------------------------------------------
        s_crearTabs()
    End Sub

    ''' <summary>
    ''' Links are pipe-separated "tab,id=N" entries, e.g. id 42 gives
    ''' "despacho,id=42|devolucion,id=42|liquidacion,id=42|configuracion,id=42"; rebuilt on every
    ''' request with "produccion" as the active tab.
    ''' </summary>
    Private Sub s_crearTabs()
        Tabs.a_str_parametrosLink = "despacho,id=" + CStr(a_int_id_doc_alquiler) &
                            "|devolucion,id=" + CStr(a_int_id_doc_alquiler) &
                            "|liquidacion,id=" + CStr(a_int_id_doc_alquiler) &
                            "|configuracion,id=" + CStr(a_int_id_doc_alquiler)
        Tabs.a_str_tabActivo = "produccion"
        Tabs.s_enlazar()
    End Sub

    ''' <summary>
    ''' Selection handler: toggles the fields for a positive selection, clears the inputs, localizes
    ''' grid headers and empties the grid before looking up the new equipment's tariffs.
    ''' </summary>
    Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.seleccionar

        s_mostrarCampos(bus_equipo.ValorSeleccionado > 0)

        s_limpiarCampos()
        Dim dtt_datos As DataTable = Nothing

        For Each dtc_campo As DataControlField In grd_detalle.Columns
            ' Headers written as "file,key" are replaced by that resource text, e.g.
            ' "res_campoGrilla,tarifa" becomes the value of key tarifa in res_campoGrilla.
            If dtc_campo.HeaderText.Contains(",") Then
                dtc_campo.HeaderText = samcore.Aplicacion.f_str_textoRecurso(dtc_campo.HeaderText.Split(",")(0), dtc_campo.HeaderText.Split(",")(1))
            End If
        Next

        ' Binding Nothing removes rows left from the previous selection, so the grid stays empty
        ' when no tariffs are found.
        grd_detalle.DataSource = dtt_datos
        grd_detalle.DataBind()

        Dim str_fechas As String = ""
        lbl_detalleequipo.Text = ""
        lbl_fechasMenu.Text = ""

        If bus_equipo.ValorSeleccionado > 0 Then

            ' Top trace row by fecha_ff descending, i.e. the latest reading of the selected
            ' equipment.
            Dim dtt_datosTraz = equ_trazabilidad.f_dttequ_trazabilidades("active=1 and id_equipo=" & bus_equipo.ValorSeleccionado, "fecha_ff desc ", " top 1 * ", "")
            ' Tariffs of type 9 for this equipment on this document in states 2 or 3, ordered by
            ' state ascending, so row 0 comes from the lowest state; the aliases precio, catalogo
            ' and id_catalogo name the columns the grid shows.
            dtt_datos = alq_tarifa.f_dttalq_tarifas("(equ_detallealquiler_estadoalquiler in(2,3) or equ_detallealquiler_estadoalquiler=3 )and id_tipotarifa in(" & CStr(9) & ")" & " and equ_detallealquiler_id_equipo in(" & bus_equipo.ValorSeleccionado & ")" & " and [equ_detallealquiler_id_documento.alquiler] in (" & CStr(a_int_id_doc_alquiler) & ")" & " ", "equ_detallealquiler_estadoalquiler asc ", "id, id_detallealquiler, tarifa, doc_itemdocumento_valorunitarioplaneado as precio , doc_itemdocumento_itemdocumento as catalogo , doc_itemdocumento_id_catalogo as  id_catalogo", "")

            If dtt_datos.Rows.Count > 0 Then
                a_int_iddetallealquiler = dtt_datos.Rows(0)("id_detallealquiler")

                grd_detalle.DataSource = dtt_datos
                grd_detalle.DataBind()

                'recupera estados
                Dim det_alquiler As New equ_detalleAlquiler(a_int_iddetallealquiler, -1)
                ' Only the Despachado and Devuelto states add text; any other state leaves the
                ' date menu blank.
                Select Case det_alquiler.a_int_estadoalquiler
                    Case enu_estadosAlquiler.Despachado
                        str_fechas = str_fechas & " " & Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "equipo_alquilado") & " | "
                        str_fechas = str_fechas & " " & Aplicacion.f_str_textoRecurso("res_campoGrilla", "equ_detallealquiler_fechadespacho_ff") & " : " & det_alquiler.a_dat_fechaDespacho_ff.ToString("dd/MM/yyyy HH:mm") & " - "
                        str_fechas = str_fechas & " " & Aplicacion.f_str_textoRecurso("res_campoGrilla", "equ_detallealquiler_fechadevolucion_ff") & " : " & det_alquiler.a_dat_fechaDevolucion_ff.ToString("dd/MM/yyyy HH:mm")
                    Case enu_estadosAlquiler.Devuelto
                        str_fechas = str_fechas & " " & Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "equipo_devuelto") & " | "
                        str_fechas = str_fechas & " " & Aplicacion.f_str_textoRecurso("res_campoGrilla", "equ_detallealquiler_fechadespacho_ff") & " : " & det_alquiler.a_dat_fechaDespacho_ff.ToString("dd/MM/yyyy HH:mm") & " - "
                        str_fechas = str_fechas & " " & Aplicacion.f_str_textoRecurso("res_campoGrilla", "equ_detallealquiler_fechadevolucion_ff") & " : " & det_alquiler.a_dat_fechaDevolucion_ff.ToString("dd/MM/yyyy HH:mm")
                End Select

                'información del equipo
                If dtt_datosTraz.Rows.Count > 0 Then
                    lbl_detalleequipo.Text = ""
                    lbl_detalleequipo.Text &= " " & Aplicacion.f_str_textoRecurso("res_metadata", "equ_equipo_ultimalectura_fh") & " : " & CDate(dtt_datosTraz.Rows(0)("fecha_ff")).ToString("dd/MM/yyyy HH:mm")
                    lbl_detalleequipo.Text &= " " & Aplicacion.f_str_textoRecurso("res_metadata", "equ_trazabilidad_horometro") & " : " & dtt_datosTraz.Rows(0)("horometro")
                End If

                lbl_fechasMenu.Text = str_fechas
            End If

        End If

    End Sub

    ''' <summary>
    ''' Each validation overwrites lbl_error, so when several checks fail the later check's message
    ''' is the one shown; registration runs only when lbl_error is still empty after all checks.
    ''' </summary>
    Private Sub s_guardar()
        lbl_error.Text = ""

        Dim eqp As New equ_equipo(bus_equipo.ValorSeleccionado, -1)

        Dim cat_equipo As New cat_catalogo_equipo(eqp.a_int_id_catalogo_equipo, -1)
        Dim ISAM As IDespacho = FabricaDespacho.f_obj_despacho()

        ' Columns are untyped strings; one row is added per grid row whose quantity box is not
        ' empty.
        Dim dtb_detalle As New DataTable

        '--------------------------------------------------------------------------------------------------------------------------------
        ' Agrega columnas del detalle
        '--------------------------------------------------------------------------------------------------------------------------------
        dtb_detalle.Columns.Add("id_catalogo")
        dtb_detalle.Columns.Add("precio")
        dtb_detalle.Columns.Add("cantidad")

        lbl_error.CssClass = "lbl_mensaje"

        '---------------------------------------------------------------------------------------------------------------------------------
        ' detalle
        '---------------------------------------------------------------------------------------------------------------------------------
        For Each row As GridViewRow In grd_detalle.Rows
            Dim txt_cantidad As TextBox = DirectCast(row.FindControl("txt_cantidad"), TextBox)
            Dim lbl_idcatalogo As Label
            If txt_cantidad.Text <> "" Then

                ' The row is added before the number check, so a non-numeric quantity leaves an
                ' empty cantidad cell, but the error message then prevents registration.
                dtb_detalle.Rows.Add(dtb_detalle.NewRow)
                ' Dots become commas before checking and storing, e.g. "2.5" is checked and stored
                ' as "2,5".
                If Miscelanea.f_bol_esnumero(txt_cantidad.Text.Replace(".", ",")) Then
                    dtb_detalle.Rows(dtb_detalle.Rows.Count - 1)("cantidad") = txt_cantidad.Text.Replace(".", ",")
                Else
                    lbl_error.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "cantidadesmalregistradas")
                End If

                lbl_idcatalogo = DirectCast(row.FindControl("lbl_idcatalogo"), Label)
                dtb_detalle.Rows(dtb_detalle.Rows.Count - 1)("id_catalogo") = lbl_idcatalogo.Text

                Dim lbl_precio As Label
                lbl_precio = DirectCast(row.FindControl("lbl_precio"), Label)
                dtb_detalle.Rows(dtb_detalle.Rows.Count - 1)("precio") = lbl_precio.Text
            End If
        Next
        'aqui verifico que el manejo de horometro 
        If cat_equipo.a_bol_manejaHorometro Then
            If txt_horometro.Text = "" Or txt_horometroFin.Text = "" Then
                lbl_error.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "horometroVacio")
            End If
        Else
            txt_horometro.Text = "0"
            txt_horometroFin.Text = "0"
        End If
        If txt_codigo.Text = "" Then
            lbl_error.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "Codigo_vacio")
        End If
        '=========================================================
        'veridica si existen elementos para registrar
        '============================================================
        If dtb_detalle.Rows.Count = 0 Then
            lbl_error.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "que_equipoElemento")
        End If
        'verifica fechas y horas
        If fec_evento.FechaSeleccionada = Nothing Or fec_evento_fin.FechaSeleccionada = Nothing Then

            lbl_error.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "fechashorometrovacias")
        End If


        If lbl_error.Text = "" Then

            ' Sends detail id, code, both dates, both hour-meter readings as text, the detail
            ' table, current user and company; the returned string goes straight into lbl_error.
            lbl_error.Text = ISAM.f_str_registrarProduccion(a_int_iddetallealquiler, txt_codigo.Text, fec_evento.FechaSeleccionada, _
                                                        fec_evento_fin.FechaSeleccionada, txt_horometro.Text, txt_horometroFin.Text, dtb_detalle,
                                                        Web.f_int_usuarioActual(), Web.f_str_empresaActual())
        End If

        ' A blank result means success: inputs, grid and picker are reset, the events grid is
        ' reloaded and the success text is shown with the "lbl" class instead of "lbl_mensaje".
        If lbl_error.Text.Trim = "" Then
            s_limpiarCampos()
            s_limpiarGuar()
            s_cargarEventosCreados()
            lbl_error.CssClass = "lbl"
            lbl_error.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")
        End If

    End Sub
    ''' <summary>
    ''' Clears only the entry inputs and the message; grid and picker are left as they are.
    ''' </summary>
    Private Sub s_limpiarCampos()
        fec_evento.FechaSeleccionada = Nothing
        fec_evento_fin.FechaSeleccionada = Nothing
        txt_horometro.Text = ""
        txt_horometroFin.Text = ""
        txt_codigo.Text = ""
        lbl_error.Text = ""
    End Sub
    ''' <summary>
    ''' Used after a save so the grid and picker start empty for the next entry.
    ''' </summary>
    Private Sub s_limpiarGuar()
        'por si seeliminaron los registros
        grd_detalle.DataSource = Nothing
        grd_detalle.DataBind()
        bus_equipo.s_limpiar()
        lbl_error.Text = ""
    End Sub
    ''' <summary>
    ''' Loads the selected equipment and its catalog to decide the hour-meter fields, which appear
    ''' only when p_bol_visualizar is true and the catalog handles an hour meter; grd_seleccionado
    ''' is always visible.
    ''' </summary>
    Private Sub s_mostrarCampos(ByVal p_bol_visualizar As Boolean)


        Dim eqp As New equ_equipo(bus_equipo.ValorSeleccionado, -1)
        Dim cat_equipo As New cat_catalogo_equipo(eqp.a_int_id_catalogo_equipo, -1)

        lbl_codigo.Visible = p_bol_visualizar
        txt_codigo.Visible = p_bol_visualizar
        bti_aceptar.Visible = p_bol_visualizar
        lbl_fechasMenu.Visible = p_bol_visualizar
        lbl_fecha.Visible = p_bol_visualizar
        fec_evento.Visible = p_bol_visualizar
        lbl_fechaFin.Visible = p_bol_visualizar
        fec_evento_fin.Visible = p_bol_visualizar
        lbl_fecha_horometroInicio.Visible = p_bol_visualizar And cat_equipo.a_bol_manejaHorometro
        txt_horometro.Visible = p_bol_visualizar And cat_equipo.a_bol_manejaHorometro
        lbl_fecha_horometroFin.Visible = p_bol_visualizar And cat_equipo.a_bol_manejaHorometro
        txt_horometroFin.Visible = p_bol_visualizar And cat_equipo.a_bol_manejaHorometro
        lbl_dif.Visible = p_bol_visualizar And cat_equipo.a_bol_manejaHorometro
        lbl_diferencia.Visible = p_bol_visualizar And cat_equipo.a_bol_manejaHorometro
        lbl_detalleequipo.Visible = p_bol_visualizar And cat_equipo.a_bol_manejaHorometro
        grd_detalle.Visible = p_bol_visualizar

        grd_seleccionado.Visible = True
    End Sub

    Protected Sub grd_detalle_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_detalle.RowDataBound
        Dim str_punto As String = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

        ' Only data rows contain txt_cantidad, so header and footer rows are skipped; the same
        ' separator rule as the hour-meter boxes applies.
        If e.Row.RowType = DataControlRowType.DataRow Then
            DirectCast(e.Row.FindControl("txt_cantidad"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + str_punto + "');"
        End If
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardar()
    End Sub

    ''' <summary>
    ''' Lists event-catalog rows whose event appears in trace rows of this document; with equipment
    ''' selected the filter is prefixed with it, e.g. "dis_evento_id_equipo in (7)  and ", otherwise
    ''' all equipment of the document is shown.
    ''' </summary>
    Private Sub s_cargarEventosCreados()
        Dim str_valor As String = ""
        If bus_equipo.ValorSeleccionado > 0 Then
            str_valor = "dis_evento_id_equipo in (" & bus_equipo.ValorSeleccionado & ")  and "
        End If

        ' link is selected as an empty string so the loop below can fill it in each row.
        Dim dtt = dis_evento_catalogo.f_dttdis_evento_catalogos(str_valor & " active=1 and id_evento in (select id_evento from equ_trazabilidad where [id_documento.alquiler]=" & a_int_id_doc_alquiler & "  )", "", "dis_evento_codigo as codigo,id_evento,cat_catalogo_catalogo as catalogo, dis_evento_fechahorainicio_ff as inicio, cantidad,'' as link,(select equipo from equ_equipo where equ_equipo.id=view_dis_evento_catalogo.dis_evento_id_equipo) as equipo", "")


        For Each dtr_fila As DataRow In dtt.Rows
            ' Builds an anchor to the event page whose text is the event start date formatted
            ' dd/MM/yyyy.
            dtr_fila("link") = "<a href ='" & Web.f_str_sitioWeb & "/forms/dis/dis_evento.aspx?id=" & dtr_fila("id_evento") & "'  >" & CDate(dtr_fila("inicio")).ToString("dd/MM/yyyy") & " </a>"
        Next

        ' Headers use the same "file,key" resource convention as the detail grid.
        For Each dtc_campo As DataControlField In grd_seleccionado.Columns
            If dtc_campo.HeaderText.Contains(",") Then
                dtc_campo.HeaderText = Aplicacion.f_str_textoRecurso(dtc_campo.HeaderText.Split(",")(0), dtc_campo.HeaderText.Split(",")(1))
            End If
        Next

        grd_seleccionado.DataSource = dtt
        grd_seleccionado.DataBind()
    End Sub

#End Region

End Class
End Namespace
