' Manages the price ranges of one tariff, whose id is a_int_idRegistro, in grd_tarifas, with a
' start, an end and a price on each row. s_enlazar loads the rows. The new button inserts a bare
' active range and reloads. The accept button writes every row back, but only when no ranges
' cross. Deleting goes through the host page's popup: the delete button opens a confirmation, and
' the popup's aceptar event comes back to bti_confirmar_Click, which deactivates the selected row
' and rebinds.
Imports System.Web.UI.WebControls
Imports AjaxControlToolkit
Imports capadatos
Imports website.samm_web
Imports website.Resources

Namespace samm_componentes
Public Class controles_cat_inc_tarifasRango
    Inherits Componente

    Protected Sub bti_nuevo_Click(sender As Object, e As ImageClickEventArgs) Handles bti_nuevo.Click
        s_agregar()
    End Sub

    ''' <summary>
    ''' Runs when the popup's aceptar event fires. A Nothing argument skips the deactivation, and
    ''' the grid is rebound either way.
    ''' </summary>
    Protected Sub bti_confirmar_Click(sender As Object, e As System.EventArgs)
        If e IsNot Nothing Then

            s_eliminar()
        End If
        s_enlazar(a_int_idRegistro)

    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click
        ' The confirmation is offered only with a row selected, because s_eliminar later reads
        ' grd_tarifas.Rows(SelectedIndex).
        If grd_tarifas.SelectedIndex > -1 Then
            s_propiedadesPopup()
        End If
    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        s_actualizarRegistros()
    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The handler is attached on each load because the control is rebuilt on every request.
        ' The cast requires the host page to be a FormularioASPX.
        AddHandler DirectCast(Page, FormularioASPX).popup.aceptar, AddressOf bti_confirmar_Click
    End Sub

    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)

        ' With an id of zero or less no tariff is bound, so the grid is not queried.
        If p_id > 0 Then
            s_enlazarGrilla()
        End If
    End Sub

    Private Sub s_enlazarGrilla()
        ' The tariff id is concatenated into the filter, and only the id and the three values the
        ' rows display are requested, scoped to the current company of cat_tarifa.
        Dim dttrangos As DataTable = samm_datos.cat_tarifaRango.f_dttcat_tarifaRangos("id_tarifa=" & a_int_idRegistro,
                                                                                    "",
                                                                                    "id,rangoInicio,rangoFin,precio",
                                                                                    web.f_str_empresaActual("cat_tarifa"))
        grd_tarifas.DataSource = dttrangos
        grd_tarifas.DataBind()

        ' Validar caracteres
        s_validarCaracteres()

    End Sub
	
	''' <summary>
	''' Must run after DataBind, since the rows exist only then. Each of the three inputs in a row
	''' gets the application's valid characters, and when that set is just a comma the textbox also
	''' gets the client handler pulsaNumero.
	''' </summary>
	Private Sub s_validarCaracteres()
        For Each row As GridViewRow In grd_tarifas.Rows
            Dim fte_tarifa As FilteredTextBoxExtender = DirectCast(row.FindControl("ftb_precio"), FilteredTextBoxExtender)
            fte_tarifa.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()
            If fte_tarifa.ValidChars = "," Then
                DirectCast(row.FindControl("txt_precio"), TextBox).Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If

            Dim fte_precio As FilteredTextBoxExtender = DirectCast(row.FindControl("ftb_rangoInicio"), FilteredTextBoxExtender)
            fte_precio.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()
            If fte_precio.ValidChars = "," Then
                DirectCast(row.FindControl("txt_rangoInicio"), TextBox).Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If

            Dim fte_pr As FilteredTextBoxExtender = DirectCast(row.FindControl("ftb_rangoFin"), FilteredTextBoxExtender)
            fte_pr.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()

            If fte_pr.ValidChars = "," Then
                DirectCast(row.FindControl("txt_rangoFin"), TextBox).Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If

        Next
    End Sub

    Private Sub s_agregar()
        ' Only the tariff id and the active flag are set here, so the start, end and price are
        ' filled in the grid and stored later by the accept button.
        Dim dtoTarifaRango As samm_datos.cat_tarifaRango = New capadatos.samm_datos.cat_tarifaRango(web.f_int_usuarioActual())
        With dtoTarifaRango
            .a_bol_active = True
            .a_int_id_tarifa = a_int_idRegistro
            .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cat_tarifa"), Nothing)
        End With

        Dim dttrangos As DataTable = samm_datos.cat_tarifaRango.f_dttcat_tarifaRangos("id_tarifa=" & a_int_idRegistro,
                                                                                    "",
                                                                                    "id,rangoInicio,rangoFin,precio",
                                                                                    web.f_str_empresaActual("cat_tarifa"))
        grd_tarifas.DataSource = dttrangos
        grd_tarifas.DataBind()

        ' Validar caracteres
        s_validarCaracteres()
    End Sub

    Private Sub s_propiedadesPopup()
        DirectCast(Page, FormularioASPX).popup.a_str_parametro = "eliminarTAB|" & res_mensajes.confirmarEliminacion
        DirectCast(Page, FormularioASPX).popup.a_bol_mostrarSAMM = True
        DirectCast(Page, FormularioASPX).popup.a_str_titulo = "Eliminar Rango"
        DirectCast(Page, FormularioASPX).popup.a_bol_visible = True
    End Sub

    Private Sub s_eliminar()
        ' Reads the id from the lbl_id label of the selected row. CInt throws if that text is not
        ' numeric, and ids of zero or less are skipped.
        Dim l_int_rango As Integer = CInt(DirectCast(grd_tarifas.Rows(grd_tarifas.SelectedIndex).FindControl("lbl_id"), Label).Text)

        If l_int_rango > 0 Then
            Dim l_dto_rango As samm_datos.cat_tarifaRango = New samm_datos.cat_tarifaRango(l_int_rango, web.f_int_usuarioActual())
            With l_dto_rango
                ' Deletion is a deactivation: the record is loaded by id, marked inactive and
                ' saved with f_strActivar.
                .a_bol_active = False
                .f_strActivar(Nothing)
            End With
        End If
    End Sub

    Private Sub s_actualizarRegistros()

        ' Nothing is written unless every range passes. Otherwise the crossed-ranges message is
        ' shown, and the edits remain only in the textboxes.
        If f_bol_validarRangos() Then
            For Each row As GridViewRow In grd_tarifas.Rows
                ' Each row loads its record by the id in lbl_id. It then overwrites the three
                ' values, parsed with CType, which follows the current culture and throws on empty
                ' or non-numeric text.
                Dim dtoTarifaRango As samm_datos.cat_tarifaRango = New capadatos.samm_datos.cat_tarifaRango(CInt(DirectCast(row.FindControl("lbl_id"), Label).Text), web.f_int_usuarioActual())
                With dtoTarifaRango
                    .a_dbl_rangoInicio = CType(DirectCast(row.FindControl("txt_rangoInicio"), TextBox).Text, Double)
                    .a_dbl_rangoFin = CType(DirectCast(row.FindControl("txt_rangoFin"), TextBox).Text, Double)
                    .a_dbl_precio = CType(DirectCast(row.FindControl("txt_precio"), TextBox).Text, Double)
                    .f_strActualizar(Nothing)
                End With
            Next

            lbl_mensaje.Text = ""
        Else
            lbl_mensaje.Text = res_mensajes.rangosCruzados
        End If


    End Sub

    ''' <summary>
    ''' Compares each row against every other row (n squared checks) and returns False at the first
    ''' range whose start exceeds its end, or at the first overlapping pair. Bounds are compared
    ''' strictly, so touching ranges pass: 0-10 with 10-20 is accepted, while 0-10 with 5-15 fails
    ''' because 5 lies inside 0-10. An empty grid returns True.
    ''' </summary>
    Private Function f_bol_validarRangos() As Boolean
        Dim valor1 As Double = 0
        Dim valor2 As Double = 0
        Dim valorc1 As Double = 0
        Dim valorc2 As Double = 0
        For Each filapadre As GridViewRow In grd_tarifas.Rows
            valor1 = CType(DirectCast(filapadre.FindControl("txt_rangoInicio"), TextBox).Text, Double)
            valor2 = CType(DirectCast(filapadre.FindControl("txt_rangoFin"), TextBox).Text, Double)
            Dim valorp As Double = CType(DirectCast(filapadre.FindControl("txt_precio"), TextBox).Text, Double)
            If valor1 > valor2 Then
                Return False
            End If
            For Each filahijo As GridViewRow In grd_tarifas.Rows
                valorc1 = CType(DirectCast(filahijo.FindControl("txt_rangoInicio"), TextBox).Text, Double)
                valorc2 = CType(DirectCast(filahijo.FindControl("txt_rangoFin"), TextBox).Text, Double)

                ''Evitar compararse con el mismo registro
                If filapadre.RowIndex <> filahijo.RowIndex Then

                    ' Si el valor del rango de una fila está entre los valores de rangos de la otra entonces se están cruzando los rangos
                    If valorc1 > valorc2 Then
                        Return False
                    ElseIf valorc1 > valor1 And valorc1 < valor2 Then
                        Return False
                    ElseIf valorc2 > valor1 And valorc1 < valor2 Then
                        Return False
                    End If
                End If
            Next
        Next

        Return True
    End Function

End Class
End Namespace
