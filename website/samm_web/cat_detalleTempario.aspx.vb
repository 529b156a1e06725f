' Manages the detail items of the catalog tempario whose id arrives in the ct query string. It
' lists them in grvLista, adds items picked through the catalog search controls, saves inline
' quantity and order edits, deactivates checked rows and opens a popup for editing. The grid
' source is rebuilt on every bind by f_dtt_vistaDetalle, which fetches the detail rows and then
' inserts synthetic header rows per system (s_agregarSistemas), header rows per catalog type
' (s_agregarTipos) and support rows under activities (s_agregarSoportes), before sorting them into
' one DataView. Grid rows are told apart through the DataKeys set in s_bindTodo: id 0 marks a
' header row, esSoporte a support row, and id_padre above 0 a row nested under another detail.
' Page_Init applies permissions and client scripts, the first non-postback load with a numeric ct
' builds the header and the grid, and the add, delete and accept actions rebind through s_bindTodo
' afterwards.
Imports samm_logica
Imports samm_logica.Miscelanea
Imports capadatos.samm_datos.cat_detalleTempario
Imports capadatos.samm_datos.cat_soporteActividad
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web
Namespace samm_web
Public Class forms_cat_detalleTempario
    Inherits FormularioASPX

    Protected WithEvents lbTitulo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents inf_tempario As Global.website.samm_controles.controles_general_informacion
    Protected WithEvents lnkTipoCatalogo As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents tbl_agregarCatalogo As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents Label3 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_tipoCatalogo As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_familia As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_familia As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents Label4 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_catalogo As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents bus_catalogo_actividad As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents bus_catalogo_equipo As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents bus_catalogo_otro As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents bus_catalogo_producto As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents bus_catalogo_repuesto As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents bus_tempario As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents Label5 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_sistema As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents Label6 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtCantidad As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents RequiredFieldValidator2 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents btnAgregar As Global.controles.BotonImagen
    Protected WithEvents btnNuevo As Global.controles.BotonImagen
    Protected WithEvents btnEliminar As Global.controles.BotonImagen
    Protected WithEvents btn_editar As Global.controles.BotonImagen
    Protected WithEvents imbCompartir As Global.controles.BotonImagen
    Protected WithEvents imbImprimir As Global.controles.BotonImagen
    Protected WithEvents lblMensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_pruebaCheckList As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_pruebaCheckList As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents grvLista As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents popup1 As Global.website.samm_controles.controles_general_popup
    Protected WithEvents btiAceptar As Global.controles.BotonImagen
    Protected WithEvents lbl_procedimientoAlmacenado As Global.System.Web.UI.WebControls.Label

    ''' <summary>
    ''' Kept in ViewState so the value survives postbacks; s_editarDetalle appends it to the popup
    ''' parameter when a grid row is selected.
    ''' </summary>
    Public Property t_str_sel_grilla() As String
        Get
            Return ViewState("t_str_sel_grilla")
        End Get
        Set(ByVal Value As String)
            ViewState("t_str_sel_grilla") = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept in ViewState; when nothing has been stored the Object-to-Integer conversion yields 0,
    ''' which f_int_esAlquilerelDocumentoPadre and the tempario filter in
    ''' bus_tipoCatalogo_seleccionar then use as the document id.
    ''' </summary>
    Private Property a_int_idDocumento() As Integer
        Get
            Return ViewState("a_int_idDocumento")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idDocumento") = value
        End Set
    End Property

    ''' <summary>
    ''' Normalises ct to an integer string so the SQL filters built from it always carry a number:
    ''' "15" stays "15", while a missing or non-integer value such as "abc" becomes "0".
    ''' </summary>
    Private Function f_str_idTemparioSql() As String
        Dim int_id As Integer = 0
        Integer.TryParse(Request.QueryString("ct"), int_id)
        Return int_id.ToString()
    End Function

    ''' <summary>
    ''' Grid edits are written first so that f_str_tropicalizarActividades works on the saved
    ''' quantities, and the grid is rebound afterwards to show its result; the catalog selector is
    ''' cleared last so the next add starts empty.
    ''' </summary>
    Protected Sub btiAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btiAceptar.Click
        s_guardarGrilla()
        lblMensaje.Text = samm_logica.Catalogo.f_str_tropicalizarActividades(Request.QueryString("ct"), f_str_empresaActual("cat_detalleTempario"), f_int_usuarioActual())
        s_bindTodo()
        bus_catalogo.TextoSeleccionado = ""
        bus_catalogo.ValorSeleccionado = Nothing
    End Sub

    Protected Sub btnEliminar_Click(sender As Object, e As ImageClickEventArgs)
        s_elimitarItemscheckeados()
    End Sub

    ''' <summary>
    ''' Runs for every bound row; header and pager rows are skipped because they have no cells for
    ''' the quantity and order boxes.
    ''' </summary>
    Protected Sub grvLista_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grvLista.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then

            Dim cb As CheckBox = e.Row.FindControl("chb_habilitar")
            ' System and type header rows are created with id 0, so they get no selection checkbox
            ' and cannot be deleted or edited from the checklist actions.
            If Not (e.Row.DataItem("id") > 0) Then
                cb.Visible = False
            End If
            ' Each quantity box passes the current culture's decimal separator to pulsaNumero, so
            ' in a culture using a comma a typed ',' is accepted as the decimal mark.
            CType(e.Row.FindControl("txtCantidad"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            CType(e.Row.FindControl("txtCantidadFabricante"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            ' The order box calls the same pulsaNumero check but with its fourth argument set to
            ' true, unlike the two quantity boxes.
            CType(e.Row.FindControl("txtOrden"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,true,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        End If
    End Sub

    ''' <summary>
    ''' Opens the edit popup for every checked non-support row; nothing opens when no such row is
    ''' checked.
    ''' </summary>
    Protected Sub btn_editar_Click(sender As Object, e As ImageClickEventArgs)
        s_editarDetalleMultiple(True)

    End Sub

    ''' <summary>
    ''' Rebinds after the popup is accepted so the changes made inside it show in the grid.
    ''' </summary>
    Protected Sub popup_aceptar(sender As Object, e As EventArgs) Handles popup1.aceptar
        s_bindTodo()
    End Sub

    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
        s_inicializarControles()
    End Sub

    ''' <summary>
    ''' Header and grid are built only on the first request and only when ct is numeric; on
    ''' postbacks the grid's own view state keeps the rows until an action calls s_bindTodo.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack And IsNumeric(Request.QueryString("ct")) Then
            s_cargarCabecera()
            s_bindTodo()
        End If
        ' Hands popup1 to the inherited popup member on every request, including postbacks.
        popup = popup1
    End Sub

    Protected Sub btnNuevo_Click(sender As Object, e As ImageClickEventArgs)
        s_editarDetalle(False)
    End Sub

    ''' <summary>
    ''' Sets the selection by hand and decides button visibility from the DataKeys of the newly
    ''' selected row.
    ''' </summary>
    Protected Sub grvLista_SelectedIndexChanging(sender As Object, e As GridViewSelectEventArgs) Handles grvLista.SelectedIndexChanging
        grvLista.SelectedIndex = e.NewSelectedIndex
        'Si es soporte, no permitir editar
        If CType(grvLista.DataKeys(e.NewSelectedIndex).Values("esSoporte"), Boolean) Or grvLista.DataKeys(e.NewSelectedIndex).Values("id_padre") > 0 Then
            btn_editar.Visible = False
        Else
            btn_editar.Visible = True
        End If

        ' "New" is offered only for non-support rows flagged esActividad, which s_agregarTipos
        ' sets for the Actividades and Tempario types.
        If Not (CType(grvLista.DataKeys(e.NewSelectedIndex).Values("esSoporte"), Boolean)) Then
            btnNuevo.Visible = CType(grvLista.DataKeys(e.NewSelectedIndex).Values("esActividad"), Boolean)
        Else
            btnNuevo.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Renders the information table from f_tbl_Informacion to plain HTML and passes it, the table
    ''' name and the ct id to inf_tempario before s_eligeTabla runs.
    ''' </summary>
    Public Sub s_cargarCabecera()
        inf_tempario.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        inf_tempario.a_bln_orientacionVertical = False
        inf_tempario.a_str_tabla = "cat_catalogo.tempario"
        inf_tempario.a_int_id = Request.QueryString("ct")
        inf_tempario.s_eligeTabla()
    End Sub
    ''' <summary>
    ''' Builds a one-row, one-cell table holding two label/value pairs: the tempario name as a link
    ''' to its own catalog page, and its code as plain text, each on its own line.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim tbl As New Table
        Dim tr As TableRow

        Dim td As TableCell
        'Aqu? va la ficha
        'De cada uno de los elementos
        Dim lb_valor As Label, lb_etiqueta As Label
        Dim ln_valor As HyperLink
        tr = New TableRow
        td = New TableCell
        td.Controls.Add(New LiteralControl("<br/>"))
        'Datos base
        Dim catalogo_tempario As New cat_catalogo_tempario(Request.QueryString("ct"), f_int_usuarioActual)

        lb_valor = New Label
        ln_valor = New HyperLink
        lb_etiqueta = New Label

        ln_valor.CssClass = "lbl_textoInformacion"
        lb_etiqueta.CssClass = "lbl_etiquetaInformacion"


        lb_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_tempario_catalogo_tempario") & ": "
        ln_valor.Text = catalogo_tempario.a_str_catalogo_tempario
        ' Links to cat_catalogo_tempario.aspx under the site root, using the id loaded by the
        ' cat_catalogo_tempario object rather than the raw query string.
        ln_valor.NavigateUrl = f_str_sitioWeb() & "/forms/cat/cat_catalogo_tempario.aspx?id=" & catalogo_tempario.a_int_id
        td.Controls.Add(lb_etiqueta)
        td.Controls.Add(New LiteralControl("<br/>"))
        td.Controls.Add(ln_valor)
        td.Controls.Add(New LiteralControl("<br/>"))

        lb_valor = New Label
        lb_etiqueta = New Label

        lb_valor.CssClass = "lbl_textoInformacion"
        lb_etiqueta.CssClass = "lbl_etiquetaInformacion"


        lb_etiqueta.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo_codigo") & ": "
        lb_valor.Text = catalogo_tempario.a_str_catalogo_codigo
        td.Controls.Add(lb_etiqueta)
        td.Controls.Add(New LiteralControl("<br/>"))
        td.Controls.Add(lb_valor)

        tr.Controls.Add(td)

        tbl.Controls.Add(tr)

        Return tbl
    End Function
    ''' <summary>
    ''' Called from Page_Init, so permissions, tooltips and client scripts are set before view state
    ''' and events are processed on every request.
    ''' </summary>
    Public Sub s_inicializarControles()
        Dim seg As New Seguridad()
        seg.s_setPermisos(f_str_rolActual)
        ' Each button is enabled only when the current role has the matching permission for
        ' "cat_detalleTempario"; visibility is handled separately.
        btn_editar.Enabled = seg.f_bln_tienePermiso("cat_detalleTempario", "editar")
        btnNuevo.Enabled = seg.f_bln_tienePermiso("cat_detalleTempario", "crear")
        imbCompartir.Enabled = seg.f_bln_tienePermiso("cat_detalleTempario", "compartir")
        btnEliminar.Enabled = seg.f_bln_tienePermiso("cat_detalleTempario", "eliminar")
        imbImprimir.Enabled = seg.f_bln_tienePermiso("cat_detalleTempario", "imprimir")

        btn_editar.Visible = True

        ' The confirm dialog runs in the browser; returning false when the user cancels stops the
        ' postback, so btnEliminar_Click never runs.
        btnEliminar.OnClientClick = "if(!confirmar('" & f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion") & "'))return false;"
        'labels de botones  
        btnEliminar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "eliminar")
        btnNuevo.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "agregar")
        btn_editar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "editar")
        'asignando onclick a botones de nevagacion 
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('cat_detalleTempario','com');return false;"
        imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('cat_catalogo_tempario','imp',null,null,'&id=" & HttpUtility.JavaScriptStringEncode(Request.QueryString("ct")) & "');return false;"
        ' The add-quantity box gets the same culture-aware numeric key filter used for the grid
        ' rows.
        txtCantidad.Attributes("onKeyPress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        lbl_pruebaCheckList.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_pruebachecklist_pruebachecklist")
        ' Without ct there is no tempario to add items to, so the summary and checklist
        ' preselection are skipped and the add button is disabled.
        If Request.QueryString("ct") <> "" Then
            lbl_procedimientoAlmacenado.Text = f_str_ejecutarResumenDetalleTempario(Request.QueryString("ct"), "_ResumenDetalleTempario", "", f_int_usuarioActual)


            ' Only the first detail row's checklist is read ("top 1"), and the selector is preset
            ' only when the tempario already has at least one detail.
            Dim dtt As DataTable = f_dttcat_detalleTemparios("[id_catalogo.tempario] = " & f_str_idTemparioSql(), "", "top 1 id, id_pruebaCheckList", f_str_empresaActual)
            If dtt.Rows.Count > 0 Then
                bus_pruebaCheckList.ValorSeleccionado = dtt.Rows(0)("id_pruebaCheckList")
            End If
            btnAgregar.Enabled = True
        Else
            btnAgregar.Enabled = False
        End If
        ' Column headers written as "file,key" in the markup are replaced by resource text: a
        ' header "res_metadata,cat_x" becomes the value of key cat_x in res_metadata. Headers
        ' without a comma stay as written.
        For Each col As DataControlField In grvLista.Columns
            If col.HeaderText <> "" AndAlso col.HeaderText.Contains(",") Then
                col.HeaderText = f_str_textoDesdeArchivoRecurso(col.HeaderText.Split(",")(0), col.HeaderText.Split(",")(1))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Deactivates the single selected row, choosing the support or detail data class by esSoporte.
    ''' The grid is rebound and the selection cleared only when f_strActivar returns an empty
    ''' message; otherwise the message is shown and the grid is left as it was.
    ''' </summary>
    Public Sub s_eliminarItemSeleccionado()
        Dim index As Integer = grvLista.SelectedIndex
        If index > -1 Then
            If CType(grvLista.DataKeys(index).Values("esSoporte"), Boolean) Then
                Dim soporte As New capadatos.samm_datos.cat_soporteActividad(grvLista.DataKeys(index).Values("id"), f_int_usuarioActual)
                soporte.a_bol_active = False
                lblMensaje.Text = soporte.f_strActivar(Nothing)
            Else
                Dim detalleT As New capadatos.samm_datos.cat_detalleTempario(grvLista.DataKeys(index).Values("id"), f_int_usuarioActual)
                detalleT.a_bol_active = False
                lblMensaje.Text = detalleT.f_strActivar(Nothing)
            End If

            If lblMensaje.Text = "" Then
                s_bindTodo()
                grvLista.SelectedIndex = -1
            End If
        End If
    End Sub
    Public Sub s_elimitarItemscheckeados()
        Dim data_key As DataKey
        For Each row As GridViewRow In grvLista.Rows
            Dim cb As CheckBox = row.FindControl("chb_habilitar")
            data_key = grvLista.DataKeys(row.RowIndex)

            ' Each checked support row is deactivated as a cat_soporteActividad, any other as a
            ' cat_detalleTempario. Messages from f_strActivar are discarded, and the grid is
            ' rebound once after the loop.
            If cb.Checked AndAlso CBool(data_key("esSoporte")) Then
                Dim soporte As New capadatos.samm_datos.cat_soporteActividad(data_key("id"), f_int_usuarioActual)
                soporte.a_bol_active = False
                soporte.f_strActivar(Nothing)
            ElseIf cb.Checked Then
                Dim detalleT As New capadatos.samm_datos.cat_detalleTempario(data_key("id"), f_int_usuarioActual)
                detalleT.a_bol_active = False
                detalleT.f_strActivar(Nothing)
            End If
        Next
        s_bindTodo()
    End Sub

    ''' <summary>
    ''' Every rebuild of the grid goes through here, so the DataKeys and the header checkbox script
    ''' always match the current rows.
    ''' </summary>
    Public Sub s_bindTodo()
        With grvLista
            .DataSource = f_dtt_vistaDetalle()
            ' These six keys are what the other handlers read back per row; adding a handler that
            ' needs another column means adding it here too.
            .DataKeyNames = {"id", "esSoporte", "id_padre", "esActividad", "id_tipo", "id_catalogo"}
            .DataBind()
        End With

        ' The select-all script receives the grid's client id and the current row count, so it is
        ' rewritten after each bind; with no rows there is no header checkbox to wire.
        If grvLista.Rows.Count > 0 Then
            Dim chk_todos As CheckBox = CType(grvLista.HeaderRow.FindControl("chb_habilitar"), CheckBox)
            chk_todos.Attributes("onclick") = "habilitarTodosTempario(this,'" & grvLista.ClientID & "'," & grvLista.Rows.Count & ")"
        End If
    End Sub


    ''' <summary>
    ''' Returns every row of the tempario's grid, detail rows plus synthetic header and support
    ''' rows, as a DataView sorted so that each system header precedes its types and each type
    ''' header precedes its items.
    ''' </summary>
    Public Function f_dtt_vistaDetalle() As DataView

        ' Besides the detail columns, the query derives ordentipo as the smallest orden among
        ' active details of the same tempario whose subtype belongs to the same catalog type, so
        ' every detail of one type shares one ordentipo value across all systems. It also derives
        ' id_tipo from the row's subtype, sets ordensis to a 0 placeholder and looks up the unit
        ' name.
        Dim dtt As DataTable = f_dttcat_detalleTemparios("[id_catalogo.tempario]=" & f_str_idTemparioSql(), "id_sistema", "id,id_detalletempario_padre as id_padre,cat_catalogo_catalogo as item,id_sistema,id_catalogo,cantidadTropicalizada,cantidadestandar,orden,cat_catalogo_id_subtipocatalogo,cat_catalogo_codigoinventario,(select min(det.orden) from cat_detalleTempario  det inner join cat_catalogo cat on cat.id=det.id_catalogo  and det.active =1 inner join cat_subtipocatalogo sub on sub .id=cat .id_subtipoCatalogo  where det.[id_catalogo.tempario]=view_cat_detalletempario.[id_catalogo.tempario]  and sub.id_tipocatalogo in (select id_tipocatalogo from cat_subtipocatalogo where active=1 and cat_subtipocatalogo.id=view_cat_detalletempario.cat_catalogo_id_subtipocatalogo) group by  sub.id_tipoCatalogo   ) as ordentipo,(select id_tipocatalogo from cat_subtipocatalogo where active=1 and id=view_cat_detalletempario.cat_catalogo_id_subtipocatalogo) as id_tipo,0 as ordensis, (select unidad from gen_unidad where id = cat_catalogo_id_unidad)as unidad", f_str_empresaActual("cat_catalogo.tempario"))

        ' These columns do not come from the query; the helper methods below fill them.
        dtt.Columns.Add("esSoporte", GetType(Boolean))
        dtt.Columns.Add("esActividad", GetType(Boolean))
        dtt.Columns.Add("id_tipoCatalogo", GetType(Integer))
        dtt.Columns.Add("id_detalle", GetType(Integer))

        dtt.Columns.Add("url", GetType(String))
        dtt.Columns.Add("subtipo", GetType(String))

        ' The order matters: s_agregarTipos skips the system headers because their id_tipoCatalogo
        ' is already 0, and s_agregarSoportes needs the id_tipoCatalogo that s_agregarTipos sets
        ' in order to find activity rows.
        s_agregarSistemas(dtt)
        s_agregarTipos(dtt)
        s_agregarSoportes(dtt)
        ' Type header and support rows are added without ordentipo; rows whose ordentipo the
        ' helper does not take as a number and whose type is positive copy it from a detail row of
        ' the same type, so the header sorts with its items.
        For Each row As DataRow In dtt.Rows
            row("ordensis") = 0
            'Si no es numero
            If Not samcore.Miscelanea.f_bol_esnumero(row("ordentipo").ToString()) And row("id_tipocatalogo") > 0 Then

                Dim filas_rep() As DataRow


                ' Taking the first match is enough because all detail rows of one type carry the
                ' same ordentipo (see the query above).
                filas_rep = dtt.Select("ordentipo>0 and id_tipo='" & row("id_tipocatalogo") & "'")
                If filas_rep.Length > 0 Then
                    row("ordentipo") = filas_rep(0)("ordentipo")
                End If
            End If
        Next
        ' Rows added by the helpers have no id_tipo or url, so both get defaults here; only rows
        ' whose id_tipo equals 4 get a link to the catalog tempario page of their id_catalogo.
        For Each row As DataRow In dtt.Rows
            If IsDBNull(row("id_tipo")) Then
                row("id_tipo") = 0
            End If

            If IsDBNull(row("url")) Then
                If (row("id_tipo") = 4) Then
                    row("url") = "./../../forms/cat/cat_catalogo_tempario.aspx?id=" & row("id_catalogo")
                Else
                    row("url") = ""
                End If


            End If
        Next
        ' Two sort orders are used depending on whether the manual order column is complete.
        Dim ordenamiento As String = ""

        ' If any real detail row (id_catalogo above 0) has orden 0 or no orden, the order values
        ' are treated as incomplete: rows sort by system, then type, then orden. Only when every
        ' detail has an orden do the derived ordensis and ordentipo decide the sequence.
        If dtt.Select("id_catalogo >0 and  (orden ='0' or orden is null ) ").Length > 0 Then

            ordenamiento = "id_sistema,id_tipocatalogo,orden asc,id_catalogo"
        Else
            ordenamiento = "ordensis asc,id_sistema asc ,ordentipo asc,id_tipocatalogo ,orden asc,id_catalogo"

        End If

        ' Each row with type 0 (system headers and details without a resolved type) gets the
        ' smallest ordentipo of the typed rows in its system, and those typed rows get the same
        ' value. Example: a system whose types have ordentipo 5 and 2 gets ordensis 2 and sorts
        ' before a system whose smallest is 4. Compute yields DBNull when the system has no typed
        ' rows.
        For Each r2 As DataRow In dtt.Select("id_tipocatalogo=0 and id_sistema>=0")
            r2("ordensis") = dtt.Compute("MIN(ordentipo)", "id_tipocatalogo>0 and id_sistema='" & r2("id_sistema") & "'")
            For Each r1 As DataRow In dtt.Select("id_tipocatalogo>0 and id_sistema='" & r2("id_sistema") & "'")
                r1("ordensis") = r2("ordensis")

            Next
        Next

        ' Only CurrentRows are shown, and the view is sorted by the order chosen above.
        Dim dtv_vista As New DataView(dtt, "", ordenamiento, DataViewRowState.CurrentRows)
        Return dtv_vista
    End Function


    ''' <summary>
    ''' Inserts one header row per system into p_dtt, taking the name from cat_sistema or the
    ''' "noSistema" resource text.
    ''' </summary>
    Public Sub s_agregarSistemas(ByRef p_dtt As DataTable)
        'Agrega los sistemas al datatable pasado por par?metro y lo reestructura
        Dim dtt_sis As DataTable = cat_sistema.f_dttcat_sistemas("", "", "id,sistema", f_str_empresaActual("cat_sistema"))
        Dim int_sis As Integer = -2
        Dim row As DataRow
        Dim dtt As DataTable
        ' The loop walks a copy so that rows can be added to p_dtt while it iterates.
        dtt = p_dtt.Copy

        For Each row1 As DataRow In dtt.Rows
            ' int_sis starts at -2, so the first row always opens a header; after that a header is
            ' added each time id_sistema differs from the previous row's. One header per system
            ' therefore depends on the rows arriving grouped by id_sistema.
            If row1("id_sistema") <> int_sis Then
                row = p_dtt.NewRow
                row("id_sistema") = row1("id_sistema")
                row("id") = 0
                row("id_tipoCatalogo") = 0
                ' A name is used only when exactly one system matches the id; zero matches fall
                ' back to the resource label.
                If dtt_sis.Select("id=" & row1("id_sistema")).Length = 1 Then
                    row("item") = dtt_sis.Select("id=" & row1("id_sistema"))(0)("sistema")
                Else
                    row("item") = f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "noSistema")
                End If
                row("esSoporte") = False
                row("esActividad") = False
                ' Header rows use id 0 and id_tipoCatalogo 0; RowDataBound hides their checkbox
                ' because of id 0, and the ordering code treats them as type 0.
                row("ordentipo") = 0

                p_dtt.Rows.Add(row)
                int_sis = row1("id_sistema")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Resolves the catalog type of every detail row, marks activities, indents item names, and
    ''' adds one type header row per system and type.
    ''' </summary>
    Public Sub s_agregarTipos(ByRef p_dtt As DataTable)
        Dim dtt_subtip As DataTable = cat_subtipoCatalogo.f_dttcat_subtipoCatalogos("", "", "id,id_tipocatalogo,subtipocatalogo,0 as ordentipo", f_str_empresaActual("cat_tipocatalogo"))

        Dim row As DataRow
        Dim dtt As DataTable
        dtt = p_dtt.Copy
        ' The first pass updates p_dtt in place. It resets the flags on every row, including the
        ' system headers, but skips rows whose id_tipoCatalogo is already set.
        For Each row1 As DataRow In p_dtt.Rows
            row1("esSoporte") = False
            row1("esActividad") = False

            ' Rows already carrying a type (the system headers) are left alone here, so only
            ' fetched detail rows are processed.
            If row1("id_tipoCatalogo").GetType IsNot GetType(DBNull) Then
                Continue For
            End If
            If dtt_subtip.Select("id=" & row1("cat_catalogo_id_subtipocatalogo")).Length = 1 Then


                row1("id_tipoCatalogo") = dtt_subtip.Select("id=" & row1("cat_catalogo_id_subtipocatalogo"))(0)("id_tipocatalogo")
                ' Both branches amount to setting esActividad true when the type is Actividades or
                ' Tempario, and false otherwise.
                If row1("id_tipoCatalogo") = enu_tipoCatalogo.Actividades Then
                    row1("esActividad") = row1("id_tipoCatalogo") = enu_tipoCatalogo.Actividades

                Else
                    row1("esActividad") = row1("id_tipoCatalogo") = enu_tipoCatalogo.Tempario


                End If
                row1("subtipo") = dtt_subtip.Select("id=" & row1("cat_catalogo_id_subtipocatalogo"))(0)("subtipocatalogo")
            Else
                row1("id_tipoCatalogo") = 0
            End If
            ' id_detalle holds the detail id for top-level rows. Items are indented 6 spaces,
            ' nested rows a further 3 (9 in total); nested rows also point id_detalle at their
            ' parent and are forced to the Tempario type after esActividad has been computed.
            row1("id_detalle") = row1("id")
            row1("item") = f_str_espacios(6) & row1("item")

            If row1("id_padre") > 0 Then

                row1("item") = f_str_espacios(3) & row1("item")
                row1("id_detalle") = row1("id_padre")
                row1("id_tipoCatalogo") = enu_tipoCatalogo.Tempario
            End If
        Next


        ' The second pass walks the copy taken before the first pass, where fetched detail rows
        ' still have no type, so their type is resolved again here from the subtype.
        For Each row1 As DataRow In dtt.Rows
            If row1("id_tipoCatalogo").GetType IsNot GetType(DBNull) Then
                Continue For
            End If
            If dtt_subtip.Select("id=" & row1("cat_catalogo_id_subtipocatalogo")).Length = 1 Then
                row1("id_tipoCatalogo") = dtt_subtip.Select("id=" & row1("cat_catalogo_id_subtipocatalogo"))(0)("id_tipocatalogo")
            Else
                row1("id_tipoCatalogo") = 0
            End If
            ' A header is added only if p_dtt has no id 0 row for that system and type yet. A row
            ' whose type resolves to 0 matches its system header (also id 0, type 0), so it never
            ' gets a separate type header.
            If p_dtt.Select("id_sistema=" & row1("id_sistema") & " and id_tipocatalogo=" & row1("id_tipoCatalogo") & " and id=0").Length = 0 Then

                ' Nested rows never create a type header; the header's text is the enum name of
                ' the type, indented 3 spaces.
                If Not row1("id_padre") > 0 Then
                    'Agrega
                    row = p_dtt.NewRow
                    row("id") = 0
                    row("esActividad") = False
                    row("id_sistema") = row1("id_sistema")
                    row("id_tipoCatalogo") = row1("id_tipoCatalogo")
                    row("item") = f_str_espacios(3) & CType(row1("id_tipoCatalogo"), enu_tipoCatalogo).ToString
                    row("esSoporte") = False
                    p_dtt.Rows.Add(row)
                    p_dtt.AcceptChanges()
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds one support row under each activity detail. Supports are loaded once for all details of
    ''' this tempario and matched by id_detalleTempario.
    ''' </summary>
    Public Sub s_agregarSoportes(ByRef p_dtt As DataTable)
        Dim dtt_soportes As DataTable = cat_soporteActividad.f_dttcat_soporteActividades("id_detalletempario in (select id from cat_detalletempario where [id_catalogo.tempario]=" & f_str_idTemparioSql() & ")", "", "", f_str_empresaActual("cat_soporteActividad"))
        Dim row_sop As DataRow
        Dim dtt As DataTable
        dtt = p_dtt.Copy
        ' Walks a copy so that rows can be added to p_dtt during the loop. Only rows typed
        ' Actividades get supports, so headers (type 0) and nested rows (forced to Tempario) are
        ' skipped.
        For Each row1 As DataRow In dtt.Rows

            If row1("id_tipoCatalogo") = enu_tipoCatalogo.Actividades Then


                For Each row2 As DataRow In dtt_soportes.Select("id_detalleTempario=" & row1("id"))
                    row_sop = p_dtt.NewRow
                    row_sop("esSoporte") = True
                    row_sop("esActividad") = False

                    ' Support rows take the support's own id but point id_detalle and id_padre at
                    ' the activity detail. Because id_padre is above 0, selecting one hides the
                    ' edit button, and the esSoporte key sends deletes and saves to
                    ' cat_soporteActividad.
                    row_sop("id_detalle") = row1("id")
                    row_sop("id") = row2("id")
                    row_sop("id_sistema") = row1("id_sistema")
                    row_sop("id_tipoCatalogo") = row1("id_tipoCatalogo")
                    row_sop("item") = f_str_espacios(9) & row2("seg_cargo_cargo")
                    row_sop("cantidadTropicalizada") = row2("duracion")
                    ' The support's duracion is shown in the tropicalised quantity column, and
                    ' s_guardarGrilla writes that column back to duracion.
                    row_sop("id_padre") = row2("id_detalletempario")

                    p_dtt.Rows.Add(row_sop)
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Opens the detail edit popup with a '|'-separated parameter beginning with the tempario id.
    ''' </summary>
    Public Sub s_editarDetalle(ByVal p_bol_editar As Boolean)
        With popup1
            .a_str_control = "cat/pop_editDetalleTempario.ascx"
            .a_str_titulo = Resources.res_controles.editar & " " & f_str_textoDesdeArchivoRecurso("res_metadata", "cat_detalletempario_detalletempario")
            ' With a selected row the parameter is ct plus t_str_sel_grilla. Without one it is
            ' built as ct|0|flag|False|0, e.g. "15|0|False|False|0" from btnNuevo.
            If grvLista.SelectedIndex > -1 Then
                .a_str_parametro = Request.QueryString("ct") & "|" & t_str_sel_grilla
            Else
                .a_str_parametro = Request.QueryString("ct") & "|" & "0" & "|" & p_bol_editar & "|" & False & "|0"
            End If

            .a_bol_visible = True
        End With
    End Sub

    ''' <summary>
    ''' Collects the ids of checked non-support rows into a comma list and opens the same popup for
    ''' them as "ct|ids", e.g. "15|12,18"; the trailing comma is removed first.
    ''' </summary>
    Public Sub s_editarDetalleMultiple(ByVal p_bol_editar As Boolean)
        Dim data_key As DataKey
        Dim str_parametro As String = ""
        For Each row As GridViewRow In grvLista.Rows
            Dim cb As CheckBox = row.FindControl("chb_habilitar")
            data_key = grvLista.DataKeys(row.RowIndex)

            If cb.Checked AndAlso Not CBool(data_key("esSoporte")) Then
                str_parametro = str_parametro & data_key("id") & ","
            End If
        Next
        ' When no eligible row is checked, the list is empty and no popup is shown.
        If str_parametro.Length > 0 Then
            str_parametro = Request.QueryString("ct") & "|" & str_parametro.Substring(0, str_parametro.Length - 1)
            With popup1
                .a_str_control = "cat/pop_editDetalleTempario.ascx"
                .a_str_titulo = Resources.res_controles.editar & " " & f_str_textoDesdeArchivoRecurso("res_metadata", "cat_detalletempario_detalletempario")
                .a_str_parametro = str_parametro
                .a_bol_visible = True
            End With
        End If

    End Sub
    ''' <summary>
    ''' Writes the inline edits of every row with an id above 0; header rows (id 0) are skipped.
    ''' Support rows save only their duration, and detail rows save both quantities and the order.
    ''' </summary>
    Public Sub s_guardarGrilla()
        Dim data_key As DataKey

        For Each row As GridViewRow In grvLista.Rows
            data_key = grvLista.DataKeys(row.RowIndex)
            If CBool(data_key("esSoporte")) AndAlso data_key("id") > 0 Then
                Dim soporte As New cat_soporteActividad(data_key("id"), f_int_usuarioActual)
                soporte.a_dbl_duracion = CType(row.FindControl("txtCantidad"), TextBox).Text
                soporte.f_strActualizar(Nothing)
            Else
                If data_key("id") > 0 Then

                    Dim detalleT As New capadatos.samm_datos.cat_detalleTempario(data_key("id"), f_int_usuarioActual)
                    ' An empty box is stored as 0; any other text goes through implicit conversion
                    ' to the numeric property.
                    detalleT.a_dbl_cantidadEstandar = IIf(CType(row.FindControl("txtCantidadFabricante"), TextBox).Text = "", 0, CType(row.FindControl("txtCantidadFabricante"), TextBox).Text)

                    ' When the tropicalised box is hidden for a row, the tropicalised quantity is
                    ' copied from the standard one, so both match after saving.
                    If CType(row.FindControl("txtCantidad"), TextBox).Visible Then

                        detalleT.a_dbl_cantidadTropicalizada = IIf(CType(row.FindControl("txtCantidad"), TextBox).Text = "", 0, CType(row.FindControl("txtCantidad"), TextBox).Text)
                    Else

                        detalleT.a_dbl_cantidadTropicalizada = detalleT.a_dbl_cantidadEstandar
                    End If

                    ' An empty order box saves 0, which makes f_dtt_vistaDetalle switch to the
                    ' simpler system/type/orden sort.
                    detalleT.a_int_orden = IIf(CType(row.FindControl("txtOrden"), TextBox).Text = "", 0, CType(row.FindControl("txtOrden"), TextBox).Text)
                    detalleT.f_strActualizar(Nothing)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds one detail per id in the chosen selector's comma-separated value, e.g. "7,9" gives two
    ''' inserts sharing the same quantity, system and checklist.
    ''' </summary>
    Public Sub s_insertarDetalleTempario(ByVal obj_valSel As Object)
        ' ValorSeleccionado is read late-bound because objSel can be any of the search controls.
        Dim arrIds As Array = obj_valSel.ValorSeleccionado.Split(",")
        For i As Integer = 0 To arrIds.Length - 1
            Dim detalleT As New capadatos.samm_datos.cat_detalleTempario(f_int_usuarioActual)
            detalleT.a_dbl_cantidadEstandar = CDbl(txtCantidad.Text)
            detalleT.a_dbl_cantidadTropicalizada = 0
            detalleT.a_int_id_catalogo_tempario = Request.QueryString("ct")
            ' Checklist and system fall back to 0 when nothing above 0 is selected.
            detalleT.a_int_id_pruebaCheckList = IIf(bus_pruebaCheckList.ValorSeleccionado > 0, bus_pruebaCheckList.ValorSeleccionado, 0)
            detalleT.a_int_id_Sistema = IIf(bus_sistema.ValorSeleccionado > 0, bus_sistema.ValorSeleccionado, 0)
            detalleT.a_int_id_catalogo = arrIds(i)
            detalleT.a_str_detalleTempario = bus_catalogo.TextoSeleccionado
            detalleT.a_int_orden = 0
            detalleT.a_int_id_detalleTempario_padre = 0
            ' The standard quantity comes from txtCantidad via CDbl, and the tropicalised one
            ' starts at 0; each insert overwrites lblMensaje, so only the last message stays
            ' visible.
            lblMensaje.Text = detalleT.f_strInsertar(f_str_licencia(True), f_str_empresaActual("cat_catalogo.tempario"), Nothing)

            ' Versions are linked and the grid rebound only after an insert returns no message; a
            ' failed id does not stop the loop.
            If lblMensaje.Text = "" Then
                s_agregarVersiones(detalleT.a_int_id)
                s_bindTodo()

            End If
        Next
    End Sub

    ''' <summary>
    ''' Links a newly inserted detail to every version of every equipment catalog attached to this
    ''' tempario. Example: two attached equipment items with 3 and 1 versions give 4 link rows;
    ''' insert messages are not checked.
    ''' </summary>
    Public Sub s_agregarVersiones(ByVal p_int_idDetalleTempario As Integer)
        'copiar las versiones de los equipos relacionados con el tempario.
        Dim dttCatalogoEquipoTempario As DataTable
        dttCatalogoEquipoTempario = capadatos.samm_datos.cat_catalogo_equipo_catalogo_tempario.f_dttcat_catalogo_equipo_catalogo_temparios("[id_catalogo.tempario]=" & f_str_idTemparioSql(), "", "[id_catalogo.equipo] as id", f_str_empresaActual("cat_catalogo.tempario"))

        For Each rowCatalogoEquipoTempario As DataRow In dttCatalogoEquipoTempario.Rows
            Dim dttVersionEquipo As DataTable = capadatos.samm_datos.cat_versionEquipo.f_dttcat_versionEquipos("[id_catalogo.equipo]=" & rowCatalogoEquipoTempario("id"), "", "id", f_str_empresaActual("cat_versionEquipo"))

            For Each rowVersionEquipo As DataRow In dttVersionEquipo.Rows
                Dim ctVersionDetalleTempario As New capadatos.samm_datos.cat_versionEquipo_detalleTempario(f_int_usuarioActual)
                With ctVersionDetalleTempario
                    .a_int_id_detalleTempario = p_int_idDetalleTempario
                    .a_int_id_versionEquipo = rowVersionEquipo("id")
                    .f_strInsertar(f_str_licencia(True), f_str_empresaActual("cat_versionEquipo_detalleTempario"), Nothing)
                End With
            Next
        Next
    End Sub
    ''' <summary>
    ''' Changing the family clears the current catalog choice and rebuilds bus_catalogo's filter.
    ''' </summary>
    Protected Sub bus_familia_seleccionar(sender As Object, e As EventArgs) Handles bus_familia.seleccionar
        bus_catalogo.a_str_filtroTemporal = ""
        bus_catalogo.TextoSeleccionado = ""
        bus_catalogo.ValorSeleccionado = Nothing
        ' With family and type, the filter keeps items whose subtype is active and of that type
        ' and drops ids listed as active, non-current entries in cat_catalogo.repuesto; with
        ' family only it filters by family; with no family the filter is cleared.
        If bus_familia.ValorSeleccionado > 0 Then
            If bus_tipoCatalogo.ValorSeleccionado > 0 Then
                bus_catalogo.a_str_filtroTemporal = "id_subtipocatalogo in (select id from cat_subtipocatalogo where active = 1 and id_tipoCatalogo=" & bus_tipoCatalogo.ValorSeleccionado & ") and id not in (select id from [cat_catalogo.repuesto] where active=1 and vigente =0) and id_familia=" & bus_familia.ValorSeleccionado
            Else
                bus_catalogo.a_str_filtroTemporal = "id_familia=" & bus_familia.ValorSeleccionado
            End If
        Else
            bus_catalogo.a_str_filtroTemporal = ""
        End If
        bus_catalogo.s_enlazar()
    End Sub

    ''' <summary>
    ''' Returns the parent document's id when the current document is an OrdendeTrabajo or Informe
    ''' whose parent is a SolicitudAlquiler, otherwise 0. Both documents are loaded with -1 as the
    ''' second argument.
    ''' </summary>
    Private Function f_int_esAlquilerelDocumentoPadre() As Integer
        Dim doc As New capadatos.samm_datos.doc_documento(a_int_idDocumento, -1)
        Dim docPadre As New capadatos.samm_datos.doc_documento(doc.a_int_id_documento, -1)
        ' docPadre.a_int_id above 0 is the check that a parent document was found.
        If (docPadre.a_int_id > 0 AndAlso docPadre.a_int_id_tipodocumento = enu_tipoDocumento.SolicitudAlquiler) And (doc.a_int_id_tipodocumento = enu_tipoDocumento.OrdendeTrabajo Or doc.a_int_id_tipodocumento = enu_tipoDocumento.Informe) Then
            Return docPadre.a_int_id
        Else
            Return 0
        End If
    End Function


    ''' <summary>
    ''' Builds the base filter as in bus_familia_seleccionar, then shows only the search control for
    ''' the chosen type and adjusts its filter.
    ''' </summary>
    Protected Sub bus_tipoCatalogo_seleccionar(sender As Object, e As EventArgs) Handles bus_tipoCatalogo.seleccionar
        bus_catalogo.a_str_filtroTemporal = ""
        bus_catalogo.TextoSeleccionado = ""
        bus_catalogo.ValorSeleccionado = Nothing
        If bus_tipoCatalogo.ValorSeleccionado > 0 Then
            If bus_familia.ValorSeleccionado > 0 Then
                bus_catalogo.a_str_filtroTemporal = "id_subtipocatalogo in (select id from cat_subtipocatalogo where active = 1 and id_tipoCatalogo=" & bus_tipoCatalogo.ValorSeleccionado & ") and id not in (select id from [cat_catalogo.repuesto] where active=1 and vigente =0) and id_familia=" & bus_familia.ValorSeleccionado
            Else
                bus_catalogo.a_str_filtroTemporal = "id_subtipocatalogo in (select id from cat_subtipocatalogo where active = 1 and id_tipoCatalogo=" & bus_tipoCatalogo.ValorSeleccionado & ") and id not in (select id from [cat_catalogo.repuesto] where active=1 and vigente =0)"

            End If
        Else
            bus_catalogo.a_str_filtroTemporal = ""
        End If
        Dim str_filtroCatalogoTemp As String = ""
        Dim str_filtroEquipoTemp As String = ""
        ' When the document descends from a rental request, catalog items are limited to those on
        ' its active rental detail lines.
        Dim idSolicitudpadre As Integer = f_int_esAlquilerelDocumentoPadre()

        Dim str_filtro As String = ""
        If idSolicitudpadre > 0 Then
            str_filtroCatalogoTemp = "id in (select id_catalogo from equ_detallealquiler where active=1 and id_catalogo>0 and [id_documento.alquiler]=" & idSolicitudpadre & " )"
        End If

        ' A filter that already mentions the equipment subtype column is discarded before the
        ' type-specific rules run.
        If bus_catalogo.a_str_filtroTemporal IsNot Nothing Then
            If bus_catalogo.a_str_filtroTemporal.Contains("cat_catalogo_equipo_id_subtipoCatalogo") Then
                bus_catalogo.a_str_filtroTemporal = ""
            End If
        End If

        ' Each case makes exactly one selector visible. For Actividades, Otros, Repuestos and the
        ' default, bus_catalogo's filter is replaced by the rental filter (empty when there is no
        ' rental parent), and the family clause is appended only when that rental filter is
        ' present. Equipos and Productos keep the base filter and append the family clause to it.
        Select Case CType(bus_tipoCatalogo.valorseleccionado, enu_tipoCatalogo)
            Case enu_tipoCatalogo.Actividades
                bus_catalogo.Visible = False
                bus_catalogo_actividad.Visible = True
                bus_catalogo_equipo.Visible = False
                bus_catalogo_otro.Visible = False
                bus_catalogo_producto.Visible = False
                bus_catalogo_repuesto.Visible = False
                bus_tempario.Visible = False
                bus_familia.Visible = True
                lbl_familia.Visible = True
                ' In this case the family clause goes to bus_catalogo_actividad's filter, not
                ' bus_catalogo's.
                bus_catalogo.a_str_filtroTemporal = str_filtroCatalogoTemp
                If bus_catalogo.a_str_filtroTemporal = "" Then
                    bus_catalogo.a_str_filtroTemporal += str_filtroEquipoTemp
                ElseIf bus_familia.ValorSeleccionado > 0 Then
                    str_filtro = "cat_catalogo_actividad_id_familia="
                    bus_catalogo_actividad.a_str_filtroTemporal += str_filtro & bus_familia.ValorSeleccionado
                End If


            Case enu_tipoCatalogo.Equipos
                bus_catalogo.Visible = False
                bus_catalogo_actividad.Visible = False
                bus_catalogo_equipo.Visible = True
                bus_catalogo_otro.Visible = False
                bus_catalogo_producto.Visible = False
                bus_catalogo_repuesto.Visible = False
                bus_tempario.Visible = False
                bus_familia.Visible = True
                lbl_familia.Visible = True

                ' str_filtroEquipoTemp is never filled in this method, so appending it leaves the
                ' filter as it was.
                If bus_catalogo.a_str_filtroTemporal = "" Then
                    bus_catalogo.a_str_filtroTemporal += str_filtroEquipoTemp

                ElseIf bus_familia.ValorSeleccionado > 0 Then
                    str_filtro = " and cat_catalogo_equipo_id_familia="
                    bus_catalogo.a_str_filtroTemporal += str_filtro & bus_familia.ValorSeleccionado

                End If


            Case enu_tipoCatalogo.Otros
                bus_catalogo.Visible = False
                bus_catalogo_actividad.Visible = False
                bus_catalogo_equipo.Visible = False
                bus_catalogo_otro.Visible = True
                bus_catalogo_producto.Visible = False
                bus_catalogo_repuesto.Visible = False
                bus_tempario.Visible = False
                bus_familia.Visible = True
                lbl_familia.Visible = True
                bus_catalogo.a_str_filtroTemporal = str_filtroCatalogoTemp
                If bus_catalogo.a_str_filtroTemporal = "" Then
                    bus_catalogo.a_str_filtroTemporal += str_filtroEquipoTemp

                ElseIf bus_familia.ValorSeleccionado > 0 Then
                    str_filtro = " and cat_catalogo_otro_id_familia="
                    bus_catalogo.a_str_filtroTemporal += str_filtro & bus_familia.ValorSeleccionado

                End If


            Case enu_tipoCatalogo.Productos
                bus_catalogo.Visible = False
                bus_catalogo_actividad.Visible = False
                bus_catalogo_equipo.Visible = False
                bus_catalogo_otro.Visible = False
                bus_catalogo_producto.Visible = True
                bus_catalogo_repuesto.Visible = False
                bus_tempario.Visible = False
                bus_familia.Visible = True
                lbl_familia.Visible = True
                If bus_catalogo.a_str_filtroTemporal = "" Then
                    bus_catalogo.a_str_filtroTemporal += str_filtroEquipoTemp

                ElseIf bus_familia.ValorSeleccionado > 0 Then
                    str_filtro = " and cat_catalogo_producto_id_familia="
                    bus_catalogo.a_str_filtroTemporal += str_filtro & bus_familia.ValorSeleccionado

                End If
            Case enu_tipoCatalogo.Repuestos
                bus_catalogo.Visible = False
                bus_catalogo_actividad.Visible = False
                bus_catalogo_equipo.Visible = False
                bus_catalogo_otro.Visible = False
                bus_catalogo_producto.Visible = False
                bus_catalogo_repuesto.Visible = True
                bus_tempario.Visible = False
                bus_familia.Visible = True
                lbl_familia.Visible = True
                bus_catalogo.a_str_filtroTemporal = str_filtroCatalogoTemp
                If bus_catalogo.a_str_filtroTemporal = "" Then
                    bus_catalogo.a_str_filtroTemporal += str_filtroEquipoTemp

                ElseIf bus_familia.ValorSeleccionado > 0 Then
                    str_filtro = " and cat_catalogo_repuesto_id_familia="
                    bus_catalogo.a_str_filtroTemporal += str_filtro & bus_familia.ValorSeleccionado

                End If
            ' The tempario selector hides the family controls and excludes temparios already
            ' attached to active items of the document held in a_int_idDocumento.
            Case enu_tipoCatalogo.Tempario
                bus_catalogo.Visible = False
                bus_catalogo_actividad.Visible = False
                bus_catalogo_equipo.Visible = False
                bus_catalogo_otro.Visible = False
                bus_catalogo_producto.Visible = False
                bus_catalogo_repuesto.Visible = False
                bus_tempario.Visible = True
                bus_familia.Visible = False
                lbl_familia.Visible = False
                bus_catalogo.s_enlazar()
                bus_tempario.a_str_filtroTemporal = "id not in (SELECT [id_catalogo.tempario] FROM [doc_documento_catalogo.tempario]  inner join [doc_itemDocumento] on [doc_itemDocumento].active=1 and [doc_documento_catalogo.tempario] .[id_itemDocumento]=[doc_itemDocumento].[id] where  [doc_documento_catalogo.tempario].active=1 and  [doc_documento_catalogo.tempario].[id_documento]=" & a_int_idDocumento & ")"
                bus_tempario.s_enlazar()
            ' Any other type, or no type, uses the general bus_catalogo selector.
            Case Else
                bus_catalogo.a_str_filtroTemporal = str_filtroCatalogoTemp
                If bus_catalogo.a_str_filtroTemporal = "" Then
                    bus_catalogo.a_str_filtroTemporal += str_filtroEquipoTemp

                ElseIf bus_familia.ValorSeleccionado > 0 Then
                    str_filtro = " and id_familia="

                    bus_catalogo.a_str_filtroTemporal += str_filtro & bus_familia.ValorSeleccionado
                End If
                bus_catalogo.Visible = True
                bus_catalogo_actividad.Visible = False
                bus_catalogo_equipo.Visible = False
                bus_catalogo_otro.Visible = False
                bus_catalogo_producto.Visible = False
                bus_catalogo_repuesto.Visible = False
                bus_familia.Visible = True
        End Select
        ' Only bus_catalogo is rebound here; the type-specific selectors other than bus_tempario
        ' keep the data they were bound with.
        bus_catalogo.s_enlazar()
    End Sub

    ''' <summary>
    ''' Shows or hides the add-item panel on each click.
    ''' </summary>
    Protected Sub lnkTipoCatalogo_Click(sender As Object, e As EventArgs)
        tbl_agregarCatalogo.Visible = Not tbl_agregarCatalogo.Visible
    End Sub


    ''' <summary>
    ''' Picks the selector that matches the chosen type, the same mapping used for visibility in
    ''' bus_tipoCatalogo_seleccionar, and inserts its selection.
    ''' </summary>
    Protected Sub btnAgregar_Click(sender As Object, e As ImageClickEventArgs)


        Dim objSel As Object
        Select Case CType(bus_tipoCatalogo.valorseleccionado, enu_tipoCatalogo)
            Case enu_tipoCatalogo.Actividades
                objSel = bus_catalogo_actividad
            Case enu_tipoCatalogo.Equipos
                objSel = bus_catalogo_equipo
            Case enu_tipoCatalogo.Otros
                objSel = bus_catalogo_otro
            Case enu_tipoCatalogo.Productos
                objSel = bus_catalogo_producto
            Case enu_tipoCatalogo.Repuestos
                objSel = bus_catalogo_repuesto
            Case enu_tipoCatalogo.Tempario
                objSel = bus_tempario
            Case Else
                objSel = bus_catalogo
        End Select

        ' Nothing happens when no item is selected; an item already in this tempario for the
        ' chosen system is rejected with the "elementoEnTempario" message instead of being
        ' inserted.
        If objSel.ValorSeleccionado <> "" Then
            If Not samm_logica.Catalogo.f_bln_elementoEnCatalogo(objSel.ValorSeleccionado, bus_sistema.ValorSeleccionado, Request.QueryString("ct")) Then
                s_insertarDetalleTempario(objSel)
            Else
                lblMensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "elementoEnTempario")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the chosen checklist through cat_detalleTempario for the tempario in ct; the grid is
    ''' not rebound afterwards.
    ''' </summary>
    Protected Sub bus_pruebaCheckList_seleccionar(sender As Object, e As EventArgs) Handles bus_pruebaCheckList.seleccionar
        If (Request.QueryString("ct") <> "") Then
            capadatos.samm_datos.cat_detalleTempario.f_str_asignarPruebaChecklist(Request.QueryString("ct"), bus_pruebaCheckList.ValorSeleccionado, f_str_empresaActual, f_int_usuarioActual())
        End If
    End Sub
End Class
End Namespace
