' An ASP.NET user control that lists the equipment of an afiliacion in a grid, takes hour-meter
' readings and hour averages, stores them, and then generates the contract visits. s_enlazar
' resets the buttons and calls s_cargarEquipos, which builds the grid rows from the equipment
' query, the catalogue averages and the tempario choices. The tempario choices for each piece of
' equipment are kept in view state as one string, "equipo|t1,t2-equipo|...". The popup's aceptar
' event reaches s_editarEquiposYTemparios through s_guardarChecks and then rebinds. The generate
' button calls s_guardar first and runs s_generarVisitas only when saving left no message;
' s_generarVisitas uses f_dtt_tempariosXEquipo to build the tempario schedule table.
Imports System.Data
Imports samm_logica
Imports capadatos.samm_datos
Imports AjaxControlToolkit
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports controles
Imports website.samm_web
Imports website.samm_controles
Imports WWW = website.samm_web.web

Namespace samm_componentes
Partial Class controles_cnt_inc_informacionEquipos
    Inherits Componente
#Region "campos"

    ''' <summary>
    ''' Equipment/tempario pairs kept across postbacks, with entries joined by "-" and each entry
    ''' written as "id_equipo|tempario,tempario" (for example "5|3,4-7|"). It is Nothing until
    ''' s_editarEquiposYTemparios first writes it.
    ''' </summary>
    Private Property m_str_equiposYTemparos() As String
        Get
            Return ViewState("m_str_equiposYTemparos")
        End Get
        Set(ByVal value As String)
            ViewState("m_str_equiposYTemparos") = value
        End Set
    End Property

    ''' <summary>
    ''' Record id copied here by s_cargarEquipos. The popup parameter in Lnk_grilla_Click and the
    ''' visit query in f_dtt_tempariosXEquipo read it back.
    ''' </summary>
    Private Property m_str_id_contratoVisita As Integer
        Get
            Return ViewState("m_str_id_contratoVisita")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_str_id_contratoVisita") = value
        End Set
    End Property

#End Region

#Region "eventos"
    ''' <summary>
    ''' Raised by bti_atras_Click with a CommandEventArgs named "atras" that carries the current
    ''' record id.
    ''' </summary>
    Public Event atras As EventHandler
#End Region

#Region "metodos"

    ''' <summary>
    ''' Sobrecarga del método que se encarga de enlazar los filtros
    ''' </summary>
    ''' <param name="p_id">identificador de la afiliación</param>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' The validation summary header joins the required-fields message and the invalid-range
        ' message, because the grid uses both kinds of validator.
        Me.vds_infoEquipos.HeaderText = Resources.res_mensajes.camposObligatorios & " - " & Resources.res_mensajes.rangoInvalido
        ' Delete stays off until a grid row is selected again (see
        ' grd_equipos_SelectedIndexChanging), so rebinding clears any old selection.
        Me.bti_eliminar.Enabled = False
        Me.grd_equipos.SelectedIndex = -1
        Me.lbl_mensaje.Text = ""
        Dim l_afiliacion As New afiliacion(a_int_idRegistro)
        '-----------------
        If l_afiliacion.f_int_numequipos > 0 Then
            Me.bti_generar.Enabled = True
            Me.bti_guardargrilla.Enabled = True
            Me.bti_actualizar.Enabled = True
            s_cargarEquipos()
        Else
            Me.grd_equipos.DataSource = Nothing
            Me.grd_equipos.DataBind()
            Me.bti_generar.Enabled = False
            Me.bti_actualizar.Enabled = False
            Me.bti_guardargrilla.Enabled = False
        End If
    End Sub

    Private Sub s_cargarEquipos()
        Dim l_contratoDetalleVisita As New cnt_contratoDetalleVisita(Me.a_int_idRegistro, WWW.f_int_usuarioActual)
        ' Kept in view state so that later postbacks (popup, tempario date lookup) know the visit
        ' record without reloading.
        m_str_id_contratoVisita = Me.a_int_idRegistro
        Dim l_afiliacion As New afiliacion(Me.a_int_idRegistro)
        ' The afiliacion's equipment ids are joined by commas into an "id in (...)" filter. The
        ' columns are aliased to the names the grid and the code below read (id_equipo, fecha,
        ' horometro, promedio, id_catalogo).
        Dim l_dtt_equiposContrato As DataTable = equ_equipo.f_dttequ_equipos("id in (" & String.Join(",", l_afiliacion.f_strV_getEquipos) & ")", "", "id as id_equipo,equipo,ultimaLectura_fh as fecha,horometroActual as horometro,promedioHoras as promedio,[id_catalogo.equipo] as id_catalogo", WWW.f_str_empresaActual("cnt_contratoequipo"))
        ' Computed columns that the query does not return, filled row by row below and bound by
        ' the grid.
        l_dtt_equiposContrato.Columns.Add(New Data.DataColumn("manejaHorometro", GetType(Boolean)))
        l_dtt_equiposContrato.Columns.Add(New Data.DataColumn("promedioVida", GetType(Double)))
        l_dtt_equiposContrato.Columns.Add(New Data.DataColumn("promedioUltima", GetType(Double)))
        l_dtt_equiposContrato.Columns.Add(New Data.DataColumn("temparios", GetType(Integer)))
        l_dtt_equiposContrato.Columns.Add(New Data.DataColumn("id_temparios", GetType(String)))
        Dim l_catalogoEquipo As cat_catalogo_equipo
        Dim l_fila2 As DataRow
        For Each l_fila2 In l_dtt_equiposContrato.Rows
            l_catalogoEquipo = New cat_catalogo_equipo(l_fila2.Item("id_catalogo"), WWW.f_int_usuarioActual)
            l_fila2.Item("manejaHorometro") = l_catalogoEquipo.a_bol_manejaHorometro
            If l_catalogoEquipo.a_bol_manejaHorometro = True Then
                ' The number of decimals comes from the general configuration and is read again
                ' for each hour-meter row.
                Dim l_int_numDecimales As Integer = Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.num_decimales.ToString, "general", WWW.f_str_empresaActual("gen_config"))
                ' FormatNumber rounds to the configured decimals and CDbl turns the result back
                ' into a number; with 2 decimals, 12.3456 becomes 12.35.
                l_fila2.Item("promedioUltima") = CDbl(FormatNumber(Equipo.f_dbl_promedioUltimaTraza(l_fila2.Item("id_equipo"), WWW.f_str_empresaActual("equ_equipo")), l_int_numDecimales))
                l_fila2.Item("promedioVida") = CDbl(FormatNumber(Equipo.f_dbl_promedioVida(l_fila2.Item("id_equipo"), WWW.f_str_empresaActual("equ_equipo")), l_int_numDecimales))
            Else
                ' Equipment without an hour meter shows no hour average.
                l_fila2.Item("promedio") = DBNull.Value
            End If
            'Configuramos lo de los temparios
            Dim l_afiliacion2 As New afiliacion(Me.a_int_idRegistro)
            ' A "-" is put in front of the stored string so the search matches a whole id at the
            ' start of an entry: looking for "-7|" in "-17|3" fails, but it succeeds in "-5|3-7|".
            ' The afiliacion's default tempario is stored only for equipment that has no entry
            ' yet, so choices made in the popup are not overwritten.
            If l_afiliacion2.a_int_idTempario > 0 AndAlso (m_str_equiposYTemparos Is Nothing OrElse Not ("-" & m_str_equiposYTemparos).Contains("-" & l_fila2.Item("id_equipo") & "|")) Then
                s_editarEquiposYTemparios(l_fila2.Item("id_equipo") & "|" & l_afiliacion2.a_int_idTempario.ToString)
            End If
            If Not m_str_equiposYTemparos Is Nothing AndAlso m_str_equiposYTemparos <> "" Then
                ' The stored entry for this equipment sets id_temparios and the tempario count.
                Dim l_cadena As String() = m_str_equiposYTemparos.Split("-")
                For Each l_item In l_cadena
                    If l_item.Contains("|") AndAlso l_fila2.Item("id_equipo") = l_item.Split("|")(0) Then
                        If l_item.Split("|")(1) <> "" Then
                            ' The count is the number of comma-separated pieces: "5|3,4" gives 2.
                            ' An entry with nothing after "|" gives a count of 0.
                            l_fila2.Item("id_temparios") = l_fila2.Item("id_equipo") & "|" & l_item.Split("|")(1)
                            l_fila2.Item("temparios") = l_fila2.Item("id_temparios").ToString.Split(",").Length
                        Else
                            l_fila2.Item("id_temparios") = l_fila2.Item("id_equipo") & "|"
                            l_fila2.Item("temparios") = 0
                        End If
                    End If
                Next
            End If
            ' When the stored string gave this row no tempario list, the list is taken from the
            ' active temparios of the equipment's catalogue type that are flagged for projection.
            If Miscelanea.f_bol_esDBNULL(l_fila2.Item("id_temparios").GetType) Then
                Dim l_conttVisita As New equ_equipo(l_fila2.Item("id_equipo"), WWW.f_int_usuarioActual)
                Dim l_dtt_equipos As DataTable = cat_catalogo_tempario.f_dttcat_catalogo_temparios("active = 1 and id in (select distinct [id_catalogo.tempario] as id from view_cat_catalogo_equipo_catalogo_tempario  where active=1 and[cat_catalogo.tempario_proyectar]=1 and [id_catalogo.equipo]= " & l_conttVisita.a_int_id_catalogo_equipo & ")", "id", "", WWW.f_str_empresaActual("equ_equipo"))
                l_fila2.Item("temparios") = l_dtt_equipos.Rows.Count
                If l_dtt_equipos.Rows.Count > 0 Then
                    ' The ids are joined with commas after "id_equipo|", which is the same format
                    ' as the view-state entries.
                    l_fila2.Item("id_temparios") = l_fila2.Item("id_equipo") & "|" & Miscelanea.f_str_campoToComas(l_dtt_equipos, "id", ",")
                Else
                    l_fila2.Item("id_temparios") = l_fila2.Item("id_equipo") & "|"
                End If
            End If
        Next
        Me.grd_equipos.DataSource = l_dtt_equiposContrato
        Me.grd_equipos.DataBind()
        ' Client-side setup for each bound row. It has to run after DataBind, because the row
        ' controls exist only then.
        For Each fila As GridViewRow In grd_equipos.Rows
            Dim txtPromedio As TextBox = CType(fila.FindControl("txt_promedio"), TextBox)
            Dim fte_promedio As FilteredTextBoxExtender = fila.FindControl("ftb_promedio")
            Dim rfv_promedio As RequiredFieldValidator = CType(fila.FindControl("rfv_promedio"), RequiredFieldValidator)
            Dim rng_promedio As RangeValidator = CType(fila.FindControl("rng"), RangeValidator)
            ' The filter allows the culture's decimal separator. When that separator is a comma,
            ' the text box also gets the pulsaNumero keypress handler.
            fte_promedio.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If fte_promedio.ValidChars = "," Then
                CType(fila.FindControl("txt_promedio"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
            End If
            ' When the visit has a frequency above zero, the average is neither required nor
            ' range-checked.
            If l_contratoDetalleVisita.a_int_frecuencia > 0 Then
                rng_promedio.Enabled = False
                rfv_promedio.Enabled = False
            End If
            Dim l_etiqueta As Label = CType(fila.FindControl("lbl_vida"), Label)
            ' Clicking the lifetime, last-trace or equipment label copies that label's text into
            ' the row's average box. JavaScriptStringEncode escapes the text for the script
            ' literal.
            l_etiqueta.Attributes("onclick") = "javascript:establecerPromedio('" + txtPromedio.ClientID + "','" & System.Web.HttpUtility.JavaScriptStringEncode(l_etiqueta.Text) & "')"
            l_etiqueta = CType(fila.FindControl("lbl_ultima"), Label)
            l_etiqueta.Attributes("onclick") = "javascript:establecerPromedio('" + txtPromedio.ClientID + "','" & System.Web.HttpUtility.JavaScriptStringEncode(l_etiqueta.Text) & "')"
            l_etiqueta = CType(fila.FindControl("lbl_equipo"), Label)
            l_etiqueta.Attributes("onclick") = "javascript:establecerPromedio('" + txtPromedio.ClientID + "','" & System.Web.HttpUtility.JavaScriptStringEncode(l_etiqueta.Text) & "')"
            Dim fte_horometro As FilteredTextBoxExtender = CType(fila.FindControl("ftb_horometro"), FilteredTextBoxExtender)
            fte_horometro.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If fte_horometro.ValidChars = "," Then
                CType(fila.FindControl("txt_horometro"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
            End If
        Next
        ' Any row whose tempario count is 0 blocks visit generation and shows a message. Rows
        ' whose count is still null do not match this filter.
        l_dtt_equiposContrato.DefaultView.RowFilter = "temparios=0"
        If l_dtt_equiposContrato.DefaultView.ToTable.Rows.Count > 0 Then
            Me.lbl_mensaje.Text = WWW.f_str_textoDesdeArchivoRecurso("res_mensajes", "equiposContratoSinTempario")
            Me.bti_generar.Enabled = False
        End If
    End Sub

    Protected Sub bti_guardargrilla_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardargrilla.Click
        s_guardar()
    End Sub

    Private Sub s_guardar()
        ' No messages are cleared except the label, so every message added in the loop below
        ' belongs to this save.
        Dim l_int_usuarioActual = WWW.f_int_usuarioActual
        Dim l_str_restricciones As String = ""
        Me.lbl_mensaje.Text = ""
        For Each fila As GridViewRow In grd_equipos.Rows
            Dim l_equipo As New equ_equipo(CType(CType(fila.FindControl("lbl_id_equipo"), Label).Text, Integer), WWW.f_int_usuarioActual)
            ' Only equipment whose catalogue type uses an hour meter is saved. The other rows are
            ' skipped without a message.
            If Equipo.f_bol_manejaHorometro(l_equipo.a_int_id_catalogo_equipo) Then
                Dim l_fec_fecha As fechaAvanzada = CType(fila.FindControl("fec"), fechaAvanzada)
                ' A hidden reading box counts as 0. The text is converted to Double implicitly, so
                ' it has to parse in the current culture.
                Dim l_int_horometro As Double = IIf(CType(fila.FindControl("txt_horometro"), TextBox).Visible, CType(fila.FindControl("txt_horometro"), TextBox).Text, 0)
                ' An empty string means the reading is valid for this date. Otherwise the string
                ' is a resource key, shown by the Else branch.
                l_str_restricciones = Equipo.f_str_horometroValido(l_int_horometro, l_equipo.a_int_id, l_fec_fecha.FechaSeleccionada)
                If l_str_restricciones = "" Then
                    l_equipo.a_dbl_horometroActual = l_int_horometro
                    If l_fec_fecha.Visible Then
                        l_equipo.a_dat_ultimaLectura_fh = l_fec_fecha.FechaSeleccionada
                    End If
                    ' The average is written unless its box is visible and empty. A hidden box
                    ' stores 0, and a visible box with text stores that text.
                    If Not (CType(fila.FindControl("txt_promedio"), TextBox).Visible AndAlso CType(fila.FindControl("txt_promedio"), TextBox).Text = "") Then
                        l_equipo.a_dbl_promedioHoras = IIf(CType(fila.FindControl("txt_promedio"), TextBox).Visible, CType(fila.FindControl("txt_promedio"), TextBox).Text, 0)
                    End If
                    ' A trace record is written with the new hour meter and the reading date. Any
                    ' returned text is shown as it is, not looked up as a resource key.
                    l_str_restricciones = Equipo.f_str_regMovimiento(New equ_trazabilidad(WWW.f_int_usuarioActual) With {.a_bol_esSoporte = False, .a_dbl_horometro = l_equipo.a_dbl_horometroActual, .a_int_id_equipo = l_equipo.a_int_id, .a_int_id_sucursal = l_equipo.a_int_id_sucursal, .a_int_id_tercero = l_equipo.a_int_id_tercero, .a_dat_fecha_ff = l_equipo.a_dat_ultimaLectura_fh}, l_equipo, WWW.f_str_licencia(True), WWW.f_str_empresaActual("equ_equipo"))
                    If l_str_restricciones <> "" Then
                        lbl_mensaje.Text &= "<br/>" & l_str_restricciones
                    End If
                Else
                    lbl_mensaje.Text &= " <br/>" & WWW.f_str_textoDesdeArchivoRecurso("res_mensajes", l_str_restricciones) & " para el equipo: " & l_equipo.a_str_equipo
                End If
            End If

        Next
    End Sub
    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        ' DeleteRow raises RowDeleting, where the equipment is removed from the afiliacion and the
        ' control is rebound.
        grd_equipos.DeleteRow(grd_equipos.SelectedIndex)
    End Sub

    Protected Sub Lnk_grilla_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim p_str As String = CType(sender, LinkButton).CommandArgument
        Dim pagina As FormularioASPX = CType(Me.Page, FormularioASPX)
        ' An empty argument becomes "-1", so the popup parameter always has the form
        ' "argument|visit id", for example "-1|12".
        If p_str = "" Then p_str = "-1"
        pagina.popup.a_str_control = "cnt/pop_temparios.ascx"
        pagina.popup.a_str_titulo = WWW.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "temparios")
        pagina.popup.a_str_parametro = p_str & "|" & m_str_id_contratoVisita
        pagina.popup.a_bol_visible = True
    End Sub

    Private Sub s_guardarChecks(sender As Object, e As EventArgs)
        ' Arguments containing "|" are taken as "id_equipo|temparios" and merged into the
        ' view-state string. Every other argument only triggers the rebind.
        Dim p_commandArgument As String = CType(e, CommandEventArgs).CommandArgument
        If p_commandArgument.Contains("|") Then
            s_editarEquiposYTemparios(p_commandArgument)
        End If
        ' Rebinding through s_enlazar resets the buttons and reloads the grid, so the new choice
        ' shows up.
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub bti_atras_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_atras.Click
        RaiseEvent atras(Me, New CommandEventArgs("atras", a_int_idRegistro))
    End Sub

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        Me.s_cargarEquipos()
    End Sub

    Protected Sub bti_generar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_generar.Click
        s_guardar()
        ' The label is empty only when s_guardar reported no problem, so visits are never
        ' generated from readings that failed validation.
        If Me.lbl_mensaje.Text = "" Then
            s_generarVisitas()
        End If
    End Sub


    Private Sub s_generarVisitas()
        Dim l_contrato As New Contrato
        Dim l_afiliacion As New afiliacion(Me.a_int_idRegistro)
        Dim l_visita As New cnt_contratoDetalleVisita(Me.a_int_idRegistro, WWW.f_int_usuarioActual)
        Dim l_str_mensaje As String = ""
        Dim l_dtt_promedios As New DataTable
        l_dtt_promedios.Columns.Add("promedio", GetType(Double))
        l_dtt_promedios.Columns.Add("id_equipo", GetType(Integer))
        For Each fila As GridViewRow In grd_equipos.Rows
            Dim nuevaFila As DataRow = l_dtt_promedios.NewRow
            ' Each row's average is taken from the text box when it is visible and not empty;
            ' otherwise it is 0.
            nuevaFila.Item("promedio") = IIf(CType(fila.FindControl("txt_promedio"), TextBox).Visible AndAlso CType(fila.FindControl("txt_promedio"), TextBox).Text <> "", CType(fila.FindControl("txt_promedio"), TextBox).Text, 0)
            nuevaFila.Item("id_equipo") = CType(fila.FindControl("lbl_id_equipo"), Label).Text
            l_dtt_promedios.Rows.Add(nuevaFila)
        Next
        ' The affiliation's default tempario, the averages and the tempario schedule are passed to
        ' f_str_generarVisitas. An empty return means success.
        l_str_mensaje = l_contrato.f_str_generarVisitas(l_visita, l_afiliacion.a_int_idTempario, l_dtt_promedios, f_dtt_tempariosXEquipo(), True, -1, Date.MinValue, WWW.f_str_empresaActual("cat_catalogo.tempario"), WWW.f_str_empresaActual("cnt_contrato"), WWW.f_str_licencia(True), False, WWW.f_int_usuarioActual, 0, False)
        If l_str_mensaje = "" Then
            Me.bti_generar.Enabled = False
            bti_atras.Enabled = False
            ' On success the afiliacion is closed, both buttons are locked, and a script that
            ' closes the browser window is registered.
            l_afiliacion.s_terminar()
            ScriptManager.RegisterClientScriptBlock(Me.Page, Me.GetType, "cerrarAfiliacion", "window.close();", True)
            Me.lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
        Else
            ' A non-empty result is used as a key into res_etiquetas_ort. Generation stays
            ' disabled until the next bind.
            Me.lbl_mensaje.Text = WWW.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", l_str_mensaje)
            Me.bti_generar.Enabled = False
        End If
    End Sub


    Protected Sub grd_equipos_RowDeleting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewDeleteEventArgs) Handles grd_equipos.RowDeleting
        Dim l_afiliacion As New afiliacion(Me.a_int_idRegistro)
        ' The equipment id is read from the row's label, and the removal is done on the
        ' afiliacion. The grid is rebuilt afterwards instead of the row being removed locally.
        l_afiliacion.s_quitarEquipo(CType(CType(grd_equipos.Rows(e.RowIndex).FindControl("lbl_id_equipo"), Label).Text, Integer))
        Me.s_enlazar(Me.a_int_idRegistro)
    End Sub

    Protected Sub grd_equipos_SelectedIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles grd_equipos.SelectedIndexChanging
        ' A negative index means no row is selected, so delete is only possible while a row is
        ' selected.
        Me.bti_eliminar.Enabled = (e.NewSelectedIndex >= 0)
    End Sub

    ''' <summary>
    ''' Merges one "id_equipo|temparios" entry into the view-state string: it replaces the entry
    ''' with the same equipment id or appends a new one. For example, the stored value "5|3,4-7|"
    ''' with "7|9" becomes "5|3,4-7|9", and with "8|2" it becomes "5|3,4-7|-8|2".
    ''' </summary>
    Private Sub s_editarEquiposYTemparios(ByVal p_str As String)
        Dim l_str As String = ""
        If m_str_equiposYTemparos Is Nothing Then
            l_str = "-" & p_str
        Else
            Dim l_enc As Boolean = False
            Dim l_cadena As String() = m_str_equiposYTemparos.Split("-")
            For Each l_item In l_cadena
                If l_item.Split("|")(0) = p_str.Split("|")(0) Then
                    l_str &= "-" & p_str
                    l_enc = True
                Else
                    l_str &= "-" & l_item
                End If
            Next
            If Not l_enc Then
                l_str &= "-" & p_str
            End If
        End If
        ' Every piece was added with a leading "-", so the first character is dropped.
        m_str_equiposYTemparos = l_str.Substring(1)
    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        With CType(Page, FormularioASPX)
            ' Event handlers do not survive postbacks, so the popup's aceptar handler is attached
            ' again on every load.
            AddHandler .popup.aceptar, AddressOf Me.s_guardarChecks
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Este metodo se encarga de buscar los temparios que se encuentran en la grilla y armarlos en un data table
    ''' </summary>
    ''' <returns>tabla con la informacion de los temparios</returns>
    Private Function f_dtt_tempariosXEquipo() As DataTable
        ' Schedule table with one row per equipment/tempario pair, passed to f_str_generarVisitas.
        Dim l_dtt_temparios As New DataTable
        l_dtt_temparios.Columns.Add("id")
        l_dtt_temparios.Columns.Add("id_equipo")
        l_dtt_temparios.Columns.Add("periodoDias", GetType(Integer))
        l_dtt_temparios.Columns.Add("periodoHoras", GetType(Double))
        l_dtt_temparios.Columns.Add("esCiclico")
        l_dtt_temparios.Columns.Add("modoAjuste")
        l_dtt_temparios.Columns.Add("incluirMenores")
        l_dtt_temparios.Columns.Add("ultimo")
        Dim l_orden As DataRow
        Dim l_str_equipoYTemparios As String = ""
        For Each l_grillas As GridViewRow In grd_equipos.Rows
            ' Each row's link argument is read as "id_equipo|t1,t2". A tempario piece may carry
            ' "#date" to give its last date directly.
            l_str_equipoYTemparios = CType(l_grillas.FindControl("lnk_temparios"), LinkButton).CommandArgument
            If l_str_equipoYTemparios.Contains("|") Then
                For Each l_temparios In l_str_equipoYTemparios.Split("|")(1).Split(",")
                    If Not l_temparios = "" Then
                        'La informacon del catalogo del tempario
                        l_orden = l_dtt_temparios.NewRow
                        l_orden.Item("id_equipo") = l_str_equipoYTemparios.Split("|")(0)
                        ' Only the part before "#" is the tempario id. The periods, cyclic flag,
                        ' adjust mode and minor-inclusion flag are copied from its catalogue.
                        Dim l_cat_tempario As New cat_catalogo_tempario(l_temparios.Split("#")(0), WWW.f_int_usuarioActual)
                        l_orden.Item("id") = l_cat_tempario.a_int_id
                        l_orden.Item("periodoDias") = l_cat_tempario.a_int_periodoDias
                        l_orden.Item("periodoHoras") = l_cat_tempario.a_int_periodoHoras
                        l_orden.Item("esCiclico") = l_cat_tempario.a_bol_esCiclico
                        l_orden.Item("modoAjuste") = l_cat_tempario.a_int_modoAjuste
                        l_orden.Item("incluirMenores") = l_cat_tempario.a_bol_incluirMenores
                        'Buscamos la fecha de la ultima OT
                        If l_temparios.Contains("#") Then
                            l_orden.Item("ultimo") = CType(l_temparios.Split("#")(1), Date)
                        Else
                            'Buscaremos en los documentos de este contrato.
                            Dim l_fecha As Date
                            Dim l_idContrato As Integer
                            ' The visit's date and contract are read by the stored visit id. If
                            ' several rows come back, the last one wins.
                            Dim l_dttVisita As DataTable = cnt_contratoDetalleVisita.f_dttcnt_contratoDetalleVisitas("active = 1 and id = " & m_str_id_contratoVisita & " ", "", "id,fecha_ff,id_contrato", WWW.f_str_empresaActual())
                            If l_dttVisita.Rows.Count > 0 Then
                                For Each l_fila As DataRow In l_dttVisita.Rows
                                    l_fecha = l_fila.Item("fecha_ff")
                                    l_idContrato = l_fila.Item("id_contrato")
                                Next
                            End If
                            'si no hay OTCerradas, usamos la fecha de puesta en marcha
                            If l_fecha = #1/1/1900# Then

                                ' "Top 1" with a descending sort returns the most recent closing
                                ' date among this equipment's work orders that are linked to a
                                ' tempario.
                                Dim l_dtt_ot As DataTable = doc_documento_ot.f_dttdoc_documento_otes("active = 1 and id_equipo = " & CInt(l_orden.Item("id_equipo")) & " and id in( select id_documento from [view_doc_documento_catalogo_tempario] )", "doc_Documento_ot_fechaCierre_ff desc", "Top 1 doc_Documento_ot_fechaCierre_ff ", WWW.f_str_empresaActual())
                                Dim l_dtt_equipos As DataTable = equ_equipo.f_dttequ_equipos("active = 1 and id = " & CInt(l_orden.Item("id_equipo")) & " and fechaPuestaMarcha_fh is not null ", "", "id,fechaPuestaMarcha_fh", WWW.f_str_empresaActual())
                                Dim l_fechaPuestaMarcha As Date
                                Dim l_fechaUltimoTempario As Date
                                If l_dtt_ot.Rows.Count > 0 Then
                                    For Each fila As DataRow In l_dtt_ot.Rows
                                        l_fechaUltimoTempario = fila.Item("doc_Documento_ot_fechaCierre_ff")
                                    Next
                                    ' A closing date equal to 1900-01-01 is treated as no date, so
                                    ' the start-up date is used instead.
                                    If l_fechaUltimoTempario <> #1/1/1900# Then
                                        l_orden.Item("ultimo") = l_fechaUltimoTempario
                                    Else
                                        For Each fila As DataRow In l_dtt_equipos.Rows
                                            l_fechaPuestaMarcha = fila.Item("fechaPuestaMarcha_fh")
                                        Next
                                        l_orden.Item("ultimo") = l_fechaPuestaMarcha
                                    End If

                                ElseIf l_dtt_equipos.Rows.Count > 0 Then
                                    For Each fila As DataRow In l_dtt_equipos.Rows
                                        l_fechaPuestaMarcha = fila.Item("fechaPuestaMarcha_fh")
                                    Next
                                    l_orden.Item("ultimo") = l_fechaPuestaMarcha
                                End If
                            Else 'hay última OT cerrada con el temparios que toca
                                Dim l_dtt_ot As DataTable = doc_documento_ot.f_dttdoc_documento_otes("id_equipo = " & CInt(l_orden.Item("id_equipo")) & " and id in( select id_documento from [view_doc_documento_catalogo_tempario] )", "doc_Documento_ot_fechaCierre_ff desc", "Top 1 doc_Documento_ot_fechaCierre_ff ", WWW.f_str_empresaActual())
                                ' When the last closing date plus periodoDias is still after the
                                ' visit date, that closing date is kept. Example with visit day 25
                                ' and a period of 30: a closing on day 10 gives 40 > 25, so ultimo
                                ' is day 10; a closing on day -20 gives 10, which is not after 25,
                                ' so the Else branch sets day -5.
                                If l_dtt_ot.Rows.Count > 0 AndAlso CType(l_dtt_ot.Rows(0).Item("doc_Documento_ot_fechaCierre_ff"), Date).AddDays(l_orden.Item("periodoDias")) > l_fecha Then 'el primer temparios todavía no toca, o toca en menos de un dia
                                    l_orden.Item("ultimo") = l_dtt_ot.Rows(0).Item("doc_Documento_ot_fechaCierre_ff")
                                Else
                                    ' Moving the visit date back by one period makes the tempario
                                    ' fall due at that visit.
                                    l_orden.Item("ultimo") = l_fecha.AddDays(-l_orden.Item("periodoDias")) 'toca ya!
                                End If
                                Dim l_equipo As New equ_equipo(l_idContrato, -1)
                                Dim l_fechaLecturaEquipo As Date = l_equipo.a_dat_fechaPuestaMarcha_fh
                            End If
                        End If
                        l_dtt_temparios.Rows.Add(l_orden)
                    End If
                Next
            End If

        Next
        ' The rows are sorted by period in hours, then by period in days, both from largest to
        ' smallest, before they are returned as a new table.
        Return New DataView(l_dtt_temparios, "", "periodoHoras DESC,periododias DESC", DataViewRowState.CurrentRows).ToTable
    End Function

End Class
End Namespace
