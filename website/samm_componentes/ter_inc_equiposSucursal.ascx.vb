' Shows the equipment of one branch in a paged grid with row checkboxes, and copies chosen branch
' data (contact, address, phone, zone) onto the checked equipment. s_enlazar is the entry point:
' it stores the branch id, sets permissions and binds the grid through s_enlazarGrilla. The
' checked ids live in a_arr_idcheck in ViewState. Before any rebind they are captured with
' s_seleccion, and after it they are restored with s_preseleccionar, so checks survive paging.
' Clicking a row cell posts back a Select command that points the edit button at that equipment's
' form.
Imports samm_logica
Imports System.Data
Imports capadatos
Imports capadatos.samm_datos
Imports website.samm_web

Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_ter_inc_equiposSucursal
    Inherits Componente


    ''' <summary>
    ''' Holds the ids of checked rows as the label texts read by s_seleccion, so they persist across
    ''' postbacks and pages. It is Nothing until s_seleccion first runs.
    ''' </summary>
    Public Property a_arr_idcheck() As ArrayList
        Get
            Return ViewState("a_arr_idcheck")
        End Get
        Set(ByVal value As ArrayList)
            ViewState("a_arr_idcheck") = value
        End Set
    End Property

    Protected Sub bti_actualizarInfo_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizarInfo.Click

        ' Captures the current page's checkboxes first, so rows checked just before clicking are
        ' included.
        s_seleccion()
        Dim sucursal As New ter_sucursal(a_int_idRegistro)
        Dim tercero As New ter_estadoTercero(sucursal.a_int_id_tercero)

        ' Each stored id is text, and the Integer loop variable converts it.
        For Each id As Integer In Me.a_arr_idcheck

            Dim equipo As New equ_equipo(id, web.f_int_usuarioActual)

            ' Only the boxes that are checked overwrite fields, so unchecked ones leave the
            ' equipment's existing values as they are.
            If Me.chkcontacto.Checked Then
                equipo.a_str_nombreContacto = sucursal.a_str_contacto
            End If

            If Me.chkdireccion.Checked Then
                equipo.a_str_ubicacion = sucursal.a_str_Direccion
            End If
            If Me.chktelefono.Checked Then
                equipo.a_str_telefonoContacto = sucursal.a_str_telefono
            End If
            If Me.chkzona.Checked Then
                equipo.a_int_id_zona = sucursal.a_int_id_zona
            End If
            ' Each equipment is saved on its own inside the loop, and the user id passed to its
            ' constructor goes with the save.
            equipo.f_strActualizar()
            equipo = Nothing

        Next

        ' Rebinding clears the row checkboxes, so the stored selection is reapplied right after.
        s_enlazarGrilla()
        s_preseleccionar()

    End Sub
    Protected Sub gri_equipos_Paginar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_equipos.Paginar
        ' Clears the edit button's client script when gri_equipos changes page, since its earlier
        ' selection may no longer be shown.
        DirectCast(Me.bti_editar, System.Web.UI.WebControls.ImageButton).OnClientClick = ""
    End Sub
    Protected Sub gri_equipos_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_equipos.Seleccionar
        ' Makes the edit button open the selected equipment's form in a new window; the trailing
        ' return false stops the button from posting back.
        DirectCast(Me.bti_editar, System.Web.UI.WebControls.ImageButton).OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/forms/equ/equ_equipo.aspx?id=" & gri_equipos.a_int_valorSeleccionado & "','_blank','');return false;"
    End Sub

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' Rebinds from the stored branch id. The selection is not captured first, so checks made
        ' on the current page are not kept.
        s_enlazar(a_int_idRegistro)
    End Sub

    Public Overrides Sub s_enlazar(p_int_idSucursal As Integer)
        MyBase.s_enlazar(p_int_idSucursal)
        ' Enables the new and edit buttons from the user's permissions on equ_equipo.
        DirectCast(Me.bti_nuevo, System.Web.UI.WebControls.ImageButton).Enabled = a_obj_seg.f_bln_tienePermiso("equ_equipo", "crear")
        DirectCast(Me.bti_editar, System.Web.UI.WebControls.ImageButton).Enabled = a_obj_seg.f_bln_tienePermiso("equ_equipo", "editar")

        grd_equiposSucursal.PageSize = 10
        grd_equiposSucursal.AllowPaging = True
        ' Stored so later handlers (refresh, paging, bulk update) can work without the id being
        ' passed again.
        Me.a_int_idRegistro = p_int_idSucursal

        ' A zero or negative id means there is no branch, so the controls are hidden and nothing
        ' is bound.
        If p_int_idSucursal > 0 Then

            Dim sucursal As New ter_sucursal(p_int_idSucursal, web.f_int_usuarioActual)
            s_mostrarControles()
            s_enlazarGrilla()
            ' The last argument carries extra query text; for tercero 12 and branch 7 it is
            ' "&ter=12&suc=7", so the new-equipment form opens preset to them.
            DirectCast(Me.bti_nuevo, System.Web.UI.WebControls.ImageButton).OnClientClick = "popup_ventanaNuevo('equ_equipo','" & "" & "' ,'" & "" & "' ,'" & "" & "' ,'" & "&ter=" & sucursal.a_int_id_tercero & "&suc=" & a_int_idRegistro & "');return false;"

        Else
            s_ocultarControles()
        End If


    End Sub
    ''' <summary>
    ''' Builds the filter, loads the equipment, adds computed columns, localizes headers and binds
    ''' the grid. p_str_filtro is appended straight after the base filter.
    ''' </summary>
    Private Sub s_enlazarGrilla(Optional ByVal p_str_filtro As String = "")
        Dim filtro As String = "id_sucursal=" & a_int_idRegistro

        Dim sucursal As New ter_sucursal(a_int_idRegistro)
        ' If the branch has a recursive code, the id filter is replaced by a prefix match. Code
        ' "01" matches "01", "0105" and so on, so equipment of nested branches is included.
        If Not sucursal.a_str_codigorecursiva.Equals("") Then
            filtro = " [ter_sucursal_codigorecursiva] like'" & sucursal.a_str_codigorecursiva & "%'"

        End If

        Dim dtt_equipos As DataTable
        ' Sorted newest-modified first; the third argument joins the top clause with the column
        ' list, and the company filter applies only when equ_equipo is marked multi-company.
        dtt_equipos = equ_equipo.f_dttequ_equipos(filtro & p_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas("id_sucursal=" & a_int_idRegistro, gri_equipos.s_obtenerNumeroRegistros) & "id,equipo,equipo_serial,[cat_catalogo.equipo_catalogo.equipo],cat_versionequipo_versionequipo,cat_sistema_sistema,ter_tercero_tercero,gen_zona_zona,ter_tercero_comprador_tercero,ter_tercero_comprador_tercero_nombrecorto,ubicacion,horometroactual,vencimientoGarantiaDistribuidor_ff,garantiaCancelada,[cat_catalogo.equipo_manejahorometro],[cat_catalogo.equipo_garantiaHoras],ter_sucursal_sucursal", IIf(Aplicacion.f_bol_tablaMultiempresa("equ_equipo"), web.f_str_empresaActual, ""))
        Dim hoy As DateTime = Date.Now

        dtt_equipos.Columns.Add("maneja")
        dtt_equipos.Columns.Add("garantia")

        For Each fila As DataRow In dtt_equipos.Rows
            ' garantia is False once the distributor warranty date is before now; a date equal to
            ' or later than now gives True.
            If (fila("vencimientoGarantiaDistribuidor_ff") < hoy) Then
                fila("garantia") = False
            Else
                fila("garantia") = True
            End If


            ' maneja gets the localized yes/no text from the catalog's hour-meter flag.
            If fila("cat_catalogo.equipo_manejahorometro") Then
                fila("maneja") = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
            Else
                fila("maneja") = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
            End If

        Next
        For Each campo As DataControlField In grd_equiposSucursal.Columns
            If campo.Visible Then
                With campo
                    ' A header written as "file,key" is looked up in that resource file.
                    ' "res_etiquetas,serial" becomes the text under key serial, and headers
                    ' without a comma are kept as they are.
                    If Not .HeaderText = "" AndAlso .HeaderText.Contains(",") Then
                        .HeaderText = web.f_str_textoDesdeArchivoRecurso(.HeaderText.Split(","c)(0), .HeaderText.Split(","c)(1))

                    End If

                End With
            End If
        Next
        grd_equiposSucursal.DataSource = dtt_equipos
        grd_equiposSucursal.DataBind()
        If dtt_equipos.Rows.Count > 0 Then
            ' The header row is only used when there are rows. The script gets the grid's client
            ' id and row count so the header checkbox can toggle every row.
            DirectCast(grd_equiposSucursal.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," & grd_equiposSucursal.ClientID & "," & grd_equiposSucursal.Rows.Count & ");"
        End If

        For Each row As GridViewRow In grd_equiposSucursal.Rows
            Me.s_tamanoCelda(row)
        Next row

    End Sub

    ''' <summary>
    ''' Cuts the text in cells 2 and 4 of data rows to 31 characters and keeps the full text in the
    ''' tooltip. A 40-character name shows its first 31 characters, with all 40 on hover.
    ''' </summary>
    Private Sub s_tamanoCelda(p_grv As GridViewRow)
        Dim intLargoCelda As Integer = 31

        Dim indexequipo As Integer = 2
        Dim indexequiponumero As Integer = 4

        If (p_grv.RowType = DataControlRowType.DataRow) Then
            If p_grv.Cells(indexequipo).Text.Length > intLargoCelda Then

                p_grv.Cells(indexequipo).ToolTip = p_grv.Cells(indexequipo).Text
                p_grv.Cells(indexequipo).Text = Left(p_grv.Cells(indexequipo).Text, intLargoCelda)
            Else
                p_grv.Cells(indexequipo).ToolTip = ""
            End If
        End If
        If (p_grv.RowType = DataControlRowType.DataRow) Then
            If p_grv.Cells(indexequiponumero).Text.Length > intLargoCelda Then

                p_grv.Cells(indexequiponumero).ToolTip = p_grv.Cells(indexequiponumero).Text
                p_grv.Cells(indexequiponumero).Text = Left(p_grv.Cells(indexequiponumero).Text, intLargoCelda)
            Else
                p_grv.Cells(indexequiponumero).ToolTip = ""
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the branch controls and sets their captions from resources.
    ''' </summary>
    Private Sub s_mostrarControles()
        Me.bti_editar.Visible = True
        Me.bti_nuevo.Visible = True
        Me.lbl_equipo.Text = Resources.res_metadata.ter_sucursal_numero_equipos
        Me.lbl_equipo.Visible = True
        Me.txt_equipo.Visible = True
        Me.bti_actualizar.Visible = True
        Me.btn_buscar.Visible = True

        ' The edit button does nothing until a row is selected and its script is replaced.
        DirectCast(Me.bti_editar, System.Web.UI.WebControls.ImageButton).OnClientClick = "return false;"
        ' Asks for confirmation before the bulk update posts back; cancelling stops the postback.
        DirectCast(Me.bti_actualizarInfo, System.Web.UI.WebControls.ImageButton).OnClientClick = "if(!confirm('" & Resources.res_mensajes.confirmarAceptar & "'))return false;"

        Me.chkdireccion.Text = Resources.res_metadata.ter_sucursal_direccion
        Me.chkcontacto.Text = Resources.res_metadata.ter_sucursal_contacto
        Me.chktelefono.Text = Resources.res_metadata.ter_sucursal_telefono
        Me.chkzona.Text = Resources.res_metadata.ter_sucursal_id_zona

        Me.bti_actualizarInfo.ToolTip = Resources.res_metadata.ter_tercero_clasificacion

        DirectCast(Me.FindControl("editar_equipos"), System.Web.UI.WebControls.Panel).GroupingText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "actualizar")


    End Sub

    Private Sub s_ocultarControles()
        Me.bti_editar.Visible = False
        Me.bti_nuevo.Visible = False
        Me.lbl_equipo.Visible = False
        Me.txt_equipo.Visible = False
        Me.bti_actualizar.Visible = False
        Me.btn_buscar.Visible = False
    End Sub
    ''' <summary>
    ''' Makes every cell from column 1 on post back a Select$rowIndex command, leaving column 0 out.
    ''' This is done in Render because the postback link is registered for event validation, which
    ''' has to happen while rendering.
    ''' </summary>
    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        For Each row As GridViewRow In grd_equiposSucursal.Rows

            For i As Integer = 1 To grd_equiposSucursal.Columns.Count - 1
                row.Cells(i).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(grd_equiposSucursal, "Select$" & row.RowIndex, True)
            Next
        Next row
        MyBase.Render(writer)
    End Sub
    Protected Sub grd_equiposSucursal_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles grd_equiposSucursal.PageIndexChanging

        grd_equiposSucursal.PageIndex = e.NewPageIndex
        ' The current page's checks must be read before rebinding, which replaces the rows;
        ' afterwards they are reapplied to the new page.
        s_seleccion()
        s_enlazarGrilla()
        s_preseleccionar()

    End Sub

    Protected Sub grd_equiposSucursal_RowCommand(ByVal sender As Object, ByVal e As GridViewCommandEventArgs) Handles grd_equiposSucursal.RowCommand
        If e.CommandName = "Select" Then
            ' CommandArgument is the row index within the current page, as sent by the cell
            ' onclick set in Render.
            Dim _int_indice As Integer = CInt(e.CommandArgument)

            Dim lbl_id As Label = CType(grd_equiposSucursal.Rows(_int_indice).FindControl("lbl_id"), Label)
            DirectCast(Me.bti_editar, System.Web.UI.WebControls.ImageButton).OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/forms/equ/equ_equipo.aspx?id=" & lbl_id.Text & "','_blank','');return false;"
        End If

    End Sub
    ''' <summary>
    ''' Merges the current page into the stored selection: checked rows with an id are added once,
    ''' and unchecked rows are removed. Ids from other pages are untouched. Stored {"5","8"} with 8
    ''' unchecked and 9 checked on screen gives {"5","8"} → {"5","9"}.
    ''' </summary>
    Private Sub s_seleccion()
        Dim IdSelecionado As ArrayList = Nothing
        Dim CheckBoxSeleccion As CheckBox
        Dim LabelId As Label
        ' A missing or empty list is replaced by a new one, so the property is never left Nothing
        ' after this runs.
        If (Not Me.a_arr_idcheck Is Nothing) AndAlso (Me.a_arr_idcheck.Count > 0) Then
            IdSelecionado = Me.a_arr_idcheck
        Else
            IdSelecionado = New ArrayList
        End If

        For Each grilla As GridViewRow In grd_equiposSucursal.Rows
            CheckBoxSeleccion = DirectCast(grilla.FindControl("chb_seleccionar"), CheckBox)
            LabelId = DirectCast(grilla.FindControl("lbl_id"), Label)
            If CheckBoxSeleccion.Checked Then
                If (Not LabelId.Text = "") AndAlso (Not IdSelecionado.Contains(LabelId.Text)) Then
                    IdSelecionado.Add(LabelId.Text)
                End If
            Else
                If IdSelecionado.Contains(LabelId.Text) Then
                    IdSelecionado.Remove(LabelId.Text)
                End If
            End If
        Next
        Me.a_arr_idcheck = IdSelecionado
    End Sub

    ''' <summary>
    ''' Re-checks rows whose id is in the stored selection. It only ever sets checks and relies on
    ''' freshly bound rows starting unchecked.
    ''' </summary>
    Private Sub s_preseleccionar()
        Dim CheckBoxSeleccion As CheckBox
        Dim LabelId As Label

        If (Not Me.a_arr_idcheck Is Nothing) AndAlso (Me.a_arr_idcheck.Count > 0) Then
            Dim IdSelecionado As New ArrayList

            For Each grilla As GridViewRow In grd_equiposSucursal.Rows
                CheckBoxSeleccion = DirectCast(grilla.FindControl("chb_seleccionar"), CheckBox)
                LabelId = DirectCast(grilla.FindControl("lbl_id"), Label)

                If Me.a_arr_idcheck.Contains(LabelId.Text) Then
                    CheckBoxSeleccion.Checked = True
                End If
            Next
        End If

    End Sub

End Class


End Namespace
