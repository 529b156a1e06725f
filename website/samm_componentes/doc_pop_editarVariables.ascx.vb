' Lists dated values filtered by an equipment id and a variable id over a date range, grouped
' under section rows, and lets the user edit or deactivate them. The host passes
' "equipment|variable". The ids are kept in ViewState, and s_enlazarGrilla loads the grid and sets
' up each row, showing the save and delete buttons according to role permissions. Deleting,
' filtering and saving all rebind through the stored ids. A save that returns no messages raises
' the accept event with the historialVariables command.
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Web.UI
Imports samm_logica
Imports website.samm_web
Imports samm_logica.Util
Imports capadatos
Imports capadatos.samm_datos
Imports System.Globalization
Namespace samm_componentes
Partial Class controles_doc_pop_editarVariables
    Inherits Componente
    ''' <summary>
    ''' Kept in ViewState so the delete, filter and save postbacks can rebind the grid for the same
    ''' equipment after the parameter call has passed.
    ''' </summary>
    Private Property m_int_idEquipo() As Integer
        Get
            Return ViewState("m_int_idEquipo")
        End Get
        Set(value As Integer)
            ViewState("m_int_idEquipo") = value
        End Set
    End Property

    Private Property m_int_idVariable() As Integer
        Get
            Return ViewState("m_int_idVariable")
        End Get
        Set(value As Integer)
            ViewState("m_int_idVariable") = value
        End Set
    End Property
    Public Overrides Sub s_establecerParametro(ByVal p_str_id As String)

        ' The parameter is expected as equipment|variable. The record id becomes the variable
        ' part, or the whole string when there is no separator.
        If p_str_id.Contains("|") Then
            Me.a_int_idRegistro = p_str_id.Split("|")(1)
        Else
            Me.a_int_idRegistro = p_str_id
        End If

        Me.a_obj_pop.a_str_parametro = p_str_id

        ' Controls are reset and the grid is loaded only when the equipment part is numeric, so a
        ' non-numeric parameter leaves the grid as it was.
        If IsNumeric(p_str_id.Split("|")(0)) Then
            s_inicializarControles()
            s_enlazarGrilla(p_str_id.Split("|")(0), p_str_id.Split("|")(1))
        End If

    End Sub
    Public Sub s_inicializarControles()

        ' The range defaults to the last six months. Both pickers start at now, then the start
        ' picker moves back, so a call in month 8 gives a start in month 2.
        ff_fechaFiltroDesde.FechaSeleccionada = System.DateTime.Now
        Dim p_fechaFin = ff_fechaFiltroDesde.FechaSeleccionada.AddMonths(-6)

        ff_fechaFiltroHasta.FechaSeleccionada = System.DateTime.Now
        ff_fechaFiltroDesde.FechaSeleccionada = p_fechaFin
        lbl_fecha_filtroDesde.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        lbl_fecha_filtroHasta.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "horafinal_slider") & " :"

    End Sub

    Private Sub s_enlazarGrilla(ByVal p_int_idEquipo As Integer, ByVal p_int_idVariable As Integer)
        ' Storing the ids here keeps later rebinds on the same equipment and variable. The dates
        ' are read from the pickers, so a filter change takes effect on the next bind.
        lbl_mensaje.Text = ""
        m_int_idEquipo = p_int_idEquipo
        m_int_idVariable = p_int_idVariable
        Dim p_dat_fechaFin As Date = ff_fechaFiltroHasta.FechaSeleccionada
        Dim p_dat_fechaInicio As Date = ff_fechaFiltroDesde.FechaSeleccionada
        Dim lbl_vmx As Label
        Dim lbl_vmn As Label
        Dim txt_valor As TextBox

        Dim dat_tabla As DataTable = Equipo.f_dtt_editarVariables(p_dat_fechaInicio, p_dat_fechaFin, p_int_idVariable, p_int_idEquipo, web.f_str_empresaActual("cat_atributo"), web.f_int_usuarioActual, 0, 0)
        Dim dat_someTable As DataTable = f_dtt_AgruparSeccion(dat_tabla)
        With grd_variable
            .DataSource = dat_someTable
            .DataBind()

        End With

        ' Save is offered only if the grid has rows and the current role holds editarvariables for
        ' inc_variablesEquipo.
        If grd_variable.Rows.Count > 0 Then
            Dim seg_permiso As New Seguridad()
            seg_permiso.s_setPermisos(CInt(web.f_str_rolActual))
            If seg_permiso.f_bln_tienePermiso("inc_variablesEquipo", "editarvariables") Then
                imbGuardar.Visible = True
                imbGuardar.Enabled = True
            Else
                imbGuardar.Visible = False
                imbGuardar.Enabled = False
            End If
        Else
            imbGuardar.Visible = False
        End If

        For Each r As GridViewRow In grd_variable.Rows
            lbl_vmx = DirectCast(r.FindControl("lbl_vmx"), Label)
            lbl_vmn = DirectCast(r.FindControl("lbl_vmn"), Label)
            ' Rows whose hidden id is -1 only hide their value box. Every other row gets the date
            ' picker, input filtering and a delete button.
            If DirectCast(r.FindControl("hid_id"), HiddenField).Value <> "-1" Then
                r.FindControl("txt_fecha_ff").Visible = True
                txt_valor = DirectCast(r.FindControl("txt_valor"), TextBox)
                ' The keypress filter receives the current culture's decimal separator, so the
                ' client accepts the same decimal mark the page culture uses.
                txt_valor.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
                ' The client range check is attached only when both the maximum and the minimum
                ' labels parse as numbers.
                If Double.TryParse(lbl_vmx.Text, 0) And Double.TryParse(lbl_vmn.Text, 0) Then
                    txt_valor.Attributes("onkeyup") = "javascript:validarIntervaloAtributo('" & txt_valor.ClientID & "','" & CDbl(lbl_vmx.Text) & "','" & CDbl(lbl_vmn.Text) & "');"
                End If
                With DirectCast(r.FindControl("imb_eliminarVariable"), ImageButton)
                    .OnClientClick = "javascript:if(!confirm('" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion") & "')){return false};"
                    Dim seg_permisoEliminar As New Seguridad()
                    seg_permisoEliminar.s_setPermisos(CInt(web.f_str_rolActual))
                    ' The delete button is shown on each row only for roles holding
                    ' eliminarvariables.
                    If seg_permisoEliminar.f_bln_tienePermiso("inc_variablesEquipo", "eliminarvariables") Then
                        .Visible = True
                        .Enabled = True
                    Else
                        .Visible = False
                        .Enabled = False
                    End If
                End With
            Else
                txt_valor = DirectCast(r.FindControl("txt_valor"), TextBox)
                txt_valor.Visible = False
            End If
        Next

    End Sub

    Function f_dtt_AgruparSeccion(ByRef p_tabla As DataTable) As DataTable

        ' Both columns are added to the passed table itself, so the caller's table is changed and
        ' the same instance is returned.
        p_tabla.Columns.Add("esSeccion")
        p_tabla.Columns.Add("ultimo_valor")
        For Each row As DataRow In p_tabla.Rows
            ' A row with no attribute id is treated as a section header with an empty last value.
            If row("id_atributo").ToString = "" Then
                row("ultimo_valor") = ""
                row("esSeccion") = True


            Else
                ' Only the text after the last semicolon is kept, so A;B;C becomes C.
                If row("cat_atributo_atributo").ToString.Contains(";") Then
                    row("cat_atributo_atributo") = row("cat_atributo_atributo").ToString.Substring(row("cat_atributo_atributo").ToString.LastIndexOf(";") + 1, row("cat_atributo_atributo").ToString.Length - (row("cat_atributo_atributo").ToString.LastIndexOf(";") + 1))
                End If
                row("esSeccion") = False
                row("ultimo_valor") = "  " + row("ultimovalor").ToString

            End If

        Next

        Return p_tabla

    End Function

    Protected Sub grd_variable_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grd_variable.RowCommand
        ' Paging and selection are ignored. Only a click on the image button showing the delete
        ' icon acts, and its CommandName carries the record id.
        If e.CommandName <> "Page" And e.CommandName <> "Select" Then
            If (DirectCast(e.CommandSource, ImageButton).ImageUrl = "../../images/iconos/eliminar.gif") Then

                If e.CommandName <> 0 Then
                    f_dtt_eliminarVariables(e.CommandName)

                End If
            End If
        End If

    End Sub

    Function f_dtt_eliminarVariables(ByVal p_int_idVariable As Integer) As Integer

        ' Only an active record with this id in the current company is fetched, and each match is
        ' deactivated.
        Dim dtt_equipoAtributo = equ_equipoAtributo.f_dttequ_equipoAtributos("active = 1 and id = " & p_int_idVariable & " ", "", "id", web.f_str_empresaActual)

        Dim value As String = ""
        For Each row As DataRow In dtt_equipoAtributo.Rows
            Dim equ_equipoAtributos As New equ_equipoAtributo(CInt(row("id")), web.f_int_usuarioActual) With {.a_bol_active = False}
            value = equ_equipoAtributos.f_strActivar(Nothing)
            ' The first non-empty message from deactivation stops the loop and is shown after the
            ' rebind.
            If value <> "" Then
                Exit For
            End If
        Next

        ' Rebinding clears lbl_mensaje, so the message has to be set afterwards.
        s_enlazarGrilla(m_int_idEquipo, m_int_idVariable)
        lbl_mensaje.Text = value

    End Function

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        s_guardarValores()


    End Sub

    Public Sub s_guardarValores()
        lbl_mensaje.Text = ""
        For Each r As GridViewRow In grd_variable.Rows
            Dim lbl_idVariable As Label = DirectCast(r.FindControl("id_variable"), Label)
            Dim txt_valor As TextBox = DirectCast(r.FindControl("txt_valor"), TextBox)
            Dim txt_fecha_ff As samm_controles.fechaAvanzada = DirectCast(r.FindControl("txt_fecha_ff"), samm_controles.fechaAvanzada)
            ' A row is saved only when it has both a value and a selected date. Each update's
            ' returned message is appended.
            If txt_valor.Text <> "" And txt_fecha_ff.FechaSeleccionada <> Nothing Then

                Dim obj_VariableEquipo As New equ_equipoAtributo(lbl_idVariable.Text, web.f_int_usuarioActual)

                obj_VariableEquipo.a_str_equipoAtributo = txt_valor.Text
                obj_VariableEquipo.a_dat_fecha_ff = txt_fecha_ff.FechaSeleccionada

                lbl_mensaje.Text += obj_VariableEquipo.f_strActualizar(Nothing)
            End If
        Next

        ' Any collected message keeps the popup open. With none, the accept event is raised.
        If lbl_mensaje.Text = "" Then
            MyBase.OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("historialVariables", ""))
        End If

    End Sub

    Protected Sub imbGuardarFiltro_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardarFiltro.Click

        ' Rebinds with the stored ids, so the current pickers act as the filter.
        s_enlazarGrilla(m_int_idEquipo, m_int_idVariable)

    End Sub

End Class
End Namespace
