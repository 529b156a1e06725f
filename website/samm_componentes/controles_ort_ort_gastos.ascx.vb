' Lets a user pick an item through busOtro, optionally limited to the catalog items of one OT
' document. s_enlazar finds that document's id from a technical report and keeps it in ViewState
' across postbacks. s_validarEntrada then sets or clears busOtro's filter and rebinds it, and it
' reruns whenever rblFiltroGastos changes.
Imports capadatos.samm_datos
Imports capadatos.samm
Imports samm_logica
Imports System.Web.UI
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_ort_ort_gastos
    Inherits Componente

    Dim m_obj_equipo As equ_equipo
    Dim m_obj_ot As doc_documento_ot
    Dim m_obj_reporte As ort_reporteTecnico
    ''' <summary>
    ''' Before any assignment the ViewState entry is Nothing, which converts to 0.
    ''' </summary>
    Public Property a_int_idOT() As Integer
        Get
            Return Me.ViewState("a_int_idOT")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idOT") = value
        End Set
    End Property
    Public Property valorSeleccionado() As String
        Get
            If busOtro.ValorSeleccionado IsNot Nothing Then
                Return busOtro.ValorSeleccionado
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            busOtro.ValorSeleccionado = value
        End Set
    End Property
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' For a non-positive id the selection is cleared first, so busOtro is rebound unfiltered
        ' before the list is hidden.
        If p_id > 0 Then

            Dim dt_otSeleccionada As DataTable
            m_obj_reporte = New ort_reporteTecnico(p_id, web.f_int_usuarioActual)
            dt_otSeleccionada = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & m_obj_reporte.a_int_id, "", "", web.f_str_empresaActual)
            ' Uses the first programming row for the report; if there are no rows, Rows(0) throws.
            a_int_idOT = dt_otSeleccionada.Rows(0).Item("id_documento.ot")
            rblFiltroGastos.Visible = True
            s_validarEntrada()
        Else
            rblFiltroGastos.ClearSelection()
            s_validarEntrada()
            rblFiltroGastos.Visible = False
        End If

    End Sub

    Public Sub s_validarEntrada()
        ' Both "" and "0" mean no filter. Any other value keeps only catalog ids listed as items
        ' of the stored OT document.
        If rblFiltroGastos.SelectedValue = "" Or rblFiltroGastos.SelectedValue = "0" Then
            busOtro.a_str_filtroTemporal = ""
            busOtro.s_enlazar()
        Else
            busOtro.a_str_filtroTemporal = "id in (select id_catalogo from doc_itemdocumento where id_documento=" & a_int_idOT & ")"
            busOtro.s_enlazar()
        End If
    End Sub
    Protected Sub rblFiltroGastos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rblFiltroGastos.SelectedIndexChanged
        s_validarEntrada()

    End Sub

    Public Event Seleccionar As EventHandler

End Class
End Namespace
