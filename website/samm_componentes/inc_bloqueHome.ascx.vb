' Lists the home blocks as checkboxes for one profile, ticks those the profile has active, and
' saves the ticked set for it. s_enlazar keeps the profile id in ViewState and loads the
' catalogue, then s_seleccionarBloques marks saved choices. The accept click saves the id array
' built by f_intV_crearLista.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_componentes
Partial Public Class controles_seguridad_inc_bloqueHome
    Inherits Componente

    Private a_dtt_bloqueHome As DataTable

    ''' <summary>
    ''' ViewState keeps the id that s_enlazar sets, so it is still there when the accept click posts
    ''' back.
    ''' </summary>
    Public Property a_int_idPerfil() As Integer
        Get
            Return ViewState("a_int_idPerfil")
        End Get
        Set(ByVal Value As Integer)
            ViewState("a_int_idPerfil") = Value
        End Set
    End Property

    Protected Sub btn_acepta_Click(sender As Object, e As ImageClickEventArgs) Handles btn_acepta.Click
        s_guardar()
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_int_idperfil As Integer)
        MyBase.s_enlazar(p_int_idperfil)
        Dim p_lst_item As ListItem
        Dim bol_usarRecordatorios = Documento.f_bol_usarRecordatorios(samm_web.web.f_str_empresaActual())
        a_int_idPerfil = p_int_idperfil
        a_dtt_bloqueHome = gui_bloqueHome.f_dttgui_bloqueHomes("", "", "", "")
        a_dtt_bloqueHome.DefaultView.RowStateFilter = DataViewRowState.CurrentRows
        a_dtt_bloqueHome.DefaultView.RowFilter = "bloqueHome='recordatorio'"
        ' The reminder block is dropped only when the catalogue has that row and the company does
        ' not use reminders. In that case the table is replaced by the filtered copy.
        If a_dtt_bloqueHome.DefaultView.ToTable.Rows.Count > 0 Then
            ' Condición para mostrar el bloque de recordatorios
            If Not bol_usarRecordatorios Then
                a_dtt_bloqueHome.DefaultView.RowFilter = "bloqueHome<>'recordatorio'"
                a_dtt_bloqueHome = a_dtt_bloqueHome.DefaultView.ToTable
            Else
                a_dtt_bloqueHome.DefaultView.RowFilter = ""
            End If
        End If
        cbl_bloquesHome.Items.Clear()
        ' This reads the table's rows, not DefaultView, so a filter left on the view hides nothing
        ' here.
        For Each dr As DataRow In a_dtt_bloqueHome.Rows
            p_lst_item = New ListItem(dr("bloqueHome").ToString, CInt(dr("id")))
            cbl_bloquesHome.Items.Add(p_lst_item)
        Next
        s_seleccionarBloques()
    End Sub

    Private Sub s_seleccionarBloques()
        Dim dtt_infoBloques As DataTable = seg_perfil_bloqueHome.f_dttseg_perfil_bloqueHomes("id_perfil=" & a_int_idPerfil, "", "id_bloquehome, active", "")

        For Each dr As DataRow In dtt_infoBloques.Rows
            ' Rows for blocks not in the list, such as a removed reminder block, are skipped.
            If dr("active") And Not cbl_bloquesHome.Items.FindByValue(dr("id_bloquehome")) Is Nothing Then
                cbl_bloquesHome.Items.FindByValue(dr("id_bloquehome")).Selected = True
            End If
        Next
    End Sub

    Private Sub s_guardar()
        Dim int_idsBloquesHome As Integer()
        int_idsBloquesHome = f_intV_crearLista()
        Dim p_bsn_bloques As New seg_perfil_bloqueHome(samm_web.web.f_int_usuarioActual())
        p_bsn_bloques.f_str_actualizarXperfil(int_idsBloquesHome, a_int_idPerfil, samm_web.web.f_str_empresaActual, samm_web.web.f_str_licencia(True))
    End Sub

    Private Function f_intV_crearLista() As Integer()
        ' Starts with one slot, shrinks to an empty array (upper bound -1), then grows one slot
        ' per ticked item. Ticking 3 and 7 gives {3, 7}, and ticking none gives a zero-length
        ' array.
        Dim int_idsActividades(0) As Integer
        ReDim Preserve int_idsActividades(UBound(int_idsActividades) - 1)
        For Each objItem As ListItem In cbl_bloquesHome.Items
            If objItem.Selected Then
                ReDim Preserve int_idsActividades(UBound(int_idsActividades) + 1)
                int_idsActividades(UBound(int_idsActividades)) = CInt(objItem.Value)
            End If
        Next
        Return int_idsActividades
    End Function

End Class
End Namespace
