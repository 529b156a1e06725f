' Popup that records the return of equipment lent under a loan. The parameter string selects
' either one piece of equipment or every unreturned one on the loan, and grd_horometro gets one
' row per item with the loan's commitment date as the default return date. On accept, the checked
' rows are copied into a table and validated for date and meter reading, then passed to
' f_str_devolver. An empty result raises OnAceptar with the command "devolver"; any other text is
' shown in lbl_mensaje.
Imports System.Web.UI.WebControls
Imports samm_logica.Equipo
Imports capadatos.samm_datos
Imports samm_logica.prestamo
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_equ_pop_devolver
    Inherits Componente

    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_devolver()
    End Sub

#Region "Propiedades"

    ''' <summary>
    ''' Kept in ViewState so the loan id set when the popup opens is still there on the accept
    ''' postback.
    ''' </summary>
    Public Property a_int_idPrestamo As Integer
        Get
            Return ViewState("a_int_idPrestamo")
        End Get
        Set(value As Integer)
            ViewState("a_int_idPrestamo") = value
        End Set
    End Property

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Expects "loan|record": "15|7" binds only equipment 7 of loan 15, while "15|0" binds all
    ''' equipment of loan 15 not yet returned. Both parts are converted implicitly to Integer, so a
    ''' missing second part or non-numeric text throws.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_int_idPrestamo = p_str.Split("|")(0)
        a_int_idRegistro = p_str.Split("|")(1)
        ' This loan object is created with 1 as its second argument, unlike the binding methods,
        ' which pass f_int_usuarioActual. It feeds only the two date labels and the default date.
        Dim l_prestamo As New equ_prestamo(a_int_idPrestamo, 1)
        lbl_fechaPrestamo_ff.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_prestamo_fechaprestamo_ff") + ": " + l_prestamo.a_dat_fechaPrestamo_ff
        lbl_fechaCompromiso_ff.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_prestamo_fechacompromiso_ff") + ": " + l_prestamo.a_dat_fechaCompromiso_ff
        If a_int_idRegistro > 0 Then
            s_enlazarEquipo()
        Else
            s_enlazarGrilla()
        End If

        ' The date picker starts at the commitment date, and f_dtt_grillaATabla later copies its
        ' value into every checked row.
        fec_fecha.FechaSeleccionada = l_prestamo.a_dat_fechaCompromiso_ff

        'llenar datos
        bus_sucursal.s_enlazar()

    End Sub

    ''' <summary>
    ''' Binds a one-row grid for a single equipment. It builds by hand the same columns (id, equipo,
    ''' horometro, fecha, manejaHorometro) that s_enlazarGrilla gets from its query.
    ''' </summary>
    Private Sub s_enlazarEquipo()

        Dim l_prestamo As New equ_prestamo(a_int_idPrestamo, f_int_usuarioActual)

        ' A return date after 01/01/1900 means this equipment was already returned, so the grid is
        ' left unbound. Rows(0) requires the loan-equipment row to exist; with no match it throws.
        If equ_prestamo_equipo.f_dttequ_prestamo_equipos("active=1 and id_prestamo=" & a_int_idPrestamo & " and id_equipo=" & a_int_idRegistro, "", "fechaDevolucion_ff as fecha", f_str_empresaActual("equ_prestamo")).Rows(0).Item("fecha") > "01/01/1900" Then
            Return
        End If

        Dim dtt_horometro As New DataTable
        Dim equ_equipo As New equ_equipo(a_int_idRegistro, f_int_usuarioActual)
        dtt_horometro.Columns.Add(New DataColumn("id"))
        dtt_horometro.Columns.Add(New DataColumn("equipo"))
        dtt_horometro.Columns.Add(New DataColumn("horometro"))
        dtt_horometro.Columns.Add(New DataColumn("fecha"))
        dtt_horometro.Columns.Add(New DataColumn("manejaHorometro", GetType(Boolean)))
        Dim drw_horometro As DataRow
        drw_horometro = dtt_horometro.NewRow
        drw_horometro("id") = equ_equipo.a_int_id
        drw_horometro("equipo") = equ_equipo.a_str_equipo
        drw_horometro("horometro") = equ_equipo.a_dbl_horometroActual
        drw_horometro("manejaHorometro") = f_bol_manejaHorometro(equ_equipo.a_int_id_catalogo_equipo)
        drw_horometro("fecha") = l_prestamo.a_dat_fechaCompromiso_ff
        dtt_horometro.Rows.Add(drw_horometro)
        grd_horometro.DataSource = dtt_horometro
        grd_horometro.DataBind()

        ' Each row's filter extender allows the culture's currency decimal separator, and when
        ' that is a comma the text box also gets the pulsaNumero key handler.
        For Each l_row As GridViewRow In grd_horometro.Rows
            Dim ftbe_funcion As AjaxControlToolkit.FilteredTextBoxExtender = CType(l_row.FindControl("ftb_horometro"), AjaxControlToolkit.FilteredTextBoxExtender)
            ftbe_funcion.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If ftbe_funcion.ValidChars = "," Then
                CType(l_row.FindControl("txt_horometro"), TextBox).Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Binds every active equipment of the loan whose fechaDevolucion_ff is 0, meaning not yet
    ''' returned. The commitment date is written into the select list as a constant fecha column.
    ''' </summary>
    Private Sub s_enlazarGrilla()
        Dim l_prestamo As New equ_prestamo(a_int_idPrestamo, f_int_usuarioActual)

        Dim l_dtt_equipos As New DataTable

        l_dtt_equipos = equ_prestamo_equipo.f_dttequ_prestamo_equipos("id_prestamo=" & a_int_idPrestamo & " and active=1 and fechaDevolucion_ff=0", "", "id_equipo as id,equ_equipo_equipo as equipo,equ_equipo_horometroActual as horometro,[equ_equipo_id_catalogo.equipo] as id_catalogo," & Quavavan.f_str_fechaBD_hora(l_prestamo.a_dat_fechaCompromiso_ff) & " as fecha", f_str_empresaActual("equ_prestamo"))

        ' The flag column is added after the query and filled per row from the equipment's catalog
        ' entry. AcceptChanges leaves each row marked unmodified.
        l_dtt_equipos.Columns.Add(New DataColumn("manejaHorometro", GetType(Boolean)))

        For Each l_drw As DataRow In l_dtt_equipos.Rows
            Dim cat_catalogo_equipo As New cat_catalogo_equipo(CInt(l_drw("id_catalogo")), f_int_usuarioActual)
            l_drw("manejaHorometro") = cat_catalogo_equipo.a_bol_manejaHorometro
            l_drw.AcceptChanges()
        Next

        grd_horometro.DataSource = l_dtt_equipos
        grd_horometro.DataBind()

        For Each l_row As GridViewRow In grd_horometro.Rows
            Dim ftbe_funcion As AjaxControlToolkit.FilteredTextBoxExtender = CType(l_row.FindControl("ftb_horometro"), AjaxControlToolkit.FilteredTextBoxExtender)
            ftbe_funcion.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If ftbe_funcion.ValidChars = "," Then
                CType(l_row.FindControl("txt_horometro"), TextBox).Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If
        Next

        ' The select-all checkbox sits in the header row, which is only read when there is data.
        ' Its script receives the grid's client id and row count so it can toggle each row.
        If grd_horometro.Rows.Count > 0 Then
            Dim chb_seleccionTodos As CheckBox = CType(grd_horometro.HeaderRow.FindControl("chb_habilitar"), CheckBox)
            chb_seleccionTodos.Attributes("onclick") = "javascript:habilitarTodos(this,'" & grd_horometro.ClientID & "'," & grd_horometro.Rows.Count & ")"
        End If

    End Sub

    ''' <summary>
    ''' Handles accept: builds the table of checked rows, validates it, and calls f_str_devolver
    ''' with the selected branch only when validation returns no text. Returned text is shown; empty
    ''' text clears the message and raises OnAceptar.
    ''' </summary>
    Private Sub s_devolver()

        Dim t_error As String = ""
        Dim L_equ_prestamo As New equ_prestamo(a_int_idPrestamo, f_int_usuarioActual)
        Dim L_dtt_horometroDevolucion As DataTable
        L_dtt_horometroDevolucion = f_dtt_grillaATabla()

        'validar fecha y horometro
        t_error += f_str_validarFechaYHorometro(L_dtt_horometroDevolucion, L_equ_prestamo, t_error)

        If t_error = "" Then
            t_error = f_str_devolver(L_equ_prestamo, bus_sucursal.ValorSeleccionado, L_dtt_horometroDevolucion, f_str_empresaActual("equ_prestamo"), f_str_licencia(True), f_int_usuarioActual)
        End If

        lbl_mensaje.Text = t_error

        If t_error = "" Then
            MyBase.OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("devolver", True))
            lbl_mensaje.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Checks rows in order and returns at the first failure, so at most one message is added. Each
    ''' date must be strictly after the loan date and not after now: with a loan on the 10th, a
    ''' return dated the 10th is rejected. A DBNull reading fails before f_str_horometroValido is
    ''' called. With no rows, the input text is returned unchanged.
    ''' </summary>
    Public Function f_str_validarFechaYHorometro(p_dtt_horometro As DataTable, p_prestamo As equ_prestamo, t_error As String) As String

        For Each drw_horometro As DataRow In p_dtt_horometro.Rows
            If (drw_horometro("fecha") <= p_prestamo.a_dat_fechaPrestamo_ff) Then
                t_error += f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "fechaInvalida_devolucion")
                Return t_error
            End If

            If (drw_horometro("fecha") > Date.Now) Then
                t_error += f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "fechaInvalida_devolucion_futuro")
                Return t_error
            End If

            If IsDBNull(drw_horometro("horometro")) Then
                t_error += f_str_textoDesdeArchivoRecurso("res_mensajes", "horometroInvalido")
                Return t_error
            End If

            ' Any non-empty result from f_str_horometroValido replaces t_error and then gets the
            ' horometroInvalido text appended.
            t_error = f_str_horometroValido(drw_horometro("horometro"), drw_horometro("id"), drw_horometro("fecha"))
            If t_error <> "" Then
                t_error += f_str_textoDesdeArchivoRecurso("res_mensajes", "horometroInvalido")
                Return t_error
            End If

        Next
        Return t_error
    End Function
    ''' <summary>
    ''' Only checked rows are copied, and all of them take the single date from fec_fecha. An empty
    ''' or non-numeric reading is stored as DBNull.
    ''' </summary>
    Private Function f_dtt_grillaATabla() As DataTable

        Dim L_dtt_horometro As New DataTable
        L_dtt_horometro.Columns.Add(New DataColumn("id"))
        L_dtt_horometro.Columns.Add(New DataColumn("fecha"))
        L_dtt_horometro.Columns.Add(New DataColumn("horometro", GetType(Double)))

        For Each gvr_fila As GridViewRow In grd_horometro.Rows
            Dim chb_habilitar As CheckBox = CType(gvr_fila.FindControl("chb_habilitar"), CheckBox)
            If chb_habilitar.Checked Then
                Dim drw_newRow As DataRow = L_dtt_horometro.NewRow
                ' The id is read from the row's lbl_id label, so that label must hold an integer.
                drw_newRow("id") = CInt(CType(gvr_fila.FindControl("lbl_id"), Label).Text)
                drw_newRow("fecha") = fec_fecha.FechaSeleccionada
                Dim str_horometro As String = CType(gvr_fila.FindControl("txt_horometro"), TextBox).Text
                ' IsNumeric and CDbl both follow the current culture, which matches the separator
                ' the extender allows.
                If IsNumeric(str_horometro) Then
                    drw_newRow("horometro") = CDbl(str_horometro)
                Else
                    drw_newRow("horometro") = DBNull.Value
                End If
                L_dtt_horometro.Rows.Add(drw_newRow)
            End If
        Next

        Return L_dtt_horometro

    End Function

#End Region

End Class
End Namespace
