' Popup that links equipment records to a document item and lets the user edit their serials.
' s_establecerParametro must run first: it reads an "item|document" string, stores the item id and
' its planned quantity in ViewState, preselects the document's client, and fills both the
' linked-equipment grid and the equipment picker. The picker's filter hides equipment already
' linked and narrows by the chosen client and branch, and it is disabled once the grid holds the
' planned quantity. Accepting inserts one link per picked equipment id and then writes every grid
' serial back to its equipment record. Deleting deactivates the links whose row checkbox was
' cleared.
Option Explicit On

Imports System.Data.Common
Imports samm_web = website.samm_web.web
Imports website.samm_web
Imports System.Web.UI.WebControls
Imports Newtonsoft.Json.Linq
Imports System.Data
Imports capadatos.samm_datos
Imports samm_logica.Miscelanea
Imports website.samm_controles
Imports website.samm_componentes
Imports website.samm_reportes
Imports System.Web.UI
Namespace samm_componentes
Partial Class controles_doc_pop_equiposSeriales
    Inherits Componente
    ''' <summary>
    ''' Planned quantity of the item, kept in ViewState so it survives postbacks; s_mostrarConsulta
    ''' compares the grid row count with it to decide whether more equipment may be picked.
    ''' </summary>
    Private Property a_int_cantidadPlaneada As Double
        Get
            Return CDbl(ViewState("a_int_cantidadPlaneada"))
        End Get
        Set(value As Double)
            ViewState("a_int_cantidadPlaneada") = value
        End Set
    End Property
    ''' <summary>
    ''' Item id used as id_itemDocumento in every query and insert here; before it is set, CInt of
    ''' the missing ViewState entry gives 0.
    ''' </summary>
    Private Property a_int_id_itemCatalogo As Integer
        Get
            Return CInt(ViewState("a_int_id_itemCatalogo"))
        End Get
        Set(value As Integer)
            ViewState("a_int_id_itemCatalogo") = value
        End Set
    End Property

    ''' <summary>
    ''' Expects "itemId|documentId", for example "15|40": item 15 supplies the planned quantity and
    ''' document 40 supplies the preselected client; with no "|" only the client label is set and
    ''' the client picker bound.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        lbl_id_tercero_cliente.Text = Resources.res_metadata.cnt_contrato_id_tercero

        bus_tercero_cliente.s_enlazar()
        If p_str.Split("|").Length > 1 Then

            a_int_id_itemCatalogo = CInt(p_str.Split("|")(0))

            Dim l_eje_itemDocumento As New doc_itemDocumento(a_int_id_itemCatalogo, samm_web.web.f_int_usuarioActual)
            a_int_cantidadPlaneada = l_eje_itemDocumento.a_dbl_cantidadPlaneado

            Dim l_eje_documento As New doc_documento_entrada(CInt(p_str.Split("|")(1)), samm_web.web.f_int_usuarioActual)
            bus_tercero_cliente.ValorSeleccionado = l_eje_documento.a_int_id_tercero_cliente
            ' Rebinding after setting ValorSeleccionado makes the picker show the document's
            ' client, which s_mostrarConsultaEquipo then uses as a filter.
            bus_tercero_cliente.s_enlazar()
            lbl_id_equipo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "equ_equipo_equipo_serial")
            ' The branch picker is bound without a client filter here; it is limited to one
            ' client's branches only when a client is chosen later.
            bus_sucursal.s_enlazar()

            ' The grid is filled before the picker filter is built; each method runs its own query
            ' for the same item.
            s_mostrarConsulta()
            s_mostrarConsultaEquipo()

            lbl_sucursal.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "dis_obra_id_sucursal")
        End If
    End Sub

    Private Sub s_mostrarConsulta()
        Dim l_dtt_equipoItemDocumento As DataTable = equ_equipo_itemDocumento.f_dttequ_equipo_itemDocumentos("active = 1 and id_itemDocumento = " & a_int_id_itemCatalogo, "", "", samm_web.web.f_str_empresaActual())

        grv_programacion.DataSource = l_dtt_equipoItemDocumento
        grv_programacion.DataBind()

        ' Every row starts checked; clearing a row's box marks that link for removal by
        ' btnEliminar_Click.
        For Each l_row As GridViewRow In grv_programacion.Rows

            CType(l_row.FindControl("chb_habilitar"), CheckBox).Checked = True

        Next
        If grv_programacion.Rows.Count > 0 Then
            ' The header checkbox gets client script with the grid's client id and row count, so
            ' it can toggle all row boxes in the browser.
            CType(grv_programacion.HeaderRow.FindControl("chb_habilitarT"), CheckBox).Attributes("onclick") = "javascript:habilitarTodos(this,'" + grv_programacion.ClientID + "'," & grv_programacion.Rows.Count & ")"
        End If

        ' With a planned quantity of 3, three linked rows disable the equipment picker and two
        ' leave it enabled.
        If grv_programacion.Rows.Count >= a_int_cantidadPlaneada Then
            bus_equipo.a_bol_deshabilitar = True
        Else
            bus_equipo.a_bol_deshabilitar = False
        End If

    End Sub

    Private Sub s_mostrarConsultaEquipo()
        Dim l_dtt_equipoItemDocumento As DataTable = equ_equipo_itemDocumento.f_dttequ_equipo_itemDocumentos("active = 1 and id_itemDocumento = " & a_int_id_itemCatalogo, "", "", samm_web.web.f_str_empresaActual())
        ' Despite its name this is a string of filter clauses, each starting with "and ".
        Dim l_int_equipo As String = ""

        If l_dtt_equipoItemDocumento.Rows.Count > 0 Then
            ' The model label comes from the first linked equipment only, from its catalog entry
            ' when it has one, otherwise from its own text field.
            Dim l_equ As New equ_equipo(CInt(l_dtt_equipoItemDocumento.Rows(0)("id_equipo")), samm_web.web.f_int_usuarioActual)
            If l_equ.a_int_id_catalogo_equipo > 0 Then
                Dim l_cat As New cat_catalogo_equipo(l_equ.a_int_id_catalogo_equipo, samm_web.web.f_int_usuarioActual)
                lbl_modelo.Text = l_cat.a_str_catalogo
            Else
                lbl_modelo.Text = l_equ.a_str_catalogo_equipo_aux
            End If


            Dim l_str_ids As String = samm_logica.Miscelanea.f_str_campoToComas(l_dtt_equipoItemDocumento, "id_equipo", ",")
            ' Already linked equipment is excluded so it cannot be picked twice for the same item.
            l_int_equipo = l_int_equipo & "and id_equipo not in (" & l_str_ids & ") "
        End If
        If bus_tercero_cliente.ValorSeleccionado > 0 Then
            l_int_equipo = l_int_equipo & "and id_tercero =" & bus_tercero_cliente.ValorSeleccionado & " "
        End If
        If bus_sucursal.ValorSeleccionado > 0 Then
            l_int_equipo = l_int_equipo & "and id_sucursal =" & bus_sucursal.ValorSeleccionado & " "
        End If
        ' Substring(3) drops the leading "and": "and id_tercero =7 " becomes " id_tercero =7 ";
        ' with no clauses the filter is cleared.
        bus_equipo.a_str_filtroTemporal = If(l_int_equipo.Length > 3, l_int_equipo.Substring(3), "")
        bus_equipo.s_enlazar()
    End Sub
    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Dim l_str_respuesta As String = ""
        Dim l_dbl_estado As Integer
        ' The picker value is a comma-separated list of equipment ids, and one link row is
        ' inserted per id.
        If bus_equipo.ValorSeleccionado <> "" Then
            For Each l_dbl_equipos As String In bus_equipo.ValorSeleccionado.Split(",")
                Dim l_eje_equipoItemDocumento As New equ_equipo_itemDocumento(CInt(samm_web.web.f_str_empresaActual))
                ' Ids of 0 or less, and an unset item, are skipped without an insert.
                If a_int_id_itemCatalogo > 0 And CDbl(l_dbl_equipos) > 0 Then
                    Dim l_equ_equipo As New equ_equipo(CInt(l_dbl_equipos), CInt(samm_web.web.f_str_empresaActual))
                    Dim l_doc_itemDocumento As New doc_itemDocumento(a_int_id_itemCatalogo, samm_web.web.f_int_usuarioActual)
                    l_eje_equipoItemDocumento.a_int_id_catalogo = l_doc_itemDocumento.a_int_id_catalogo
                    l_eje_equipoItemDocumento.a_int_id_itemDocumento = a_int_id_itemCatalogo
                    l_eje_equipoItemDocumento.a_str_equipo_itemDocumento = l_equ_equipo.a_str_equipo_serial
                    l_eje_equipoItemDocumento.a_int_id_equipo = CInt(l_dbl_equipos)
                    ' Each insert overwrites l_str_respuesta, so the check below sees only the
                    ' last insert's result.
                    l_str_respuesta = l_eje_equipoItemDocumento.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
                End If
            Next
            bus_equipo.ValorSeleccionado = 0
        End If

        ' Serials typed in the grid are saved back to the equipment record of every row, checked
        ' or not.
        Dim l_int_idEquipoItemDocumento As Integer = 0
        For Each l_row As GridViewRow In grv_programacion.Rows
            l_int_idEquipoItemDocumento = CInt(CType(l_row.FindControl("lblId"), Label).Text)
            Dim l_eje_equipoItem As New equ_equipo_itemDocumento(l_int_idEquipoItemDocumento, CInt(samm_web.web.f_str_empresaActual))
            Dim l_equ_equipo As New equ_equipo(l_eje_equipoItem.a_int_id_equipo, CInt(samm_web.web.f_str_empresaActual))
            Dim l_str_serial As String = CType(l_row.FindControl("txt_serial"), TextBox).Text
            l_equ_equipo.a_str_equipo_serial = l_str_serial
            l_equ_equipo.f_strActualizar(Nothing)
        Next

        ' An empty result rebinds the grid; otherwise the message is shown and the grid keeps its
        ' current rows.
        If l_str_respuesta = "" Then
            s_mostrarConsulta()
        Else
            lbl_mensaje.Text = l_str_respuesta
        End If
    End Sub

    Protected Sub btnEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btnEliminar.Click
        Dim l_int_idEquipoItemDocumento As Integer = 0
        For Each l_row As GridViewRow In grv_programacion.Rows
            ' Only unchecked rows are affected: the link is set inactive, updated, and then
            ' f_strActivar is called on it.
            If CType(l_row.FindControl("chb_habilitar"), CheckBox).Checked = False Then
                l_int_idEquipoItemDocumento = CInt(CType(l_row.FindControl("lblId"), Label).Text)

                Dim l_eje_equipoItemDocumento As New equ_equipo_itemDocumento(l_int_idEquipoItemDocumento, CInt(samm_web.web.f_str_empresaActual))
                l_eje_equipoItemDocumento.a_bol_active = False
                l_eje_equipoItemDocumento.f_strActualizar(Nothing)
                l_eje_equipoItemDocumento.f_strActivar(Nothing)

            End If
        Next
        ' Rebinding rechecks the remaining rows and re-evaluates the planned-quantity limit on the
        ' picker.
        s_mostrarConsulta()

    End Sub
    Protected Sub bus_tercero_cliente_seleccionar(sender As Object, e As System.EventArgs) Handles bus_tercero_cliente.seleccionar
        ' The equipment filter is rebuilt before the branch picker is restricted, so the branch
        ' still selected at that moment also takes part in the filter.
        s_mostrarConsultaEquipo()

        ' Only branches of the chosen client stay selectable.
        bus_sucursal.a_str_filtroTemporal = " id_tercero= " & bus_tercero_cliente.ValorSeleccionado
        bus_sucursal.s_enlazar()
    End Sub

    ''' <summary>
    ''' Choosing a branch only rebuilds the equipment picker's filter.
    ''' </summary>
    Protected Sub bus_sucursal_seleccionar(sender As Object, e As System.EventArgs) Handles bus_sucursal.seleccionar
        s_mostrarConsultaEquipo()
    End Sub
End Class
End Namespace
