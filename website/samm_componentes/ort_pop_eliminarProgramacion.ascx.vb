' User control for bulk-cancelling scheduled work. It lists active, uncancelled schedules filtered
' by technician and date range, and lets the user tick rows. Each ticked row is then either
' deactivated or closed with a cancellation reason and comment. Page_Load, the search button and
' the delete button all rebuild the grid through s_funcionCargarGrilla, which builds its WHERE
' text from s_filtro. The radio list rblTipo decides which action runs and whether the close
' fields are shown.
Imports website.samm_web, capadatos.samm_datos
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Namespace samm_componentes
Partial Public Class controles_ort_pop_eliminarProgramacion
    Inherits Componente

    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' The parameter is kept both by the base class and on a_obj_pop.
        a_obj_pop.a_str_parametro = p_str
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Setup runs whenever the grid has no rows, so a postback that finds nothing hides the
        ' action controls again. The dates get their defaults here; on a postback the dates the
        ' user posted are loaded after this and replace them.
        If Me.grv_programacion.Rows.Count = 0 Then
            Me.bus_tecnico.a_str_filtros = " 1 = 1"
            bus_tecnico.s_enlazar()
            bus_cancelacion.s_enlazar()

            Me.lbl_tecnico.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "tecnicos")
            Me.lbl_estado.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_estadotipodocumento_documento_estadotipodocumento")
            Me.lbl_comentario.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_comentario")
            Me.PanelEliminar.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_eliminarProgramacion")
            Me.pnl_filtros.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_filtro")
            Me.lbl_tipoCancelacion.Text = Resources.res_metadata.ort_motivocancelacion_motivocancelacion

            Me.fecFechaFin.FechaSeleccionada = Now
            Me.fecFechaIni.FechaSeleccionada = Date.Now.AddDays(-1)
            Me.lbl_estado.Visible = False
            Me.rblTipo.Visible = False
            Me.lbl_comentario.Visible = False
            Me.txt_comentario.Visible = False
            Me.btn_eliminar.Visible = False
            Me.lbl_tipoCancelacion.Visible = False
            Me.bus_cancelacion.Visible = False
            Me.PanelEliminar.Visible = False
            Me.s_funcionCargarGrilla()

        End If
    End Sub

    Public Sub s_funcionCargarGrilla()

        ' Rows with active = 0 or any cancellation reason are left out, so rows already
        ' deactivated or closed drop off after each reload.
        Dim llo_data As DataTable = ort_programacion.f_dttort_programaciones(s_filtro() & " and active = 1 and id_motivoCancelacion = 0", "", "",
                                                                                    web.f_str_empresaActual())
        ' The action panel is shown only when rows exist. With no rows the grid is cleared, and
        ' the Page_Load setup then hides the panel again on the next load.
        If llo_data.Rows.Count > 0 Then
            Me.contenido_grilla.Attributes.Add("style", "overflow: scroll;height: 400px;width: 100%;")
            Me.lbl_estado.Visible = True
            Me.rblTipo.Visible = True
            Me.btn_eliminar.Visible = True
            Me.PanelEliminar.Visible = True
            With Me.grv_programacion
                .DataSource = llo_data
                .DataBind()
                If Me.grv_programacion.Rows.Count > 0 Then
                    Dim lchb_selectAll As CheckBox = DirectCast(Me.grv_programacion.HeaderRow.FindControl("chb_habilitarT"), CheckBox)
                    ' The header checkbox gets the grid's client id and row count so the client
                    ' script can tick every row's checkbox.
                    lchb_selectAll.Attributes("onclick") = "javascript:habilitarTodos(this,'" &
                                                           Me.grv_programacion.ClientID & "'," & Me.grv_programacion.Rows.Count & ");"
                End If
            End With

        Else
            With Me.grv_programacion
                .DataSource = Nothing
                .DataBind()

            End With
        End If
    End Sub
    Function s_filtro() As String
        Dim filtro As String = ""
        ' An empty value or a numeric value of zero or less means no technician filter. Any other
        ' value, including a comma list, goes to f_str_listaIds.
        If Me.bus_tecnico.ValorSeleccionado <> "" AndAlso (Not IsNumeric(Me.bus_tecnico.ValorSeleccionado) OrElse CDbl(Me.bus_tecnico.ValorSeleccionado) > 0) Then
            Dim lstr_ids As String = f_str_listaIds(CStr(Me.bus_tecnico.ValorSeleccionado))
            If lstr_ids <> "" Then
                filtro = filtro & "and id_usuario in (" & lstr_ids & ") "
            End If
        End If
        If Me.fecFechaIni.FechaSeleccionada.ToString <> "" Then
            ' Together with the next condition this keeps schedules whose period overlaps the
            ' chosen range. The schedule must start on or before the end date and end on or after
            ' the start date. For example, with 01/03 to 05/03 a schedule running 28/02 to 02/03
            ' is kept. Style 103 matches the dd/MM/yyyy text.
            filtro = filtro & "and desde_fh<=convert(smalldatetime,'" & Format(Me.fecFechaFin.FechaSeleccionada, "dd/MM/yyyy") & "',103) "
        End If
        If Me.fecFechaFin.FechaSeleccionada.ToString <> "" Then
            filtro = filtro & "and hasta_fh>=convert(smalldatetime,'" & Format(Me.fecFechaIni.FechaSeleccionada, "dd/MM/yyyy") & "',103) "
        End If

        ' Strips the leading "and" of the first condition so the caller can append its own "and"
        ' clauses.
        Return filtro.Substring(3)
    End Function

    ''' <summary>
    ''' Only parts that parse as integers are kept and rewritten in invariant form, so "3, 7,x"
    ''' becomes "3,7". The IN list therefore holds only digits and commas.
    ''' </summary>
    Private Function f_str_listaIds(p_str As String) As String
        Dim lst_ids As New System.Collections.Generic.List(Of String)
        For Each lstr_parte As String In p_str.Split(","c)
            Dim llng_id As Long
            If Long.TryParse(lstr_parte.Trim(), Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, llng_id) Then
                lst_ids.Add(llng_id.ToString(Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return String.Join(",", lst_ids)
    End Function

    Protected Sub imbAceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbAceptar.Click
        s_funcionCargarGrilla()
    End Sub

    ''' <summary>
    ''' Only the "cerrado" choice needs a reason and a comment, so those fields follow the
    ''' selection.
    ''' </summary>
    Protected Sub rblTipo_SelectedIndexChanged(sender As Object, e As EventArgs)
        If Me.rblTipo.SelectedValue = "cerrado" Then
            Me.lbl_comentario.Visible = True
            Me.txt_comentario.Visible = True
            Me.lbl_tipoCancelacion.Visible = True
            Me.bus_cancelacion.Visible = True
        Else
            Me.lbl_comentario.Visible = False
            Me.txt_comentario.Visible = False
            Me.lbl_tipoCancelacion.Visible = False
            Me.bus_cancelacion.Visible = False
        End If
    End Sub

    Protected Sub btn_eliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_eliminar.Click
        Dim lint_id_prog As Integer = 0
        Dim lbol_cerrar As Boolean = Me.rblTipo.SelectedValue = "cerrado"
        For Each row As GridViewRow In grv_programacion.Rows
            ' The id is read from every row, ticked or not.
            lint_id_prog = CInt(DirectCast(row.FindControl("lblId"), Label).Text)
            If lbol_cerrar Then
                If DirectCast(row.FindControl("chb_habilitar"), CheckBox).Checked Then
                    With New ort_programacion(lint_id_prog, web.f_str_empresaActual())
                        ' Closing keeps the row active but sets a reason, which removes it from
                        ' the grid through the motive filter.
                        .a_int_id_motivoCancelacion = bus_cancelacion.ValorSeleccionado
                        .a_str_comentario = txt_comentario.Texto
                        .f_strActualizar(Nothing)
                        ' After any row is closed the selection becomes "eliminar", so the
                        ' visibility block below hides the close fields.
                        Me.rblTipo.SelectedValue = "eliminar"
                    End With
                End If
            Else
                If DirectCast(row.FindControl("chb_habilitar"), CheckBox).Checked Then
                    With New ort_programacion(lint_id_prog, web.f_str_empresaActual())
                        ' Deletion is a soft delete that sets active to false.
                        .a_bol_active = False
                        .f_strActivar(Nothing)
                    End With
                End If
            End If
        Next
        If Me.rblTipo.SelectedValue = "cerrado" Then
            Me.lbl_comentario.Visible = True
            Me.txt_comentario.Visible = True
            Me.lbl_tipoCancelacion.Visible = True
            Me.bus_cancelacion.Visible = True
        Else
            Me.lbl_comentario.Visible = False
            Me.txt_comentario.Visible = False
            Me.lbl_tipoCancelacion.Visible = False
            Me.bus_cancelacion.Visible = False
        End If
        ' The grid is rebuilt so the processed rows disappear.
        s_funcionCargarGrilla()
    End Sub

End Class
End Namespace
