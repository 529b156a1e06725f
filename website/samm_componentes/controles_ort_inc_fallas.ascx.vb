' A user control that lists failure records for the equipment of a stored programming as a tree of
' checkable nodes, pre-checks those already recorded against it, and saves the checked set.
' s_enlazar loads the programming, its work-order document and the matching traceability events.
' It then hands the event ids to s_agregarFallas, which builds the tree in s_cargarFallas and
' checks nodes in s_enlazarfallas. The programming id and the events table are kept in ViewState
' across postbacks, and s_guardar reuses both when saving.
Imports capadatos.samm_datos
Imports System.Web.UI
Imports samm_logica
Imports System.Web.UI.WebControls
Imports capadatos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_ort_inc_fallas
    Inherits samm_web.formularioASCX

#Region "atributes"
    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; s_enlazar only loads data when this is above
    ''' zero.
    ''' </summary>
    Public Property m_int_programacion() As Integer
        Get
            Return Me.ViewState("m_int_programacion")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("m_int_programacion") = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the event rows from the last s_enlazar, so s_guardar passes the events as they stood
    ''' at the last bind.
    ''' </summary>
    Private Property m_dtt_eventos() As DataTable
        Get
            Return Me.ViewState("m_dtt_eventos")
        End Get
        Set(ByVal Value As DataTable)
            Me.ViewState("m_dtt_eventos") = Value
        End Set
    End Property

#End Region

    Public Sub s_enlazar()
        Dim l_ort_programacion As ort_programacion = Nothing
        Dim l_fallas As String = ""
        Dim l_doc_documento As doc_documento_ot = Nothing
        Dim l_dtt_eventos As DataTable = Nothing


        Me.chb_fallas.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "verTodasFamilias")
        ' Can be overridden below by s_cambiarEstadoControlesFallas when a programming is loaded.
        Me.bti_aceptar.Enabled = web.f_bln_empresaActualEsHoja()


        If Me.m_int_programacion > 0 Then
            l_ort_programacion = New ort_programacion(m_int_programacion, web.f_int_usuarioActual)
            l_doc_documento = New doc_documento_ot(l_ort_programacion.a_int_id_documento_ot, web.f_int_usuarioActual)
            ' The filter is built from integer ids, and matches the report, document and equipment
            ' of this programming.
            l_dtt_eventos = equ_trazabilidad.f_dttequ_trazabilidades(" id_reporteTecnico=" & l_ort_programacion.a_int_id_reporteTecnico & " and id_documento= " & l_ort_programacion.a_int_id_documento_ot & " and id_equipo=" & l_doc_documento.a_int_id_equipo, "", "id,id_evento ", web.f_str_empresaActual)

            Me.m_dtt_eventos = l_dtt_eventos

            ' Builds a comma list of event ids; for example, rows with id_evento 12 and 15 give
            ' "12,15," and the trailing comma is removed below to give "12,15".
            For Each row As DataRow In l_dtt_eventos.Rows
                l_fallas &= row("id_evento") & ","
            Next
            If l_fallas <> "" Then l_fallas = l_fallas.Remove(l_fallas.LastIndexOf(","), 1)

            ' Called even with no events so the tree is still built; an empty list only skips the
            ' checking step.
            s_agregarFallas(l_fallas, l_doc_documento.a_int_id_equipo)
        End If
        ' Only set when m_int_programacion is above zero; otherwise the three controls keep their
        ' earlier enabled state.
        If l_ort_programacion IsNot Nothing Then
            s_cambiarEstadoControlesFallas(l_ort_programacion.a_int_id_reporteTecnico)
        End If
    End Sub

    Private Sub s_agregarFallas(ByVal p_str_fallas As String, ByVal p_int_equipo As Integer)
        s_cargarFallas(p_int_equipo)

        If p_str_fallas <> "" Then s_enlazarfallas(p_str_fallas)
    End Sub

