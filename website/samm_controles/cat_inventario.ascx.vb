' Shows a catalog item's stock per warehouse in an editable grid and its movement history in a
' paged grid. s_enlazar first works out whether the cost column may be shown and translates the
' headers. It then binds the warehouse rows with a formatted total-cost column, keeps the catalog
' id in ViewState and loads the movements. Paging postbacks reload movements from that stored id.
' Saving reads the minimum, maximum and location from every grid row and updates each record, and
' the "local" row command opens a localization popup on the host page.
Imports samm_logica
Imports capadatos.samm_datos
Imports samcore
Imports System.Data.Common
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_controles

    Partial Class controles_cat_inventario
        Inherits System.Web.UI.UserControl
        ''' <summary>
        ''' CInt of a missing ViewState entry yields 0, so this reads 0 until s_enlazar has stored
        ''' an id.
        ''' </summary>
        Private Property a_int_catalogo() As Integer
            Get
                Return CInt(ViewState("a_int_catalogo"))
            End Get
            Set(value As Integer)
                ViewState("a_int_catalogo") = value
            End Set
        End Property
        Public Sub s_enlazar(ByVal p_int_idCatalogo As Integer)
            ' Runs before binding because it sets grd_inventario column visibility and replaces
            ' "resource,key" header text with translated text.
            s_validarPermisosCosto()

            ' Only active rows of this catalog are loaded; the subquery adds each warehouse's
            ' usaLocalizacion as the column 'local'.
            Dim dtt_catalogos_bodegas As DataTable = cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_catalogo=" & p_int_idCatalogo & " and active=1", "", "id,id_bodega,gen_bodega_bodega as bodega,existenciaminima,existenciamaxima,localizacion,disponible,existencia,reservado,enordenes,costo," &
                 "(select usaLocalizacion from gen_bodega where id= id_bodega)as 'local'", web.f_str_empresaActual("cat_catalogo"))
            ' costo_total is a string column so it can hold formatted currency text, while costo
            ' keeps the raw number.
            dtt_catalogos_bodegas.Columns.Add("costo_total", GetType(String))
            For Each dtw_bodegas As DataRow In dtt_catalogos_bodegas.Rows
                ' The digit count comes from the company's general parameter dec_valorMonetario;
                ' with 2, a cost of 1234.5 becomes 1234.50 with the current culture's currency
                ' symbol and grouping.
                dtw_bodegas.Item("costo_total") = FormatCurrency(dtw_bodegas.Item("costo"), samm_logica.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.dec_valorMonetario.ToString, "general", web.f_str_empresaActual))

            Next
            grd_inventario.DataSource = dtt_catalogos_bodegas
            grd_inventario.DataBind()

            ' Stored so grd_movimiento_PageIndexChanging can rebind movements for the same catalog
            ' on later postbacks.
            a_int_catalogo = p_int_idCatalogo
            s_cargarDococumentosAlquileres(p_int_idCatalogo)
        End Sub
        Private Sub s_validarPermisosCosto()
            Dim seguridad As New Seguridad

            Dim str_url As String = ""
            Dim dtt_funcionalidades As DataTable = Nothing
            Dim dtt_permisosTab As DataTable = Nothing

            Dim seg_perfil_usuario As Integer
            seg_perfil_usuario = (New seg_usuario(web.f_int_usuarioActual(), -1)).a_int_id_perfil()
            seguridad.s_setPermisos(seg_perfil_usuario)
            Dim bol_puedeVer As Boolean = False
            ' An app-relative path such as "~/inv/ficha.aspx" splits on "~" into
            ' "/inv/ficha.aspx", the form compared against the url column below.
            str_url = CType(Page, FormularioASPX).Request.AppRelativeCurrentExecutionFilePath


            str_url = str_url.Split("~")(1)
            ' Finds the type 3 functionality registered for the current page URL, with single
            ' quotes doubled for the filter text.
            dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipoFuncionalidad=3 and url='" & str_url.Replace("'", "''") & "'", "", "id", web.f_str_empresaActual)

            If dtt_funcionalidades.Rows.Count > 0 Then
                dtt_permisosTab = seguridad.f_dtt_permisosTAB(seg_perfil_usuario, CInt(dtt_funcionalidades.Rows(0).Item("id")))
                If dtt_permisosTab.Rows.Count > 0 Then
                    Dim dtv_permisosTab As DataView = dtt_permisosTab.DefaultView
                    dtv_permisosTab.RowStateFilter = DataViewRowState.CurrentRows
                    ' Narrows the tab permissions to the inc_inventario entry; its
                    ' id_funcionalidad is the parent used to look up the active type 5 "verCosto"
                    ' command.
                    dtv_permisosTab.RowFilter = "nombreControl='inc_inventario'"
                    If dtv_permisosTab.ToTable.Rows.Count > 0 Then
                        Dim dtt_funcionalidadesComando As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("nombreComando ='verCosto' and active=1 and id_tipofuncionalidad=5 and id_funcionalidad=" & dtv_permisosTab.ToTable.Rows(0).Item("id_funcionalidad"), "", "id", web.f_str_empresaActual)
                        If dtt_funcionalidadesComando.Rows.Count > 0 Then
                            Dim dtt_perfilesfuncionalidades As DataTable = seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("  active=1 and id_perfil=" & seg_perfil_usuario & " and id_funcionalidad=" & dtt_funcionalidadesComando.Rows(0).Item("id"), "", "id", web.f_str_empresaActual)
                            ' And binds tighter than Or, so this reads (permission rows found And
                            ' profile not 1) Or profile is 1.
                            If dtt_perfilesfuncionalidades.Rows.Count > 0 And seg_perfil_usuario <> 1 Or seg_perfil_usuario = 1 Then
                                bol_puedeVer = True
                            End If
                        End If
                        dtt_funcionalidadesComando = Nothing
                    End If
                    dtv_permisosTab = Nothing
                End If
            End If
            ' Profile 1 gets cost visibility even when an earlier lookup returned no rows and the
            ' nested checks were skipped.
            If seg_perfil_usuario = 1 Then
                bol_puedeVer = True
            End If
            For Each campo As DataControlField In grd_inventario.Columns
                ' Headers holding "file,key" are matched by key, so
                ' "res_campoGrilla,cat_catalogo_bodega_costo" marks the cost column and is then
                ' replaced by its translated text. Plain headers are compared with the translated
                ' cost title instead.
                If campo.HeaderText <> "" And campo.HeaderText.Contains(",") Then
                    If campo.HeaderText.Split(",")(1) = "cat_catalogo_bodega_costo" Then
                        campo.Visible = bol_puedeVer
                    End If
                    campo.HeaderText = web.f_str_textoDesdeArchivoRecurso(campo.HeaderText.Split(",")(0), campo.HeaderText.Split(",")(1))
                ElseIf campo.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_bodega_costo") Then
                    campo.Visible = bol_puedeVer
                End If
                campo = Nothing
            Next
        End Sub
        Protected Sub bti_guardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click
            ' CDbl throws if a min or max box holds non-numeric text, and rows before that one
            ' will already have been updated.
            For Each dtr_existencias As GridViewRow In grd_inventario.Rows
                ' The record id comes from each row's lbl_id label.
                Dim cat_catalogo_bodega As New cat_catalogo_bodega(CInt(CType(dtr_existencias.FindControl("lbl_id"), Label).Text), web.f_int_usuarioActual)
                cat_catalogo_bodega.a_dbl_existenciaMinima = CDbl(CType(dtr_existencias.FindControl("txt_existenciamin"), TextBox).Text)
                cat_catalogo_bodega.a_dbl_existenciaMaxima = CDbl(CType(dtr_existencias.FindControl("txt_existenciamax"), TextBox).Text)
                cat_catalogo_bodega.a_str_localizacion = CType(dtr_existencias.FindControl("txt_localizacion"), TextBox).Text
                cat_catalogo_bodega.f_strActualizar(Nothing)

            Next
        End Sub
        Private Sub s_verlocalizacion(p_str_id As String)
            ' The popup belongs to the host FormularioASPX page, and the command argument is
            ' passed to the pop_localizacion control as its parameter.
            With CType(Page, FormularioASPX)
                .popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "localizacion")

                .popup.a_str_control = "gen/pop_localizacion.ascx"
                .popup.a_str_parametro = p_str_id
                .popup.a_bol_mostrarSAMM = True
                .popup.a_bol_visible = True
                .Visible = True
            End With
        End Sub
        Protected Sub grd_inventario_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_inventario.RowCommand
            ' Only the "local" command is handled; any other command name does nothing.
            If e.CommandName = "local" Then
                s_verlocalizacion(e.CommandArgument)
            End If
        End Sub

        Private Sub s_cargarDococumentosAlquileres(ByVal p_int_idCatalogo As Integer)

            Dim a_int_tamanio As String

            Dim str_paginarGrillas As enu_preferencias = enu_preferencias.f_intPaginarGrillas

            ' The page size comes from the user's f_intPaginarGrillas preference and falls back to
            ' 20 when that preference is empty.
            a_int_tamanio = web.f_str_leerPreferencia(str_paginarGrillas.ToString)
            If a_int_tamanio = "" Then a_int_tamanio = "20"
            ' Only headers containing a comma are translated, using the part before it as the
            ' resource file and the part after it as the key.
            For Each bCampo As DataControlField In grd_movimiento.Columns
                If bCampo.HeaderText.Contains(",") Then bCampo.HeaderText = samcore.Aplicacion.f_str_textoRecurso(bCampo.HeaderText.Split(",")(0), bCampo.HeaderText.Split(",")(1))
            Next
            Me.grd_movimiento.PageSize = CInt(a_int_tamanio)
            ' The movements are re-queried on every call because the grid keeps no data source
            ' between postbacks.
            Me.grd_movimiento.DataSource = cat_catalogo.f_dtt_movimientosElemento(p_int_idCatalogo)
            Me.grd_movimiento.DataBind()
        End Sub

        Protected Sub grd_movimiento_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_movimiento.PageIndexChanging
            ' The new page index must be set before rebinding, or the grid would redraw the old
            ' page.
            Me.grd_movimiento.PageIndex = e.NewPageIndex
            s_cargarDococumentosAlquileres(a_int_catalogo)
        End Sub

        Protected Sub grd_inventario_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_inventario.RowDataBound
            If e.Row.RowType = DataControlRowType.DataRow Then
                Dim dtr As GridViewRow = e.Row

                Dim lbl_id As Label = CType(dtr.FindControl("lbl_id"), Label)
                Dim txt_mi As TextBox = CType(dtr.FindControl("txt_existenciamin"), TextBox)
                Dim txt_ma As TextBox = CType(dtr.FindControl("txt_existenciamax"), TextBox)
                txt_mi.Text = FormatNumber(Convert.ToDouble(txt_mi.Text), samm_logica.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.int_decimales.ToString, "general", web.f_str_empresaActual))
                txt_ma.Text = FormatNumber(Convert.ToDouble(txt_ma.Text), samm_logica.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.int_decimales.ToString, "general", web.f_str_empresaActual))

            End If
        End Sub
    End Class
End Namespace
