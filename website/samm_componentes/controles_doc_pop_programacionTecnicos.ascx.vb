' Shows the scheduling entries recorded for one document in a grid, filtered by the schedule type
' chosen in a lookup control. The host passes the document id through s_establecerParametro, which
' keeps it in a_obj_pop, shows the assigned technician, then sets up the controls and binds the
' grid. On later postbacks, Page_Load rebuilds the controls and reloads the id from a_obj_pop
' whenever a_int_idRegistro has come back as zero. Both filter changes and paging rebind through
' s_ActualizarGrilla.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Data
Imports System.Web
Imports website.samm_web
Imports Microsoft.VisualBasic

Namespace samm_componentes
Partial Class controles_doc_pop_programacionTecnicos
    Inherits Componente

    Public Overrides Sub s_establecerParametro(p_str As String)
        a_obj_pop.a_str_parametro = p_str
        ' The assigned technician is shown before the agenda is bound, and the agenda binding
        ' resets the type filter to its default.
        s_visualizarAsiganado(p_str)
        s_enlazarAgenda(p_str)
    End Sub
    Public Sub s_inicializarControles()
        lbl_tipoProgramacion.Text = Resources.res_campoGrilla.ort_tipoprogramacion_tipoprogramacion
        bus_tipoProgramacion.a_str_tabla = "ort_tipoProgramacion"
        bus_tipoProgramacion.s_enlazar()
        bus_tipoProgramacion.ValorSeleccionado = 3
        'traducir grilla
        For Each c As DataControlField In grd_tecnicos.Columns
            ' Headers written as "resourceFile,key" are replaced by the resource text; anything
            ' after a second comma is ignored.
            If c.HeaderText <> "" And c.HeaderText.Contains(",") Then
                c.HeaderText = web.f_str_textoDesdeArchivoRecurso(c.HeaderText.Split(","c)(0), c.HeaderText.Split(","c)(1))
            End If
        Next
    End Sub
    Public Sub s_ActualizarGrilla()
        Dim dtt As DataTable = Nothing
        ' A value of -1 drops the type filter, so every schedule type for the document is listed.
        If bus_tipoProgramacion.ValorSeleccionado <> -1 Then
            dtt = ort_programacion.f_dttort_programaciones("[id_documento.ot]=" & a_int_idRegistro & "and[id_tipoProgramacion]=" & bus_tipoProgramacion.ValorSeleccionado, "desde_fh desc", "id,seg_usuario_nombre,desde_fh,duracion,ort_tipoProgramacion_tipoProgramacion,ort_motivoCancelacion_motivoCancelacion,comentario,'' as tooltip", web.f_str_empresaActual("ort_programacion"))
        Else
            dtt = ort_programacion.f_dttort_programaciones("[id_documento.ot]=" & a_int_idRegistro, "desde_fh desc", "id,seg_usuario_nombre,desde_fh,duracion,ort_tipoProgramacion_tipoProgramacion,ort_motivoCancelacion_motivoCancelacion,comentario,'' as tooltip ", web.f_str_empresaActual("ort_programacion"))
        End If
        'ajustar el largo del tooltip 
        For Each r As DataRow In dtt.Rows
            ' A 55-character comment is cut to its first 40 characters in the grid, and the full
            ' text goes into the tooltip with its breaks turned into new lines.
            If r("comentario").ToString.Length > 40 Then
                r("tooltip") = Miscelanea.f_str_textoLargoCompleto(CStr(r("comentario")), 40).Replace("<br/>", vbNewLine)
                r("comentario") = Left(CStr(r("comentario")), 40)
            Else
                r("tooltip") = r("comentario")
            End If
        Next
        grd_tecnicos.DataSource = dtt
        grd_tecnicos.DataBind()
    End Sub
    Protected Sub bus_tipoProgramacion_seleccionar(sender As Object, e As EventArgs) Handles bus_tipoProgramacion.seleccionar
        s_ActualizarGrilla()
    End Sub

    Protected Sub grd_tecnicos_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles grd_tecnicos.PageIndexChanging
        ' The new page index must be set before rebinding, or the grid would show the old page
        ' again.
        grd_tecnicos.PageIndex = e.NewPageIndex
        s_ActualizarGrilla()
    End Sub


    Private Sub s_enlazarAgenda(p_str As String)
        s_inicializarControles()
        ' CInt throws if the parameter is not numeric.
        a_int_idRegistro = CInt(p_str)
        s_ActualizarGrilla()
    End Sub
    Private Sub s_visualizarAsiganado(p_str As String)
        Dim d As New doc_documento(CInt(p_str), web.f_int_usuarioActual)
        Dim u As New seg_usuario(d.a_int_id_usuario_asignado, web.f_int_usuarioActual)
        'Visualizo el tecnico asignado a la actividad
        If d.a_int_id_usuario_asignado > 0 Then
            lbl_idUsuarioAsignado.Text = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "ort_tipoprogramacion_UsuarioAsiganado") & " " & u.a_str_nombre
        Else
            ' With no assigned user the label is hidden, although the user object is still built.
            lbl_idUsuarioAsignado.Visible = False
        End If
    End Sub


    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Me.Page.IsPostBack AndAlso (a_int_idRegistro = 0) Then
            ' The selection is saved because s_inicializarControles rebinds the lookup and resets
            ' it to 3, which would otherwise discard the user's choice.
            Dim v_tipo = bus_tipoProgramacion.ValorSeleccionado
            s_inicializarControles()
            bus_tipoProgramacion.ValorSeleccionado = v_tipo
            a_int_idRegistro = CInt(a_obj_pop.a_str_parametro)
            s_ActualizarGrilla()
        End If
    End Sub

End Class
End Namespace
