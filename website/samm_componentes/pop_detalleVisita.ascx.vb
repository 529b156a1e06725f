' A popup control that shows one fixed visit (cnt_visitaFija) or a group of them, and lets the
' user edit it, shift its dates, adjust its schedule, manage its catalog items, soft-delete it and
' create an OT document linked to it. s_establecerParametro takes a single id or a list of ids,
' stores the list in ViewState and calls s_enlazarControles, which loads the visit once and hands
' it to each display step. Button handlers read a_int_idRegistro and m_str_visitas back on
' postback. Page_Load rebinds when the list is missing from ViewState. Whether the visit already
' has an OT (a_bol_tieneOT) decides which controls are shown, editable or locked, and the
' catalog-type filter is reapplied at both Load and PreRender.
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Globalization
Imports System.Data.Common
Imports AjaxControlToolkit
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.Resources
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_cnt_pop_detalleVisita
    Inherits Componente

    ''' <summary>
    ''' Comma-separated ids of the visits this control acts on, kept in ViewState so later postbacks
    ''' process the same set. For a single id it holds just that id. Page_Load treats Nothing on a
    ''' postback as the signal to rebind from the popup parameter.
    ''' </summary>
    Private Property m_str_visitas As String
        Get
            Return ViewState("m_str_visitas")
        End Get
        Set(ByVal value As String)
            ViewState("m_str_visitas") = value
        End Set
    End Property

    ''' <summary>
    ''' Catalog type id chosen in bus_tipoCatalogo, kept across postbacks so s_filtrocatalogo can
    ''' keep bus_catalogo filtered by it.
    ''' </summary>
    Private Property m_str_filtroCatalogo As String
        Get
            Return ViewState("m_str_filtroCatalogo")
        End Get
        Set(ByVal value As String)
            ViewState("m_str_filtroCatalogo") = value
        End Set
    End Property

    ''' <summary>
    ''' Set in s_enlazarControles from the visit's OT document id (above zero means True), then read
    ''' by the display steps that follow it. An unset ViewState entry converts to False.
    ''' </summary>
    Private Property a_bol_tieneOT As Boolean
        Get
            Return ViewState("a_bol_tieneOT")
        End Get
        Set(value As Boolean)
            ViewState("a_bol_tieneOT") = value
        End Set
    End Property

#Region "ControlEventos"
    ''' <summary>
    ''' Data rows only, because header and footer rows have no price or quantity boxes. The key
    ''' filter receives the current culture's currency decimal separator, for example "," under a
    ''' culture that writes decimals with a comma.
    ''' </summary>
    Protected Sub grd_catalogo_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_catalogo.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            CType(e.Row.FindControl("ftb_precio"), FilteredTextBoxExtender).ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres
            CType(e.Row.FindControl("txt_precio"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            CType(e.Row.FindControl("txt_cantidad"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        End If
    End Sub

    Protected Sub grd_catalogo_RowDeleting(sender As Object, e As System.Web.UI.WebControls.GridViewDeleteEventArgs) Handles grd_catalogo.RowDeleting
        ' The hidden lbl_id label holds the cnt_visitaFija_catalogo row id; its text is converted
        ' to Integer for s_eliminar.
        s_eliminar(CType(grd_catalogo.Rows(e.RowIndex).FindControl("lbl_id"), Label).Text)
    End Sub

    ''' <summary>
    ''' Adds the chosen catalog to the visit, then rebinds the grid so the new row appears at once.
    ''' </summary>
    Protected Sub bus_catalogo_seleccionar(sender As Object, e As EventArgs) Handles bus_catalogo.seleccionar
        s_insertar(bus_catalogo.ValorSeleccionado)
        s_mostrarCatalogoAsociado()
    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        s_actualizarValores()
    End Sub

    Protected Sub bti_agregarOT_Click(sender As Object, e As ImageClickEventArgs) Handles bti_agregarOT.Click
        s_crearOT()
    End Sub

    Protected Sub bti_corrimiento_Click(sender As Object, e As ImageClickEventArgs) Handles bti_corrimiento.Click
        ' An empty string means every shift record was inserted without a message; any other text
        ' is the joined messages, shown with the save-error prefix.
        Dim lb_ok = f_str_ejecutarCorrimiento()
        If lb_ok = "" Then
            ' Raises the base OnAceptar with command name "corrimiento" only when the shift
            ' succeeded.
            MyBase.OnAceptar(Me, New CommandEventArgs("corrimiento", True))
        Else
            lb_ok = res_mensajes.errorGuardar & ": " & lb_ok
            lbl_mensaje.Text = lb_ok
        End If
        lbl_mensajeEditarVisita.Text = ""
    End Sub

    Protected Sub bti_ajustarCronograma_Click(sender As Object, e As ImageClickEventArgs) Handles bti_ajustarCronograma.Click
        ' tbl_infoHorometro is shown only for per-work detail visits on equipment that handles a
        ' horometer, so this branch adjusts from the reading date, average and reading; otherwise
        ' the schedule is adjusted from the visit's contract equipment.
        If tbl_infoHorometro.Visible Then
            Contrato.s_ajustarCronograma(a_int_idRegistro, web.f_int_usuarioActual, fec_fecha_lectura.FechaSeleccionada, txt_promedio.Text, txt_horometro.Text, False, web.f_str_licencia(True), web.f_str_empresaActual("cat_catalogo.tempario"), web.f_str_empresaActual("equ_equipo"), web.f_str_empresaActual("cnt_contrato"))
        Else
            Contrato.s_ajustarCronograma(New cnt_contratoEquipo(New cnt_visitaFija(a_int_idRegistro, -1).a_int_id_contratoEquipo, -1), web.f_int_usuarioActual, False, -1, web.f_str_licencia(True), web.f_str_empresaActual("cat_catalogo.tempario"), web.f_str_empresaActual("equ_equipo"), web.f_str_empresaActual("cnt_contrato"))
        End If

        ' Closes the popup after the adjustment whatever the outcome.
        a_obj_pop.a_bol_visible = False
    End Sub

    Protected Sub bti_editarVisita_Click(sender As Object, e As ImageClickEventArgs) Handles bti_editarVisita.Click
        s_editarVisita()
    End Sub
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' The parameter is one visit id or a list split by "|" or ",". For a list such as "12|15", the
    ''' ids become "12,15", every visit's tempario name is printed on its own line, and the first
    ''' returned row supplies the record shown. For a list the tempario search is hidden in favour
    ''' of that printed list. For a single value, the same text becomes both the record id and the
    ''' one-item visit list.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        Dim lbl_texto As New Label
        a_obj_pop.a_str_parametro = p_str
        If p_str IsNot Nothing AndAlso (p_str.Contains("|") Or p_str.Contains(",")) Then
            ' f_str_listaEnteros keeps only parts that parse as integers, so the filter holds only
            ' digits and commas; if none parse, the filter becomes "id in (0)".
            Dim ldt_visitas = cnt_visitaFija.f_dttcnt_visitaFijas("id in (" & f_str_listaEnteros(p_str.Replace("|", ",")) & ")", "", , web.f_str_empresaActual)
            m_str_visitas = p_str.Replace("|", ",")
            ' Removes a label left by an earlier call so the tempario list is not added twice.
            If td_listadoTemparios.Controls.Count = 1 Then td_listadoTemparios.Controls.RemoveAt(0)
            For Each ldr_visita As DataRow In ldt_visitas.Rows
                lbl_texto.Text &= ldr_visita("cat_catalogo.tempario_catalogo.tempario") & "</br>"
            Next
            td_listadoTemparios.Controls.Add(lbl_texto)
            td_listadoTemparios.Style("padding") = "5px"
            ' At least one listed id must exist, because the first row supplies a_int_idRegistro.
            a_int_idRegistro = ldt_visitas.Rows(0)("id")
            bus_tempario.Visible = False
            td_listadoTemparios.Visible = True
        Else
            a_int_idRegistro = p_str
            m_str_visitas = p_str
            bus_tempario.Visible = True
            td_listadoTemparios.Visible = False
        End If
        s_enlazarControles()
    End Sub
#End Region

#Region "Sub"
    ''' <summary>
    ''' Ids of zero or less skip all binding. a_bol_tieneOT is set before the display steps because
    ''' s_mostrarFechaOT, s_mostrarCatalogoAsociado, s_controlCrearOT and s_mostratControlCrearOT
    ''' read it.
    ''' </summary>
    Private Sub s_enlazarControles()
        If a_int_idRegistro > 0 Then
            Dim lobj_pdv = New cnt_visitaFija(a_int_idRegistro, web.f_int_usuarioActual)
            a_bol_tieneOT = IIf(lobj_pdv.a_int_id_documento_ot > 0, True, False)
            s_mostrarControles()
            s_inicializarControles(lobj_pdv)
            s_mostrarInfoBasica(lobj_pdv)
            s_mostrarFechaOT(lobj_pdv)
            s_mostrarCatalogoAsociado()
            s_controlCrearOT(lobj_pdv)
            s_mostratControlCrearOT(lobj_pdv)
            s_inicializarAjustarCronograma(lobj_pdv)
            ' Delete is offered only when the visit has no contract detail visit id (0).
            bti_eliminar.Visible = lobj_pdv.a_int_id_contratoDetalleVisita = 0
            f_str_reportesOT(lobj_pdv.a_int_id_documento_ot)
        End If
    End Sub

    ''' <summary>
    ''' Resource texts fill the labels. For visits that are not per-work, the shift-next checkbox is
    ''' enabled, and the single-visit checkbox is locked when there is no contract detail visit. For
    ''' per-work visits, the shift-next checkbox and the tempario search are disabled. Edit controls
    ''' show only while the visit has no OT, and each action button is enabled by the role's
    ''' schedule permission.
    ''' </summary>
    Private Sub s_inicializarControles(p_obj_visita As cnt_visitaFija)
        chb_corrimientoSiguientesVisitas.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "corrimientoSiguientesVisitas")
        chb_unicavisita.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "unica_visita")
        pan_editarVisita.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "editarDatosVisita")
        lbl_visita.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_visitafija_visitafija")
        txt_visitafija.Text = p_obj_visita.a_str_visitaFija
        bus_tempario.a_str_tabla = "cat_catalogo.tempario"
        bus_tempario.s_enlazar()
        ftb_horometro.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' Only a comma separator gets the key handler here, called with its default arguments.
        If ftb_horometro.ValidChars = "," Then
            txt_horometro.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        ' Checked by default, so an edit changes only this visit unless the user unchecks it.
        chb_unicavisita.Checked = True
        If p_obj_visita.a_bol_esPorTrabajo = False Then
            chb_corrimientoSiguientesVisitas.Enabled = True
            If p_obj_visita.a_int_id_contratoDetalleVisita = 0 Then chb_unicavisita.Enabled = False
        Else
            chb_corrimientoSiguientesVisitas.Enabled = False
            bus_tempario.a_bol_deshabilitar = True
        End If
        bti_editarVisita.Visible = p_obj_visita.a_int_id_documento_ot = 0
        chb_unicavisita.Visible = p_obj_visita.a_int_id_documento_ot = 0
        ' The confirm returns false on cancel, which stops the postback.
        bti_agregarOT.OnClientClick = "if(!confirm('" & res_mensajes.confirmarCambio & "'))return false;"
        bti_ajustarCronograma.OnClientClick = "if(!confirm('" & res_mensajes.confirmarCambio & "'))return false;"
        bti_ajustarCronograma.Enabled = Contrato.f_bol_permisoCronograma(web.f_str_rolActual, "cnt_visitafija", "ajustarCronograma")
        bti_aceptar.Enabled = Contrato.f_bol_permisoCronograma(web.f_str_rolActual, "cnt_visitafija", "editar")
        bti_editarVisita.Enabled = Contrato.f_bol_permisoCronograma(web.f_str_rolActual, "cnt_visitafija", "editar")
        bti_corrimiento.Enabled = Contrato.f_bol_permisoCronograma(web.f_str_rolActual, "cnt_visitafija", "ajustarCronograma")
        bti_agregarOT.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "generarOt")
    End Sub

    ''' <summary>
    ''' Runs only while the visit has no OT. Per-work visits get only the new description.
    ''' Otherwise, with the single-visit box checked, only this visit's tempario changes. Unchecked,
    ''' every visit of the same contract equipment that still has the current tempario gets the new
    ''' description and tempario. The current visit is saved last, and the label ends with its
    ''' result, or the success text when that result is empty.
    ''' </summary>
    Public Sub s_editarVisita()
        Dim lobj_visitafija = New cnt_visitaFija(a_int_idRegistro, web.f_int_usuarioActual)
        If lobj_visitafija.a_int_id_documento_ot = 0 Then
            lobj_visitafija.a_str_visitaFija = txt_visitafija.Text
            If lobj_visitafija.a_bol_esPorTrabajo = False Then
                If chb_unicavisita.Checked = True Then
                    lobj_visitafija.a_int_id_catalogo_tempario = bus_tempario.ValorSeleccionado
                Else
                    ' The filter uses the tempario from before the change, so the current visit is
                    ' among the matches.
                    Dim ldt_visitas = cnt_visitaFija.f_dttcnt_visitaFijas("id_contratoEquipo=" & lobj_visitafija.a_int_id_contratoEquipo & " and [id_catalogo.tempario]= " & lobj_visitafija.a_int_id_catalogo_tempario, "", "id,[id_catalogo.tempario]", web.f_str_empresaActual)
                    For Each ldr_visita As DataRow In ldt_visitas.Rows
                        Dim lobj_visita = New cnt_visitaFija(ldr_visita("id"), web.f_int_usuarioActual)
                        lobj_visita.a_str_visitaFija = txt_visitafija.Text
                        lobj_visita.a_int_id_catalogo_tempario = bus_tempario.ValorSeleccionado
                        lbl_mensajeEditarVisita.Text = lobj_visita.f_strActualizar
                    Next
                End If
            End If
            lbl_mensajeEditarVisita.Text = lobj_visitafija.f_strActualizar()
            If lbl_mensajeEditarVisita.Text = "" Then lbl_mensajeEditarVisita.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
        End If
    End Sub

    Private Sub s_mostrarControles()
        ' Points the type search at hidden field hdi_tipocatalogo, which s_filtrocatalogo reads
        ' back on postback.
        bus_tipoCatalogo.a_str_hidenSeleccionado = hdi_tipocatalogo.ClientID
        bus_tipoCatalogo.s_enlazar()
        bus_catalogo.s_enlazar()
    End Sub

    ''' <summary>
    ''' OT creation stays enabled only when Contrato validates the visit, the button is already
    ''' enabled and the role may create doc_documento_ot. When creation is not allowed, the
    ''' noSubtipo message appears only if the visit has no OT yet.
    ''' </summary>
    Private Sub s_mostratControlCrearOT(p_obj_visita As cnt_visitaFija)
        If Contrato.f_bol_validarCrear_OT(p_obj_visita) And bti_agregarOT.Enabled Then
            Dim lobj_seguridad = New Seguridad
            lobj_seguridad.s_setPermisos(web.f_str_rolActual)
            bti_agregarOT.Enabled = lobj_seguridad.f_bln_tienePermiso("doc_documento_ot", "crear")
            lbl_mensajecontrato.Text = ""
        Else
            bti_agregarOT.Enabled = False
            If Not a_bol_tieneOT Then
                lbl_mensajecontrato.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "noSubtipo")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Binds only active rows (active=1), so rows removed by s_eliminar drop out. With an OT, the
    ''' pickers are locked, the accept button is hidden and grid column index 4 is hidden.
    ''' </summary>
    Private Sub s_mostrarCatalogoAsociado()
        Dim ldt_Catalogos = cnt_visitaFija_catalogo.f_dttcnt_visitaFija_catalogos("active=1 and  id_visitaFija=" & a_int_idRegistro, "", "id,id_catalogo,cat_catalogo_catalogo as catalogo,precio,cantidad", web.f_str_empresaActual("cnt_visitaFija"))
        grd_catalogo.DataSource = ldt_Catalogos
        grd_catalogo.DataBind()
        If a_bol_tieneOT Then
            bus_tipoCatalogo.a_bol_deshabilitar = True
            bus_catalogo.a_bol_deshabilitar = True
            bti_aceptar.Visible = False
            grd_catalogo.Columns(4).Visible = False
        Else
            bus_tipoCatalogo.a_bol_deshabilitar = False
            bus_catalogo.a_bol_deshabilitar = False
            bti_aceptar.Visible = True
            grd_catalogo.Columns(4).Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The date-shift panel is shown only before an OT exists, with its date preset to the visit
    ''' date.
    ''' </summary>
    Private Sub s_mostrarFechaOT(p_obj_visita As cnt_visitaFija)
        If Not a_bol_tieneOT Then
            pnl_corrimiento.Visible = True
            fec_fechaOT.FechaSeleccionada = p_obj_visita.a_dat_fecha_ff
        Else
            pnl_corrimiento.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Walks visit → contract equipment → equipment, then loads the equipment's catalog, customer
    ''' and branch for the labels. The tooltip joins catalog name and equipment name with " - ".
    ''' </summary>
    Private Sub s_mostrarInfoBasica(p_obj_visita As cnt_visitaFija)
        Dim lobj_ce = New cnt_contratoEquipo(p_obj_visita.a_int_id_contratoEquipo, web.f_int_usuarioActual)
        Dim lobj_contrato = New cnt_contrato(lobj_ce.a_int_id_contrato, web.f_int_usuarioActual)
        Dim lobj_equipo = New equ_equipo(lobj_ce.a_int_id_equipo, web.f_int_usuarioActual)
        lbl_equipo.Text = lobj_equipo.a_str_equipo_serial
        Dim lobj_catalogo = New cat_catalogo(lobj_equipo.a_int_id_catalogo_equipo, web.f_int_usuarioActual)
        lbl_equipo.ToolTip = lobj_catalogo.a_str_catalogo & " - " & lobj_equipo.a_str_equipo
        lbl_horometro.Text = p_obj_visita.a_dbl_horometro
        Dim lobj_tercero_info = New ter_tercero(lobj_equipo.a_int_id_tercero, web.f_int_usuarioActual)
        lbl_tercero.Text = lobj_tercero_info.a_str_tercero
        Dim lobj_sucursal_info = New ter_sucursal(lobj_equipo.a_int_id_sucursal, web.f_int_usuarioActual)
        lbl_sucursal.Text = lobj_sucursal_info.a_str_sucursal
        lbl_fecha.Text = p_obj_visita.a_dat_fecha_ff
        ' Loaded as cat_catalogo_tempario to preselect the visit's tempario in the search.
        Dim lobj_tempario As cat_catalogo = New cat_catalogo_tempario(p_obj_visita.a_int_id_catalogo_tempario, web.f_int_usuarioActual)
        bus_tempario.ValorSeleccionado = lobj_tempario.a_int_id
    End Sub

    ''' <summary>
    ''' Links the catalog to the current visit as a new row; the caller rebinds the grid afterwards.
    ''' </summary>
    Private Sub s_insertar(ByVal p_int_idCatalogo As Integer)
        Dim lobj_visita_catalogo = New cnt_visitaFija_catalogo(web.f_int_usuarioActual) With {.a_int_id_catalogo = p_int_idCatalogo, .a_int_id_visitaFija = a_int_idRegistro}
        Dim lb_ok = lobj_visita_catalogo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cnt_visitaFija"))
    End Sub

    ''' <summary>
    ''' Soft delete: active is set to False and saved through f_strActivar, then the grid is rebound
    ''' so the row disappears.
    ''' </summary>
    Private Sub s_eliminar(ByVal p_int_idVisitaCatalogo As Integer)
        Dim lobj_visita_catalogo = New cnt_visitaFija_catalogo(p_int_idVisitaCatalogo, web.f_int_usuarioActual) With {.a_bol_active = False}
        Dim lb_ok = lobj_visita_catalogo.f_strActivar()
        s_mostrarCatalogoAsociado()
    End Sub

    ''' <summary>
    ''' Each grid row is reloaded by its hidden id, and the typed quantity and price are converted
    ''' to Double under the current culture before saving. An empty or non-numeric box makes the
    ''' conversion fail.
    ''' </summary>
    Private Sub s_actualizarValores()
        For Each ldiv_fila As GridViewRow In grd_catalogo.Rows
            Dim lTxt_visita = CType(ldiv_fila.FindControl("lbl_id"), Label)
            Dim lobj_detalle = New cnt_visitaFija_catalogo(lTxt_visita.Text, web.f_int_usuarioActual)
            Dim lTxt_cantidad = CType(ldiv_fila.FindControl("txt_cantidad"), TextBox)
            lobj_detalle.a_dbl_cantidad = lTxt_cantidad.Text
            Dim lTxt_precio = CType(ldiv_fila.FindControl("txt_precio"), TextBox)
            lobj_detalle.a_dbl_precio = lTxt_precio.Text
            Dim lb_ok = lobj_detalle.f_strActualizar()
        Next
        lbl_mensajeEditarVisita.Text = ""
    End Sub

    ''' <summary>
    ''' With an OT, creation controls are hidden and a link shows prefix and number joined by "-"
    ''' (prefix P with number 57 gives "P-57"). The link points to the OT form, and the print button
    ''' opens the OT print popup. Without an OT, creation controls are shown and the link and print
    ''' button are hidden.
    ''' </summary>
    Private Sub s_controlCrearOT(p_obj_visita As cnt_visitaFija)
        If a_bol_tieneOT Then
            Dim lobj_ot = New doc_documento_ot(p_obj_visita.a_int_id_documento_ot, -1)
            bti_agregarOT.Visible = False
            chb_otrosEquipos.Visible = False
            lnk_nuevaOT.Visible = True
            bti_formatoImpresion.Visible = True
            bti_formatoImpresion.Enabled = True
            lnk_nuevaOT.Text = lobj_ot.a_str_prefijo & "-" & lobj_ot.a_int_documento_numero
            lnk_nuevaOT.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?id=" & lobj_ot.a_int_id
            bti_formatoImpresion.Width = 28
            bti_formatoImpresion.OnClientClick = "javascript:popup_ventanaNuevo('doc_documento_ot','imp',null,null,'&id=" & lobj_ot.a_int_id & "');return false;"
        Else
            bti_agregarOT.Visible = True
            chb_otrosEquipos.Visible = True
            lnk_nuevaOT.Visible = False
            bti_formatoImpresion.Enabled = False
            bti_formatoImpresion.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Adds the visit's contract items to the OT, then saves the document detail and recalculates
    ''' totals, in that order. The three returned messages are joined into lbl_mensaje, which is
    ''' empty when all succeed.
    ''' </summary>
    Private Sub s_insertarItemsOT(p_obj_visita As cnt_visitaFija, ByVal p_obj_ot As doc_documento_ot)
        Dim ls_mensaje As String = ""
        Dim lobj_doc As New Documento
        ls_mensaje += lobj_doc.f_str_insertarItemContrato(p_obj_visita, p_obj_ot, web.f_str_licencia(True), web.f_str_empresaActual("doc_itemDocumento"), web.f_int_usuarioActual)

        ls_mensaje += Documento.f_str_guardarDetalleDocumento(p_obj_ot.a_int_id, web.f_str_licencia(True), web.f_str_empresaActual("doc_documento"), web.f_int_usuarioActual, p_obj_ot.a_int_id_tipodocumento)
        ls_mensaje += Documento.f_str_totalizarDocumento(p_obj_ot.a_int_id, True, web.f_str_empresaActual("doc_documento"), web.f_int_usuarioActual)

        lbl_mensaje.Text = ls_mensaje
    End Sub

    ''' <summary>
    ''' The schedule-adjust panel shows only for per-work contract detail visits. Inside it, the
    ''' horometer table appears when the equipment handles a horometer, prefilled with the last
    ''' reading date, the contract equipment average and the current reading. The radio list needs
    ''' at least two items for indexes 0 and 1.
    ''' </summary>
    Private Sub s_inicializarAjustarCronograma(p_obj_visita As cnt_visitaFija)
        Dim lobj_ce = New cnt_contratoEquipo(p_obj_visita.a_int_id_contratoEquipo, web.f_int_usuarioActual)
        Dim lobj_equipo_info = New equ_equipo(lobj_ce.a_int_id_equipo, web.f_int_usuarioActual)
        Dim lobj_detalleVisita As New cnt_contratoDetalleVisita(p_obj_visita.a_int_id_contratoDetalleVisita, web.f_int_usuarioActual)
        Dim lobj_contrato_info = New cnt_contrato(lobj_ce.a_int_id_contrato, web.f_int_usuarioActual)

        lbl_ajustarManuales.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "ajustarManuales")
        rbl_ajustarManuales.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "ajustarPorHorometro")
        rbl_ajustarManuales.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "ajustarPorFecha")
        If lobj_detalleVisita.a_bol_porTrabajo Then
            pnl_ajustarCronograma.Visible = True
            If Equipo.f_bol_manejaHorometro(lobj_equipo_info.a_int_id_catalogo_equipo) Then
                tbl_infoHorometro.Visible = True
                fec_fecha_lectura.FechaSeleccionada = Equipo.f_dat_fechaUltimaLectura(lobj_equipo_info.a_int_id, lobj_equipo_info.f_str_getEid())

                txt_promedio.Text = lobj_ce.a_dbl_promedio
                txt_horometro.Text = lobj_equipo_info.a_dbl_horometroActual
            Else
                tbl_infoHorometro.Visible = False
            End If
        Else
            pnl_ajustarCronograma.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' For each id in m_str_visitas, the shift runs through Contrato with the two checkbox options
    ''' and the chosen date, then a cnt_corrimientoVisitaFija record is inserted. The returned text
    ''' comes only from those inserts.
    ''' </summary>
    Private Function f_str_ejecutarCorrimiento() As String
        Dim ls_mensajeRet As String = ""
        For Each ls_visita As String In m_str_visitas.Split(",")
            Dim lobj_visita = New cnt_visitaFija(ls_visita, web.f_int_usuarioActual)
            Dim lobj_corrimiento = New cnt_corrimientoVisitaFija(web.f_int_usuarioActual)
            lobj_corrimiento.a_int_id_visitaFija = lobj_visita.a_int_id
            ' Captured before the shift runs, so the record keeps the date from before the change.
            lobj_corrimiento.a_dat_fechaOriginal_ff = lobj_visita.a_dat_fecha_ff
            Contrato.f_str_ejecutarCorrimiento(chb_corrimiento.Checked, chb_corrimientoSiguientesVisitas.Checked, ls_visita, web.f_int_usuarioActual, fec_fechaOT.FechaSeleccionada, web.f_str_licencia(True), web.f_str_empresaActual)

            ls_mensajeRet &= lobj_corrimiento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cnt_visitaFija"))
        Next
        Return ls_mensajeRet
    End Function

    ''' <summary>
    ''' Keeps bus_catalogo filtered by the chosen catalog type. The popup's a_str_valorbus holds
    ''' "clientId|typeId". A new hidden value, for example "7", is stored in m_str_filtroCatalogo
    ''' and in a_str_valorbus as "&lt;ClientID&gt;|7", giving the filter
    ''' "cat_subtipoCatalogo_id_tipoCatalogo=7". When only a_str_valorbus is set, the part after "|"
    ''' is used, so it must contain "|".
    ''' </summary>
    Private Sub s_filtrocatalogo()
        If CType(Me.Page, FormularioASPX).popup.a_str_valorbus <> "" And hdi_tipocatalogo.Value <> "" Then
            If CType(Me.Page, FormularioASPX).popup.a_str_valorbus <> hdi_tipocatalogo.Value Then
                m_str_filtroCatalogo = hdi_tipocatalogo.Value
                CType(Me.Page, FormularioASPX).popup.a_str_valorbus = bus_tipoCatalogo.ClientID & "|" & hdi_tipocatalogo.Value
            Else
                m_str_filtroCatalogo = CType(Me.Page, FormularioASPX).popup.a_str_valorbus.Split("|")(1)
            End If

            If m_str_filtroCatalogo <> "" Then
                ' f_str_entero turns any non-integer text into "0".
                bus_catalogo.a_str_filtroTemporal = "cat_subtipoCatalogo_id_tipoCatalogo=" & f_str_entero(m_str_filtroCatalogo)
                bus_catalogo.s_enlazar()
            Else
                bus_catalogo.a_str_filtroTemporal = ""
            End If
        ElseIf CType(Me.Page, FormularioASPX).popup.a_str_valorbus <> "" Then
            m_str_filtroCatalogo = CType(Me.Page, FormularioASPX).popup.a_str_valorbus.Split("|")(1)
            bus_catalogo.a_str_filtroTemporal = "cat_subtipoCatalogo_id_tipoCatalogo=" & f_str_entero(m_str_filtroCatalogo)
            bus_catalogo.s_enlazar()
        End If
    End Sub

    ''' <summary>
    ''' Creates one OT from the current visit. If one is returned, it is linked to that visit and
    ''' moved to its state through the document API, then reloaded when that call returns Nothing.
    ''' Afterwards the OT is linked to every listed visit, stopping at the first message. If no OT
    ''' was created, s_agregarOTaVisita supplies the message.
    ''' </summary>
    Private Sub s_crearOT()
        Dim lobj_visita = New cnt_visitaFija(a_int_idRegistro, web.f_int_usuarioActual)
        Dim lobj_ot = Contrato.f_OT_nuevaOT(lobj_visita, web.f_int_usuarioActual, web.f_str_licencia(True), web.f_str_empresaActual("doc_estadoTipoDocumento"), web.f_str_empresaActual("doc_prioridadDocumento"), web.f_str_empresaActual("doc_documento.ot"))
        If lobj_ot IsNot Nothing Then
            lobj_visita.a_int_id_documento_ot = lobj_ot.a_int_id
            lobj_visita.f_strActualizar()
            Dim lobj_doc_ot = New doc_documento_ot(lobj_ot.a_int_id, web.f_int_usuarioActual)
            If New Documento().f_str_cambiarEstadoDocumentoAPI(lobj_doc_ot, lobj_ot.a_int_id_estadoTipoDocumento, web.f_str_empresaActual("doc_documento.ot"), web.f_str_licencia(True), web.f_int_usuarioActual, web.f_str_empresaActual("doc_documento.ot"), web.f_str_empresaActual("doc_documento.ot"), False, , , True) = Nothing Then
                lobj_ot = New doc_documento_ot(lobj_ot.a_int_id, web.f_int_usuarioActual)
            End If
        End If
        ' m_str_visitas is filled by s_establecerParametro, so the else branch runs only when it
        ' is empty.
        If m_str_visitas <> "" Then
            For Each ls_visita As String In m_str_visitas.Split(",")
                lobj_visita = New cnt_visitaFija(ls_visita, web.f_int_usuarioActual)
                lbl_mensaje.Text = s_agregarOTaVisita(lobj_ot, lobj_visita)
                If lbl_mensaje.Text <> "" Then Exit For
            Next
        Else
            lbl_mensaje.Text = s_agregarOTaVisita(lobj_ot, lobj_visita)
        End If
    End Sub

    ''' <summary>
    ''' For ids above zero, binds the distinct technical reports planned for the OT and gives each
    ''' row a form link and a print popup. Returns the same id converted to String, for example "0"
    ''' when there is no OT.
    ''' </summary>
    Public Function f_str_reportesOT(ByVal p_int_id_documento As Integer) As String
        Dim ldt_report = ort_programacion.f_dttort_programaciones("[id_documento.ot]=" & p_int_id_documento & " and id_reporteTecnico <> 0", "id_reporteTecnico", "distinct id_reporteTecnico,'REP-' + ort_reporteTecnico_numero as reporte", web.f_str_empresaActual)
        If p_int_id_documento > 0 Then
            grv_reportes.DataSource = ldt_report
            grv_reportes.DataBind()
            For Each r As GridViewRow In grv_reportes.Rows
                If r.RowIndex.ToString("id_reporteTecnico") <> "" Then
                    ' The hidden field holds the report id, converted to Integer for the URLs.
                    Dim lidr_tr_idReporteTecnico As Integer = CType(r.FindControl("hid_idReporte"), HiddenField).Value
                    CType(r.FindControl("lnk_reporte"), HyperLink).NavigateUrl = web.f_str_sitioWeb() & "/forms/ort/ort_reporteTecnico.aspx?id=" & lidr_tr_idReporteTecnico
                    CType(r.FindControl("btn_imprimirReporte"), ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('ort_reporteTecnico','imp',null,null,'&qry=r= 121|id=" & lidr_tr_idReporteTecnico & "|acep=1');return false;"
                End If
            Next
        End If
        Return p_int_id_documento
    End Function

    ''' <summary>
    ''' With an OT, the visit is linked to it, saved, its items are added, and OnAceptar is raised
    ''' with "corrimiento". Without one, a visit that passes Contrato's check gets the save-error
    ''' text, and a visit without an OT gets noSubtipo. Any other case returns "".
    ''' </summary>
    Private Function s_agregarOTaVisita(ByRef p_obj_ot As doc_documento_ot, p_obj_visita As cnt_visitaFija) As String
        If p_obj_ot IsNot Nothing Then
            p_obj_visita.a_int_id_documento_ot = p_obj_ot.a_int_id
            p_obj_visita.f_strActualizar()
            s_insertarItemsOT(p_obj_visita, p_obj_ot)
            MyBase.OnAceptar(Me, New CommandEventArgs("corrimiento", True))
        Else
            If Contrato.f_bol_validarCrear_OT(p_obj_visita) Then
                Return web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorGuardar")
            ElseIf Not a_bol_tieneOT Then
                Return web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "noSubtipo")
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Returns invariant-culture digits or "0", for example "42" gives "42" and "4x" gives "0", so
    ''' the result can be placed in a filter string.
    ''' </summary>
    Private Function f_str_entero(ByVal p_str As String) As String
        Dim li_valor As Integer
        If Integer.TryParse(p_str, li_valor) Then Return li_valor.ToString(CultureInfo.InvariantCulture)
        Return "0"
    End Function

    ''' <summary>
    ''' "12, x,15" gives "12,15" and "" gives "0", so an "in (...)" list is never empty.
    ''' </summary>
    Private Function f_str_listaEnteros(ByVal p_str As String) As String
        Dim ls_ids As New List(Of String)
        For Each ls_parte As String In p_str.Split(","c)
            Dim li_id As Integer
            If Integer.TryParse(ls_parte.Trim(), li_id) Then ls_ids.Add(li_id.ToString(CultureInfo.InvariantCulture))
        Next
        If ls_ids.Count = 0 Then Return "0"
        Return String.Join(",", ls_ids)
    End Function

#End Region

    ''' <summary>
    ''' When the visit list is missing on a postback, rebinds from the parameter stored on
    ''' a_obj_pop. When the control is hidden on a postback, the catalog-type filter state is
    ''' cleared so the next opening starts unfiltered.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsPostBack And m_str_visitas Is Nothing Then
            s_establecerParametro(a_obj_pop.a_str_parametro)
        End If
        If IsPostBack And Not Me.Visible Then
            m_str_filtroCatalogo = ""
            hdi_tipocatalogo.Value = ""
            If CType(Me.Page, FormularioASPX).popup IsNot Nothing Then CType(Me.Page, FormularioASPX).popup.a_str_valorbus = ""
        End If
        s_filtrocatalogo()
    End Sub

    Protected Sub lnk_crearOT_Click(sender As Object, e As EventArgs) Handles lnk_crearOT.Click

    End Sub

    Private Sub s_scriptPostBackCrearOT()
        ' Registers a script function named s_detalleVisita_<id> that posts back through
        ' lnk_crearOT. The key includes ClientID, so each instance registers its own block.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "lnkCargScript1" & Me.ClientID, "function s_detalleVisita_" & a_int_idRegistro & "(){" & Me.Page.ClientScript.GetPostBackClientHyperlink(lnk_crearOT, "") & "}", True)
    End Sub

    ''' <summary>
    ''' Soft-deletes the visit and raises OnAceptar with command "eliminar" and the visit id as
    ''' argument.
    ''' </summary>
    Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click
        Dim lobj_visita = New cnt_visitaFija(a_int_idRegistro, web.f_int_usuarioActual) With {.a_bol_active = False}
        Dim ls_mensaje = lobj_visita.f_strActivar()
        MyBase.OnAceptar(Me, New CommandEventArgs("eliminar", a_int_idRegistro))
    End Sub

    ''' <summary>
    ''' Runs after the event handlers, so the filter reflects type selections made during this
    ''' request.
    ''' </summary>
    Protected Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
        s_filtrocatalogo()
    End Sub
End Class
End Namespace
