' Lets a user search the audit trail of record additions, edits and deletions, restore audited
' records, list and close active user sessions, and purge sessions. Page_Load fills the filter
' controls once. The accept button, grid paging and row commands all run s_consultar, which builds
' a filter with f_str_filltro, gets rows from f_dtt_Consultar, derives the movement date and user
' columns, and binds the grid and export link. The code depends on item order: "Todas" must stay
' last in drd_tablas, and the rdb_tipoOperacion indices 0 to 3 double as operation codes for the
' data layer.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports samcore.Miscelanea

Imports samcore
Imports samm_logica
Imports capadatos.samm_datos

Namespace samm_web
''' <summary>
''' Holds no state of its own beyond the session helper. Filter values live in the page controls,
''' which keep them across postbacks.
''' </summary>
Public Class forms_general_auditoria
    Inherits FormularioASPX

    ''' <summary>
    ''' Session helper obtained with an empty string argument when the page is constructed. It
    ''' supplies the record count shown on first load and the purge run by lnk_depurar.
    ''' </summary>
    Private t_i_sesion As ISesionUsuario = FabricaSesionUsuario.obtenerSesion("")

    ''' <summary>
    ''' The scripts are registered only on the first request. The version string appended as a query
    ''' parameter gives each application version a distinct URL, so browsers load fresh copies after
    ''' an update.
    ''' </summary>
    Protected Sub Page_Init1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If Not IsPostBack Then
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Equipo", "../../js/Equipo/Equipo.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "arbol", "../../js/interfaz/arbol.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "reporte", "../../js/reporte/reporte.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "controlslider", "../../js/slider/controlslider.js?" & Aplicacion.f_str_version)

        End If
        ' Runs on every request, postbacks included, not only the first load.
        popup = popupInterno
    End Sub

    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then

            ' Each table row gets a display text taken from the page-title resources. The key is
            ' "forms_" plus the table name with dots turned into underscores, so "dbo.clientes"
            ' looks up "forms_dbo_clientes".
            Dim v_dtt_tablas As DataTable = capadatos.samm_datos.tablas.f_dtt_tablas(TriState.UseDefault)
            v_dtt_tablas.Columns.Add("texto")
            For Each v_dtr_fila As DataRow In v_dtt_tablas.Rows
                v_dtr_fila("texto") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + v_dtr_fila("tabla").ToString.Replace(".", "_"))
            Next
            drd_tablas.DataSource = v_dtt_tablas
            drd_tablas.DataValueField = "tabla"
            drd_tablas.DataTextField = "texto"
            drd_tablas.DataBind()
            ' Added after DataBind so it is the last item. f_dtt_Consultar and the export URL
            ' detect "all tables" by SelectedIndex = Items.Count - 1, so no item may be added
            ' after it.
            drd_tablas.Items.Add("Todas")
            drd_tablas.SelectedIndex = drd_tablas.Items.Count - 1
            lbk_exportar.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "exportar")

            ' The order of these four items matters: SelectedIndex 0, 1 and 2 are passed as
            ' operation codes for addition, edit and deletion, and 3 means all three.
            rdb_tipoOperacion.Items.Add(web.f_str_textoDesdeArchivoRecurso("res_controles", "adicion"))
            rdb_tipoOperacion.Items.Add(web.f_str_textoDesdeArchivoRecurso("res_controles", "edicion"))
            rdb_tipoOperacion.Items.Add(web.f_str_textoDesdeArchivoRecurso("res_controles", "eliminacion"))
            rdb_tipoOperacion.Items.Add(web.f_str_textoDesdeArchivoRecurso("res_controles", "todos"))

            rdb_tipoOperacion.SelectedIndex = 0

            'Filtro usuarios
            lbl_usuario.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "seg_usuario_catalogo_equipo_id_usuario")
            Label1.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tablas")
            lblFecha.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaInicial")
            lblfechaFin.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaFinal")
            Label2.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tipoOperacion")
            lbl_descripcion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaInicial")
            Label4.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "ver")
            lbl_res_bus.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "resultados")

            Label3.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "sesionesActivas")
            lbl_descripcion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "descripcion")
            txt_descripcion.Visible = True
            lbk_exportar.Visible = False

            ' Search mode items: value 0 lists active sessions and value 1 searches audit results,
            ' which is the default. s_consultar branches on SelectedIndex, and the export URL
            ' sends SelectedValue as "au".
            Dim v_lit_item As New ListItem(web.f_str_textoDesdeArchivoRecurso("res_controles", "sesionesActivas"), 0)
            v_lit_item.Selected = False
            rdb_tipoBusqueda.Items.Add(v_lit_item)

            v_lit_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_controles", "resBusqueda"), 1)
            v_lit_item.Selected = True
            rdb_tipoBusqueda.Items.Add(v_lit_item)
            ' Shows the count reported by the session helper next to a localized label.
            lbl_numeroSesiones.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "numeroderegistros") & " " & t_i_sesion.f_int_obtenerCantidadRegistros()

            lnk_depurar.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "gestionarSesiones")

            fec_desde.CssClass = "txt_fecha_auditorio"
            fec_desde.CssClassHora = "txt_hora_auditorio"
            fec_hasta.CssClass = "txt_fecha_auditorio"
            fec_hasta.CssClassHora = "txt_hora_auditorio"

            ' Default range runs from one month ago at midnight up to now. For example, at 15
            ' March 14:30 the range is 15 February 00:00 to 15 March 14:30. AddMonths clamps the
            ' day, so from 31 March the start is the last day of February.
            Dim v_dte_FechaDesdeHasta As Date = Date.Now
            Dim v_dte_FechaHasta As Date = v_dte_FechaDesdeHasta
            Dim v_dte_FechaDesde As Date = v_dte_FechaDesdeHasta.AddMonths(-1)
            v_dte_FechaDesde = New Date(v_dte_FechaDesde.Year, v_dte_FechaDesde.Month, v_dte_FechaDesde.Day, 0, 0, 0)

            ' fec_hasta receives the current moment, including its time of day.
            fec_hasta.FechaSeleccionada = v_dte_FechaHasta
            v_dte_FechaHasta = New Date(v_dte_FechaHasta.Year, v_dte_FechaHasta.Month, v_dte_FechaDesdeHasta.Day, 0, 0, 0)

            fec_desde.FechaSeleccionada = v_dte_FechaDesde

        End If

    End Sub

    ''' <summary>
    ''' Builds the WHERE fragment passed to the data layer. Both dates are formatted by
    ''' Idae.f_str_fechaBD_hora, and the user condition is appended only when the user selector is
    ''' not 0. For example, user 7 yields "fechac &gt;= &lt;from&gt;  and fechac &lt;= &lt;to&gt;
    ''' and idusuario = 7".
    ''' </summary>
    Public Function f_str_filltro() As String
        Dim v_str_filtro As String = "fechac >= " & Idae.f_str_fechaBD_hora(fec_desde.FechaSeleccionada) & " "
        v_str_filtro = v_str_filtro & " and fechac <= " & capadatos.samm_datos.Idae.f_str_fechaBD_hora(fec_hasta.FechaSeleccionada)

        If bus_usuario.ValorSeleccionado <> 0 Then
            v_str_filtro = v_str_filtro & " and idusuario = " & bus_usuario.ValorSeleccionado
        End If
        Return v_str_filtro
    End Function

    ''' <summary>
    ''' Returns audit rows for the selected table or for all tables. Each row is tagged with the
    ''' localized table title in "tabla", the localized operation name in "tipoOperacion", and the
    ''' raw table name in "tablaconsulta", which later goes into the restore command.
    ''' </summary>
    Function f_dtt_Consultar(ByVal p_str_filtro As String) As DataTable

        ' Comma-joined names of every table from the same source that fills drd_tablas. It is used
        ' only when "Todas" is selected.
        Dim v_str_lista As String = samm_logica.Miscelanea.f_str_campoToComas(capadatos.samm_datos.tablas.f_dtt_tablas(TriState.UseDefault), "tabla")
        Dim v_str_filtro As String

        Dim v_dtt_sql As DataTable = Nothing

        Dim v_dtt_todasLasTablas As New DataTable

        If drd_tablas.SelectedIndex = drd_tablas.Items.Count - 1 Then
            'Tratamiento para la opcion todos
            v_dtt_sql = New DataTable
            v_dtt_sql.Columns.Add("id_tabla", GetType(Integer))
            v_dtt_sql.Columns.Add("id_usuario_modifico", GetType(Integer))
            v_dtt_sql.Columns.Add("id_usuario_creo", GetType(Integer))
            v_dtt_sql.Columns.Add("fechaModificacion", Type.GetType("System.DateTime"))
            v_dtt_sql.Columns.Add("fechaCreacion", Type.GetType("System.DateTime"))
            v_dtt_sql.Columns.Add("active", GetType(Boolean))
            v_dtt_sql.Columns.Add("campoPrincipal", GetType(String))
            v_dtt_sql.Columns.Add("usuarioCreo", GetType(String))
            v_dtt_sql.Columns.Add("usuarioModifico", GetType(String))

            ' The names are split on commas, so a table name containing a comma would be split
            ' into two.
            Dim v_str_tablas() As String = v_str_lista.Split(",")
            For Each v_str_tabla As String In v_str_tablas
                'Se recorre todas la tablas
                Dim v_dttCliente As DataTable = Nothing
                v_str_filtro = p_str_filtro
                Dim v_str_tablaConsulta As String = "[" + v_str_tabla + "]"

                ' Cases 0 to 2 make one query with the matching operation code. Case 3 makes all
                ' three queries and accumulates them in v_dtt_todasLasTablas.
                Select Case rdb_tipoOperacion.SelectedIndex
                    Case 0

                        v_dttCliente = Auditoria.f_dtt_obtenerResultados(v_str_filtro, v_str_tabla, 0, txt_descripcion.Text)
                        For Each dr As DataRow In v_dttCliente.Rows
                            dr.Item("tabla") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + v_str_tabla.Replace(".", "_"))
                            dr.Item("tipoOperacion") = web.f_str_textoDesdeArchivoRecurso("res_controles", "adicion")
                            dr.Item("tablaconsulta") = v_str_tabla
                        Next

                    Case 1

                        v_dttCliente = Auditoria.f_dtt_obtenerResultados(v_str_filtro, v_str_tabla, 1, txt_descripcion.Text)
                        For Each dr As DataRow In v_dttCliente.Rows
                            dr.Item("tabla") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + v_str_tabla.Replace(".", "_"))
                            dr.Item("tipoOperacion") = web.f_str_textoDesdeArchivoRecurso("res_controles", "edicion")
                            dr.Item("tablaconsulta") = v_str_tabla
                        Next

                    Case 2

                        v_dttCliente = Auditoria.f_dtt_obtenerResultados(v_str_filtro, v_str_tabla, 2, txt_descripcion.Text)
                        For Each dr As DataRow In v_dttCliente.Rows
                            dr.Item("tabla") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + v_str_tabla.Replace(".", "_"))
                            dr.Item("tipoOperacion") = web.f_str_textoDesdeArchivoRecurso("res_controles", "eliminacion")
                            dr.Item("tablaconsulta") = v_str_tabla
                        Next

                    Case 3

                        v_dttCliente = Auditoria.f_dtt_obtenerResultados(v_str_filtro, v_str_tabla, 0, txt_descripcion.Text)
                        For Each dr As DataRow In v_dttCliente.Rows
                            dr.Item("tabla") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + v_str_tabla.Replace(".", "_"))
                            dr.Item("tipoOperacion") = web.f_str_textoDesdeArchivoRecurso("res_controles", "adicion")
                            dr.Item("tablaconsulta") = v_str_tabla
                        Next
                        v_dtt_todasLasTablas.Merge(v_dttCliente)

                        v_dttCliente = Auditoria.f_dtt_obtenerResultados(v_str_filtro, v_str_tabla, 1, txt_descripcion.Text)
                        For Each dr As DataRow In v_dttCliente.Rows
                            dr.Item("tabla") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + v_str_tabla.Replace(".", "_"))
                            dr.Item("tipoOperacion") = web.f_str_textoDesdeArchivoRecurso("res_controles", "edicion")
                            dr.Item("tablaconsulta") = v_str_tabla
                        Next
                        v_dtt_todasLasTablas.Merge(v_dttCliente)

                        v_dttCliente = Auditoria.f_dtt_obtenerResultados(v_str_filtro, v_str_tabla, 2, txt_descripcion.Text)
                        For Each dr As DataRow In v_dttCliente.Rows
                            dr.Item("tabla") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + v_str_tabla.Replace(".", "_"))
                            dr.Item("tipoOperacion") = web.f_str_textoDesdeArchivoRecurso("res_controles", "eliminacion")
                            dr.Item("tablaconsulta") = v_str_tabla
                        Next
                        v_dtt_todasLasTablas.Merge(v_dttCliente)
                        ' In "all operations" mode, the check runs after each table's three
                        ' queries. Once more than 100 rows have been gathered, the rest of the
                        ' tables are skipped, so the result can exceed 100 by up to one table's
                        ' rows.
                        If v_dtt_todasLasTablas.Rows.Count > 100 Then
                            Return v_dtt_todasLasTablas
                        End If
                End Select

                ' For a single operation, tables are merged while fewer than 100 rows have been
                ' collected. When the count reaches 100, the method returns without merging the
                ' current table.
                If v_dtt_sql.Rows.Count < 100 Then
                    v_dtt_sql.Merge(v_dttCliente)
                Else
                    Return v_dtt_sql
                End If
            Next
            ' Case 3 returns its own accumulator. Cases 0 to 2 return v_dtt_sql.
            If rdb_tipoOperacion.SelectedIndex = 3 Then
                Return v_dtt_todasLasTablas
            Else
                Return v_dtt_sql
            End If
        Else
            ' Single-table branch. drd_tablas.SelectedValue is the raw table name bound from the
            ' "tabla" column.
            Dim v_str_tablaConsulta As String = "[" + drd_tablas.SelectedValue + "]"
            Select Case rdb_tipoOperacion.SelectedIndex
                Case 0

                    v_dtt_sql = Auditoria.f_dtt_obtenerResultados(p_str_filtro, drd_tablas.SelectedValue, 0, txt_descripcion.Text)
                    For Each dr As DataRow In v_dtt_sql.Rows
                        dr.Item("tabla") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + drd_tablas.SelectedValue.Replace(".", "_"))
                        dr.Item("tipoOperacion") = web.f_str_textoDesdeArchivoRecurso("res_controles", "adicion")
                        dr.Item("tablaconsulta") = drd_tablas.SelectedValue
                    Next
                Case 1

                    v_dtt_sql = Auditoria.f_dtt_obtenerResultados(p_str_filtro, drd_tablas.SelectedValue, 1, txt_descripcion.Text)
                    For Each dr As DataRow In v_dtt_sql.Rows
                        dr.Item("tabla") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + drd_tablas.SelectedValue.Replace(".", "_"))
                        dr.Item("tipoOperacion") = web.f_str_textoDesdeArchivoRecurso("res_controles", "edicion")
                        dr.Item("tablaconsulta") = drd_tablas.SelectedValue
                    Next
                Case 2

                    v_dtt_sql = Auditoria.f_dtt_obtenerResultados(p_str_filtro, drd_tablas.SelectedValue, 2, txt_descripcion.Text)
                    For Each dr As DataRow In v_dtt_sql.Rows
                        dr.Item("tabla") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + drd_tablas.SelectedValue.Replace(".", "_"))
                        dr.Item("tipoOperacion") = web.f_str_textoDesdeArchivoRecurso("res_controles", "eliminacion")
                        dr.Item("tablaconsulta") = drd_tablas.SelectedValue
                    Next
                Case 3
                    ' Starts without columns. The first Merge gives it the schema of the addition
                    ' results, and the later merges add any further columns.
                    Dim v_dttAnadido As New DataTable

                    v_dtt_sql = Auditoria.f_dtt_obtenerResultados(p_str_filtro, drd_tablas.SelectedValue, 0, txt_descripcion.Text)

                    For Each dr As DataRow In v_dtt_sql.Rows
                        dr.Item("tabla") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + drd_tablas.SelectedValue.Replace(".", "_"))
                        dr.Item("tipoOperacion") = web.f_str_textoDesdeArchivoRecurso("res_controles", "adicion")
                        dr.Item("tablaconsulta") = drd_tablas.SelectedValue
                    Next
                    v_dttAnadido.Merge(v_dtt_sql)

                    v_dtt_sql = Auditoria.f_dtt_obtenerResultados(p_str_filtro, drd_tablas.SelectedValue, 1, txt_descripcion.Text)
                    For Each dr As DataRow In v_dtt_sql.Rows
                        dr.Item("tabla") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + drd_tablas.SelectedValue.Replace(".", "_"))
                        dr.Item("tipoOperacion") = web.f_str_textoDesdeArchivoRecurso("res_controles", "edicion")
                        dr.Item("tablaconsulta") = drd_tablas.SelectedValue
                    Next
                    v_dttAnadido.Merge(v_dtt_sql)

                    v_dtt_sql = Auditoria.f_dtt_obtenerResultados(p_str_filtro, drd_tablas.SelectedValue, 2, txt_descripcion.Text)
                    For Each dr As DataRow In v_dtt_sql.Rows
                        dr.Item("tabla") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" + drd_tablas.SelectedValue.Replace(".", "_"))
                        dr.Item("tipoOperacion") = web.f_str_textoDesdeArchivoRecurso("res_controles", "eliminacion")
                        dr.Item("tablaconsulta") = drd_tablas.SelectedValue
                    Next
                    v_dttAnadido.Merge(v_dtt_sql)
                    Return v_dttAnadido
            End Select
            Return v_dtt_sql
        End If
    End Function

    ''' <summary>
    ''' Restores one audited record through Aplicacion.f_str_restaurar, passing the current company,
    ''' license and user. An empty return string means success: the grid is requeried and the
    ''' message hidden. Otherwise the returned text is shown.
    ''' </summary>
    Private Sub s_restaurar(ByVal p_int_id As Integer, ByVal p_str_tabla As String)
        Dim v_str_mensaje As String = Aplicacion.f_str_restaurar(p_int_id, p_str_tabla, web.f_str_empresaActual(), web.f_str_licencia(True), web.f_int_usuarioActual())
        If v_str_mensaje = "" Then
            s_consultar()
            lbl_mensaje.Visible = False
            lbl_mensaje.Text = ""
        Else
            lbl_mensaje.Text = v_str_mensaje
            lbl_mensaje.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Runs the search for whichever mode and filters are currently selected.
    ''' </summary>
    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        s_consultar()
    End Sub

    ''' <summary>
    ''' Hides both result panels first, then shows only the one that matches the search mode, so
    ''' switching modes never leaves the other grid visible.
    ''' </summary>
    Private Sub s_consultar()
        Dim v_dtt_resultado As DataTable

        td_ses.Visible = False
        td_res.Visible = False
        gri_sesionActiva.Visible = False
        If rdb_tipoBusqueda.SelectedIndex = 1 Then
            v_dtt_resultado = New DataTable
            v_dtt_resultado = f_dtt_Consultar(f_str_filltro())

            ' These two columns are added without a type, so they hold the values as strings. They
            ' unify the date and user shown for every operation type.
            v_dtt_resultado.Columns.Add("fechaMovimiento")
            v_dtt_resultado.Columns.Add("usuario")
            ' Additions use the creation date and user. Edits and deletions use the modification
            ' date and user.
            Select Case rdb_tipoOperacion.SelectedIndex
                Case 0
                    For Each dr As DataRow In v_dtt_resultado.Rows
                        dr("fechaMovimiento") = dr("fechaCreacion")
                        dr("usuario") = dr("usuarioCreo")
                    Next
                Case 1, 2
                    For Each dr As DataRow In v_dtt_resultado.Rows
                        dr("fechaMovimiento") = dr("fechaModificacion")
                        dr("usuario") = dr("usuarioModifico")
                    Next
                Case 3
                    For Each dr As DataRow In v_dtt_resultado.Rows
                        ' In mixed mode, a row whose active value compares equal to "false" is
                        ' treated as a deletion and shows modification data. Any other row shows
                        ' creation data.
                        If dr("active") = "false" Then
                            dr("fechaMovimiento") = dr("fechaModificacion")
                            dr("usuario") = dr("usuarioModifico")
                        Else
                            dr("fechaMovimiento") = CDate(dr("fechaCreacion"))
                            dr("usuario") = dr("usuarioCreo")
                        End If
                    Next
            End Select

            td_res.Visible = True

            ' Copies id_tabla into a new "id" column and then renames id_tabla to "identificador",
            ' so both names carry the same value afterwards.
            v_dtt_resultado.Columns.Add("id")
            For Each v_dtr_resultado As DataRow In v_dtt_resultado.Rows
                v_dtr_resultado("id") = v_dtr_resultado("id_tabla")
            Next
            v_dtt_resultado.Columns("id_tabla").ColumnName = "identificador"
            Dim v_dvt_resultado As New DataView(v_dtt_resultado)
            v_dvt_resultado.Sort = "fechaMovimiento"


            ' In deletion mode, only rows with a positive identifier are kept.
            If rdb_tipoOperacion.SelectedIndex = 2 Then
                v_dvt_resultado.RowFilter = "identificador>0"
            End If
            Dim v_dcf_col As DataControlField = Nothing
            ' BoundField header texts are used as resource keys. When the resource value contains
            ' "nombreColumna.", only the part after the first dot is kept, so
            ' "nombreColumna.Fecha" becomes "Fecha".
            For Each v_dcf_col In grd_resultados.Columns
                If v_dcf_col.GetType.ToString = "System.Web.UI.WebControls.BoundField" Then
                    If web.f_str_textoDesdeArchivoRecurso("res_nombreColumna", v_dcf_col.HeaderText).Contains("nombreColumna.") Then
                        v_dcf_col.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_nombreColumna", v_dcf_col.HeaderText).Split(".")(1)
                    Else
                        v_dcf_col.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_nombreColumna", v_dcf_col.HeaderText)
                    End If
                End If
            Next

            grd_resultados.PageSize = 10
            grd_resultados.AllowPaging = True
            ' ToTable takes a snapshot that already has the sort and row filter applied. The grid
            ' pages through that snapshot ten rows at a time.
            grd_resultados.DataSource = v_dvt_resultado.ToTable
            grd_resultados.DataBind()

            If v_dvt_resultado.ToTable.Rows.Count > 0 Then
                lbk_exportar.Visible = True

                ' Opens exportarDatos.aspx in a new window. The query carries desc (URL-escaped,
                ' and only when not empty), au = search mode value, op = operation index, tbl =
                ' "T" for all tables or the table name, and f = the key returned by
                ' web.f_str_registrarFiltro. The "'%" and "%'" pairs are replaced before single
                ' quotes, so a pair is swapped as one token rather than having its quote replaced
                ' on its own.
                lbk_exportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?" & IIf(txt_descripcion.Text <> "", "desc=" & Uri.EscapeDataString(txt_descripcion.Text) & "&", "") & "au=" & rdb_tipoBusqueda.SelectedValue & "&op=" & rdb_tipoOperacion.SelectedIndex & "&tbl=" & IIf(drd_tablas.SelectedIndex = drd_tablas.Items.Count - 1, "T", drd_tablas.SelectedValue) & "&f=" & web.f_str_registrarFiltro(f_str_filltro().Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
            Else
                lbk_exportar.Visible = False
            End If
            ' Attaches a browser confirm to each restore button. Returning false cancels the
            ' postback when the user declines.
            For Each v_grr_fila As GridViewRow In grd_resultados.Rows
                DirectCast(v_grr_fila.FindControl("img_restaurar"), System.Web.UI.WebControls.ImageButton).Attributes("onclick") = "javascript:if(!confirm('" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "deseaContinuar") & "')){return false;};"
            Next

            grd_resultados.Visible = True

        End If

        ' Sessions mode: shows the active-session grid and sets a default export link with tbl=S.
        ' When the session list has rows, that link is replaced with one built from the current
        ' filters.
        If rdb_tipoBusqueda.SelectedIndex = 0 Then
            td_ses.Visible = True
            grd_resultados.Visible = False
            gri_sesionActiva.Visible = True

            lbk_exportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?au=0&tbl=S&f=0 ','_blank');return false;"
            Dim v_dtt_sesion As DataTable = Auditoria.f_dttsesionesActivas()
            gri_sesionActiva.DataSource = v_dtt_sesion
            gri_sesionActiva.DataBind()
            If v_dtt_sesion.Rows.Count > 0 Then
                lbk_exportar.Visible = True

                lbk_exportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?" & "au=" & rdb_tipoBusqueda.SelectedValue & "&op=" & rdb_tipoOperacion.SelectedIndex & "&tbl=" & IIf(drd_tablas.SelectedIndex = drd_tablas.Items.Count - 1, "T", drd_tablas.SelectedValue) & "&f=" & web.f_str_registrarFiltro(f_str_filltro().Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
            Else
                lbk_exportar.Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' The date fields are mandatory only in audit search mode. Listing sessions does not use them.
    ''' </summary>
    Protected Sub rdb_sesiones_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdb_tipoBusqueda.SelectedIndexChanged
        If rdb_tipoBusqueda.SelectedIndex = 0 Then
            fec_desde.a_bln_obligatorio = False
            fec_hasta.a_bln_obligatorio = False
        Else
            fec_desde.a_bln_obligatorio = True
            fec_hasta.a_bln_obligatorio = True
        End If
    End Sub

    ''' <summary>
    ''' Stores each session row's grid index in its close button, so the click handler can find that
    ''' row's lbl_id_sesion label.
    ''' </summary>
    Protected Sub gri_sesionActiva_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles gri_sesionActiva.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim b_restaurar As controles.BotonImagen = CType(e.Row.FindControl("bti_cerrarSesion"), controles.BotonImagen)

            b_restaurar.CommandArgument = e.Row.RowIndex
        End If
    End Sub

    ''' <summary>
    ''' Looks up the record for this browser's SessionID. If none exists, nothing happens. Otherwise
    ''' the session in the clicked row is closed through web.s_cerrarSesionBD, unless the row index
    ''' equals that record's "id", and the list is reloaded.
    ''' </summary>
    Protected Sub bti_bti_cerrarSesion_Click(sender As Object, e As ImageClickEventArgs)
        Dim v_int_indice As Integer = CType(sender, controles.BotonImagen).CommandArgument

        Dim v_dtt_sesion As DataTable
        v_dtt_sesion = capadatos.samm_datos.seg_sesion.f_dttseg_sesiones("sesion='" & Session.SessionID & "'", "", "id", web.f_str_empresaActual("seg_sesion"))

        If v_dtt_sesion.Rows.Count > 0 Then
            If v_int_indice <> v_dtt_sesion.Rows(0).Item("id") Then
                web.s_cerrarSesionBD(CType(gri_sesionActiva.Rows(v_int_indice).FindControl("lbl_id_sesion"), Label).Text)
                s_consultar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The grid is rebuilt by a full requery on each page change, because its data source is not
    ''' kept between postbacks.
    ''' </summary>
    Protected Sub grd_resultados_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles grd_resultados.PageIndexChanging
        grd_resultados.PageIndex = e.NewPageIndex
        s_consultar()
    End Sub

    ''' <summary>
    ''' Every command except paging is treated as a restore. CommandArgument has the form
    ''' "id|table", so "42|dbo.clientes" restores id 42 in dbo.clientes.
    ''' </summary>
    Protected Sub grd_resultados_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grd_resultados.RowCommand
        If (e.CommandName <> "Page") Then
            s_restaurar(e.CommandArgument.ToString.Split("|")(0), e.CommandArgument.ToString.Split("|")(1).ToString)
            s_consultar()
        End If
    End Sub

    ''' <summary>
    ''' Purges sessions through the session helper. On failure, the exception message is shown in
    ''' the same label instead of the success text.
    ''' </summary>
    Protected Sub lnk_depurar_Click(sender As Object, e As EventArgs) Handles lnk_depurar.Click
        lbl_mensaje.Text = String.Empty

        Try
            t_i_sesion.s_depurarSesiones()
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "depuracionExitosa")
            lbl_mensaje.Visible = True
        Catch ex As Exception
            lbl_mensaje.Text = ex.Message
            lbl_mensaje.Visible = True
        End Try
    End Sub
End Class
End Namespace
