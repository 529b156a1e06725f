' Edits, for one document subtype, which state-to-state transitions are allowed, shown as a square
' grid of checkboxes. When given a subtype id, the control derives the document type, builds one
' row and one checkbox column per state of that type, and then ticks the transitions already
' saved. The document type is kept in ViewState so that Page_Load can rebuild the dynamic columns
' on each postback before the update button reads the boxes. Saving sends the ticked
' origin-destination pairs to the data layer and raises the accept event only when no message
' comes back.
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Public Class controles_doc_pop_configEstados
    Inherits Componente

    ''' <summary>
    ''' Held in ViewState across postbacks; it reads as 0 until a subtype with a positive id has
    ''' been set, and that 0 keeps Page_Load from building the grid.
    ''' </summary>
    Public Property m_int_tipodocumento() As Integer
        Get
            Return ViewState("m_int_tipodocumento")
        End Get

        Set(ByVal value As Integer)
            ViewState("m_int_tipodocumento") = value
        End Set
    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        ' Non-positive ids leave the grid unbuilt. The grid must be bound before the checks are
        ' marked, because the checkboxes exist only after binding.
        If CType(p_str, Integer) > 0 Then
            a_int_idRegistro = CType(p_str, Integer)
            m_int_tipodocumento = (New doc_subtipoDocumento(a_int_idRegistro, -1)).a_int_id_tipoDocumento
            s_enlazarGrilla()
            s_marcarChecks()
        End If
    End Sub

    Private Sub s_marcarChecks()
        ' Reads the active transitions saved for this subtype as pairs of origin and destination
        ' state ids.
        Dim l_dttEstadosTransicion As Data.DataTable = doc_estadoTipoDocumento_subtipoDocumento.f_dttdoc_estadoTipoDocumento_subtipoDocumentos("active=1 and id_subtipodocumento=" & a_int_idRegistro, "id_estadotipodocumento,id_estadotipodocumento_destino", "id_estadotipodocumento as origen,id_estadotipodocumento_destino as destino", web.f_str_empresaActual("doc_estadoTipoDocumento_subtipoDocumento"))

        Dim l_checkActual As CheckBox

        ' Every grid row is searched for every transition, using the checkbox ID
        ' origin-destination. Rows without a match find nothing and are skipped. Boxes are only
        ' ticked here, never cleared.
        For Each l_grv_fila As GridViewRow In grd_matriz.Rows
            For Each l_dtr_fila As DataRow In l_dttEstadosTransicion.Rows
                l_checkActual = CType(l_grv_fila.FindControl("" & l_dtr_fila.Item("origen") & "-" & l_dtr_fila.Item("destino")), CheckBox)

                If l_checkActual IsNot Nothing Then
                    l_checkActual.Checked = True
                End If

            Next
        Next

    End Sub

    Private Sub s_enlazarGrilla()
        ' States are ordered by orden. s_guardarGrilla reloads them the same way and matches grid
        ' rows to table rows by position, so both queries must keep the same filter and order.
        Dim l_dttEstados As Data.DataTable = doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("id_tipodocumento=" & m_int_tipodocumento, "orden", "id,estadotipodocumento", web.f_str_empresaActual("doc_estadoTipoDocumento"))

        Dim l_int_fila As Integer = 0
        ' Columns are cleared first because this runs on every load and on each new parameter;
        ' without the clear, columns would pile up.
        grd_matriz.Columns.Clear()
        grd_matriz.DataSource = l_dttEstados

        Dim l_bfl_estadoActual As New BoundField
        l_bfl_estadoActual.DataField = "estadoTipoDocumento"
        grd_matriz.Columns.Add(l_bfl_estadoActual)

        Dim l_tpl_estadoPosible As TemplateField

        ' For each state, this adds a checkbox column headed by the state's name and a tooltip<id>
        ' text column to the table. For states 3 and 5, the grid gets the columns name, 3 and 5,
        ' and the table gets tooltip3 and tooltip5.
        For l_int_fila = 0 To l_dttEstados.Rows.Count - 1
            l_dttEstados.Columns.Add("tooltip" & l_dttEstados.Rows(l_int_fila).Item("id"), GetType(String))

            l_tpl_estadoPosible = New TemplateField
            l_tpl_estadoPosible.HeaderText = CType(l_dttEstados.Rows(l_int_fila).Item("estadoTipoDocumento"), String)
            l_tpl_estadoPosible.ItemTemplate = New samm_controles.checkboxGrilla(CType(l_dttEstados.Rows(l_int_fila).Item("id"), Integer))
            grd_matriz.Columns.Add(l_tpl_estadoPosible)
        Next

        l_dttEstados.AcceptChanges()

        ' Fills each tooltip cell with the row state's name and the column state's name; for
        ' example, row Open and column Closed give "Open || Closed".
        For l_int_fila = 0 To l_dttEstados.Rows.Count - 1
            For l_int_columna As Integer = 0 To l_dttEstados.Rows.Count - 1
                l_dttEstados.Rows(l_int_fila).Item("tooltip" & l_dttEstados.Rows(l_int_columna).Item("id")) = l_dttEstados.Rows(l_int_fila).Item("estadoTipoDocumento") & " || " & l_dttEstados.Rows(l_int_columna).Item("estadoTipoDocumento")
            Next
        Next

        grd_matriz.DataBind()

        l_int_fila = 0

        ' Grid rows follow table row order, so row n belongs to state n. Its checkbox for that
        ' same state, on the diagonal, is hidden, leaving no self-transition to tick.
        For Each l_row As GridViewRow In grd_matriz.Rows
            CType(l_row.FindControl(l_dttEstados.Rows(l_int_fila).Item("id") & "-" & l_dttEstados.Rows(l_int_fila).Item("id")), CheckBox).Visible = False
            l_int_fila += 1
        Next

    End Sub

    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        s_guardarGrilla()
    End Sub

    Public Sub s_guardarGrilla()
        ' Reloads the states with the same filter and order as s_enlazarGrilla, so that grid row n
        ' maps to state row n.
        Dim l_dttEstados As Data.DataTable = doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("id_tipodocumento=" & m_int_tipodocumento, "orden", "id,estadotipodocumento", web.f_str_empresaActual("doc_estadoTipoDocumento"))
        Dim l_checkActual As CheckBox
        Dim l_arlTransiciones As New ArrayList
        Dim l_int_idEstadoActual As Integer
        Dim l_int_fila As Integer = 0
        Me.lbl_mensaje.Text = ""

        ' Collects each ticked box as an (origin, destination) pair. For example, in the row of
        ' state 3, a ticked box 3-5 adds (3, 5).
        For Each l_row As GridViewRow In grd_matriz.Rows
            l_int_idEstadoActual = l_dttEstados.Rows(l_int_fila).Item("id")
            For Each l_dtr_fila As DataRow In l_dttEstados.Rows
                l_checkActual = CType(l_row.FindControl("" & l_int_idEstadoActual & "-" & l_dtr_fila.Item("id")), CheckBox)

                If l_checkActual IsNot Nothing Then
                    If l_checkActual.Checked Then
                        l_arlTransiciones.Add(New DictionaryEntry(l_int_idEstadoActual, l_dtr_fila.Item("id")))
                    End If
                End If
            Next

            l_int_fila += 1
        Next

        ' The data layer returns an empty string on success and a message otherwise; the message
        ' is shown in the label.
        Me.lbl_mensaje.Text = (New doc_estadoTipoDocumento_subtipoDocumento).f_str_guardarAsignacion(a_int_idRegistro, l_arlTransiciones, web.f_str_empresaActual("doc_estadoTipoDocumento_subtipoDocumento"), web.f_str_licencia(True))

        ' Only a save with no message raises the accept event; otherwise the message stays on
        ' screen.
        If Me.lbl_mensaje.Text = "" Then
            OnAceptar(Me, Nothing)
        End If

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Rebuilds the dynamic columns on every request, postbacks included, so the checkboxes
        ' exist again before the update click handler reads their checked state.
        If m_int_tipodocumento > 0 Then
            s_enlazarGrilla()
        End If
    End Sub

End Class
End Namespace
