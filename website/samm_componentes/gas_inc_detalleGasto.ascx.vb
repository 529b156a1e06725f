' Lists the detail lines of one expense (gasto) in a grid and lets the user add, edit or delete
' them through popups. s_enlazar is the entry point: it resets the selection, sets which buttons
' work from the expense state and the user's permissions, and then calls s_cargarGrilla.
' s_cargarGrilla adds to each detail row the work orders (OT) it is linked to, and adds equipment
' names as tooltips. Selecting a grid row stores its id in ViewState. The edit and delete buttons
' act on that stored id, and delete rebinds the grid afterwards.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Namespace samm_componentes
Partial Public Class controles_gas_inc_detalleGasto
    Inherits Componente

    ''' <summary>
    ''' The id of the selected detail is kept in ViewState so it survives the postback between
    ''' selecting a row and clicking delete. Before any row is selected, ViewState returns Nothing,
    ''' which converts to 0.
    ''' </summary>
    Public Property a_int_idDetalle As Integer
        Get
            Return ViewState("a_int_idDetalle")
        End Get
        Set(value As Integer)
            ViewState("a_int_idDetalle") = CInt(value)
        End Set
    End Property
#Region "Controles"

    Protected Sub gri_detalle_Seleccionar(sender As Object, e As EventArgs) Handles gri_detalle.Seleccionar
        a_int_idDetalle = gri_detalle.a_int_valorSeleccionado
        ' The edit button opens the popup only after a row is selected. s_enlazar sets its client
        ' click to "return false;", so it does nothing until this handler passes the chosen id.
        CType(bti_editar, ImageButton).OnClientClick = "popup_ventanaNuevo('gas_detalleGasto','' ,'' ,'' ,'&id=" & a_int_idDetalle & "');return false;"
    End Sub

    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click

        ' A zero id means nothing is selected, because s_enlazar resets it on every bind. In that
        ' case, or when the user lacks permission, nothing happens.
        If a_int_idDetalle > 0 AndAlso f_bln_validarPermiso("gas_detalleGasto", "eliminar", False) Then
            Dim ld_gas As New gas_detalleGasto(a_int_idDetalle, web.f_int_usuarioActual)
            Dim ldtt_detallesEnOt As DataTable

            ' Every OT link row for this detail is deactivated before the detail itself, so no
            ' active link is left pointing to an inactive detail.
            ldtt_detallesEnOt = gas_documento_ot_detalleGasto.f_dttgas_documento_ot_detalleGastos("id_detalleGasto=" & a_int_idDetalle, "", "id", "")

            For Each l_registro As DataRow In ldtt_detallesEnOt.Rows
                Dim ld_dot_gas As New gas_documento_ot_detalleGasto(l_registro("id"), web.f_int_usuarioActual)
                ld_dot_gas.a_bol_active = False
                ld_dot_gas.f_strActivar(Nothing)
            Next

            ld_gas.a_bol_active = False
            ld_gas.f_strActivar(Nothing)
            s_enlazar(a_int_idRegistro)
        End If
    End Sub

#End Region

    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' The selection is cleared on every bind, so the user must select a row again after a
        ' refresh or a delete.
        a_int_idDetalle = 0
        If a_int_idRegistro > 0 Then
            gri_detalle.a_int_indiceSeleccionado = -1
            Dim ld_estado As New gas_gasto(a_int_idRegistro, web.f_int_usuarioActual)
            ' If the expense is in the state that f_int_estadoDocumento returns for the code "CER"
            ' for the current company, all three buttons are disabled. The grid is still loaded.
            If CInt(ld_estado.a_int_id_estadoTipoDocumento) = samm_logica.Documento.f_int_estadoDocumento("CER", 0, web.f_str_empresaActual("gas_gasto")) Then
                s_ocultarControles()
            Else
                s_mostrarControles()
                ' Everything is enabled first, then edit, add and delete are narrowed by permission.
                CType(bti_editar, ImageButton).Enabled = a_obj_seg.f_bln_tienePermiso("gas_detalleGasto", "editar")
                CType(bti_agregar, ImageButton).Enabled = a_obj_seg.f_bln_tienePermiso("gas_detalleGasto", "crear")
                CType(bti_eliminar, ImageButton).Enabled = a_obj_seg.f_bln_tienePermiso("gas_detalleGasto", "eliminar")

                CType(bti_agregar, ImageButton).OnClientClick = "popup_ventanaNuevo('gas_detalleGasto','' ,'' ,'' ,'&gas=" & a_int_idRegistro & "');return false;"

                ' The edit button is blocked here on purpose; gri_detalle_Seleccionar replaces
                ' this script once a row is chosen.
                CType(bti_editar, ImageButton).OnClientClick = "return false;"
            End If
            s_cargarGrilla()
        Else
            s_ocultarControles()
        End If
    End Sub

    Private Sub s_cargarGrilla()

        Dim ldtt_detallesGasto As DataTable
        ' Only active details of this expense are loaded. The extra text column receives the OT
        ' labels in the loop below.
        ldtt_detallesGasto = gas_detalleGasto.f_dttgas_detalleGastos("active=1 and id_gasto=" & a_int_idRegistro, "", "id,cat_catalogo_codigoInventario,detalleGasto,fecha_ff,valor,cantidad", web.f_str_empresaActual("gas_detalleGasto"))
        ldtt_detallesGasto.Columns.Add("doc_documento_ot_documento_ot")
        Dim ldtt_dot_detallesEnOt As DataTable
        ' Returns one row for each combination of detail, OT and equipment linked to this expense,
        ' newest detail first. The prefijo column joins the OT prefix and number with a dash, so
        ' prefix "OT" with number 15 becomes "OT-15".
        ldtt_dot_detallesEnOt = gas_documento_ot_detalleGasto.f_dttgas_documento_ot_detalleGastos("active = 1 and gas_detallegasto_id_gasto=" & a_int_idRegistro & ") group by([id_detallegasto]),([doc_documento_ot_documento_numero]),([doc_documento_ot_prefijo]),([id_documento.ot]),([doc_documento.ot_id_equipo]",
                                                                                       " id_detallegasto desc ",
                                                                                       "[id_detallegasto],doc_documento_ot_prefijo +'-'+ cast (doc_documento_ot_documento_numero as varchar (45)) as prefijo,[id_documento.ot] as id_ot,[doc_documento.ot_id_equipo] as id_equipo",
                                                                                       web.f_str_empresaActual("gas_detallegasto"))

        ' Para equipos
        Dim ldtt_equipos As New DataTable
        ' Para documento ot
        Dim ldv_equipos As DataView
        ldv_equipos = New DataView(ldtt_dot_detallesEnOt, "", "", DataViewRowState.CurrentRows)

        Dim lstr_idDetalleEnOt As String = String.Empty
        Dim lstr_equipos As String = String.Empty
        For Each ldr_filaDocuentoOt As DataRow In ldtt_detallesGasto.Rows

            ' The view is narrowed to the OT links of the current detail. ToTable then gives that
            ' subset to f_str_campoToComas.
            ldv_equipos.RowFilter = "id_detallegasto=" & ldr_filaDocuentoOt("id")
            If ldv_equipos.Count > 0 Then
                lstr_idDetalleEnOt = samm_logica.Miscelanea.f_str_campoToComas(ldv_equipos.ToTable, "prefijo", ",")
                ldr_filaDocuentoOt("doc_documento_ot_documento_ot") = lstr_idDetalleEnOt

                Dim lstr_idEquipos As String
                lstr_idEquipos = samm_logica.Miscelanea.f_str_campoToComas(ldv_equipos.ToTable, "id_equipo", ",")

                ' The equipment ids joined with "," are placed inside an "id in (...)" filter, so
                ' that list must contain only numeric ids.
                ldtt_equipos = equ_equipo.f_dttequ_equipos("id in (" & lstr_idEquipos & ")", "", "id,equipo", web.f_str_empresaActual)
                If ldtt_equipos.Rows.Count > 0 Then
                    lstr_equipos = samm_logica.Miscelanea.f_str_campoToComas(ldtt_equipos, "equipo", ",")
                Else
                    lstr_equipos = ""
                End If

            Else
                ' Details with no OT link get 0 in the OT column instead of a label.
                ldr_filaDocuentoOt("doc_documento_ot_documento_ot") = 0
            End If
        Next

        gri_detalle.s_enlazar(ldtt_detallesGasto, False)

        ' Para Titulos

        Dim lgrv_mensaje As GridView

        ' grvLista is the inner GridView of gri_detalle. Cell index 9 depends on its column
        ' layout.
        lgrv_mensaje = gri_detalle.FindControl("grvLista")

        For Each lrow_ As GridViewRow In lgrv_mensaje.Rows

            ' Every grid row gets the same tooltip: the value lstr_equipos holds after the loop,
            ' taken from the last detail that had OT links.
            lrow_.Cells(9).ToolTip = lstr_equipos

        Next

        lgrv_mensaje = Nothing

    End Sub

    Private Sub s_mostrarControles()
        CType(bti_agregar, ImageButton).Enabled = True
        CType(bti_editar, ImageButton).Enabled = True
        CType(bti_eliminar, ImageButton).Enabled = True
    End Sub

    Private Sub s_ocultarControles()
        CType(bti_agregar, ImageButton).Enabled = False
        CType(bti_editar, ImageButton).Enabled = False
        CType(bti_eliminar, ImageButton).Enabled = False
    End Sub

    ''' <summary>
    ''' The script is registered on every load, including postbacks. The key "borrado" keeps it to
    ''' one copy per response.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Se corrige tema cuando se elimina de una grafica en un reporte
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "borrado", "javascript:ocultar_bocadillo();", True)
    End Sub
End Class
End Namespace
