' Code-behind for a technical service report form, opened for a work order (query key "idot") or
' for a programming entry (query key "idProgramacion"). Activities come either from the work
' order's unified activity list or from the whole activity catalog. They are held in the page
' field a_dtt_tiempos, grouped by category with header rows inserted, then bound to a grid or a
' checkbox list depending on the page's row limit a_int_cantidadReg. Picker fields post
' "id|…|text" values that add rows to a_dtt_actividades or a_dtt_catalogoSug. Signing validates,
' adjusts the times, creates the report and then opens the report viewer in the same window.
Imports capadatos
Imports samm_logica
Imports web.clases
Imports System.Web.UI
Imports reportes.samm_logica
Imports System.Web.UI.WebControls
Imports System.Globalization

Namespace samm_web
Partial Public Class interfaces_servicio_reporte
    Inherits FormularioASPX

    ''' <summary>
    ''' Signing runs in a fixed order: split long text, validate, adjust times, create the report,
    ''' then redirect. Each failing step stops the chain and renders its HTML message in msg_Error.
    ''' Because VB compares a String with Nothing as if it were "", an empty "idot=" counts as
    ''' missing and falls through to the programming branch.
    ''' </summary>
    Protected Sub lnl_firmar_Click(sender As Object, e As EventArgs) Handles lnk_firmar.Click
        ' Runs before anything is validated, so the long text is already split when
        ' f_str_validaciones reads the form.
        s_desglozarTextoLargo()

        If Request.QueryString("idot") <> Nothing Then

            Dim ls_str_Res As String = f_str_validaciones()
            If ls_str_Res = "" Then
                ' Only the work-order path checks the existing report before the times are
                ' adjusted; the programming path skips this step.
                s_verificarReporte()
                ls_str_Res = f_str_ajustarTiempoGuardar()
                If ls_str_Res = "" Then
                    Dim larl_Res As ArrayList = s_crearreporte_firma()
                    ' Runs after the report is created whether or not creation returned rows. The
                    ' programming branch has no equivalent step.
                    s_colocarTiempoCantidadAuxiliar()
                    If larl_Res.Count <> 0 Then
                        ' The report definition is looked up by its RDL path plus the company's
                        ' "rep_reporte" setting. The second element of the result array (index 1)
                        ' becomes the record id in the viewer URL.
                        Dim llng_idReporte = RFI.f_int_idReporteXRDL("formatos/reporteTecnico", f_str_empresaActual("rep_reporte"))
                        ClientScript.RegisterStartupScript(Page.GetType(), "", "window.open('" + f_str_sitioWeb() + "/forms/ort/rep_indicador.aspx?t=ort_reporteTecnico&key=f&r=" & llng_idReporte & "&id=" & larl_Res(1) & "&acep=1','_self',);", True)
                    End If
                Else
                    msg_Error.Visible = True
                    msg_Error.InnerHtml = ls_str_Res
                End If
            Else
                msg_Error.Visible = True
                msg_Error.InnerHtml = ls_str_Res
            End If
        ElseIf Request.QueryString("idProgramacion") <> Nothing Then

            Dim ls_str_Res As String = f_str_validaciones()

            If ls_str_Res = "" Then
                ls_str_Res = f_str_ajustarTiempoGuardar()
                If ls_str_Res = "" Then
                    ' Same sequence as the work-order branch, but it uses the programming-specific
                    ' creator and skips report verification and the auxiliary-quantity step.
                    Dim larl_Res As ArrayList = s_crearreporte_firmaDedesProgramacion()
                    If larl_Res.Count <> 0 Then
                        Dim llng_idReporte = RFI.f_int_idReporteXRDL("formatos/reporteTecnico", f_str_empresaActual("rep_reporte"))
                        ClientScript.RegisterStartupScript(Page.GetType(), "", "window.open('" + f_str_sitioWeb() + "/forms/ort/rep_indicador.aspx?t=ort_reporteTecnico&key=f&r=" & llng_idReporte & "&id=" & larl_Res(1) & "&acep=1','_self',);", True)
                    End If
                Else
                    msg_Error.Visible = True
                    msg_Error.InnerHtml = ls_str_Res
                End If
            Else
                msg_Error.Visible = True
                msg_Error.InnerHtml = ls_str_Res
            End If
        Else
            ' Neither key is present, so a resource message explains that a report needs a work
            ' order.
            msg_Error.Visible = True
            msg_Error.InnerHtml = "<li>" + f_str_textoDesdeArchivoRecurso("res_mensajes", "reporteDSinOT") & "</li>"
        End If

    End Sub

    ''' <summary>
    ''' Empty hour boxes are filled with "00:00" so later date-time parsing has a value. The end
    ''' date is clamped so it never precedes the start date. For example, start 10/05 and end 08/05
    ''' gives end 10/05. CDate parses with the current culture.
    ''' </summary>
    Protected Sub txt_inicio_TextChanged(sender As Object, e As EventArgs) Handles txt_inicio.TextChanged

        If txt_horaInicio.Text = "" Then txt_horaInicio.Text = "00:00"
        If txt_horaFin.Text = "" Then txt_horaFin.Text = "00:00"

        If Request.QueryString("idot") <> "" Then
            ' Technicians are reloaded only for work orders, since the start date can change who
            ' is available.
            s_cargartecnicos(True)
        End If

        If txt_fin.Text = "" Then
            txt_fin.Text = txt_inicio.Text
        Else
            If CDate(txt_fin.Text) < CDate(txt_inicio.Text) Then
                txt_fin.Text = txt_inicio.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' The hidden field carries "id|…|text". Index 0 is the activity id and index 2 is its label;
    ''' fewer than three segments would make the indexing throw. For example, "12|x|Filter change"
    ''' adds id 12 with the label "Filter change".
    ''' </summary>
    Protected Sub hActividad_ValueChanged(sender As Object, e As EventArgs) Handles hActividad.TextChanged

        If div_tiempos.Visible = True Then
            Dim lstr_Res() As String = hActividad.Text.Split("|"c)
            ' The table is created lazily on the first pick and then kept on the page field, so
            ' later picks append to it.
            If a_dtt_actividades Is Nothing Then
                a_dtt_actividades = New DataTable()
                a_dtt_actividades.Columns.Add("actividad")
                a_dtt_actividades.Columns.Add("id")
                a_dtt_actividades.Columns.Add("duracion", GetType(Double))
                a_dtt_actividades.Columns.Add("inicio", GetType(DateTime))
                a_dtt_actividades.Columns.Add("tiempo")
            End If
            ' Ids already present are ignored, so picking the same activity twice adds one row
            ' only.
            If Not a_dtt_actividades.Select("id='" + lstr_Res(0) + "'").Length > 0 Then
                a_dtt_actividades.Rows.Add(a_dtt_actividades.NewRow)
                a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1).Item("actividad") = lstr_Res(2).ToString

                a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1).Item("id") = lstr_Res(0)
                ' The placeholder duration 1 and start date 1900-01-01 are overwritten when
                ' s_ajustarTiempos("actualizar") recalculates all rows just below.
                a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1).Item("duracion") = 1
                a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1).Item("inicio") = New DateTime(1900, 1, 1)
                s_ajustarTiempos("actualizar") 'Actualizar tiempos
            End If

            ActualizaCheckItems()
        End If

        ' The search box is cleared even when the timing panel is hidden.
        txt_actividades.Text = ""
    End Sub

    ''' <summary>
    ''' Catalog suggestions need a document type first. Index 0 of drp_documento is treated as "none
    ''' selected", and in that case the catalog picker is reset and an error is shown instead.
    ''' </summary>
    Protected Sub hCatalogo_ValueChanged(sender As Object, e As EventArgs) Handles hCatalogo.TextChanged

        If div_sugeridos.Visible = True Then
            If drp_documento.SelectedIndex > 0 Then
                msg_errorSug.Visible = False
                ' Same "id|…|text" layout as the activity picker; a duplicate id adds nothing, and
                ' a new row starts with quantity 1.
                Dim lstr_Res() As String = hCatalogo.Text.Split("|"c)
                If a_dtt_catalogoSug Is Nothing Then
                    a_dtt_catalogoSug = New DataTable()
                    a_dtt_catalogoSug.Columns.Add("tipoDocumento")
                    a_dtt_catalogoSug.Columns.Add("nombreDocumento")
                    a_dtt_catalogoSug.Columns.Add("catalogo")
                    a_dtt_catalogoSug.Columns.Add("id")
                    a_dtt_catalogoSug.Columns.Add("cantidad", GetType(Integer))
                End If

                If Not a_dtt_catalogoSug.Select("id='" + lstr_Res(0) + "'").Length > 0 Then
                    a_dtt_catalogoSug.Rows.Add(a_dtt_catalogoSug.NewRow)
                    a_dtt_catalogoSug.Rows(a_dtt_catalogoSug.Rows.Count - 1).Item("tipoDocumento") = drp_documento.SelectedValue
                    ' The document name comes from casting the selected numeric value to
                    ' enu_tipoDocumento and upper-casing the enum name.
                    a_dtt_catalogoSug.Rows(a_dtt_catalogoSug.Rows.Count - 1).Item("nombreDocumento") = CType(CInt(drp_documento.SelectedValue), samm_logica.enu_tipoDocumento).ToString.ToUpper
                    a_dtt_catalogoSug.Rows(a_dtt_catalogoSug.Rows.Count - 1).Item("catalogo") = lstr_Res(2).ToString

                    a_dtt_catalogoSug.Rows(a_dtt_catalogoSug.Rows.Count - 1).Item("id") = lstr_Res(0)
                    a_dtt_catalogoSug.Rows(a_dtt_catalogoSug.Rows.Count - 1).Item("cantidad") = 1

                End If

                ' Re-renders the suggestion list after every pick, including when a duplicate was
                ' ignored.
                s_ejecutaCatalogos(False)
                txt_listaCatalogos.Value = ""
            Else
                drp_tipoCatalogo.SelectedIndex = -1
                txt_listaCatalogos.Visible = False
                lbl_catalogo.Visible = False
                txt_listaCatalogos.Value = ""
                msg_errorSug.Visible = True
                msg_errorSug.InnerHtml = "<li>" + f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccioneDocumento") + "</li>"
            End If
        End If

    End Sub


    ''' <summary>
    ''' Rebuilds the activity source before refreshing the check states. The grid is hidden when
    ''' "show all" is checked, which overrides any visibility set while rebuilding.
    ''' </summary>
    Protected Sub cbl_mostrarTodo_CheckedChanged(sender As Object, e As EventArgs) Handles cbl_mostrarTodo.CheckedChanged
        validarCheck()
        ActualizaCheckItems()
        If (cbl_mostrarTodo.Checked = True) Then

            grd_actividadesReportes.Visible = False

        Else
            grd_actividadesReportes.Visible = True

        End If

    End Sub

    ''' <summary>
    ''' Picks the activity source. "Show all" or any programming id uses the full active catalog;
    ''' otherwise a work order uses its unified list. Passing cbl_list only suppresses
    ''' re-initialising the controls, and the table and check script are refreshed either way.
    ''' </summary>
    Public Sub validarCheck(Optional ByVal cbl_list As CheckBoxList = Nothing)
        Dim ldtt_ActividadesConCodigo As DataTable
        If (cbl_mostrarTodo.Checked = True Or Request.QueryString("idProgramacion") > 0) Then
            ' Quotes are stripped from the description so the text can go to s_ejecutaScriptCheck
            ' without quote characters. Both codigoInventario and categoria read the same
            ' inventory-code column, so catalog rows are grouped by inventory code.
            ldtt_ActividadesConCodigo = capadatos.samm_datos.cat_catalogo_actividad.f_dttcat_catalogo_actividades("active=1 ", "", "id, id as idCatalogo,replace(replace([catalogo.actividad],'""',''),'''','') as textoDescripcion,cat_catalogo_actividad_codigoinventario as codigoInventario, cat_catalogo_actividad_codigoinventario as categoria", "")
            ldtt_ActividadesConCodigo.TableName = "actividadesReporteUnificado"
            a_dtt_tiempos = ldtt_ActividadesConCodigo
            If cbl_list Is Nothing Then inicializarActividadesTodas()
            s_ejecutaScriptCheck(ldtt_ActividadesConCodigo)
        ElseIf CInt(Request.QueryString("idot")) > 0 Then
            Dim ldtt_dtt_ActividadesReporteUnificado As DataTable = f_dtt_obtenerActividadesReporteUnificado()
            ' The data layer reports failure as a table with an "Exception" column, with the
            ' message in the first cell of the first row.
            If (ldtt_dtt_ActividadesReporteUnificado.Columns.Contains("Exception") = True) Then
                Dim Erro As String = ldtt_dtt_ActividadesReporteUnificado.Rows(0)(0)
                msg_Error.Visible = True
                msg_Error.InnerHtml = "<li>" + Erro + "</li><br />"
                ' Forces "show all" on and locks it, so the recursive call below takes the catalog
                ' branch and the page still gets activities.
                cbl_mostrarTodo.Checked = True
                cbl_mostrarTodo.Enabled = False
                validarCheck(Nothing)
            Else
                ldtt_dtt_ActividadesReporteUnificado.TableName = "actividadesReporteUnificado"
                a_dtt_tiempos = ldtt_dtt_ActividadesReporteUnificado

                If cbl_list Is Nothing Then inicializarActividades()
            End If
            s_ejecutaScriptCheck(ldtt_dtt_ActividadesReporteUnificado)
        End If
    End Sub
    ''' <summary>
    ''' Calls the unified-activities procedure for the work order in the query string, the current
    ''' company and the current user.
    ''' </summary>
    Private Function f_dtt_obtenerActividadesReporteUnificado() As DataTable
        Return samm_datos.cat_catalogo_actividad.f_dtt_ejecutar_actividadesReporteUnificado(Request.QueryString("idot"), 0, f_str_empresaActual(), f_int_usuarioActual(), "_actividadesReporteUnificado")
    End Function
    ''' <summary>
    ''' Postback variant of validarCheck. It never re-initialises the controls, and its catalog
    ''' query has no "active=1" filter. On an error it only shows the message and does not fall back
    ''' to the catalog.
    ''' </summary>
    Public Sub validarCheckPost(Optional ByVal cbl_list As CheckBoxList = Nothing)

        Dim ldtt_ActividadesConCodigo As DataTable
        If (cbl_mostrarTodo.Checked = True Or Request.QueryString("idProgramacion") > 0) Then
            ldtt_ActividadesConCodigo = capadatos.samm_datos.cat_catalogo_actividad.f_dttcat_catalogo_actividades("", "", "id, id as idCatalogo,replace(replace([catalogo.actividad],'""',''),'''','') as textoDescripcion,cat_catalogo_actividad_codigoinventario as codigoInventario,cat_catalogo_actividad_codigoInventario as categoria", "")
            ldtt_ActividadesConCodigo.TableName = "actividadesReporteUnificado"
            a_dtt_tiempos = ldtt_ActividadesConCodigo
            s_ejecutaScriptCheck(ldtt_ActividadesConCodigo)
        ElseIf CInt(Request.QueryString("idot")) > 0 Then
            Dim ldtt_dtt_ActividadesReporteUnificado As DataTable = f_dtt_obtenerActividadesReporteUnificado()
            If (ldtt_dtt_ActividadesReporteUnificado.Columns.Contains("Exception") = True) Then
                Dim Erro As String = ldtt_dtt_ActividadesReporteUnificado.Rows(0)(0)
                msg_Error.Visible = True
                msg_Error.InnerHtml = "<li>" + Erro + "</li><br />"
            Else
                ldtt_dtt_ActividadesReporteUnificado.TableName = "actividadesReporteUnificado"
                a_dtt_tiempos = ldtt_dtt_ActividadesReporteUnificado
            End If
            s_ejecutaScriptCheck(ldtt_dtt_ActividadesReporteUnificado)
        End If
    End Sub

    ''' <summary>
    ''' Prefills the form from the programming entry in the query string: dates and times formatted
    ''' in short form, and the work text built from the programming and its comment. It then loads
    ''' activities and technicians and hides the checklist section. A non-numeric id makes the
    ''' Integer conversion throw.
    ''' </summary>
    Public Sub validarTiempoProgramacion()
        Dim ldtt_tabla As DataTable = samm_datos.ort_programacion.f_dtt_infoProgramaciones("id =" & CType(Request.QueryString("idProgramacion"), Integer), f_str_empresaActual)
        If (ldtt_tabla.Rows.Count > 0) Then
            If (ldtt_tabla.Rows(0).Item("id") > 0) Then
                txt_inicio.Text = FormatDateTime(CDate(ldtt_tabla.Rows(0).Item("desde_fh")), DateFormat.ShortDate)
                txt_fin.Text = FormatDateTime(CDate(ldtt_tabla.Rows(0).Item("hasta_fh")), DateFormat.ShortDate)
                txt_horaInicio.Text = FormatDateTime(CDate(ldtt_tabla.Rows(0).Item("desde_fh")), DateFormat.ShortTime)
                txt_horaFin.Text = FormatDateTime(CDate(ldtt_tabla.Rows(0).Item("hasta_fh")), DateFormat.ShortTime)
                txt_trabajos.Text = ldtt_tabla.Rows(0).Item("programacion") & " " & ldtt_tabla.Rows(0).Item("comentario")
                validarCheck()
                s_cargartecnicos(True)
                div_chequeo.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the equipment's last hour-meter reading and its date as a placeholder hint, so the
    ''' user sees the previous value without it being submitted. An equipment id of 0 means the work
    ''' order has no equipment.
    ''' </summary>
    Protected Sub txt_horometro_Load(sender As Object, e As EventArgs) Handles txt_horometro.Load
        Dim equipo As samm_datos.doc_documento_ot = New samm_datos.doc_documento_ot(Request.QueryString("idot"), -1)
        If equipo.a_int_id_equipo <> 0 Then
            Dim ostr_equipo As samm_datos.equ_equipo = New samm_datos.equ_equipo(equipo.a_int_id_equipo, f_int_usuarioActual)
            ' The loaded equipment is kept on the page field for use elsewhere in the page.
            a_equ_equipo = ostr_equipo

            Dim llng_horometro As Double = CType(ostr_equipo.a_dbl_horometroActual.ToString, Double)
            Dim llng_fecha As String = ostr_equipo.a_dat_ultimaLectura_fh.ToString

            txt_horometro.Attributes.Add("placeholder", f_str_textoDesdeArchivoRecurso("res_etiquetas", "ultimoHorometro") & ": " & llng_horometro & " | " & f_str_textoDesdeArchivoRecurso("res_etiquetas", "fechaHorometro") & ": " & llng_fecha)
        Else
            lbl_sinEquipos.Visible = True
            lbl_sinEquipos.InnerText = "No existen equipos asociados"
        End If
    End Sub

    ''' <summary>
    ''' Binds a_dtt_tiempos to the activity grid for a work order. The subtype's cantidadAuxiliar
    ''' flag decides whether a quantity column is shown and is copied into every row's
    ''' "tiempoEstado". When the table has more rows than a_int_cantidadReg, the grid is not rebound
    ''' and manual entry through txt_actividades is offered instead.
    ''' </summary>
    Public Sub inicializarActividades()

        Dim larg_subTipoDocumento As samm_datos.doc_subtipoDocumento = Nothing
        Dim larg_doc_documento_ot As samm_datos.doc_documento = Nothing
        Dim oroworigen As DataRow


        If Not IsNothing(Request.QueryString("idot")) Then
            larg_doc_documento_ot = New samm_datos.doc_documento(Request.QueryString("idot"), -1)
            larg_subTipoDocumento = New samm_datos.doc_subtipoDocumento(larg_doc_documento_ot.a_int_id_subtipoDocumento, f_int_usuarioActual)
        Else
            larg_subTipoDocumento.a_bol_cantidadAuxiliar = False
        End If

        If a_dtt_tiempos.Rows.Count <> 0 Then

            ' Only tables with a "categoria" column get group headers; the other branch binds rows
            ' flat.
            If a_dtt_tiempos.Columns.Contains("categoria") = True Then

                Dim larg_dataview As DataView
                larg_dataview = New DataView(a_dtt_tiempos, "", "", DataViewRowState.CurrentRows)

                ' One header row is added for each distinct category. Its label, inventory code
                ' and category are all set to the category value, and its idCatalogo stays null.
                For Each lorow As DataRow In larg_dataview.ToTable(True, "categoria").Rows
                    Dim data_r As DataRow = a_dtt_tiempos.NewRow

                    data_r("categoria") = lorow("categoria")
                    data_r("textoDescripcion") = lorow("categoria")
                    data_r("codigoInventario") = lorow("categoria")
                    a_dtt_tiempos.Rows.Add(data_r)

                Next

                ' Sorting by "categoria, idCatalogo" puts each header (null id sorts first) before
                ' its activities. For example, A{5,7} and B{3} become A-header, A5, A7, B-header,
                ' B3.
                a_dtt_tiempos = New DataView(a_dtt_tiempos, "", "categoria, idCatalogo", DataViewRowState.CurrentRows).ToTable

                ' The header rows are already counted at this point. For example, 18 activities in
                ' 3 categories are compared as 21 rows.
                If a_dtt_tiempos.Rows.Count <= a_int_cantidadReg Then

                    cbl_actividadesTodas.Visible = False
                    lbl_tiemposMsg.Visible = False

                    grd_actividadesReportes.Visible = True

                    a_dtt_tiempos.Columns.Add("tiempoEstado", GetType(Double))

                    For Each lorow As DataRow In a_dtt_tiempos.Rows

                        lorow("tiempoEstado") = larg_subTipoDocumento.a_bol_cantidadAuxiliar

                    Next

                    grd_actividadesReportes.DataSource = a_dtt_tiempos
                    grd_actividadesReportes.DataBind()
                    grd_actividadesReportes.Visible = True


                    grd_actividadesReportes.DataBind()
                    txt_actividades.Visible = False

                    ' Grid rows whose label equals a category are headers. Their checkbox is
                    ' disabled and styled bold, and their time box is hidden, so they cannot be
                    ' selected or timed.
                    For Each oroworigen In larg_dataview.ToTable(True, "categoria").Rows

                        For Each _Grd As GridViewRow In grd_actividadesReportes.Rows

                            Dim _chb_actividad As CheckBox = _Grd.FindControl("chb_actividad")
                            Dim _lbl_id As Label = _Grd.FindControl("lbl_id")
                            Dim _label As Label = _Grd.FindControl("lbl_valor")
                            Dim _txtBox As TextBox = _Grd.FindControl("txt_tiempo")

                            If oroworigen("categoria") = _label.Text Then

                                _chb_actividad.Enabled = False
                                _chb_actividad.Attributes.Add("style", "font-weight: bold; color:#28679d; font-size:12px;")
                                _txtBox.Visible = False

                            End If

                        Next

                    Next

                    ' The quantity header appears only when the grid has rows and the subtype uses
                    ' auxiliary quantity. The activity label is narrowed to 58% to leave room for
                    ' it.
                    If grd_actividadesReportes.Rows.Count > 0 And larg_subTipoDocumento.a_bol_cantidadAuxiliar Then

                        lbl_cantidad.Visible = True
                        lbl_actividad.Attributes.Add("style", "float: left;width: 58%;")

                    Else

                        lbl_cantidad.Visible = False
                        lbl_actividad.Attributes.Add("style", "")

                    End If


                Else

                    grd_actividadesReportes.Visible = True


                    If grd_actividadesReportes.Rows.Count > 0 And larg_subTipoDocumento.a_bol_cantidadAuxiliar Then

                        lbl_cantidad.Visible = True
                        lbl_actividad.Attributes.Add("style", "float: left;width: 58%;")

                    Else

                        lbl_cantidad.Visible = False
                        lbl_actividad.Attributes.Add("style", "")

                    End If

                    cbl_actividadesTodas.Visible = False

                    lbl_tiemposMsg.InnerHtml = f_str_textoDesdeArchivoRecurso("res_mensajes", "agregarActManual")
                    lbl_tiemposMsg.Visible = True
                    txt_actividades.Visible = True

                End If

            Else

                If a_dtt_tiempos.Rows.Count <= a_int_cantidadReg Then

                    a_dtt_tiempos.Columns.Add("tiempoEstado", GetType(Double))

                    For Each lorow As DataRow In a_dtt_tiempos.Rows

                        lorow("tiempoEstado") = larg_subTipoDocumento.a_bol_cantidadAuxiliar

                    Next

                    grd_actividadesReportes.DataSource = a_dtt_tiempos

                    grd_actividadesReportes.DataBind()
                    grd_actividadesReportes.Visible = True


                    For Each _Grd As GridViewRow In grd_actividadesReportes.Rows

                        Dim txt_tiempo As TextBox = _Grd.FindControl("txt_tiempo")

                        ' Each time box gets a key filter that passes the current culture's
                        ' decimal separator, so typed times match the server's parsing of
                        ' decimals.
                        txt_tiempo.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

                    Next

                    grd_actividadesReportes.Visible = True
                    cbl_actividadesTodas.Visible = False
                    lbl_tiemposMsg.Visible = False

                    txt_actividades.Visible = False

                    If grd_actividadesReportes.Rows.Count > 0 And larg_subTipoDocumento.a_bol_cantidadAuxiliar Then

                        lbl_cantidad.Visible = True
                        lbl_actividad.Attributes.Add("style", "float: left;width: 58%;")

                    Else

                        lbl_cantidad.Visible = False
                        lbl_actividad.Attributes.Add("style", "")

                    End If

                Else

                    grd_actividadesReportes.Visible = True


                    If grd_actividadesReportes.Rows.Count > 0 And larg_subTipoDocumento.a_bol_cantidadAuxiliar Then

                        lbl_cantidad.Visible = True
                        lbl_actividad.Attributes.Add("style", "float: left;width: 58%;")

                    Else

                        lbl_cantidad.Visible = False
                        lbl_actividad.Attributes.Add("style", "")

                    End If

                    cbl_actividadesTodas.Visible = False

                    lbl_tiemposMsg.InnerHtml = f_str_textoDesdeArchivoRecurso("res_mensajes", "agregarActManual")
                    lbl_tiemposMsg.Visible = True
                    txt_actividades.Visible = True

                End If

            End If

        Else

            ' An empty source shows the "no activities" message and leaves the controls as they
            ' were.
            lbl_tiemposMsg.Visible = True
            lbl_tiemposMsg.InnerHtml = f_str_textoDesdeArchivoRecurso("res_mensajes", "sinActividades")
        End If
    End Sub
    ''' <summary>
    ''' "Show all" counterpart of inicializarActividades. It binds the checkbox list with text from
    ''' textoDescripcion and value from codigoInventario, and within the limit it also binds the
    ''' grid with the same headers. Its message key differs when there are no rows.
    ''' </summary>
    Public Sub inicializarActividadesTodas()

        If a_dtt_tiempos.Rows.Count <> 0 Then


            If a_dtt_tiempos.Columns.Contains("categoria") = True Then


                Dim larg_dataview As DataView
                larg_dataview = New DataView(a_dtt_tiempos, "", "", DataViewRowState.CurrentRows)

                ' The same category header insertion and sort as inicializarActividades, so
                ' headers precede their activities.
                For Each lorow As DataRow In larg_dataview.ToTable(True, "categoria").Rows

                    Dim data_r As DataRow = a_dtt_tiempos.NewRow

                    data_r("categoria") = lorow("categoria")
                    data_r("textoDescripcion") = lorow("categoria")
                    data_r("codigoInventario") = lorow("categoria")
                    a_dtt_tiempos.Rows.Add(data_r)

                Next

                a_dtt_tiempos = New DataView(a_dtt_tiempos, "", "categoria, idCatalogo", DataViewRowState.CurrentRows).ToTable

                If a_dtt_tiempos.Rows.Count <= a_int_cantidadReg Then

                    cbl_actividadesTodas.Visible = True
                    lbl_tiemposMsg.Visible = False
                    cbl_actividadesTodas.DataSource = a_dtt_tiempos
                    cbl_actividadesTodas.DataTextField = "textoDescripcion"
                    cbl_actividadesTodas.DataValueField = "codigoInventario"
                    cbl_actividadesTodas.DataBind()
                    grd_actividadesReportes.Visible = False
                    txt_actividades.Visible = False

                    ' The auxiliary-quantity flag is read from the work order's subtype here,
                    ' inside the within-limit category branch only.
                    Dim larg_doc_documento_ot As samm_datos.doc_documento = New samm_datos.doc_documento(Request.QueryString("idot"), -1)
                    Dim larg_subtipo As samm_datos.doc_subtipoDocumento = New samm_datos.doc_subtipoDocumento(larg_doc_documento_ot.a_int_id_subtipoDocumento, f_int_usuarioActual)

                    a_dtt_tiempos.Columns.Add("tiempoEstado", GetType(Double))

                    For Each lorow As DataRow In a_dtt_tiempos.Rows

                        lorow("tiempoEstado") = larg_subtipo.a_bol_cantidadAuxiliar

                    Next

                    grd_actividadesReportes.DataSource = a_dtt_tiempos
                    grd_actividadesReportes.DataBind()

                    ' The grid is made visible again after the checkbox list is bound, so both are
                    ' visible here until cbl_mostrarTodo_CheckedChanged hides the grid.
                    grd_actividadesReportes.Visible = True

                    For Each oroworigen As DataRow In larg_dataview.ToTable(True, "categoria").Rows

                        For Each _Grd As GridViewRow In grd_actividadesReportes.Rows

                            Dim _chb_actividad As CheckBox = _Grd.FindControl("chb_actividad")
                            Dim _lbl_id As Label = _Grd.FindControl("lbl_id")
                            Dim _label As Label = _Grd.FindControl("lbl_valor")
                            Dim _txtBox As TextBox = _Grd.FindControl("txt_tiempo")
                            If oroworigen("categoria") = _label.Text Then

                                _chb_actividad.Enabled = False
                                _chb_actividad.Attributes.Add("style", "font-weight: bold; color:#28679d; font-size:12px;")
                                ' Header rows keep their time box visible but disabled, unlike
                                ' inicializarActividades, which hides it.
                                _txtBox.Enabled = False

                            End If

                        Next

                    Next

                Else

                    ' Over the limit, the checkbox list is shown without rebinding, alongside the
                    ' manual-entry box.
                    grd_actividadesReportes.Visible = False
                    cbl_actividadesTodas.Visible = True
                    lbl_tiemposMsg.InnerHtml = f_str_textoDesdeArchivoRecurso("res_mensajes", "agregarActManual")
                    lbl_tiemposMsg.Visible = True
                    txt_actividades.Visible = True

                End If


            Else

                ' Without categories only the checkbox list is used, and the grid stays hidden in
                ' both sub-branches.
                If a_dtt_tiempos.Rows.Count <= a_int_cantidadReg Then
                    grd_actividadesReportes.Visible = False
                    cbl_actividadesTodas.Visible = True
                    lbl_tiemposMsg.Visible = False
                    cbl_actividadesTodas.DataSource = a_dtt_tiempos
                    cbl_actividadesTodas.DataTextField = "textoDescripcion"
                    cbl_actividadesTodas.DataValueField = "codigoInventario"
                    cbl_actividadesTodas.DataBind()
                    txt_actividades.Visible = False
                Else
                    grd_actividadesReportes.Visible = False
                    cbl_actividadesTodas.Visible = True
                    lbl_tiemposMsg.InnerHtml = f_str_textoDesdeArchivoRecurso("res_mensajes", "agregarActManual")
                    lbl_tiemposMsg.Visible = True
                    txt_actividades.Visible = True

                End If


            End If

        Else

            lbl_tiemposMsg.Visible = True
            lbl_tiemposMsg.InnerHtml = f_str_textoDesdeArchivoRecurso("res_mensajes", "sinActividadesT")

        End If

    End Sub

    ''' <summary>
    ''' A new end date recalculates the activity times, but only once at least one activity has been
    ''' picked.
    ''' </summary>
    Protected Sub txt_fin_TextChanged(sender As Object, e As EventArgs) Handles txt_fin.TextChanged
        If Not a_dtt_actividades Is Nothing Then
            s_ajustarTiempos("actualizar")
        End If
    End Sub

End Class

End Namespace
