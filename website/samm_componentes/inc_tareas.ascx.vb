' Shows the active tasks of one document in a grid with their average progress, and wires buttons
' to create, edit, import and deactivate tasks. s_enlazar sets button permissions and scripts and
' loads the grid only for a positive record id. s_enlazarGrilla reloads data, recomputes the
' progress label, clears the selection and disables edit and delete until a row is picked again.
' Deleting marks the task inactive rather than removing it, and the query filters on active=1, so
' it disappears on the next load.
Imports capadatos
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_doc_inc_tareas
    Inherits Componente

#Region "Métodos Públicos"

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        If Me.a_int_idRegistro > 0 Then
            Me.s_inicializarControles()
            Me.s_enlazarGrilla()

        End If

    End Sub

#End Region

#Region "Métodos Privados"

    Private Sub s_inicializarControles()
        Me.bti_nuevo.Enabled = Me.f_bln_validarPermiso("doc_tarea", "crear", True)
        Me.bti_importar.Enabled = Me.f_bln_validarPermiso("doc_tarea", "importar", True)

        Me.bti_nuevo.OnClientClick = "popup_ventanaNuevo('doc_tarea','' ,'' ,'' ,'&d=" & Me.a_int_idRegistro & "');return false;"
        ' Cancelling the browser confirmation returns false and stops the postback; confirming
        ' lets the server click handler run.
        Me.bti_eliminar.OnClientClick = "if(!confirm('" & Resources.res_mensajes.confirmarCambio & "'))return false;"

        Me.bti_importar.OnClientClick = "javascript: popup_ventanaNuevo('doc_tarea','com');return false;"

    End Sub

    Private Sub s_enlazarGrilla()
        Dim tareas As DataTable = Me.f_dtt_tareas(Me.a_int_idRegistro)
        Me.gri_tareas.s_enlazar(tareas, False)
        ' Example: tasks at 50, 75 and 100 give 225 / 3 = 75, shown as "75.00 %" with two decimals
        ' in the current culture's format.
        Me.lbl_avance.Text = website.samm_web.web.f_str_textoRecurso("porcentajeAvance", "doc_tarea", True) & ": " & FormatNumber(Me.f_dbl_porcentajeTotal(tareas), 2) & " %"


        Me.gri_tareas.a_int_indiceSeleccionado = -1

        Me.bti_editar.Enabled = False
        Me.bti_eliminar.Enabled = False

    End Sub

    'Permite CALCULAR EL PORCENTAJE TOTAL DE AVANCE DE UNA TAREA
    Public Function f_dbl_porcentajeTotal(ByVal p_dtt_tareas As DataTable) As Double
        ' Plain unweighted mean of porcentajeAvance over all rows; an empty table returns 0
        ' instead of dividing by zero.
        Dim promedio As Double = 0
        If p_dtt_tareas.Rows.Count > 0 Then
            For Each fila As DataRow In p_dtt_tareas.Rows
                promedio += fila("porcentajeAvance")
            Next
            promedio = promedio / p_dtt_tareas.Rows.Count
        End If
        Return promedio
    End Function

    Public Function f_dtt_tareas(ByVal p_int_idDoc As Integer) As DataTable
        ' Only active tasks of the document are returned, and porcentajeAvance is included because
        ' f_dbl_porcentajeTotal reads it.
        Return samm_datos.doc_tarea.f_dttdoc_tareas("active=1 and id_documento=" & p_int_idDoc, "", "id,tarea,tarea_codigo,cat_catalogo_catalogo,seg_cargo_cargo,fechaPlaneada_fh,porcentajeAvance", samm_web.web.f_str_empresaActual("doc_documento"))
    End Function

#End Region

#Region "Grilla"

    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        Me.s_enlazarGrilla()

    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click

        ' A value of zero or less means no row is selected, and then only the grid is refreshed.
        If Me.gri_tareas.a_int_valorSeleccionado > 0 Then

            Dim tarea As New samm_datos.doc_tarea(Me.gri_tareas.a_int_valorSeleccionado, samm_web.web.f_int_usuarioActual)
            ' The task is flagged inactive and f_strActivar is called, rather than the row being
            ' deleted.
            tarea.a_bol_active = False
            tarea.f_strActivar(Nothing)

        End If

        Me.s_enlazarGrilla()

    End Sub

    Protected Sub gri_tareas_Seleccionar(sender As Object, e As EventArgs) Handles gri_tareas.Seleccionar
        Me.bti_editar.Enabled = Me.f_bln_validarPermiso("doc_tarea", "editar", True)
        Me.bti_eliminar.Enabled = Me.f_bln_validarPermiso("doc_tarea", "eliminar", True)
        ' The edit script is replaced only when editing is allowed; otherwise the button stays
        ' disabled with its previous script.
        If Me.bti_editar.Enabled Then
            Me.bti_editar.OnClientClick = "popup_ventanaNuevo('doc_tarea','' ,'' ,'' ,'&id=" & Me.gri_tareas.a_int_valorSeleccionado & "');return false;"
        End If
    End Sub

#End Region


End Class
End Namespace
