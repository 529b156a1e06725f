' A popup that lends out a loan record. s_establecerParametro must run first: it stores the loan
' id, allows lending only when the loan's state is 1, and binds the equipment grid. The accept
' button runs s_prestar, which checks every active equipment on the loan and the loan date, reads
' the hour-meter grid through f_dtt_horometro, calls prestamo.f_str_prestar, and then saves the
' loan with state 2. An empty lbl_mensaje marks success. The client and branch selectors keep each
' other consistent.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web.web

Namespace samm_componentes
    Partial Class controles_equ_pop_prestar
        Inherits Componente

#Region "EVENTOs"

        Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
            ' The selectors' current values become the client and branch of the loan.
            s_prestar(bus_cliente.ValorSeleccionado, bus_sucursal.ValorSeleccionado)
            ' s_prestar clears lbl_mensaje and then writes any error into it, so an empty label
            ' here means the whole loan and its save succeeded.
            If lbl_mensaje.Text = "" Then
                MyBase.OnAceptar(New CommandEventArgs("prestar", ""))
                Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
                ' The master page's upp_barra update panel is refreshed in the same partial
                ' postback.
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        End Sub

#End Region

#Region "METODOs"
        Public Overrides Sub s_establecerParametro(p_str As String)
            MyBase.s_establecerParametro(p_str)
            ' A non-numeric parameter makes CInt throw. An id of zero or less loads nothing, but
            ' both selectors are still bound below.
            a_int_idRegistro = CInt(p_str)
            If a_int_idRegistro > 0 Then
                Dim l_prestamo As New capadatos.samm_datos.equ_prestamo(a_int_idRegistro, f_int_usuarioActual())
                ' Only state 1 can be lent. Any other state disables accept and shows the reason,
                ' and the grid stays unbound.
                If l_prestamo.a_int_id_estadoPrestamo <> 1 Then
                    bti_aceptar.Enabled = False
                    lbl_mensaje.Text = Resources.res_etiquetas_equ.equipoNoPrestamo
                Else
                    Me.s_enlazarGrilla()
                End If
            End If
            bus_cliente.s_enlazar()
            bus_sucursal.s_enlazar()
        End Sub

        Private Sub s_prestar(ByVal p_int_idTercero As Integer, ByVal p_int_idSucursal As Integer)
            Dim l_str_err As String = ""

            Dim l_str_empresa As String = f_str_empresaActual("equ_prestamo")
            Dim l_prestamo As New capadatos.samm_datos.equ_prestamo(a_int_idRegistro, f_int_usuarioActual())
            ' Only active equipment rows of this loan are fetched, and only their id and id_equipo
            ' columns.
            Dim l_dtt_prestamosEquipos As DataTable = equ_prestamo_equipo.f_dttequ_prestamo_equipos("id_prestamo=" & a_int_idRegistro & " and active = 1 ", "", "id,id_equipo", l_str_empresa)
            Dim l_bol_equiposNoPrestamo As Boolean = True
            lbl_mensaje.Text = ""
            For Each l_dtr_rowPrestamoEquipos As DataRow In l_dtt_prestamosEquipos.Rows
                Dim l_str_err_equipo As String = ""
                ' A non-empty result means the equipment can't be lent. Each such equipment
                ' becomes one list item carrying its name.
                l_str_err_equipo = Equipo.f_str_equipoAptoMontar(l_dtr_rowPrestamoEquipos.Item("id_equipo"), l_str_empresa)
                If l_str_err_equipo <> "" Then
                    l_str_err += "<li><span style='font-weight:normal;'>"
                    Dim l_equEquipo As capadatos.samm_datos.equ_equipo = New capadatos.samm_datos.equ_equipo(l_dtr_rowPrestamoEquipos.Item("id_equipo"), f_int_usuarioActual())
                    l_str_err += l_equEquipo.a_str_equipo
                    ' A case-insensitive "prestamo" in the reason means the equipment is held by
                    ' another loan, so that loan's name and code are appended.
                    If l_str_err_equipo.ToLower.Contains("prestamo") Then
                        Dim l_prestamo_equipo As capadatos.samm_datos.equ_prestamo = New capadatos.samm_datos.equ_prestamo(samm_logica.Equipo.f_int_idPrestamo(l_dtr_rowPrestamoEquipos.Item("id_equipo"), l_str_empresa), -1)
                        l_str_err += " (" & l_prestamo_equipo.a_str_prestamo & " - " & l_prestamo_equipo.a_str_prestamo_codigo & ")"
                    End If
                    l_str_err += "</span></li>"
                    ' The flag separates equipment errors from a date-only error, for the heading
                    ' chosen below.
                    l_bol_equiposNoPrestamo = False
                End If
            Next
            ' A loan date later than now adds its message. Both checks always run, so their
            ' messages can combine.
            If l_prestamo.a_dat_fechaPrestamo_ff > Now Then
                l_str_err += "<br>" & f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "fechaPrestamo_NoValida")
            End If

            ' Hour-meter readings are read only when the equipment and date checks gave no error.
            If l_str_err = "" Then
                ' A reading that fails its check gives no table. Its message, also shown in lbl, keeps
                ' the window open and the loan is left as it is.
                Dim l_dtt_horometro As DataTable = f_dtt_horometro(l_prestamo.a_dat_fechaPrestamo_ff)
                If l_dtt_horometro Is Nothing Then
                    l_str_err = lbl.Text
                Else
                    ' An empty string from f_str_prestar means success.
                    l_str_err = prestamo.f_str_prestar(l_prestamo, p_int_idTercero, p_int_idSucursal, l_dtt_horometro, l_str_empresa, f_str_licencia(True), f_int_usuarioActual())
                    If l_str_err = "" Then
                        ' The state moves to 2 only after a successful lend. The save's result
                        ' becomes the message, so a failed save is shown as well.
                        l_prestamo.a_int_id_estadoPrestamo = 2
                        l_str_err = l_prestamo.f_strActualizar(Nothing)
                    End If

                End If
                lbl_mensaje.Text = l_str_err
            Else
                If l_bol_equiposNoPrestamo = False Then
                    ' When equipment failed, their list follows the equipoNoPrestamo heading. A
                    ' date-only error is shown on its own.
                    lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoNoPrestamo") & ":<br/>" & l_str_err
                Else
                    lbl_mensaje.Text = l_str_err
                End If
            End If
        End Sub

        Private Sub s_enlazarGrilla()
            ' Columns are aliased to id, equipo, horometro and id_catalogo for binding.
            Dim l_dtt_equipos As DataTable = equ_prestamo_equipo.f_dttequ_prestamo_equipos("active=1 and id_prestamo=" & a_int_idRegistro, "", "id_equipo as id,equ_equipo_equipo as equipo,equ_equipo_horometroActual as horometro,[equ_equipo_id_catalogo.equipo] as id_catalogo", f_str_empresaActual("equ_prestamo"))
            ' manejaHorometro is filled by loading each row's catalogue entry, one load per
            ' equipment.
            l_dtt_equipos.Columns.Add(New DataColumn("manejaHorometro", GetType(Boolean)))
            Dim l_cat_equipo As cat_catalogo_equipo
            For Each l_dtr_row As DataRow In l_dtt_equipos.Rows
                l_cat_equipo = New cat_catalogo_equipo(l_dtr_row.Item("id_catalogo"), f_int_usuarioActual)
                l_dtr_row.Item("manejaHorometro") = l_cat_equipo.a_bol_manejaHorometro
            Next

            grd_horometro.DataSource = l_dtt_equipos
            grd_horometro.DataBind()
            For Each l_grd_row As GridViewRow In grd_horometro.Rows
                Dim l_ftb As AjaxControlToolkit.FilteredTextBoxExtender = l_grd_row.FindControl("ftb_horometro")
                ' The filter's extra valid character is the current culture's currency decimal
                ' separator.
                l_ftb.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
                ' Where that separator is a comma, the text box also gets the pulsaNumero keypress
                ' handler.
                If l_ftb.ValidChars = "," Then
                    Dim l_txt_horometro As TextBox = l_grd_row.FindControl("txt_horometro")
                    l_txt_horometro.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
                End If
            Next
        End Sub

        ''' <summary>
        ''' Builds an id/reading table from the grid. Each reading is checked against the loan date.
        ''' The first failure writes lbl and stops the loop, and the function returns Nothing. With
        ''' three rows where the second fails, only the first row is added, and Nothing is returned.
        ''' </summary>
        Private Function f_dtt_horometro(ByVal p_dat_fecha_prestamo As Date) As DataTable
            Dim l_dtt As New DataTable
            Dim l_dtr As DataRow
            Dim l_str_err As String = ""

            l_dtt.Columns.Add(New DataColumn("id"))
            l_dtt.Columns.Add(New DataColumn("horometro", GetType(Double)))

            For Each l_grd_row As GridViewRow In grd_horometro.Rows
                l_dtr = l_dtt.NewRow()
                ' The equipment id is read from the row's lbl_id label.
                l_dtr.Item("id") = CInt(CType(l_grd_row.FindControl("lbl_id"), Label).Text)
                ' The text is converted to Double under the current culture. A reading of "1,5"
                ' means 1.5 only where the comma is the decimal separator. An empty reading fails
                ' the hour-meter check.
                Dim l_str_horometro As String = CType(l_grd_row.FindControl("txt_horometro"), TextBox).Text
                l_str_err = Equipo.f_str_horometroValido(l_str_horometro, l_dtr.Item("id"), p_dat_fecha_prestamo)
                If l_str_err = "" Then
                    l_dtr.Item("horometro") = CDbl(l_str_horometro)
                Else
                    lbl.Text = l_str_err
                    Exit For
                End If
                ' A row is added only after its reading has passed the check.
                l_dtt.Rows.Add(l_dtr)
            Next

            If l_str_err = "" Then
                Return l_dtt
            Else
                Return Nothing
            End If
        End Function

        Protected Sub bus_cliente_seleccionar(sender As Object, e As System.EventArgs) Handles bus_cliente.seleccionar
            If bus_cliente.ValorSeleccionado > 0 Then
                ' A positive client restricts the branch selector to that client's branches and
                ' rebinds it.
                bus_sucursal.a_str_filtros = "id_tercero=" & bus_cliente.ValorSeleccionado
                bus_sucursal.s_enlazar()
            End If
        End Sub
        Protected Sub bus_sucursal_seleccionar(sender As Object, e As System.EventArgs) Handles bus_sucursal.seleccionar
            If bus_sucursal.ValorSeleccionado > 0 Then
                ' A positive branch sets the client selector to the branch's owner and rebinds it,
                ' so a branch never stays paired with another client.
                bus_cliente.ValorSeleccionado = New ter_sucursal(bus_sucursal.ValorSeleccionado, -1).a_int_id_tercero
                bus_cliente.s_enlazar()
            End If
        End Sub
#End Region

    End Class
End Namespace
