' Shows a popup listing the equipment on one rental document for preventive maintenance, and then
' links that document to a service contract. s_establecerParametro receives the document id,
' prepares the contract selector and calls s_cargarEquipos, which fills both the contract dropdown
' and the equipment grid. btn_aceptar_Click uses the same a_int_idRegistro either to attach an
' existing contract or to create a new one. It then opens that contract's visit detail page in a
' new window.
Imports capaDatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_doc_pop_equipospreventivo
    Inherits website.samm_componentes.Componente

    ''' <summary>
    ''' The grid combines two groups of rows. The first is equipment with fixed contract visits
    ''' inside the document's date range. The second is the document's other equipment, which is
    ''' tagged with id_contrato 0.
    ''' </summary>
    Private Sub s_cargarEquipos()
        Dim l_cnt_contrato As cnt_contrato = Nothing
        Dim l_str_ListaEqus As String = ""
        Dim l_equo_doc As doc_documento_alquiler
        Dim l_dt_data As DataTable
        Dim l_dt_dataContratos As DataTable
        Dim l_dt_equosNoAfca As DataTable
        Dim r_data As DataRow

        lbl_mensaje.Text = "" ''''Se esta cargando nuevamente toda la información de la ventana

        l_equo_doc = New doc_documento_alquiler(a_int_idRegistro, -1)
        ' Selects work orders tied to this rental that have no active traceability record for it.
        ' They are used later to show a pending work order for each piece of equipment.
        l_dt_equosNoAfca = doc_documento_ot.f_dttdoc_documento_otes("id not in (select id_documento from equ_trazabilidad where active=1 and [id_documento.alquiler]=" & a_int_idRegistro & ") and doc_documento_ot_id_documento=" & a_int_idRegistro, "", "id,doc_documento_ot_prefijo+'-'+cast(doc_documento_ot_documento_numero as varchar(100) ) as 'ot',id_equipo ", web.f_str_empresaActual())
        ' Matches visits whose fecha_ff lies between the document's fecha and fechaSugerida, and
        ' only for equipment in active rental detail lines of this document.
        l_dt_dataContratos = cnt_contratoEquipo.f_dttcnt_contratoEquipos("id in (select id_contratoequipo from  cnt_visitaFija visita where visita.fecha_ff >= " & Idae.f_str_fechaBD_hora(CType(l_equo_doc, doc_documento).a_dat_fecha_fh) & " and visita.fecha_ff<=" & Idae.f_str_fechaBD_hora(CType(l_equo_doc, doc_documento).a_dat_fechaSugerida_fh) & ")" & _
                                                                         " and id_equipo in( select id_equipo from equ_detallealquiler where active=1 and [id_documento.alquiler]=" & a_int_idRegistro & ")", "", "equ_equipo_equipo_serial as 'equipo_serial' , id_equipo as 'id', equ_equipo_equipo as 'equipo' ,equ_equipo_ultimalectura_fh as 'ultimalectura', equ_equipo_horometroactual as 'horometroactual',id_contrato", "")
        l_dt_dataContratos.Columns.Add("link")
        l_dt_dataContratos.Columns.Add("ot")
        l_dt_dataContratos.Columns.Add("id_ot")
        drp_contratos.Items.Clear()
        ' Value "0" marks "no contract chosen". btn_aceptar_Click treats it as a request to create
        ' a new contract.
        drp_contratos.Items.Add(New System.Web.UI.WebControls.ListItem("-Seleccione-", CType(0, String)))

        For Each r_data In l_dt_dataContratos.Rows
            l_cnt_contrato = New cnt_contrato(r_data("id_contrato"), -1)
            ' ListItem equality compares both text and value. A contract that covers several
            ' pieces of equipment is therefore added to the list only once.
            If Not drp_contratos.Items.Contains(New System.Web.UI.WebControls.ListItem(l_cnt_contrato.a_str_contrato & " - " & l_cnt_contrato.a_str_contrato_codigo, CType(l_cnt_contrato.a_int_id, String))) Then
                drp_contratos.Items.Add(New System.Web.UI.WebControls.ListItem(l_cnt_contrato.a_str_contrato & " - " & l_cnt_contrato.a_str_contrato_codigo, CType(l_cnt_contrato.a_int_id, String)))
            End If

            r_data("link") = "<a href='../../forms/cnt/cnt_contrato.aspx?id=" & r_data("id_contrato") & "'>" & l_cnt_contrato.a_str_contrato & " - " & l_cnt_contrato.a_str_contrato_codigo & "</a>"
            ' When an equipment item has several matching work orders, only the first one is
            ' linked.
            If l_dt_equosNoAfca.Select("id_equipo=" & r_data("id")).Length > 0 Then
                r_data("ot") = "<a href='../../forms/doc/doc_documento_ot.aspx?id=" & l_dt_equosNoAfca.Select("id_equipo=" & r_data("id"))(0)("id") & "'>" & l_dt_equosNoAfca.Select("id_equipo=" & r_data("id"))(0)("ot") & "</a>"
                r_data("id_ot") = l_dt_equosNoAfca.Select("id_equipo=" & r_data("id"))(0)("id")
            Else
                r_data("ot") = ""
                r_data("id_ot") = 0

            End If


        Next

        l_str_ListaEqus = Miscelanea.f_str_campoToComas(l_dt_dataContratos, "id", ",")

        ' An empty list would produce "not in()", which is invalid SQL. Using "0" keeps the query
        ' valid, because the filter requires id_equipo >0.
        If l_str_ListaEqus = "" Then
            l_str_ListaEqus = "0"
        End If

        l_dt_data = equ_detalleAlquiler.f_dttequ_detalleAlquileres("[id_documento.alquiler]=" & a_int_idRegistro & " and id_equipo >0 and id_equipo not in(" & l_str_ListaEqus & ")", "", " equ_equipo_equipo_serial as 'equipo_serial',id_equipo as 'id',equ_equipo_ultimalectura_fh as 'ultimalectura', equ_equipo_horometroactual as 'horometroactual', 0 as 'id_contrato'", web.f_str_empresaActual())

        l_dt_data.Columns.Add("link")


        ' The rows merged here have no values in equipo, ot or id_ot, since their query never
        ' selected those columns.
        l_dt_dataContratos.Merge(l_dt_data)

        For Each l_bcf_Campo As System.Web.UI.WebControls.DataControlField In grv_equiposSinAlquiler.Columns
            ' A header written as "file,key" is swapped for its resource text. Headers already
            ' translated are skipped unless the resource text itself contains a comma.
            If l_bcf_Campo.HeaderText.Contains(",") Then
                l_bcf_Campo.HeaderText = web.f_str_textoDesdeArchivoRecurso(l_bcf_Campo.HeaderText.Split(","c)(0), l_bcf_Campo.HeaderText.Split(","c)(1))
            End If
        Next

        grv_equiposSinAlquiler.DataSource = l_dt_dataContratos
        grv_equiposSinAlquiler.DataBind()

        ' Only a non-empty message is shown, and it also disables the accept button.
        lbl_mensaje.Visible = CStr(lbl_mensaje.Text) <> ""
        btn_aceptar.Enabled = CStr(lbl_mensaje.Text) = ""
    End Sub

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        ' Anything that is not numeric makes this conversion throw before any control is prepared.
        a_int_idRegistro = CType(p_str, Integer)
        chk_asignar.Text = Aplicacion.f_str_textoRecurso("res_etiquetas", "asignarContratoExistente")
        ' The row must stay server-visible so it is rendered to the browser. CSS hides it, and
        ' mostrarlistacontrato toggles it from the checkbox on the client.
        tr_contratos.Visible = True
        tr_contratos.Attributes("style") = "display:none"
        chk_asignar.Attributes("onclick") = "javascript:mostrarlistacontrato(this,'" & tr_contratos.ClientID & "');"
        s_cargarEquipos()

    End Sub

    Protected Sub btn_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        Dim l_int_idContratoCreado As Integer = 0
        Dim l_cnt_contratoAlquiler As cnt_contrato = Nothing
        Dim l_str_url As String = ""

        lbl_mensaje.Text = ""
        ' A positive value means an existing contract was chosen. The default "0" goes to contract
        ' creation instead.
        If CType(drp_contratos.SelectedValue, Double) > 0 Then
            l_cnt_contratoAlquiler = New cnt_contrato(CInt(drp_contratos.SelectedValue), web.f_int_usuarioActual())
            ' A contract is bound to this rental only when it has no rental document yet. This way
            ' an existing link to another document is never overwritten.
            If l_cnt_contratoAlquiler.a_int_id_documento_alquiler = 0 Then
                l_cnt_contratoAlquiler.a_int_id_documento_alquiler = a_int_idRegistro
                l_cnt_contratoAlquiler.f_strActualizar(Nothing)
            End If
            l_str_url = web.f_str_sitioWeb() & "/forms/cnt/cnt_contratoDetalleVisita.aspx?c=" & drp_contratos.SelectedValue
        Else
            Dim obj_doc_Alqu As doc_Alquiler = New doc_Alquiler
            ' A non-empty returned string is treated as an error message. It blocks the window
            ' from opening.
            lbl_mensaje.Text = obj_doc_Alqu.f_str_crearContrato(l_int_idContratoCreado, a_int_idRegistro, web.f_int_usuarioActual(), web.f_str_empresaActual(), web.f_str_licencia(True))
            l_str_url = web.f_str_sitioWeb() & "/forms/cnt/cnt_contratoDetalleVisita.aspx?c=" & l_int_idContratoCreado
        End If

        If CStr(lbl_mensaje.Text) = "" Then

            ' The script opens the contract's visit detail page in a new window after the postback
            ' completes.
            System.Web.UI.ScriptManager.RegisterStartupScript(Page, GetType(Page), "afiliarEquipos", "window.open('" & l_str_url & "');", True)

        End If

    End Sub


End Class
End Namespace
