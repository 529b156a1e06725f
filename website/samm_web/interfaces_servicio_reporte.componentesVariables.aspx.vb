' Code-behind for a technical report page tied to a work order whose id arrives as the idot
' query-string value. It turns grid rows into data: expense rows become concatenated insert
' statements, checked failures become a table of cause and effect ids, and timed activities become
' chained intervals that start at the date and hour entered on the form. It also binds the
' component and variable repeaters and their attribute grids, and handles the technician and
' checklist dropdowns. Technicians are kept across postbacks in a_dtt_tecnicos, and
' a_bol_mostrarLista decides whether a checklist change binds its grid or resets the selection.
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Imports samm_logica
Imports System.Data
Imports System.Web.UI.WebControls
Imports capadatos
Imports samcore.FabricaFalla

Namespace samm_web
Partial Public Class interfaces_servicio_reporte
    Inherits FormularioASPX

    ''' <param name="p_int_gasto">ID DE marvin_gas.gas_gasto</param>
    ''' <param name="p_int_ot">ID DE marvin_doc.doc_documento_ot</param>
    Private Function f_str_guardarDetalleGasto(p_int_gasto As Integer, p_int_ot As Integer) As String
        ' Builds, for every row of grd_gastos, one insert for an expense detail and one insert
        ' linking that detail to the work order, appending both to a single string that is
        ' returned without being executed; an empty grid returns an empty string.
        Dim lo_txt_cantidad As TextBox
        Dim lo_imb_eliminar As ImageButton
        Dim lo_txt_valor As TextBox
        Dim lo_gas_detalleGasto As gas_detalleGasto
        Dim lo_gas_documento_ot_detalleGasto As gas_documento_ot_detalleGasto

        Dim lo_str_consulta As String = ""
        For Each lwrv_grilla As GridViewRow In grd_gastos.Rows
            lo_gas_detalleGasto = New gas_detalleGasto(f_int_usuarioActual())
            lo_gas_documento_ot_detalleGasto = New gas_documento_ot_detalleGasto(f_int_usuarioActual())
            lo_gas_detalleGasto.a_int_id_gasto = p_int_gasto

            ' Despite its name, this variable receives the description box, and its text becomes
            ' a_str_detalleGasto further down.
            lo_txt_cantidad = lwrv_grilla.FindControl("txt_gastoDescripcion")
            lo_imb_eliminar = lwrv_grilla.FindControl("imb_eliminar")

            lo_txt_valor = lwrv_grilla.FindControl("txt_valor")
            ' Text that is not numeric leaves a_dbl_valor as the new object set it, so a blank
            ' value box does not stop the row from being saved.
            If IsNumeric(lo_txt_valor.Text) Then
                lo_gas_detalleGasto.a_dbl_valor = CDbl(lo_txt_valor.Text)
            End If
            ' Every detail gets the same timestamp, joined from the start date and start hour
            ' boxes; CDate throws if the combined text does not parse in the current culture.
            lo_gas_detalleGasto.a_dat_fecha_ff = CDate(txt_inicio.Text & " " & txt_horaInicio.Text)
            ' The catalog id travels in the delete button's CommandArgument, so CInt fails for a
            ' row whose argument is not an integer.
            lo_gas_detalleGasto.a_int_id_catalogo = CInt(lo_imb_eliminar.CommandArgument)

            ' The same variable is reused for the quantity box, because the value box has already
            ' been read.
            lo_txt_valor = lwrv_grilla.FindControl("txt_cantidad")
            If IsNumeric(lo_txt_valor.Text) Then
                lo_gas_detalleGasto.a_dbl_cantidad = CDbl(lo_txt_valor.Text)
            End If
            lo_gas_detalleGasto.a_str_detalleGasto = lo_txt_cantidad.Text

            ' The link insert is built after this call so that it reads a_int_id as it stands once
            ' f_strInsertar has run; building the link first would read the id from before the
            ' call.
            lo_str_consulta += lo_gas_detalleGasto.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            lo_gas_documento_ot_detalleGasto.a_int_id_documento_ot = p_int_ot
            lo_gas_documento_ot_detalleGasto.a_int_id_detalleGasto = lo_gas_detalleGasto.a_int_id
            lo_str_consulta += lo_gas_documento_ot_detalleGasto.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
        Next
        Return lo_str_consulta
    End Function
    ''' <summary>
    ''' Follows the work order to its equipment and then to that equipment's catalog entry, stores
    ''' the catalog id in hd_idCatEquipo, and binds grd_falla to the failure analyses defined for
    ''' that catalog.
    ''' </summary>
    Private Sub s_cargarFalla()
        Dim lo_doc As New doc_documento_ot(CInt(Request.QueryString("idot")), -1)
        Dim lo_equ As New equ_equipo(lo_doc.a_int_id_equipo, -1)

        Dim lo_catequ As New cat_catalogo_equipo(lo_equ.a_int_id_catalogo_equipo, -1)
        hd_idCatEquipo.Value = CStr(lo_catequ.a_int_id)

        ' The filter text embeds a group by id_falla, and the column list takes
        ' max(equ_falla_falla) as falla, so the grid receives one row per failure id.
        Dim ldtt_datos As DataTable = equ_analisisFalla.f_dttequ_analisisFallas("[id_catalogo.equipo] = " & lo_catequ.a_int_id & ") group by (id_falla", "id_falla", "id_falla, max(equ_falla_falla) falla", "")

        grd_falla.DataSource = ldtt_datos
        grd_falla.DataBind()
    End Sub

    ''' <param name="p_int_reporte">ID DE marvin_rep.rep_reportetecnico </param>
    ''' <param name="p_int_ot">ID DE marvin_doc.doc_documento_ot </param>
    ''' <returns>string: resultado consulta</returns>
    Private Function f_str_guardarfallas(p_int_reporte As Integer, p_int_ot As Integer) As String
        ' Takes the first active programming row of the report; Rows(0) throws if the report has
        ' none.
        Dim ldtt_dtt As DataTable = ort_programacion.f_dttort_programaciones("active=1 and id_reportetecnico=" & p_int_reporte, "", "top 1 id", "")
        Dim lo_ort As New ort_programacion(CInt(ldtt_dtt.Rows(0)("id")), f_int_usuarioActual())

        ' One row per checked failure, holding the failure id and the selected cause and effect
        ' ids as comma-separated text.
        Dim ldtt_fallas As New DataTable("Fallas")
        ldtt_fallas.Columns.Add("id_falla")
        ldtt_fallas.Columns.Add("ids_causas")
        ldtt_fallas.Columns.Add("ids_efectos")
        Dim ldtr_row As DataRow
        Dim lcbk_falla As CheckBox
        Dim lcbl_falla_causa As CheckBoxList
        Dim lcbl_falla_efecto As CheckBoxList
        For Each lwt_falla As GridViewRow In grd_falla.Rows
            lcbk_falla = CType(lwt_falla.FindControl("cbl_falla"), CheckBox)
            If lcbk_falla.Checked Then
                ldtr_row = ldtt_fallas.NewRow()
                ' The failure id is carried in the checkbox's TabIndex, not in its value or text.
                ldtr_row("id_falla") = CInt(lcbk_falla.TabIndex)
                ldtr_row("ids_causas") = String.Empty
                ldtr_row("ids_efectos") = String.Empty

                lcbl_falla_causa = CType(lwt_falla.FindControl("cbl_falla_causa"), CheckBoxList)
                lcbl_falla_efecto = CType(lwt_falla.FindControl("cbl_falla_efecto"), CheckBoxList)
                For Each litm_causa As ListItem In lcbl_falla_causa.Items
                    If litm_causa.Selected Then
                        ' Each selected id is appended with a trailing comma, and the check below
                        ' trims the last one; with causes 3 and 7 selected the text goes from
                        ' "3,7," to "3,7". With none selected it stays empty.
                        ldtr_row("ids_causas") &= CInt(litm_causa.Value) & ","
                    End If
                Next
                If ldtr_row("ids_causas") <> String.Empty Then
                    ldtr_row("ids_causas") = ldtr_row("ids_causas").Substring(0, ldtr_row("ids_causas").Length - ",".Length)
                End If
                For Each litm_efecto As ListItem In lcbl_falla_efecto.Items
                    If litm_efecto.Selected Then
                        ldtr_row("ids_efectos") &= CInt(litm_efecto.Value) & ","
                    End If
                Next
                If ldtr_row("ids_efectos") <> String.Empty Then
                    ldtr_row("ids_efectos") = ldtr_row("ids_efectos").Substring(0, ldtr_row("ids_efectos").Length - ",".Length)
                End If
                ldtt_fallas.Rows.Add(ldtr_row)
            End If
        Next

        ' The failure table and the programming row go to the object returned by obtenerFalla, and
        ' the string it returns becomes this method's result.
        Return obtenerFalla(f_int_usuarioActual(), f_str_empresaActual(), f_str_licencia(True)).f_str_guardarFallasReporteTecnico(ldtt_fallas, lo_ort)
    End Function

    Private Sub s_cargarDiagnostico()
        ' Fills the diagnosis box with the work order's initial diagnosis.
        Dim lo_doc As New doc_documento_ot(CInt(Request.QueryString("idot")), f_int_usuarioActual())

        txt_diagnostico.Text = lo_doc.a_str_diagnosticoInicial
    End Sub

    ''' <param name="p_int_reporte">ID DE marvin_rep.rep_reportetecnico </param>
    ''' <param name="p_int_ot">ID DE marvin_doc.doc_documento_ot </param>
    ''' <returns>string: resultado consulta</returns>
    Private Function f_str_guardartiempos(p_int_reporte As Integer, p_int_ot As Integer) As String
        ' Unlike the failures save, this lookup does not filter on active=1. The first programming
        ' row of the report is passed on together with the table from f_dtt_GrillaATabla and the
        ' start date and hour.
        Dim ldtt_dtt As DataTable = ort_programacion.f_dttort_programaciones("id_reportetecnico=" & p_int_reporte, "", "top 1 id", "")
        Return Reporte.f_str_guardarTiempos(New ort_programacion(CInt(ldtt_dtt.Rows(0)("id")), f_int_usuarioActual()), f_dtt_GrillaATabla(), CDate(txt_inicio.Text & " " & txt_horaInicio.Text), f_int_usuarioActual(), f_str_empresaActual(), f_str_licencia(True), False)
    End Function

    ''' <summary>
    ''' Converts grd_tiempos into a table with a new id of 0 per row, the activity catalog id, the
    ''' duration in hours, and hasta_h, the moment that activity ends when the activities run back
    ''' to back.
    ''' </summary>
    Public Function f_dtt_GrillaATabla() As DataTable
        ' All catalog activities are loaded so that each grid row can be mapped from its inventory
        ' code to a catalog id.
        Dim loc_dt_actividades As DataTable = cat_catalogo_actividad.f_dttcat_catalogo_actividades("", "", "id,[catalogo.actividad] as actividad,cat_catalogo_actividad_codigoinventario as codigoinventario", "")
        Dim ldtt_listaTiempos As New DataTable
        ldtt_listaTiempos.Columns.Add("id")
        ldtt_listaTiempos.Columns.Add("cantidad")
        ldtt_listaTiempos.Columns.Add("id_catalogoActividad")
        ldtt_listaTiempos.Columns.Add("hasta_h")

        For Each lgrd_row As GridViewRow In grd_tiempos.Rows
            ldtt_listaTiempos.Rows.Add(ldtt_listaTiempos.NewRow)
            Dim limb_eliminar As ImageButton = lgrd_row.FindControl("imb_eliminar")
            Dim ltxt_duracion As TextBox = lgrd_row.FindControl("txt_duracion")

            ' The delete button's CommandArgument holds the inventory code; Select(...)(0) throws
            ' if no activity has that code.
            ldtt_listaTiempos.Rows(ldtt_listaTiempos.Rows.Count - 1)("id_catalogoActividad") = loc_dt_actividades.Select("codigoinventario='" & limb_eliminar.CommandArgument & "'")(0)("id")
            ldtt_listaTiempos.Rows(ldtt_listaTiempos.Rows.Count - 1)("cantidad") = CDbl(ltxt_duracion.Text)

            ldtt_listaTiempos.Rows(ldtt_listaTiempos.Rows.Count - 1)("id") = 0
        Next
        ' A nonzero count converts to True. Each end time is the previous end plus this row's
        ' duration: a start of 08:00 with durations 1.5 and 2 gives 09:30 and then 11:30.
        If ldtt_listaTiempos.Rows.Count Then
            ldtt_listaTiempos.Rows(0)("hasta_h") = CDate(txt_inicio.Text & " " & txt_horaInicio.Text).AddHours(ldtt_listaTiempos.Rows(0)("cantidad"))
            For i As Integer = 1 To ldtt_listaTiempos.Rows.Count - 1
                ldtt_listaTiempos.Rows(i)("hasta_h") = CDate(ldtt_listaTiempos.Rows(i - 1)("hasta_h")).AddHours(ldtt_listaTiempos.Rows(i)("cantidad"))
            Next
        End If
        Return ldtt_listaTiempos
    End Function

    ''' <summary>
    ''' Returns the work order's equipment together with every equipment whose id_equipo points to
    ''' it, with columns id, id_padre and equipo.
    ''' </summary>
    Private Function f_dtt_ObtenerComponentes() As DataTable
        Dim lo_doc As New doc_documento_ot(CInt(Request.QueryString("idot")), -1)
        Dim lo_equ_padre As New equ_equipo(lo_doc.a_int_id_equipo, -1)
        ' An id of 0 converts to False, and the method then returns Nothing instead of a table.
        If lo_equ_padre.a_int_id Then
            Return equ_equipo.f_dttequ_equipos("id_equipo=" & lo_equ_padre.a_int_id & " or id=" & lo_equ_padre.a_int_id, "", "id,id_equipo as id_padre,equipo", "")
        Else
            Return Nothing
        End If

    End Function

    Private Sub s_cargarDrpestadoEQ(control As DropDownList)
        ' Permissions for the current role must be loaded before f_bln_tienePermiso is asked
        ' below.
        Dim lo_key As New Seguridad
        Dim ldtt_estado = equ_estadoEquipo.f_dttequ_estadoEquipos("active = 1 ", "", "", "")
        lo_key.s_setPermisos(CInt(f_str_rolActual()))

        control.DataSource = ldtt_estado
        control.DataTextField = "estadoequipo"
        control.DataValueField = "id"
        control.DataBind()
        ' The placeholder has value "0", which the page's other dropdown handlers treat as no
        ' selection.
        control.Items.Insert(0, New ListItem("-Seleccione-", "0"))
        ' Setting Text selects the item whose value equals the default state read from the
        ' res_metadata resource.
        control.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_estadoequipo")
        ' The state can be changed only by roles allowed to run editarEstado on equ_equipo; other
        ' roles see the preselected value disabled.
        control.Enabled = lo_key.f_bln_tienePermiso("equ_equipo", "editarEstado")
    End Sub

    Protected Sub rpt_componentes_ItemDataBound(sender As Object, e As RepeaterItemEventArgs) Handles rpt_componentes.ItemDataBound
        ' Header, footer and separator items carry no data, so only item and alternating item rows
        ' are filled.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim lbl_nombreComp As Label = e.Item.FindControl("lbl_nombrecomponente")
            Dim lhdd_idEquipoComp As HiddenField = e.Item.FindControl("hd_idEquipo")

            ' Each component row gets its own state dropdown, its name and its equipment id, and
            ' that id is kept in a hidden field for later postbacks.
            s_cargarDrpestadoEQ(e.Item.FindControl("drp_equipo_componente"))
            lbl_nombreComp.Text = Convert.ToString(e.Item.DataItem("equipo"))
            lhdd_idEquipoComp.Value = Convert.ToString(e.Item.DataItem("id"))
        End If

    End Sub

    Protected Sub rpt_variables_ItemDataBound(sender As Object, e As RepeaterItemEventArgs) Handles rpt_variables.ItemDataBound
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim lgrdAtributosVariables As GridView = e.Item.FindControl("grd_atributosVariables")
            Dim lbl_nombreEquipo As Label = e.Item.FindControl("lbl_nombreEquipo")
            Dim ldrv_dato As DataRowView = e.Item.DataItem

            ' Loads the grouped variables of the component whose ID is in this data row; the label
            ' is set and the grid bound only when there is at least one variable.
            Dim ldtt_datos As DataTable = f_dtt_ObtenerVariables(Convert.ToInt32(ldrv_dato("ID")), Convert.ToString(ldrv_dato("equipo")), e)
            If ldtt_datos.Rows.Count > 0 Then
                lbl_nombreEquipo.Text = Convert.ToString(ldrv_dato("equipo"))
                lgrdAtributosVariables.DataSource = ldtt_datos
                lgrdAtributosVariables.DataBind()
                ' Runs after DataBind, when the grid rows exist, to attach the client validation
                ' to them.
                s_enlazarVariables(lgrdAtributosVariables)
            End If
        End If
    End Sub

    Public Sub grd_atributos_RowDataBound(sender As Object, e As GridViewRowEventArgs)
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim ltxt_valor As TextBox = e.Row.FindControl("txt_valor")
            Dim lhdd_id As HiddenField = e.Row.FindControl("hdd_id")
            ' Section rows carry esseccion true and only act as headings, so their value box is
            ' hidden. Other rows get a right-side popover with the attribute detail and an
            ' onchange check that passes the client id, then the maximum, then the minimum.
            If Not CBool(CType(e.Row.DataItem, DataRowView).Row("esseccion")) Then
                ltxt_valor.Attributes("data-content") = f_str_HTMLDetalleAtributo(CType(e.Row.DataItem, DataRowView).Row)
                ltxt_valor.Attributes("data-placement") = "right"
                ltxt_valor.Attributes("onchange") = "javascript:validarIntervaloAtributo('" & ltxt_valor.ClientID & "','" & CDbl(CType(e.Row.DataItem, DataRowView).Row("valormaximo")) & "','" & CDbl(CType(e.Row.DataItem, DataRowView).Row("valorminimo")) & "');"
            Else
                ltxt_valor.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works from hidden fields, not from DataItem, because once DataBind has finished the rows no
    ''' longer hold their data items. An empty hdd_id marks a section row, which is styled as a
    ''' heading and has its value box hidden.
    ''' </summary>
    Private Sub s_enlazarVariables(p_grd_equipo As GridView)
        For Each lwrv_grilla As GridViewRow In p_grd_equipo.Rows
            Dim ltxt_valor As TextBox = lwrv_grilla.FindControl("txt_valorVariables")
            Dim lhdd_id As HiddenField = lwrv_grilla.FindControl("hdd_id")
            Dim lhdd_detalle As HiddenField = lwrv_grilla.FindControl("hdd_detalle")
            Dim lhdd_minimo As HiddenField = lwrv_grilla.FindControl("hdd_minimo")
            Dim lhdd_maximo As HiddenField = lwrv_grilla.FindControl("hdd_maximo")
            Dim ldiv_atributo As HtmlGenericControl = lwrv_grilla.FindControl("lbl_atributosVariables")
            If lhdd_id.Value <> "" Then
                ltxt_valor.Attributes("data-content") = lhdd_detalle.Value
                ltxt_valor.Attributes("data-placement") = "right"
                ' CDbl throws if either hidden limit is not numeric. The maximum is passed before
                ' the minimum, the same order the row-bound handlers use.
                ltxt_valor.Attributes("onchange") = "javascript:validarIntervaloAtributo('" & ltxt_valor.ClientID & "','" & CDbl(lhdd_maximo.Value) & "','" & CDbl(lhdd_minimo.Value) & "');"
                ldiv_atributo.Attributes("class") = ""
            Else
                ldiv_atributo.Attributes("class") = "control-label text-primary"
                ltxt_valor.Visible = False
            End If

        Next
    End Sub

    Public Sub grd_atributosVariables_RowDataBound(sender As Object, e As GridViewRowEventArgs)
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim ltxt_valor As TextBox = e.Row.FindControl("txt_valorVariables")
            Dim lhdd_id As HiddenField = e.Row.FindControl("hdd_id")
            Dim ldiv_atributo As HtmlGenericControl = e.Row.FindControl("lbl_atributosVariables")
            ' Same rule as in grd_atributos_RowDataBound, plus styling: data rows clear the
            ' label's class, and section rows get the heading class and lose their value box.
            If Not CBool(CType(e.Row.DataItem, DataRowView).Row("esseccion")) Then
                ltxt_valor.Attributes("data-content") = f_str_HTMLDetalleAtributo(CType(e.Row.DataItem, DataRowView).Row)
                ltxt_valor.Attributes("data-placement") = "right"
                ltxt_valor.Attributes("onchange") = "javascript:validarIntervaloAtributo('" & ltxt_valor.ClientID & "','" & CDbl(CType(e.Row.DataItem, DataRowView).Row("valormaximo")) & "','" & CDbl(CType(e.Row.DataItem, DataRowView).Row("valorminimo")) & "');"
                ldiv_atributo.Attributes("class") = ""
            Else
                ldiv_atributo.Attributes("class") = "control-label text-primary"
                ltxt_valor.Visible = False
            End If
        End If
    End Sub


    Private Function f_dtt_ObtenerEstado(p_int_id_compo As Integer, p_str_equiponombre As String, e As RepeaterItemEventArgs) As DataTable
        ' Both helpers ask for the component's grouped variables with 0 and 0 as the last two
        ' arguments and group the result by section with f_dtt_AgruparSeccion.
        Dim ldtt_atributos As DataTable = samm_logica.Equipo.f_dtt_variablesAgrupadas(p_int_id_compo, f_str_empresaActual("cat_atributo"), f_int_usuarioActual(), 0, 0)
        Return f_dtt_AgruparSeccion(ldtt_atributos)
    End Function

    Private Function f_dtt_ObtenerVariables(p_int_id_compo As Integer, p_str_equiponombre As String, e As RepeaterItemEventArgs) As DataTable
        Dim ldtt_atributos As DataTable = samm_logica.Equipo.f_dtt_variablesAgrupadas(p_int_id_compo, f_str_empresaActual("cat_atributo"), f_int_usuarioActual(), 0, 0)
        Return f_dtt_AgruparSeccion(ldtt_atributos)
    End Function

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' A time of day down to milliseconds, formatted as HHmmssfff, is stored as this request's
        ' identifier.
        m_str_identificador = DateTime.Now.ToString("HHmmssfff")
        m_str_urlApi = f_str_sitioApi()

        Me.Page.MaintainScrollPositionOnPostBack = True
        ' On the first load the page registers the script that fills the origin coordinate fields
        ' and sets up its sections and controls. It then loads the sections only when the user may
        ' edit the work order named in idot.
        If Not Page.IsPostBack Then
            ScriptManager.RegisterStartupScript(Page, Page.GetType(), "coordenadas", "obtenerCoordenadas('" & hdd_oriY.ClientID & "','" & hdd_oriX.ClientID & "');", True)
            s_mostrarsecciones()
            s_inicializarcontroles()
            validarTiempoProgramacion()

            ' The suggested-catalog table is cleared on every first load, so no value left from an
            ' earlier visit carries over.
            a_dtt_catalogoSug = Nothing
            If Request.QueryString("idot") IsNot Nothing Then
                s_usuariovalidoreportar()
                If a_bol_puedeeditar Then
                    s_cargarsecciones()
                End If
                If div_tiempos.Visible Then
                    validarCheckPost(Nothing)
                End If
            End If
        Else
            ' On postback the suggestion and time checks run again only for the panels that are
            ' visible.
            If div_sugeridos.Visible Then
                s_ejecutaPost()
            End If
            If div_tiempos.Visible Then
                validarCheckPost(Nothing)
            End If
            ' Each default-text container follows the visibility of its text box, so it is shown
            ' exactly when that box is.
            If txt_trabajos.Visible Then
                div_defectoSec.Visible = True
            Else
                div_defectoSec.Visible = False
            End If
            If txt_compromisos.Visible Then
                div_defectoCom.Visible = True
            Else
                div_defectoCom.Visible = False
            End If
            If txt_recomendaciones.Visible Then
                div_defectoRec.Visible = True
            Else
                div_defectoRec.Visible = False
            End If
            ScriptManager.RegisterStartupScript(Page, Page.GetType(), "Validar columnas", "validarColumnas();", True)
            ScriptManager.RegisterStartupScript(Page, Page.GetType(), "Loading", "$('#loading_guardar').css('display','none');", True)
            ' Focus returns to the control named in the form field postEventSourceID, except for
            ' the start and end date boxes.
            Dim l_str_target As String = Me.Page.Request.Form(postEventSourceID)
            If l_str_target <> "" And l_str_target <> "txt_inicio" AndAlso l_str_target <> "txt_fin" Then
                Me.Page.SetFocus(l_str_target)
            End If
        End If


    End Sub

    Protected Sub grd_tecnicos_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_tecnicos.RowCommand
        If e.CommandName = "eliminar" Then
            ' Removes the technician whose id matches the command argument; Select(...)(0) throws
            ' if that id is no longer in the table.
            a_dtt_tecnicos.Rows.Remove(a_dtt_tecnicos.Select("id='" & e.CommandArgument & "'")(0))
            s_cargargrillatecnicos()
            ActualizaCheckItems()
            ' The dropdown is reset only when it contains the placeholder value 0.
            If Not IsNothing(drp_tecnicos.Items.FindByValue(0)) Then
                drp_tecnicos.SelectedIndex = 0
            End If
        End If
    End Sub

    Protected Sub drp_tecnicos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_tecnicos.SelectedIndexChanged
        ' A technician is added only if a real option is chosen and the id is not already in
        ' a_dtt_tecnicos, so picking the same person twice adds no duplicate row.
        If drp_tecnicos.SelectedValue <> "0" AndAlso a_dtt_tecnicos.Select("id='" & drp_tecnicos.SelectedValue & "'").Length = 0 Then
            a_dtt_tecnicos.Rows.Add(a_dtt_tecnicos.NewRow())
            a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1)("tecnico") = drp_tecnicos.SelectedItem.Text
            a_dtt_tecnicos.Rows(a_dtt_tecnicos.Rows.Count - 1)("id") = drp_tecnicos.SelectedValue
            s_cargargrillatecnicos()
        End If

    End Sub

    Protected Sub drp_chequeo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_chequeo.SelectedIndexChanged
        Dim l_dtt_variables_check As DataTable = Nothing
        ' A selection of 0 leaves the table as Nothing, so further down the grid is bound to an
        ' empty source.
        If CDbl(drp_chequeo.SelectedValue) > 0 Then
            Dim ldoc_ot As New doc_documento_ot(CInt(Request.QueryString("idot")), -1)
            l_dtt_variables_check = samm_logica.Equipo.f_dtt_variablesChecklist(ldoc_ot.a_int_id_equipo, ldoc_ot.a_int_id, f_str_empresaActual("cat_atributo"), CInt(drp_chequeo.SelectedValue), False)
        End If
        lbl_mensajechequeo.InnerText = ""
        ' Any row with an id greater than 0 means the checklist already has saved values, and a
        ' notice is shown.
        If l_dtt_variables_check IsNot Nothing AndAlso l_dtt_variables_check.Select("id>0").Length > 0 Then
            lbl_mensajechequeo.InnerText = f_str_textoDesdeArchivoRecurso("res_mensajes", "checkregistrado")
        End If
        ' When a_bol_mostrarLista is set and the checklist already holds a value or a chosen
        ' option, the selection is reset to the first item instead of showing the grid.
        If Me.a_bol_mostrarLista Then
            If l_dtt_variables_check IsNot Nothing AndAlso l_dtt_variables_check.Select("valor <> '' or id_opcionatributo > 0").Length > 0 Then
                drp_chequeo.SelectedIndex = 0
            Else
                grd_chequeo.DataSource = l_dtt_variables_check
                grd_chequeo.DataBind()
            End If
        Else
            grd_chequeo.DataSource = l_dtt_variables_check
            grd_chequeo.DataBind()
        End If
        ' The flag is cleared after every change, so the reset rule above applies at most once
        ' until some other code sets it again.
        a_bol_mostrarLista = False
    End Sub

End Class
End Namespace
