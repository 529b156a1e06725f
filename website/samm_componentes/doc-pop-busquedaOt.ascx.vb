' Builds a filter expression for an advanced search from lookup selections, a technician choice
' and a grid of attribute rows, and hands it to the base class through OnAceptar.
' s_establecerParametro binds the attribute grid and the lookups; s_enlazarAtributos fills each
' row's dropdown with the options of that row's attribute. On accept, s_capturaFiltro runs up to
' three sub-queries (catalog equipment by brand and family, equipment attributes, and programming
' rows for the technician) and turns each result into an "in (…)" list, all joined with "and". A
' sub-query that matches nothing adds "id=0", so no row can match. The grid must be bound before
' s_capturaFiltro runs, since it reads each row's controls by id.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_logica

Namespace samm_componentes
Partial Class controles_doc_pop_busquedaOt
    Inherits Componente

    ''' <summary>
    ''' Establece que tabla consultar para llenar el repeater
    ''' </summary>
    ''' <param name="p_str">Tabla de donde obtener el query</param>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        ' The base parameter is set first, then the grid and the three lookups are bound;
        ' bus_tecnico is bound without having a table assigned here.
        MyBase.s_establecerParametro(p_str)
        Me.s_enlazarAtributos()
        busFamilia.a_str_tabla = "gen_familia"
        busFamilia.s_enlazar()
        busMarca.a_str_tabla = "cat_marca"
        busMarca.s_enlazar()
        bus_tecnico.s_enlazar()
    End Sub

    Public Sub s_enlazarAtributos()
        With Me.grvAtributos
            ' Only attributes flagged resaltado and esVariable are listed, and any with
            ' id_tipoAtributo 5 are left out; the table name comes from f_str_empresaActual.
            Dim dttatributos As DataTable = samm_datos.cat_atributo.f_dttcat_atributos("resaltado=1 and esVariable=1 and id_tipoAtributo<>" & 5, "", "", website.samm_web.web.f_str_empresaActual("cat_atributo"))
            .DataSource = dttatributos
            .DataBind()
            Dim strTablaopciones As String = website.samm_web.web.f_str_empresaActual("equ_opcionAtributo")
            ' All options for all attributes are read in one query and narrowed per row through
            ' the DataView below, rather than queried once per attribute.
            Dim dttEquipoOpcionesAtributos As DataTable = samm_datos.equ_opcionAtributo.f_dttequ_opcionAtributos("", "", "id,id_atributo,opcionAtributo as opcion", strTablaopciones)
            Dim dvwOpcionesAtributos As DataView = New DataView(dttEquipoOpcionesAtributos, "", "", DataViewRowState.CurrentRows)
            Dim lblOpcionesAtributo As Label
            For Each filaAtributo As GridViewRow In grvAtributos.Rows
                lblOpcionesAtributo = filaAtributo.FindControl("lbl")
                Dim drp As DropDownList = filaAtributo.FindControl("drp")
                ' The label "lbl" holds the attribute id. ToTable copies the filtered rows, so
                ' each dropdown keeps its own options when the filter changes for the next row.
                dvwOpcionesAtributos.RowFilter = "id_atributo=" & lblOpcionesAtributo.Text

                drp.DataSource = dvwOpcionesAtributos.ToTable
                drp.DataTextField = "opcion"
                drp.DataValueField = "id"
                drp.DataBind()
                ' The placeholder is inserted after DataBind so binding does not clear it; its
                ' value "0" is what s_capturaFiltro treats as no selection.
                drp.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, "0"))
                drp.SelectedValue = "0"
            Next
        End With
    End Sub

    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        Call Me.s_capturaFiltro()
    End Sub

    Public Sub s_capturaFiltro()
        ' Each condition is prefixed with " and ", and the first prefix is cut off before the
        ' filter is used.
        Dim strfiltroEq As String = ""
        If busMarca.ValorSeleccionado > 0 Then
            strfiltroEq &= " and [id_marca]=" & busMarca.ValorSeleccionado
        End If
        If busFamilia.ValorSeleccionado > 0 Then
            strfiltroEq &= " and [cat_catalogo_equipo_id_familia]=" & busFamilia.ValorSeleccionado
        End If

        ' Each attribute adds a group prefixed with "or ", and Substring(3) removes the first one.
        ' For example, "or (id_atributo= 7 …)or (…)" becomes "(id_atributo= 7 …)or (…)".
        Dim strfiltro As String = ""
        With grvAtributos
            Dim lblid_atributo As Label
            Dim lblid_atributoTipo As Label
            Dim txtValorDesde As TextBox
            Dim txtValorHasta As TextBox
            Dim drp As DropDownList
            Dim txt_texto As TextBox
            Dim tipo As String
            Dim fechaAva_desde As website.samm_controles.controles_general_fechaAvanzada
            Dim fechaAva_hasta As website.samm_controles.controles_general_fechaAvanzada
            For Each filaAtributo As GridViewRow In .Rows
                ' The label "lbl_1" holds the attribute's type code, which picks the kind of
                ' controls to read below.
                lblid_atributoTipo = filaAtributo.FindControl("lbl_1")
                lblid_atributo = filaAtributo.FindControl("lbl")
                tipo = lblid_atributoTipo.Text
                'Buscar por fechas
                Select Case tipo
                    Case "3"
                        fechaAva_desde = filaAtributo.FindControl("fec_desde")
                        fechaAva_hasta = filaAtributo.FindControl("fec_hasta")
                        ' A group is opened only when at least one date bound is filled and is
                        ' closed at the matching check below. Both bounds are strict comparisons
                        ' against equipoAtributo.
                        If fechaAva_desde.Texto <> "" Or fechaAva_hasta.Texto <> "" Then strfiltro &= "or (id_atributo= " & lblid_atributo.Text
                        If fechaAva_desde.Texto <> "" Then
                            strfiltro &= " and equipoAtributo>'" & CStr(fechaAva_desde.FechaSeleccionada).Replace("'", "''") & "'"
                        End If
                        If fechaAva_hasta.Texto <> "" Then
                            strfiltro &= " and equipoAtributo<'" & CStr(fechaAva_hasta.FechaSeleccionada).Replace("'", "''") & "'"
                        End If
                        If fechaAva_desde.Texto <> "" Or fechaAva_hasta.Texto <> "" Then strfiltro &= ")"
                        ' buscar por opciones
                    Case "4", "10", "9"
                        drp = filaAtributo.FindControl("drp")
                        ' Option-type attributes match on id_opcionAtributo; the "0" placeholder
                        ' fails the "> 0" test and adds nothing.
                        If drp.SelectedValue > 0 Then strfiltro &= "or (id_atributo= " & lblid_atributo.Text & "and id_opcionAtributo='" & drp.SelectedValue.Replace("'", "''") & "')"
                        'buscar por valores
                    Case "2"
                        txtValorDesde = filaAtributo.FindControl("txt_valor_desde")
                        txtValorHasta = filaAtributo.FindControl("txt_valor_hasta")

                        ' Range attributes use the same open/bound/close pattern as dates,
                        ' comparing equipoAtributo to the quoted text of each box.
                        If txtValorDesde.Text <> "" Or txtValorHasta.Text <> "" Then strfiltro &= "or (id_atributo= " & lblid_atributo.Text
                        If txtValorDesde.Text <> "" Then strfiltro &= " and equipoAtributo>'" & txtValorDesde.Text.Replace("'", "''") & "'"
                        If txtValorHasta.Text <> "" Then strfiltro &= " and equipoAtributo<'" & txtValorHasta.Text.Replace("'", "''") & "'"
                        If txtValorDesde.Text <> "" Or txtValorHasta.Text <> "" Then strfiltro &= ")"
                        ' buscar textos
                    Case "1"
                        txt_texto = filaAtributo.FindControl("txt_texto")

                        ' Text attributes match any equipoAtributo containing the entered text.
                        If txt_texto.Text <> "" Then strfiltro &= "or (id_atributo= " & lblid_atributo.Text & "and equipoAtributo like '%" & txt_texto.Text.Replace("'", "''") & "%')"

                End Select
            Next
        End With
        Dim dttEquipoAtributo As DataTable
        ' With no attribute criteria, an empty table leaves strEquipos empty, so no equipment
        ' restriction is added.
        If strfiltro = "" Then
            dttEquipoAtributo = New DataTable
        Else
            dttEquipoAtributo = samm_datos.equ_equipoAtributo.f_dttequ_equipoAtributos(strfiltro.Substring(3), "", "id_equipo", website.samm_web.web.f_str_empresaActual("equ_equipoAtributo"))
        End If
        Dim strEquipos As String = ""

        For Each fila As DataRow In dttEquipoAtributo.Rows
            ' This builds ",4,9,…"; the leading comma is cut off where the list is used. An
            ' equipment matching several attributes appears more than once, which an "in" list
            ' accepts.
            strEquipos &= "," & fila("id_equipo")
        Next

        If strfiltroEq <> "" Then
            ' Substring(4) drops the leading " and ", e.g. " and [id_marca]=3" becomes
            ' "[id_marca]=3". The brand and family conditions are then replaced by the list of
            ' matching catalog ids.
            Dim dttEquipos As DataTable = samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos(strfiltroEq.Substring(4), "", "id", website.samm_web.web.f_str_empresaActual("cat_catalogo.equipo"))
            If dttEquipos.Rows.Count > 0 Then
                strfiltroEq = "and [equ_equipo_id_catalogo.equipo] in (" & Miscelanea.f_str_campoToComas(dttEquipos, "id", ",") & ")"
            Else
                strfiltroEq = "and id=0"
            End If
        End If

        If bus_tecnico.ValorSeleccionado > 0 Then
            ' The ids of OT documents programmed for the selected user come back aliased as id_ot;
            ' the where text is passed with its own ") group by (" part.
            Dim dttProgramacion_tecnico As DataTable = samm_datos.ort_programacion.f_dttort_programaciones("id_usuario=" & Me.bus_tecnico.ValorSeleccionado & ") group by ([id_documento.ot]", "1", "[id_documento.ot] as id_ot", website.samm_web.web.f_str_empresaActual("doc_documento.ot"))
            If dttProgramacion_tecnico.Rows.Count > 0 Then
                strfiltroEq &= " and id in (" & Miscelanea.f_str_campoToComas(dttProgramacion_tecnico, "id_ot", ",") & ")"
            Else
                strfiltroEq &= " and id=0"
            End If
        End If

        ' If attributes were searched but no equipment matched, "id=0" keeps the result empty
        ' instead of ignoring the attribute criteria.
        If strEquipos <> "" Then
            strfiltroEq &= " and id_equipo in (" & strEquipos.Substring(1) & ")"
        ElseIf strfiltro <> "" Then
            strfiltroEq &= " and id=0"
        End If

        ' Every prefix here is either "and " or " and ", both four characters long, so
        ' Substring(4) strips it. Math.Min returns "" when no criteria were given.
        MyBase.OnAceptar(New CommandEventArgs("filtroAvanzado", strfiltroEq.Substring(Math.Min(4, strfiltroEq.Length))))
    End Sub

End Class
End Namespace