#Region "enlazarFallas"
    Private Sub s_cargarFallas(ByVal p_int_equipo As Integer)
        Dim l_equ_equipo As New equ_equipo(p_int_equipo, web.f_int_usuarioActual)
        Dim l_equ_nodoFalla As TreeNode = Nothing


        ' Cleared first so rebinding after a save or a checkbox toggle does not add duplicate
        ' nodes.
        Me.trv_fallas.Nodes.Clear()
        Dim l_dtt_fallas As DataTable = Nothing
        ' When checked, all failures of the company are listed; otherwise only those active for
        ' the family of the equipment's catalogue entry.
        If Me.chb_fallas.Checked Then
            l_dtt_fallas = equ_falla.f_dttequ_fallas("", "", "id,falla + ' - ' +equ_tipofalla_tipofalla as Falla", web.f_str_empresaActual("equ_falla"))
        Else
            l_dtt_fallas = equ_falla.f_dttequ_fallas(" id in (select id_falla from equ_familia_falla where active = 1 and  id_familia=" & New cat_catalogo_equipo(l_equ_equipo.a_int_id_catalogo_equipo, -1).a_int_id_familia & ") ", "", "id,falla + ' - ' +equ_tipofalla_tipofalla as Falla", web.f_str_empresaActual("equ_falla"))
        End If

        If l_dtt_fallas IsNot Nothing And l_dtt_fallas.Rows.Count > 0 Then
            For Each row As DataRow In l_dtt_fallas.Rows
                ' Node text is the combined failure label and node value is the failure id, which
                ' s_enlazarfallas and f_intV_listaFallas read back.
                l_equ_nodoFalla = New TreeNode(row.Item("falla").ToString(), row("id"))
                l_equ_nodoFalla.Target = "_blank"
                l_equ_nodoFalla.NavigateUrl = web.f_str_sitioWeb & "/forms/equ/equ_falla.aspx?id=" & row("id")


                Me.trv_fallas.Nodes.Add(l_equ_nodoFalla)
            Next
            Me.pnl_fallas.Visible = True
            Me.bti_aceptar.Visible = True
            Return
        End If
        ' With no failure rows, the panel and the accept button are hidden.
        Me.bti_aceptar.Visible = False
        Me.pnl_fallas.Visible = False

    End Sub
    Private Sub s_enlazarfallas(ByVal p_str_fallas As String)
        ' Maps each event id to its failure id; a node is checked if any event refers to its
        ' failure.
        Dim l_dtt_eventos As DataTable = dis_evento.f_dttdis_eventos("id in(" & p_str_fallas & ")", "", "id,id_falla ", web.f_str_empresaActual)

        For Each l_dr_eventos As DataRow In l_dtt_eventos.Rows
            For Each nodo As TreeNode In Me.trv_fallas.Nodes
                If CType(l_dr_eventos("id_falla"), Integer) = CType(nodo.Value, Integer) Then

                    nodo.Checked = True
                End If
            Next
        Next

    End Sub
#End Region


    ''' <summary>
    ''' Returns ids of checked top-level nodes in tree order, or an empty array if none are checked.
    ''' </summary>
    Public Function f_intV_listaFallas() As Integer()


        Dim l_intr_lista As New ArrayList
        For Each nodo As TreeNode In Me.trv_fallas.Nodes
            If nodo.Checked Then l_intr_lista.Add(CType(nodo.Value, Integer))
        Next
        Return l_intr_lista.ToArray(GetType(Integer))
    End Function

    Private Sub s_guardar()
        Me.lbl_mensaje.Text = Reporte.f_str_guardarFallas(f_intV_listaFallas(), New ort_programacion(m_int_programacion, web.f_int_usuarioActual), m_dtt_eventos)

        ' An empty result from the save means success. Otherwise, the returned text stays as the
        ' message and the label is made visible.
        If Me.lbl_mensaje.Text = "" Then
            Me.lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
        Else
            Me.lbl_mensaje.Visible = True
        End If

    End Sub

#Region "Cambiar Estado Controles"
    Private Sub s_cambiarEstadoControlesFallas(ByVal p_int_reporte As Integer)
        Dim puedeCargarFallas As Boolean = False

        ' A single permission result drives the tree, the button and the checkbox together.
        puedeCargarFallas = Reporte.f_bol_puedereportar(p_int_reporte, web.f_int_usuarioActual, web.f_str_empresaActual)


        Me.trv_fallas.Enabled = puedeCargarFallas
        Me.bti_aceptar.Enabled = puedeCargarFallas
        Me.chb_fallas.Enabled = puedeCargarFallas
    End Sub
#End Region

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        ' Save first, then rebind, so ViewState events and tree checks reflect what was stored.
        s_guardar()
        s_enlazar()

    End Sub

    Protected Sub chb_fallas_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_fallas.CheckedChanged
        ' Rebinding rebuilds the tree from stored events, so checks not yet saved are dropped.
        s_enlazar()
    End Sub


End Class
End Namespace
