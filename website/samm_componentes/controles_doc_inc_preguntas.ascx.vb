' Shows the questions that belong to the current record in a grid and wires the toolbar buttons to
' client-side popup scripts. s_enlazar runs when the component is bound and again from the refresh
' button. It reloads the grid, clears the selection and disables the edit and options buttons.
' Selecting a row enables those buttons and puts the selected value into their popup query
' strings. Sorting or paging disables them again.
Imports System.Web.UI
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Public Class controles_doc_inc_preguntas
    Inherits Componente

#Region "Eventos"

    ''' <summary>
    ''' Sorting and paging leave the edit and options buttons disabled until the Seleccionar handler
    ''' runs for a new row.
    ''' </summary>
    Protected Sub gri_preguntas_Ordenar(sender As Object, e As EventArgs) Handles gri_preguntas.Ordenar
        bti_editar.Enabled = False
        btiOpciones.Enabled = False
    End Sub

    Protected Sub gri_preguntas_Paginar(sender As Object, e As EventArgs) Handles gri_preguntas.Paginar
        bti_editar.Enabled = False
        btiOpciones.Enabled = False
    End Sub

    Protected Sub gri_estados_Seleccionar(sender As Object, e As EventArgs) Handles gri_preguntas.Seleccionar
        bti_editar.Enabled = True
        btiOpciones.Enabled = True
        ' The selected value is baked into the client script, so a click opens the popup for that
        ' row without a postback. For example, value 15 gives '&id=15' here and '&p=15' for
        ' options. The trailing return false stops the button from posting back.
        bti_editar.OnClientClick = "popup_ventanaNuevo('doc_pregunta','','','','&id=" & gri_preguntas.a_int_valorSeleccionado & "');return false;"
        btiOpciones.OnClientClick = "popup_ventanaNuevo('inc_opcionesRespuesta','opc','','','&p=" & gri_preguntas.a_int_valorSeleccionado & "');return false;"
    End Sub

    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        Me.s_enlazar(Me.a_int_idRegistro)
    End Sub

#End Region

#Region "Métodos"

    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)

        bti_nuevo.Enabled = Me.a_obj_seg.f_bln_tienePermiso("doc_pregunta", "crear")

        ' With no positive id the grid is not bound and the new-button script is not set.
        If Me.a_int_idRegistro > 0 Then
            Me.s_enlazarGrilla()
            bti_nuevo.OnClientClick = "popup_ventanaNuevo('doc_pregunta','' ,'' ,'' ,'&tid=" & Me.a_int_idRegistro & "');return false;"
            gri_preguntas.a_int_indiceSeleccionado = -1
            bti_editar.Enabled = False
            btiOpciones.Enabled = False
        End If
    End Sub

#End Region

#Region "Métodos privados"

    Private Sub s_enlazarGrilla()
        Dim dtt_tipos As DataTable
        ' Rows are filtered by id_evaluacion equal to the current record id, and only these five
        ' columns are requested, scoped to the current company for doc_pregunta.
        dtt_tipos = doc_pregunta.f_dttdoc_preguntas("id_evaluacion=" & Me.a_int_idRegistro, "", "id,pregunta,orden,activa,valor", web.f_str_empresaActual("doc_pregunta"))
        gri_preguntas.s_enlazar(dtt_tipos, False)
        gri_preguntas.a_int_indiceSeleccionado = -1
    End Sub

#End Region

End Class
End Namespace
