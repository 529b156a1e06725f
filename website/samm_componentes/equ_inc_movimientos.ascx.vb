' Shows an equipment record's movement history in a grid and lets the user open a popup to create
' or edit a movement. s_enlazar first applies permissions and header texts through
' s_inicializarControles, then loads the movements, adds derived columns in f_dtt_formato and
' binds the grid. RowDataBound then shortens long cells, makes each row clickable, links each
' row's document and builds a hover table from its trace ids through f_str_detalleTraza. Both
' buttons pass their values to the page's popup through s_propiedadesPopup, and s_aceptarPopup and
' the refresh button rebind with a_int_idRegistro.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports controles
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_equ_inc_movimientos
    Inherits Componente

    ''' <summary>
    ''' Cargar un dataSet en todos los controles que son funcionales en el componente.
    ''' </summary>
    ''' <param name="p_id">id del registro que se va a cargar en el plugin</param>
    ''' <remarks></remarks>
    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        s_inicializarControles()

        With grd_movimientos
            ' Keying rows on idTraza is what makes SelectedValue in btnEditar_Click return the
            ' trace id of the clicked row.
            .DataKeyNames = New String() {"idTraza"}
            .DataSource = f_dtt_formato(Equipo.f_dtt_movimientoEquipo(p_id))
            ' Clearing the selection on every rebind keeps the edit button from acting on a row
            ' picked before the data was reloaded.
            .SelectedIndex = -1
            .DataBind()
        End With
    End Sub

    ''' <summary>
    ''' Formatear los datos para la grilla.
    ''' </summary>
    ''' <param name="p_dtt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_dtt_formato(ByVal p_dtt As DataTable) As DataTable
        ' Columns added by name alone are string columns, so the counts and shortened texts below
        ' are stored as text.
        p_dtt.Columns.Add("numTrazas")
        p_dtt.Columns.Add("equOrigenCorto")
        p_dtt.Columns.Add("equDestinoCorto")

        For Each r As DataRow In p_dtt.Rows
            ' Counts comma-separated entries, so "12,15,20" gives 3. An empty value still gives 1,
            ' because Split returns one element.
            r("numTrazas") = r("trazas").ToString.Split(","c).Length
            ' Both equipment names go through the helper with a limit of 20, for display in the
            ' short columns.
            r("equOrigenCorto") = Miscelanea.f_str_textoLargoCompleto(CStr(r.Item("equipo")), 20)
            r("equDestinoCorto") = Miscelanea.f_str_textoLargoCompleto(CStr(r.Item("equipoDestino")), 20)
        Next

        Return p_dtt
    End Function

    Private Sub s_inicializarControles()
        Dim _permisos As New Seguridad
        _permisos.s_setPermisos(CInt(web.f_str_rolActual()))
        btnEditar.Enabled = _permisos.f_bln_tienePermiso("inc_movimientos", "editar")
        btnNuevo.Enabled = _permisos.f_bln_tienePermiso("inc_movimientos", "crear")

        grd_movimientos.Columns(0).HeaderText = "id"
        grd_movimientos.Columns(1).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_nombreColumna", "numTrazas")
        grd_movimientos.Columns(2).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "fecha")
        grd_movimientos.Columns(3).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_nombreColumna", "sucursalorigen")
        grd_movimientos.Columns(4).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "equ_equipo_equipo_padre")
        grd_movimientos.Columns(5).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_nombreColumna", "sucursaldestino")
        grd_movimientos.Columns(6).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "equ_equipo_equipo_padre")
        grd_movimientos.Columns(7).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_ot_documento_ot")
    End Sub

    Private Function f_str_detalleTraza(p_str_trazas As String) As String
        Dim _ids As New List(Of String)
        ' A null list is treated as empty, and any entry that does not parse as an integer is
        ' dropped. For example, " 7, x,9" yields the ids 7 and 9, and only these are joined into
        ' the id filter.
        For Each _str As String In If(p_str_trazas, "").Split(","c)
            Dim _id As Integer
            If Integer.TryParse(_str.Trim, _id) Then _ids.Add(_id.ToString)
        Next
        ' With no usable ids no query is run, and the row gets an empty hover text.
        If _ids.Count = 0 Then Return String.Empty
        ' Rows are ordered by fecha_ff, and the aliases become the column headers of the hover
        ' table.
        Dim _dtt As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id in (" & String.Join(",", _ids) & ")", "fecha_ff", "equ_tipotrazabilidad_tipotrazabilidad as Tipo,fecha_ff as Fecha,ter_tercero_tercero as Tercero,ter_sucursal_sucursal as Sucursal,equ_equipo_padre_equipo as Padre,doc_documento_prefijo+'-'+convert(varchar,doc_documento_documento_numero) as Documento", web.f_str_empresaActual("equ_trazabilidad"))
        Dim _grd As New GridView
        _grd.HeaderStyle.CssClass = "gri_titulo"
        _grd.DataSource = _dtt
        _grd.DataBind()
        ' The grid is never added to the page. It is only rendered to an HTML string so it can be
        ' shown as a hover bubble.
        Return web.f_str_controlToHtmlPlano(_grd, True)
    End Function

    Protected Sub grd_movimientos_RowDataBound(ByVal sender As Object, _
                                   ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_movimientos.RowDataBound


        If (e.Row.RowType = DataControlRowType.DataRow) Then
            ' Cells 2 through 5 whose text is over 40 characters are cut to 39, and the full text
            ' is kept in the tooltip.
            For _int As Int16 = 2 To 5
                If e.Row.Cells(_int).Text.Length > 40 Then
                    e.Row.Cells(_int).ToolTip = e.Row.Cells(_int).Text
                    e.Row.Cells(_int).Text = e.Row.Cells(_int).Text.Substring(0, 39)
                End If
            Next

            If e.Row.Cells(2).Text.Length > 40 Then
                e.Row.Cells(2).ToolTip = e.Row.Cells(2).Text
                e.Row.Cells(2).Text = e.Row.Cells(2).Text.Substring(0, 40)
            End If

            ' Clicking anywhere on the row posts back "Select$" plus the row index, which sets
            ' SelectedIndex for btnEditar_Click.
            e.Row.Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grd_movimientos, "Select$" & e.Row.RowIndex)

            Dim _ctl_link As Control = e.Row.FindControl("lnk_doc")
            ' Stopping propagation lets the document link open without also firing the row's
            ' select postback.
            CType(_ctl_link, HyperLink).Attributes("onclick") = "event.stopPropagation();"
            CType(_ctl_link, HyperLink).NavigateUrl = CStr("../../forms/doc/doc_documento.aspx?id=" & CType(e.Row.DataItem, DataRowView)("idDocumento"))

            Dim _ctl_trazas As Control = e.Row.FindControl("lnk_numTrazas")
            ' Runs one trace query for each data row. The HTML is JavaScript-string-encoded so
            ' that quotes in it cannot end the single-quoted argument.
            CType(_ctl_trazas, HyperLink).Attributes("onmouseover") = "s_mostrarBocadillo(event,'" & HttpUtility.JavaScriptStringEncode(f_str_detalleTraza(CType(e.Row.DataItem, DataRowView)("trazas").ToString)) & "')"
            CType(_ctl_trazas, HyperLink).Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        End If

    End Sub
    ''' <summary>
    ''' Abre el popup de consulta de traza para editar.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub btnEditar_Click(sender As Object, e As ImageClickEventArgs) Handles btnEditar.Click
        ' Editing needs a selected row, and nothing happens when SelectedIndex is -1.
        If grd_movimientos.SelectedIndex <> -1 Then
            s_propiedadesPopup("equ/pop_editaTrazaMvto.ascx", CStr(grd_movimientos.SelectedValue), "pop_editaTrazaMvto")
        End If
    End Sub
    Protected Sub btnNuevo_Click(sender As Object, e As ImageClickEventArgs) Handles btnNuevo.Click
        ' Creating a movement passes the equipment record id instead of a trace id, with its own
        ' title key.
        s_propiedadesPopup("equ/pop_editaTrazaMvto.ascx", CStr(a_int_idRegistro), "pop_crearMvto")
    End Sub

    Private Sub s_propiedadesPopup(p_str_pop As String, p_str_parametro As String, p_str_titulo As String)
        CType(Page, FormularioASPX).popup.a_str_control = p_str_pop
        CType(Page, FormularioASPX).popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", p_str_titulo)
        ' The popup receives the title key and the value joined by "|", for example
        ' "pop_editaTrazaMvto|42".
        CType(Page, FormularioASPX).popup.a_str_parametro = p_str_titulo & "|" & p_str_parametro
        CType(Page, FormularioASPX).popup.a_bol_abreDesdeTab = True
        CType(Page, FormularioASPX).popup.a_bol_visible = True
    End Sub
    ''' <summary>
    ''' Recargar el componente cuando se edita una traza.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub s_aceptarPopup(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A null argument is ignored, and only the "editarTraza" command reloads the grid.
        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "editarTraza" Then
                s_enlazar(a_int_idRegistro)
            End If
        End If
    End Sub
    Private Sub btnActualizar_Click(sender As Object, e As ImageClickEventArgs) Handles btnActualizar.Click
        s_enlazar(a_int_idRegistro)
    End Sub
End Class
End Namespace
