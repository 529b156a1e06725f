' Lets the user add a storage location for a catalogue item in a warehouse, or edit the stock
' split across an existing record's locations. s_establecerParametro receives
' "warehouseId|recordId", stores it in a_obj_pop and, for a nonzero record id, binds the location
' grid. The accept button then calls s_guardar. For a new record, s_guardar inserts the location,
' creating the catalogue-warehouse row first if none exists. For an existing record,
' s_actualizarLocalizaciones saves the grid, but only when its totals match the warehouse stock.
' An empty lbl_mensaje means success and raises OnAceptar.
Imports capadatos.samm_datos
Imports website.samm_web
Imports System.Web.UI.WebControls
Imports System.Web.UI

Namespace samm_componentes
Partial Public Class controles_gen_pop_localizacion
    Inherits Componente

    ''' <summary>
    ''' Field 0 of the parameter is the warehouse id and field 1 is the catalogue-warehouse record
    ''' id; 0 in field 1 selects "new location" mode.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        s_inicializarControles()

        If p_str.Split("|")(1) = 0 Then
            a_int_idRegistro = 0
        Else
            a_int_idRegistro = CInt(p_str.Split("|")(1))
        End If
        ' s_guardar later rereads field 0 of this stored string as the warehouse id.
        a_obj_pop.a_str_parametro = p_str

        ' An Integer used as a condition is True when nonzero, so only an existing record loads
        ' its locations.
        If a_int_idRegistro Then
            s_enlazarLocalizacion()
        End If
    End Sub
    ''' <summary>
    ''' Switches to the edit view and binds every location of the current catalogue-warehouse
    ''' record. It fills the footer with the warehouse name and stored totals, then wires
    ''' client-side scripts so editing a row recomputes the footer sums.
    ''' </summary>
    Private Sub s_enlazarLocalizacion()
        Dim l_str_script As String = ""
        Dim l_str_scriptMax As String = ""
        tbl_local.Visible = False
        tbl_localizaciones.Visible = True

        ' A header written as "resourceFile,key" is replaced by the localized text from that
        ' resource.
        For Each l_col As DataControlField In grd_localizaciones.Columns
            If l_col.Visible And l_col.HeaderText.Contains(",") Then
                l_col.HeaderText = f_str_textoDesdeArchivoRecurso(l_col.HeaderText.Split(",")(0), l_col.HeaderText.Split(",")(1))
            End If
        Next
        Dim l_dtgLocalizaciones As DataTable = gen_localizacion.f_dttgen_localizaciones("id_catalogo_bodega =" & a_int_idRegistro, "", "", f_str_empresaActual)
        grd_localizaciones.DataSource = l_dtgLocalizaciones
        grd_localizaciones.DataBind()

        If grd_localizaciones.Rows.Count > 0 Then
            Dim l_cat_catalogo_bodega As New cat_catalogo_bodega(a_int_idRegistro, -1)
            CType(grd_localizaciones.FooterRow.FindControl("lbl_bodega"), Label).Text = New gen_bodega(l_cat_catalogo_bodega.a_int_id_bodega, -1).a_str_bodega
            CType(grd_localizaciones.FooterRow.FindControl("lbl_existencia"), Label).Text = l_cat_catalogo_bodega.a_dbl_existencia
            CType(grd_localizaciones.FooterRow.FindControl("lbl_existenciamaxima"), Label).Text = l_cat_catalogo_bodega.a_dbl_existenciaMaxima
            l_cat_catalogo_bodega = Nothing

            ' Collects each row's client id into a list with a leading comma, for example
            ' ",'a','b'", once for stock and once for maximum stock.
            For Each l_row As GridViewRow In grd_localizaciones.Rows
                Dim l_txt_existencia As TextBox = l_row.FindControl("txt_existencia")
                l_txt_existencia.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'');"
                l_str_script &= ",'" & l_txt_existencia.ClientID & "'"
                l_txt_existencia = Nothing

                Dim l_txt_existenciaMax As TextBox = l_row.FindControl("txt_existenciaMaxima")
                l_txt_existenciaMax.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'');"
                l_str_scriptMax &= ",'" & l_txt_existenciaMax.ClientID & "'"
                l_txt_existenciaMax = Nothing
            Next
            If l_str_script <> "" Then
                ' Strips the leading comma, so ",'a','b'" becomes "'a','b'", a valid JavaScript
                ' array body; both lists have one entry per row, so checking one covers both.
                l_str_script = l_str_script.Remove(0, 1)
                l_str_scriptMax = l_str_scriptMax.Remove(0, 1)
            End If

            ' Needs a second pass because each handler receives the complete list of ids, known
            ' only after the first loop ends. A change in any row calls
            ' s_sumarCantidades(['a','b'], footerLabelId).
            For Each l_row As GridViewRow In grd_localizaciones.Rows
                CType(l_row.FindControl("txt_existencia"), TextBox).Attributes("onchange") = "javascript:s_sumarCantidades(" & "[" & l_str_script & "]" & ",'" & CType(grd_localizaciones.FooterRow.FindControl("lbl_exis"), Label).ClientID & "');"
                CType(l_row.FindControl("txt_existenciaMaxima"), TextBox).Attributes("onchange") = "javascript:s_sumarCantidades(" & "[" & l_str_scriptMax & "]" & ",'" & CType(grd_localizaciones.FooterRow.FindControl("lbl_exisMax"), Label).ClientID & "');"
            Next
        End If

    End Sub

    Private Sub s_inicializarControles()
        lbl_localizacion.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gen_localizacion_localizacion")
        lbl_catalogo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo")
        lbl_existenciaMax.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gen_localizacion_existenciamaxima")
        For Each l_col As DataControlField In grd_localizaciones.Columns
            If l_col.Visible AndAlso l_col.HeaderText.Contains(",") Then
                l_col.HeaderText = f_str_textoDesdeArchivoRecurso(l_col.HeaderText.Split(",")(0), l_col.HeaderText.Split(",")(1))
            End If
        Next
        ' Binds the catalogue picker whose selected value s_guardar and the accept button read.
        bus_catalgo.s_enlazar()

        lbl_mensaje.Visible = False
    End Sub

    ''' <summary>
    ''' Validates and persists the form, writing any error text into lbl_mensaje; success is
    ''' signalled solely by lbl_mensaje ending empty.
    ''' </summary>
    Private Sub s_guardar()
        lbl_mensaje.Text = ""
        Dim l_cat_catalogo_bodega As cat_catalogo_bodega = Nothing

        ' Looks for an active location with the same name for this catalogue item in this
        ' warehouse; quotes in the name are doubled for the SQL literal.
        Dim l_dtt_localizacion As DataTable = gen_localizacion.f_dttgen_localizaciones("active=1 and id_catalogo_bodega in (select id from cat_catalogo_bodega where id_catalogo=" & CInt(bus_catalgo.ValorSeleccionado) & " and id_bodega=" & CInt(a_obj_pop.a_str_parametro.Split("|")(0)) & ")" & " and localizacion='" & txt_localizacion.Text.Replace("'", "''") & "'", "", "", f_str_empresaActual)
        Dim l_dtt_catalogoBodega As DataTable = Nothing
        ' Inserts only in new mode with no name clash; otherwise either reports the duplicate or,
        ' in edit mode, saves the grid rows.
        If a_int_idRegistro = 0 And l_dtt_localizacion.Rows.Count = 0 Then
            l_dtt_catalogoBodega = cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_bodega= " & CInt(a_obj_pop.a_str_parametro.Split("|")(0)) & "and id_catalogo=" & CInt(bus_catalgo.ValorSeleccionado), "", "", f_str_empresaActual)
            Dim l_gen_localizacion As New gen_localizacion(f_int_usuarioActual)
            l_gen_localizacion.a_str_localizacion = txt_localizacion.Text
            ' A new location starts with zero stock, so a newly created catalogue-warehouse row
            ' also starts at zero.
            l_gen_localizacion.a_int_existencia = 0
            l_gen_localizacion.a_int_existenciaMaxima = CInt(txt_existenciaMax.Text)
            If a_int_idRegistro = 0 Then
                ' With no catalogue-warehouse row for this item and warehouse, one is inserted
                ' first so the location has an id to reference.
                If l_dtt_catalogoBodega.Rows.Count = 0 Then
                    l_cat_catalogo_bodega = New cat_catalogo_bodega(f_int_usuarioActual)
                    l_cat_catalogo_bodega.a_dbl_existencia = l_gen_localizacion.a_int_existencia
                    l_cat_catalogo_bodega.a_dbl_existenciaMaxima = l_gen_localizacion.a_int_existenciaMaxima
                    l_cat_catalogo_bodega.a_int_id_bodega = a_obj_pop.a_str_parametro.Split("|")(0)
                    l_cat_catalogo_bodega.a_int_id_catalogo = bus_catalgo.ValorSeleccionado
                    l_cat_catalogo_bodega.a_dbl_reservado = 0
                    l_cat_catalogo_bodega.a_dbl_enOrdenes = 0
                    l_cat_catalogo_bodega.a_dbl_disponible = 0
                    l_cat_catalogo_bodega.a_str_localizacion = ""

                    lbl_mensaje.Text = l_cat_catalogo_bodega.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
                    l_gen_localizacion.a_int_id_catalogo_bodega = l_cat_catalogo_bodega.a_int_id
                Else
                    l_gen_localizacion.a_int_id_catalogo_bodega = CInt(l_dtt_catalogoBodega.Rows(0)("id"))
                End If
                ' Skips the location insert if the catalogue-warehouse insert returned an error
                ' message.
                If lbl_mensaje.Text = "" Then
                    lbl_mensaje.Text = l_gen_localizacion.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
                End If
            End If
            l_gen_localizacion = Nothing
        Else
            If l_dtt_localizacion.Rows.Count > 0 Then
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "localExistente")
            Else
                s_actualizarLocalizaciones(lbl_mensaje.Text)
            End If
        End If

        If lbl_mensaje.Text <> "" Then
            lbl_mensaje.Visible = True
            Return
        End If

        lbl_mensaje.Visible = False
        ' Notifies the host with command "localizacion"/"nuevo" after a save with no message.
        OnAceptar(Me, New CommandEventArgs("localizacion", "nuevo"))
    End Sub

    ''' <summary>
    ''' Builds one gen_localizacion per grid row, loaded by the id in lbl_idLoc, and copies the
    ''' typed stock values into it. Saves only when the row sums equal the stored warehouse totals;
    ''' otherwise writes an error into p_str_error.
    ''' </summary>
    Private Sub s_actualizarLocalizaciones(ByRef p_str_error As String)
        Dim l_arr_localizaciones As New ArrayList
        Dim l_int_usuario As Integer = f_int_usuarioActual()

        Dim l_gen_localizacion As gen_localizacion = Nothing

        Dim l_int_sum As Integer = 0
        Dim l_int_sumMax As Integer = 0
        Dim l_lbl_id As Label = Nothing
        Dim l_txt_existencia As TextBox = Nothing

        For Each l_row As GridViewRow In grd_localizaciones.Rows
            l_lbl_id = l_row.FindControl("lbl_idLoc")
            l_txt_existencia = CType(l_row.FindControl("txt_existencia"), TextBox)
            l_gen_localizacion = New gen_localizacion(CInt(l_lbl_id.Text), l_int_usuario)
            ' Non-numeric text leaves the loaded value unchanged and adds nothing to the sum.
            If IsNumeric(l_txt_existencia.Text) Then
                l_gen_localizacion.a_int_existencia = l_txt_existencia.Text
                l_int_sum += l_txt_existencia.Text
            End If

            l_txt_existencia = CType(l_row.FindControl("txt_existenciamaxima"), TextBox)
            If IsNumeric(l_txt_existencia.Text) Then
                l_gen_localizacion.a_int_existenciaMaxima = l_txt_existencia.Text
                l_int_sumMax += l_txt_existencia.Text
            End If
            l_arr_localizaciones.Add(l_gen_localizacion)
        Next
        Dim l_cat_catalogo_bodega As New cat_catalogo_bodega(a_int_idRegistro, -1)
        ' For example, rows of 3 and 5 sum to 8: a stored stock of 8, with matching maximums,
        ' allows the updates, while a stock of 7 yields the mismatch message.
        If l_cat_catalogo_bodega.a_dbl_existencia = l_int_sum And l_cat_catalogo_bodega.a_dbl_existenciaMaxima = l_int_sumMax Then
            For Each l_gen_localizacion In l_arr_localizaciones
                ' After the first update returns an error, the remaining rows are skipped.
                If p_str_error = "" Then
                    p_str_error &= l_gen_localizacion.f_strActualizar(Nothing)
                End If
            Next
        Else
            p_str_error = "las existencias de las localizaciones no coinciden con la existencia de la bodega"
        End If
        l_cat_catalogo_bodega = Nothing
    End Sub

    Protected Sub btnAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnAceptar.Click
        ' And binds tighter than Or, so saving requires either a chosen catalogue item in new mode
        ' or a visible grid in edit mode.
        If CInt(bus_catalgo.ValorSeleccionado) > 0 And a_int_idRegistro = 0 Or grd_localizaciones.Visible And a_int_idRegistro > 0 Then
            s_guardar()
            Return
        End If
        lbl_mensaje.Visible = True
        lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "localizacionsincatalogo")
    End Sub

End Class
End Namespace
