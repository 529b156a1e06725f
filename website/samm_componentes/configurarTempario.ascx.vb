' Edits which equipment versions each line of a service template applies to, through a grid with
' one checkbox column per version. s_establecerParametro resolves the equipment and template ids,
' builds the grid and ticks the stored pairs. The grid groups template lines under inserted system
' heading rows and is rebuilt on each load, because its columns are created at runtime. On accept,
' the ticked boxes are read back as detail/version id pairs and saved, and OnAceptar is raised
' only when the save returns no message.
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_cat_pop_configurarTempario
    Inherits Componente

    ''' <summary>
    ''' Template id, kept in ViewState so it survives postbacks after the parameter is set once.
    ''' </summary>
    Private Property a_int_idTempario() As Integer
        Get
            Return CType(ViewState("a_int_idTempario"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idTempario") = value
        End Set
    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        ' The first pipe-separated part is a link id; the link is loaded and a_int_idRegistro is
        ' replaced by its equipment catalog id. E.g. "12|5" loads link 12 and keeps template 5.
        Me.a_int_idRegistro = Integer.Parse(p_str.Split("|"c)(0))
        'Codigo agregado para actualizar el idcatalogoequipo
        Dim cat_catequipocattem As New capadatos.samm_datos.cat_catalogo_equipo_catalogo_tempario(a_int_idRegistro, samm_web.web.f_int_usuarioActual())
        a_int_idRegistro = cat_catequipocattem.a_int_id_catalogo_equipo
        a_int_idTempario = Integer.Parse(p_str.Split("|"c)(1))

        Me.grd_equipoServicio.EmptyDataText = "<span class='lbl_mensaje'>" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "temparioVacio") & "</span>"

        ' Checks are applied after binding because s_actualizarCheck searches the freshly built
        ' rows for their checkboxes.
        s_enlazarGrilla()
        s_actualizarCheck()
    End Sub

    Private Sub s_enlazarGrilla()
        Dim dtt_servicios As DataTable
        Dim dtt_equipos As DataTable
        Dim col_campo As BoundField
        Dim col_plantilla As TemplateField
        Dim int_id_ant As Int32

        ' Lines come back sorted by id_sistema, which the grouping loop needs to emit one heading
        ' per system.
        dtt_servicios = capadatos.samm_datos.cat_detalleTempario.f_dttcat_detalleTemparios(
            "[id_catalogo.tempario]=" & a_int_idTempario, _
            "id_sistema", _
            "id, detalleTempario as tempario,id_sistema,cat_catalogo_codigoinventario as referencia, cantidadtropicalizada as cantidad", _
            samm_web.web.f_str_empresaActual("cat_detalleTempario"))

        dtt_equipos = capadatos.samm_datos.cat_versionEquipo.f_dttcat_versionEquipos(
            "[id_catalogo.equipo]=" & a_int_idRegistro, _
          "", _
            "id,versionEquipo as equipo", _
            samm_web.web.f_str_empresaActual("cat_versionequipo"))

        int_id_ant = -1
        Dim row_nuevo As DataRow
        Dim row_act As DataRow
        Dim int_index As Integer
        int_index = 0
        While int_index < dtt_servicios.Rows.Count

            row_act = dtt_servicios.Rows(int_index)

            ' On a system change, a heading row with id 0 is inserted at the current position,
            ' pushing the line down; the next pass meets that same line with a matching system and
            ' moves on. Rows.Count is reread each pass, so the growing table is fully walked. E.g.
            ' systems 1,1,2 become heading, line, line, heading, line.
            If int_id_ant <> row_act("id_sistema") Then
                'Creo un row nueva
                row_nuevo = dtt_servicios.NewRow
                row_nuevo("id") = 0
                row_nuevo("id_sistema") = row_act("id_sistema")
                ' Lines with id_sistema zero or below get a generic label instead of a system name
                ' lookup.
                If row_act("id_sistema") > 0 Then
                    row_nuevo("tempario") = (New capadatos.samm_datos.cat_sistema(CInt(row_act("id_sistema")), samm_web.web.f_int_usuarioActual)).a_str_sistema
                Else
                    row_nuevo("tempario") = Resources.res_etiquetas_cat.noSistema
                End If
                dtt_servicios.Rows.InsertAt(row_nuevo, int_index)
                int_id_ant = CInt(row_act("id_sistema"))
            Else
                row_act("tempario") = row_act("tempario")
            End If

            int_index += 1
        End While

        ' Column order matters: cell 0 is the hidden id, cell 1 the name, cells 2 and 3 reference
        ' and quantity, and checkbox columns start at cell 4, as f_intV_temparioVersion expects.
        Me.grd_equipoServicio.Columns.Clear()

        Me.grd_equipoServicio.DataSource = dtt_servicios

        col_campo = New BoundField()
        col_campo.HeaderStyle.CssClass = "invisible"
        col_campo.ItemStyle.CssClass = "invisible"
        col_campo.DataField = dtt_servicios.Columns("id").ColumnName
        Me.grd_equipoServicio.Columns.Add(col_campo)

        col_campo = New BoundField
        col_campo.DataField = dtt_servicios.Columns("tempario").ColumnName
        Me.grd_equipoServicio.Columns.Add(col_campo)

        col_campo = New BoundField
        col_campo.DataField = dtt_servicios.Columns("referencia").ColumnName
        col_campo.HeaderText = Resources.res_campoGrilla.cat_catalogo_codigoinventario
        Me.grd_equipoServicio.Columns.Add(col_campo)

        col_campo = New BoundField
        col_campo.DataField = dtt_servicios.Columns("cantidad").ColumnName
        col_campo.HeaderText = Resources.res_campoGrilla.cat_detalletempario_cantidadtropicalizada
        col_campo.ItemStyle.HorizontalAlign = HorizontalAlign.Center
        Me.grd_equipoServicio.Columns.Add(col_campo)

        For Each row_act In dtt_equipos.Rows
            col_plantilla = New TemplateField()
            col_plantilla.HeaderText = CStr(row_act("equipo"))
            col_plantilla.ItemTemplate = New website.samm_controles.checkboxGrilla(CInt(row_act("id")))
            Me.grd_equipoServicio.Columns.Add(col_plantilla)
        Next

        Me.grd_equipoServicio.DataBind()

        ' Heading rows are found by the 0 in the hidden cell; clearing their cells' controls
        ' leaves them without checkboxes to read or save.
        For Each row As GridViewRow In Me.grd_equipoServicio.Rows
            If row.Cells(0).Text = "0" Then
                row.Cells(1).CssClass = "lbl_resaltado"
                For Each celda As TableCell In row.Cells
                    celda.Controls.Clear()
                Next
            End If

        Next

    End Sub

    Private Sub s_actualizarCheck()
        Dim dtt_datos As DataTable
        Dim chk_check As CheckBox

        ' All stored links are fetched unfiltered and matched by checkbox ID, detail id and
        ' version id joined by a hyphen; links outside this grid find no control.
        dtt_datos = capadatos.samm_datos.cat_versionEquipo_detalleTempario.f_dttcat_versionEquipo_detalleTemparios(
            "",
            "",
            "active,id_detalleTempario,id_versionEquipo", _
           samm_web.web.f_str_empresaActual())

        For Each row As DataRow In dtt_datos.Rows
            For Each fila As GridViewRow In Me.grd_equipoServicio.Rows
                chk_check = CType(fila.FindControl("" & row("id_detalleTempario") & "-" & row("id_versionEquipo")), CheckBox)
                ' Only active links tick a box; nothing is unticked here.
                If chk_check IsNot Nothing AndAlso CType(row("active"), Boolean) Then
                    chk_check.Checked = True
                End If
            Next
        Next

    End Sub

    Private Sub s_guardar()
        Dim oCatVerEquDet As capadatos.samm_datos.cat_versionEquipo_detalleTempario
        oCatVerEquDet = New capadatos.samm_datos.cat_versionEquipo_detalleTempario(samm_web.web.f_int_usuarioActual)
        Me.lbl_mensaje.Text = oCatVerEquDet.f_str_actualizarXtemparioXversionEquipo(Me.a_int_idRegistro, Me.a_int_idTempario, Me.f_intV_temparioVersion, samm_web.web.f_str_empresaActual("cat_detalletempario"), samm_web.web.f_str_licencia(True))

        If Me.lbl_mensaje.Text = "" Then
            OnAceptar(New CommandEventArgs("configurarTemparios", True))
        End If
    End Sub

    ''' <summary>
    ''' Collects ticked boxes from cell 4 onward and returns a 2-by-n array: row 0 detail ids, row 1
    ''' version ids. E.g. "15-3" and "16-3" give (0,0)=15, (1,0)=3, (0,1)=16, (1,1)=3.
    ''' </summary>
    Private Function f_intV_temparioVersion() As Integer(,)
        Dim chk_seleccion As CheckBox
        Dim arr_chequeados As ArrayList

        arr_chequeados = New ArrayList

        For Each row_grilla As GridViewRow In Me.grd_equipoServicio.Rows
            For int_control As Integer = 4 To row_grilla.Cells.Count - 1
                If row_grilla.Cells(int_control).Controls.Count > 0 Then
                    chk_seleccion = CType(row_grilla.Cells(int_control).Controls(0).Controls(0), CheckBox)
                    If chk_seleccion IsNot Nothing AndAlso chk_seleccion.Checked = True Then
                        arr_chequeados.Add(chk_seleccion.ID)
                    End If
                End If
            Next
        Next

        ' With nothing ticked the upper bound is -1, giving an array with no columns.
        Dim arg_intV_temarioVersion(1, arr_chequeados.Count - 1) As Integer

        For int_num_contador As Integer = 0 To arr_chequeados.Count - 1
            arg_intV_temarioVersion(0, int_num_contador) = CInt(arr_chequeados(int_num_contador).ToString.Split("-"c)(0))
            arg_intV_temarioVersion(1, int_num_contador) = CInt(arr_chequeados(int_num_contador).ToString.Split("-"c)(1))
        Next

        Return arg_intV_temarioVersion
    End Function

    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        s_guardar()
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runtime columns must be recreated on each load so the checkboxes exist again when the
        ' accept handler reads them.
        If Me.a_int_idRegistro > 0 Then
            s_enlazarGrilla()
        End If
    End Sub
End Class
End Namespace
