' Lets a user choose which equipment fields make up an equipment's composed name, and in what
' order, then preview that name and apply it to one equipment, to every equipment of its catalog
' entry, or to all active equipment. The host passes the equipment id through
' s_establecerParametro. That method loads the field list and current values into grd_campos, then
' presets checks and order numbers from the 'ordencmm' configuration row. On accept, the checked
' rows are sorted by order number into a comma list. The list drives generated ALTER PROCEDURE
' scripts that concatenate one bracketed CASE expression per field, and then each targeted
' equipment is renamed and saved. The equipment id and the attribute flag live in ViewState so
' they survive between the loading call and the button postbacks.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Public Class controles_equ_pop_orden_cmm
    Inherits Componente
    ''' <summary>
    ''' Kept in ViewState so the id set in s_establecerParametro is still there on later button
    ''' postbacks; before it is set, the entry is empty and reads back as 0.
    ''' </summary>
    Public Property m_int_ideq As Integer
        Get
            Return ViewState("m_int_ideq")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_ideq") = value
        End Set
    End Property
    ''' <summary>
    ''' Decides whether fields that are not fixed equipment columns become attribute CASE
    ''' expressions or just '' in the generated SQL; s_aplicarAtributos sets it before any script is
    ''' built.
    ''' </summary>
    Public Property a_bol_aplicarAtributo As Boolean
        Get
            Return ViewState("a_bol_aplicarAtributo")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_aplicarAtributo") = value
        End Set
    End Property
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' Registered only on the first request; the application version is appended as a query
            ' string to the script URL.
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Equipo", "../../js/Equipo/Equipo.js?" & Aplicacion.f_str_version)
        End If
    End Sub
    ''' <summary>
    ''' Entry point from the host, where the parameter is the equipment id. The radio items are
    ''' appended rather than replaced, so calling this twice on one control doubles the options.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' Implicit string-to-integer conversion; a non-numeric parameter throws here.
        m_int_ideq = p_str
        ' The item order matters: btiAceptar_Click and s_aplicarAtributos treat index 0 as this
        ' equipment, 1 as its catalog entry and 2 as all equipment.
        rdb_aplicar.Items.Add(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "cmm_aplicarUnEquipo"))
        rdb_aplicar.Items.Add(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "cmm_aplicarEquCatalogo"))
        rdb_aplicar.Items.Add(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "cmm_aplicarTodosEquipos"))
        rdb_aplicar.SelectedIndex = 0
        Dim l_str_campos As String = ""
        Dim l_dtt As DataTable
        ' Builds the fixed field list from the enum's names; for example, names A, B and C become
        ' "A,B,C" once the trailing comma is removed below.
        For Each p In [Enum].GetNames(GetType(enu_camposCMM))
            l_str_campos &= p & ","
        Next
        If l_str_campos.EndsWith(",") Then
            l_str_campos = l_str_campos.Remove(l_str_campos.Length - 1, 1)
        End If
        ' The returned table also gets one extra row per attribute characteristic of the
        ' equipment, so the grid shows the fixed fields followed by attributes.
        l_dtt = f_dtt_datosRegistro(m_int_ideq, l_str_campos)
        grd_campos.DataSource = l_dtt
        grd_campos.DataBind()
        ' Both steps walk grd_campos.Rows, so they must follow DataBind; s_inicializarOrden also
        ' pairs grid rows with l_dtt rows by index.
        s_inicializarControles()
        s_inicializarOrden(l_dtt)
    End Sub
    ''' <summary>
    ''' Runs once per bound row and uses the rendered ClientIDs, so the client script reaches the
    ''' right inputs inside the grid's naming container.
    ''' </summary>
    Public Sub s_inicializarControles()
        Dim l_fte As AjaxControlToolkit.FilteredTextBoxExtender
        For Each row As GridViewRow In grd_campos.Rows
            l_fte = CType(row.FindControl("ftb_orden"), AjaxControlToolkit.FilteredTextBoxExtender)
            'permitir habilita el textbox correspondiente al campo
            CType(row.FindControl("chk_mostrar"), CheckBox).Attributes.Add("onclick", "f_habilitartxt('" & CType(row.FindControl("chk_mostrar"), CheckBox).ClientID & "','" & CType(row.FindControl("txt_orden"), TextBox).ClientID & "');")
            ' The filter's only allowed character becomes the culture's currency decimal
            ' separator; when that separator is a comma, the box also gets the pulsaNumero
            ' keypress handler.
            l_fte.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If l_fte.ValidChars = "," Then
                CType(row.FindControl("txt_orden"), TextBox).Attributes.Add("onkeypress", "javascript:pulsaNumero(event,this.id);")
            End If
        Next
    End Sub
    ''' <summary>
    ''' The order of work is: pick the attribute mode, read the ordered selection, alter
    ''' sel_equ_CMM_Actualizar, then rename the targets. Error texts from every SQL call and every
    ''' save are concatenated into l_str_error; any non-empty text shows the generic error message
    ''' and is written to the daily log.
    ''' </summary>
    Protected Sub btiAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btiAceptar.Click
        ' Must run first because the scripts built below read a_bol_aplicarAtributo, so in
        ' all-equipment mode even sel_equ_CMM_Actualizar emits '' for attributes.
        s_aplicarAtributos()
        lblMensaje.Text = ""
        Dim l_str_error As String = ""
        Dim l_str_campos_asignados As String = f_str_camposSeleccionados()
        If l_str_campos_asignados = "" Then
            lblMensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccionarItem")
            Exit Sub
        End If
        ' If altering this procedure returns error text, the outer Else logs it and no equipment
        ' is renamed.
        Dim l_str_created_procedure As String = f_str_crear_procedimientoActualizar()
        l_str_error &= samm_datos.Idae.f_str_ejecutarComandoSQL(l_str_created_procedure)
        If l_str_error = "" Then
            Select Case rdb_aplicar.SelectedIndex
                Case 0
                    Dim l_str_id As String = m_int_ideq
                    s_efectuarActualizar(l_str_campos_asignados, l_str_id, l_str_error)
                ' Finds the current equipment's catalog entry and renames every equipment whose
                ' [id_catalogo.equipo] matches; the ids come back as a comma list and are split
                ' again here.
                Case 1 'equipo catalogo
                    Dim l_str_id_catalogo As String = New samm_datos.equ_equipo(m_int_ideq, web.f_int_usuarioActual).a_int_id_catalogo_equipo
                    If l_str_id_catalogo <> "" Then
                        Dim l_Str_id_equipo As String = samm_logica.Miscelanea.f_str_campoToComas(samm_datos.equ_equipo.f_dttequ_equipos("[id_catalogo.equipo]=" & l_str_id_catalogo, "", "id", ""), "id", ",")
                        If l_Str_id_equipo <> "" Then
                            For Each l_Str_id In l_Str_id_equipo.Split(",")
                                s_efectuarActualizar(l_str_campos_asignados, l_Str_id, l_str_error)
                            Next
                        End If
                    End If
                ' Besides renaming, this mode rewrites sel_equ_CMM (keyed by catalog id) and
                ' sel_equ_CMM_general, and stores the ordered list as the 'ordencmm' default; the
                ' config is saved even when those ALTER calls returned errors.
                Case 2 'todos los equipos
                    Dim l_str_mod_proc As String = f_str_modificar_procedimientoCMM()
                    l_str_error &= samm_datos.Idae.f_str_ejecutarComandoSQL(l_str_mod_proc)
                    Dim l_str_general_proc As String = f_str_crearProcedimiento_general()
                    l_str_error &= samm_datos.Idae.f_str_ejecutarComandoSQL(l_str_general_proc)
                    s_act_cmm_config(f_str_camposSeleccionados())
                    ' Only equipment matching active=1 is renamed.
                    Dim l_Str_id_equipo As String = samm_logica.Miscelanea.f_str_campoToComas(samm_datos.equ_equipo.f_dttequ_equipos("active=1", "", "id", ""), "id", ",")
                    If l_Str_id_equipo <> "" Then
                        For Each l_Str_id In l_Str_id_equipo.Split(",")
                            s_efectuarActualizar(l_str_campos_asignados, l_Str_id, l_str_error)
                        Next
                    End If
            End Select
            If l_str_error <> "" Then
                lblMensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorProceso")
                s_guardarLog(l_str_error)
            Else
                lblMensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
            End If
        Else
            lblMensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorProceso")
            s_guardarLog(l_str_error)
        End If
    End Sub
    ''' <summary>
    ''' The new name comes from Equipo.f_str_CMM with the "completo" option for that id and is saved
    ''' through f_str_actualizarDatos; its error text is appended to the caller's accumulator
    ''' through the ByRef argument.
    ''' </summary>
    Public Sub s_efectuarActualizar(ByVal t_str_campos As String, t_str_idEq As String, ByRef t_str_error As String)
        If t_str_campos <> "" Then
            t_str_error &= f_str_actualizarDatos(t_str_idEq, Equipo.f_str_CMM(t_str_idEq, enu_cmm_procedimiento.completo.ToString))
        Else
            lblMensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccionarItem")
        End If
    End Sub
    ''' <summary>
    ''' Writes the accumulated error text under plantillas/logs with a file name built from today's
    ''' date.
    ''' </summary>
    Sub s_guardarLog(p_str_error As String)
        Dim l_dtm_fecha As DateTime
        l_dtm_fecha = DateTime.Now
        ' Only the date part is used, so the time in the text is always midnight and all errors of
        ' one day share one file name; slashes and colons are replaced because file names cannot
        ' contain them.
        Dim l_str_fecha As String = l_dtm_fecha.Date.ToString.Replace("/", "-")
        l_str_fecha = l_str_fecha.Replace(":", ".")
        web.f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/logs/") & "cmm_" & l_str_fecha, p_str_error)
    End Sub

    ''' <summary>
    ''' Loads the equipment as the current user, replaces only its name field, and returns the error
    ''' text from f_strActualizar.
    ''' </summary>
    Public Function f_str_actualizarDatos(ByVal p_str_id As String, ByVal p_str_nombreEquipo As String) As String
        Dim l_equ_equipo As New samm_datos.equ_equipo(p_str_id, web.f_int_usuarioActual)
        l_equ_equipo.a_str_equipo = p_str_nombreEquipo
        Return l_equ_equipo.f_strActualizar(Nothing)
    End Function
    ''' <summary>
    ''' Builds the preview text in memory: for each field in order, it filters the campo/valor table
    ''' to that field and appends the value in brackets. Unlike the generated SQL, an empty value
    ''' still yields "[]".
    ''' </summary>
    Public Function f_str_nombreEquipo(ByVal p_dtt As DataTable, ByVal p_str_campos As String) As String
        f_str_nombreEquipo = ""
        If p_dtt.Rows.Count > 0 Then
            Dim l_dtv As New DataView(p_dtt)
            For Each l_str_campo In p_str_campos.Split(",")
                l_dtv.RowFilter = "campo = '" & l_str_campo & "'"
                ' The brand row holds an id, so it is swapped for the brand's name; the field name
                ' it is compared against is read from the res_metadata resource.
                If l_str_campo = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_equipo_id_marca") And l_dtv.ToTable.Rows(0)("valor").ToString <> "" Then
                    Dim l_marca As New samm_datos.cat_marca(l_dtv.ToTable.Rows(0)("valor"), web.f_int_usuarioActual)
                    f_str_nombreEquipo &= "[" & l_marca.a_str_marca & "]"
                    l_dtv.RowFilter = ""
                Else
                    f_str_nombreEquipo &= "[" & l_dtv.ToTable.Rows(0)("valor").ToString & "]"
                    l_dtv.RowFilter = ""
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Returns the checked fields sorted by their order numbers; for example, zona with 2 and
    ''' version with 1 give "version,zona".
    ''' </summary>
    Public Function f_str_camposSeleccionados() As String
        Dim l_int_total_campos_seleccionado As Integer = 0
        For Each l_row As GridViewRow In grd_campos.Rows
            If CType(l_row.FindControl("chk_mostrar"), CheckBox).Checked Then
                l_int_total_campos_seleccionado += 1
            End If
        Next
        ' Turns the count into the upper bound for the arrays below. With nothing checked, the
        ' arrays still get one slot, so one row with no field is added; callers check for an empty
        ' result to detect no selection.
        If l_int_total_campos_seleccionado > 0 Then
            l_int_total_campos_seleccionado = l_int_total_campos_seleccionado - 1
        End If
        Dim l_campos_seleccionando(l_int_total_campos_seleccionado) As String
        Dim l_cantidades_seleccionando(l_int_total_campos_seleccionado) As String
        Dim i = 0
        For Each l_row As GridViewRow In grd_campos.Rows
            If CType(l_row.FindControl("chk_mostrar"), CheckBox).Checked Then
                l_campos_seleccionando(i) = CType(l_row.FindControl("hid_campo"), HiddenField).Value
                l_cantidades_seleccionando(i) = CType(l_row.FindControl("txt_orden"), TextBox).Text
                i += 1
            End If
        Next
        ' The orden column is typed Int32 so the view below sorts numerically, placing 10 after 9
        ' rather than sorting as text.
        Dim l_dtt As New DataTable
        l_dtt.Columns.Add("orden", Type.GetType("System.Int32"))
        l_dtt.Columns.Add("campo")
        Dim j As Integer = 0
        For Each l_orden In l_cantidades_seleccionando
            l_dtt.Rows.Add()
            ' CInt throws if an order box holds non-numeric text. An empty box leaves the order null.
            If l_orden <> "" Then
                l_dtt.Rows(j)("orden") = CInt(l_orden)
            End If
            l_dtt.Rows(j)("campo") = l_campos_seleccionando(j)
            j += 1
        Next
        Dim l_dtv As New DataView(l_dtt, "", "orden asc", DataViewRowState.CurrentRows)
        Return samm_logica.Miscelanea.f_str_campoToComas(l_dtv.ToTable, "campo", ",")
    End Function
    ''' <summary>
    ''' Returns one campo/valor row per requested field for the given equipment, or an empty table
    ''' for an empty id. The fixed columns are read under aliases, and Familia starts as a blank
    ''' placeholder that is filled from gen_familia. Each characteristic with an attribute id adds a
    ''' column and a field name, so the returned list is longer than the one passed in.
    ''' </summary>
    Public Function f_dtt_datosRegistro(ByVal p_str_id As String, ByVal p_str_campos As String) As DataTable
        If p_str_id <> "" Then
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("orden")
            l_dtt.Columns.Add("campo")
            l_dtt.Columns.Add("valor")
            Dim l_dtt_equ As DataTable
            Dim l_dttCaracteristicas As DataTable
            l_dtt_equ = samm_datos.equ_equipo.f_dttequ_equipos("id = " & p_str_id, "",
                                                               "equipo_serial as Serial,[cat_catalogo.equipo_catalogo.equipo] as Modelo,[cat_catalogo.equipo_id_marca] as Marca,cat_catalogo_equipo_codigoInventario as ReferenciaModelo,cat_versionEquipo_versionEquipo as Version,gen_zona_zona as Zona,equipo_codigo as EquipoCodigo,cat_catalogo_equipo_id_familia as id_familia, ' ' as Familia,[id_catalogo.equipo] as id_catalogo", "")
            l_dttCaracteristicas = samm_logica.Equipo.f_dtt_caracteristicas(p_str_id, web.f_str_empresaActual("cat_atributo"))
            ' Rows(0) assumes the id matched an equipment; the family name replaces the
            ' placeholder only when the family lookup returns a row.
            Dim l_dttFamilias = samm_datos.gen_familia.f_dttgen_familias("id=" & l_dtt_equ.Rows(0)("id_familia").ToString, "", "familia", "")
            If l_dttFamilias.Rows.Count > 0 Then
                l_dtt_equ.Rows(0)("Familia") = l_dttFamilias.Rows(0)("familia")
            End If
            Dim l_dttCatCatalogoEquAttr As DataTable = samm_datos.cat_catalogo_equipo_atributo.f_dttcat_catalogo_equipo_atributos("[id_catalogo.equipo]=" & l_dtt_equ.Rows(0)("id_catalogo").ToString,
                                                                                                      "", "id_atributo,cat_atributo_atributo", "") ' tr el dttcatAtributo_atributo y su id
            If l_dttCaracteristicas.Rows.Count > 0 Then
                For Each l_row As DataRow In l_dttCaracteristicas.Rows
                    If Not l_row("id_atributo") Is DBNull.Value Then
                        Dim l_dttAtributo As DataTable = samm_datos.cat_atributo.f_dttcat_atributos("[id]=" & l_row("id_atributo"), "", "", "")
                        If l_dttAtributo.Rows.Count > 0 Then
                            ' The attribute row gets a column named after the characteristic,
                            ' holding its value. That value is copied into the equipment row's
                            ' column of the same characteristic name, while the new equipment
                            ' column and the appended field name use the attribute's atributo
                            ' text.
                            l_dttAtributo.Columns.Add(l_row("cat_atributo_atributo").ToString)
                            l_dttAtributo.Rows(0)(l_row("cat_atributo_atributo").ToString) = l_row("valor").ToString
                            For Each l_rowAtr As DataRow In l_dttAtributo.Rows
                                l_dtt_equ.Columns.Add(l_rowAtr("atributo").ToString)
                                l_dtt_equ.Rows(0).Item(l_row("cat_atributo_atributo")) = l_rowAtr(l_row("cat_atributo_atributo")).ToString
                                p_str_campos &= "," & l_rowAtr("atributo").ToString
                            Next
                        End If
                    End If
                Next
            End If
            Dim i = 0
            For Each campo In p_str_campos.Split(",")
                l_dtt.Rows.Add()
                l_dtt.Rows(i)("campo") = campo
                ' A value identical to its own field name is shown as empty.
                If l_dtt_equ.Rows(0)(campo).ToString = campo Then
                    l_dtt.Rows(i)("valor") = ""
                Else
                    l_dtt.Rows(i)("valor") = l_dtt_equ.Rows(0)(campo)
                End If
                i = i + 1
            Next
            Return l_dtt
        Else
            Return New DataTable
        End If
    End Function

    ''' <summary>
    ''' Builds the ALTER script for sel_equ_CMM_general, keyed by equipment id; ALTER needs the
    ''' procedure to exist already. Each script builder re-reads the grid selection instead of
    ''' taking the list from its caller.
    ''' </summary>
    Function f_str_crearProcedimiento_general() As String
        Dim sql As String = ""
        sql &= " 


ALTER PROCEDURE [dbo].[sel_equ_CMM_general]
@p_id_equipo int
AS
BEGIN
select
(
"
        Dim l_str_campos As String = f_str_camposSeleccionados()
        f_str_OrdenCMM_proc(sql, l_str_campos)
        sql = sql & "where equ_equipo.id=@p_id_equipo
END
"
        Return sql
    End Function
    ''' <summary>
    ''' Same body as the other builders, but filtered by catalog entry id, so the procedure returns
    ''' one valor row per equipment of that catalog entry.
    ''' </summary>
    Function f_str_modificar_procedimientoCMM() As String
        Dim sql As String = ""
        sql &= " 


ALTER PROCEDURE [dbo].[sel_equ_CMM]
@p_id_catalogo_equipo int
AS
BEGIN
select
(
"
        Dim l_str_campos As String = f_str_camposSeleccionados()
        f_str_OrdenCMM_proc(sql, l_str_campos)
        sql = sql & "WHERE [cat_catalogo.equipo].id = @p_id_catalogo_equipo
END
"
        Return sql
    End Function
    ''' <summary>
    ''' Builds the script for sel_equ_CMM_Actualizar, which btiAceptar_Click runs before any rename.
    ''' </summary>
    Function f_str_crear_procedimientoActualizar() As String
        Dim sql As String = ""
        sql &= "ALTER PROCEDURE [dbo].[sel_equ_CMM_Actualizar]
@p_id_equipo int
AS
BEGIN
select
(
"
        Dim camposSeleccionados As String = f_str_camposSeleccionados()
        f_str_OrdenCMM_proc(sql, camposSeleccionados)
        sql = sql & "where equ_equipo.id=@p_id_equipo
END
"
        Return sql
    End Function
    ''' <summary>
    ''' Appends one CASE expression per field, in order, giving '' for an empty column or the value
    ''' in brackets. The expressions are joined with + so SQL Server concatenates them into valor,
    ''' and the FROM clause follows. For example, zona "Z1" with an empty version gives "[Z1]". The
    ''' method both changes the ByRef argument and returns it.
    ''' </summary>
    Function f_str_OrdenCMM_proc(ByRef p_str_procedimiento As String, ByVal p_str_campos_orden As String) As String
        Dim sql As String
        Dim i As Integer = 0
        For Each l_campo In p_str_campos_orden.Split(",")
            Select Case l_campo
                Case enu_camposCMM.numero_serie.ToString
                    sql = "case
when equ_equipo.equipo_serial = '' then ''
else '[' + equ_equipo.equipo_serial  + ']'
End
"
                Case enu_camposCMM.catalogo.ToString
                    sql = "case
when [cat_catalogo.equipo].[catalogo.equipo]  = '' then ''
else '[' +  [cat_catalogo.equipo].[catalogo.equipo]   + ']'
End
"
                Case enu_camposCMM.id_marca.ToString
                    sql = "case
when [cat_marca].[marca]  = '' then ''
else '[' +  [cat_marca].[marca]   + ']'
End
"
                Case enu_camposCMM.referenciaModelo.ToString
                    sql = "case
when [cat_catalogo].codigoInventario = '' then ''
else  '[' + [cat_catalogo].codigoInventario  + ']'
End
"
                Case enu_camposCMM.version.ToString
                    sql = "case
when [cat_versionEquipo].versionEquipo  = '' then ''
else '[' + [cat_versionEquipo].versionEquipo  + ']'
End
"
                Case enu_camposCMM.zona.ToString
                    sql = "case
when gen_zona.zona = '' then ''
else  '[' + gen_zona.zona + ']'
End
"
                Case enu_camposCMM.id_familia.ToString
                    sql = "case
when [gen_familia].familia = '' then ''
else  '[' + [gen_familia].familia  + ']'
End
"
                Case enu_camposCMM.EquipoCodigo.ToString 'equipoCodigo
                    sql = "case
when equ_equipo.equipo_codigo = '' then ''
else '[' + equ_equipo.equipo_codigo  + ']'
End
"
                ' Any name that is not one of the fixed enum fields is treated as an attribute
                ' name.
                Case Else
                    sql = f_str_atributo(l_campo)
            End Select
            ' A separator follows every field except the last, so the expression never ends in a
            ' dangling +; i counts the fields already followed by a separator.
            If i < p_str_campos_orden.Split(",").Length - 1 Then
                sql &= vbCrLf & " + " & vbCrLf
                i += 1
            End If
            p_str_procedimiento &= sql
        Next
        ' All joins are inner, so an equipment lacking a zone, version, brand, family or catalog
        ' link returns no row from the generated procedure.
        p_str_procedimiento &= ") as valor
from [cat_catalogo.equipo]
inner join [cat_catalogo] on [cat_catalogo].id= [cat_catalogo.equipo].id
inner join equ_equipo on equ_equipo.[id_catalogo.equipo] = [cat_catalogo.equipo].id
inner join cat_marca on cat_marca.id = [cat_catalogo.equipo].id_marca
inner join gen_zona on gen_zona.id = equ_equipo.id_zona
inner join [gen_familia] on [gen_familia].id = [cat_catalogo].id_familia
inner join [cat_versionEquipo] on [cat_versionEquipo].[id] = equ_equipo.id_versionEquipo
"
        Return p_str_procedimiento
    End Function
    ''' <summary>
    ''' With the flag on, this emits a CASE that yields the attribute's own name in brackets when a
    ''' cat_atributo row with exactly that name exists, and '' otherwise; the name is matched, not
    ''' an equipment's value. Single quotes are doubled so the name stays inside the SQL literal.
    ''' With the flag off, the field contributes ''.
    ''' </summary>
    Function f_str_atributo(ByVal p_atributo As String) As String
        Dim sql As String = ""
        If a_bol_aplicarAtributo Then
            Dim l_str_atributo As String = Replace(p_atributo, "'", "''")
            sql = "case
when exists(select top 1 atributo from [cat_atributo] where atributo='" & l_str_atributo & "') then  '[' + (select top 1 atributo from [cat_atributo] where atributo='" & l_str_atributo & "')  + ']'
else '' 
End
"
        Else
            sql = "''"
        End If
        Return sql
    End Function

    ''' <summary>
    ''' The preview uses the same ordered selection and the in-memory data of the current equipment;
    ''' no stored procedure is involved.
    ''' </summary>
    Protected Sub bti_vistaPrevia_Click(sender As Object, e As ImageClickEventArgs) Handles bti_vistaPrevia.Click
        Dim l_str_id As String = m_int_ideq
        Dim l_str_campos As String = f_str_camposSeleccionados()
        Dim l_str_nombre_equipo As String = ""
        If l_str_campos <> "" Then
            Dim l_dtt As DataTable = f_dtt_datosRegistro(l_str_id, l_str_campos)
            l_str_nombre_equipo = f_str_nombreEquipo(l_dtt, l_str_campos)
        End If
        lbl_Preview.Text = l_str_nombre_equipo
        ' After the postback, checked rows get the decimal-separator filter again, and their order
        ' box is enabled on the server only when that separator is a comma.
        Dim l_fte As AjaxControlToolkit.FilteredTextBoxExtender
        For Each row As GridViewRow In grd_campos.Rows
            l_fte = CType(row.FindControl("ftb_orden"), AjaxControlToolkit.FilteredTextBoxExtender)
            If CType(row.FindControl("chk_mostrar"), CheckBox).Checked Then
                l_fte.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
                If l_fte.ValidChars = "," Then
                    CType(row.FindControl("txt_orden"), TextBox).Enabled = True
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Mode 2 (all equipment) switches attribute expressions off; modes 0 and 1 switch them on.
    ''' </summary>
    Sub s_aplicarAtributos()
        If rdb_aplicar.SelectedIndex = 2 Then
            a_bol_aplicarAtributo = False
        Else
            a_bol_aplicarAtributo = True
        End If
    End Sub
    ''' <summary>
    ''' Returns the 1-based position of a field in the stored 'ordencmm' list as text, or "" when it
    ''' is absent; for example, the list "zona,version" gives "2" for version. Rows(0) needs the
    ''' config row to exist.
    ''' </summary>
    Function f_str_ordenGeneral(ByVal p_str_valor As String) As String
        Dim l_campos As String = samm_datos.gen_config.f_dttgen_configes("config='ordencmm'", "", "valor", "").Rows(0)("valor").ToString
        Dim indice = 1
        For Each Str_campo In l_campos.Split(",")
            If Str_campo = p_str_valor Then
                Return indice.ToString
            Else
                indice += 1
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Overwrites the 'ordencmm' config row with the given list; the second constructor argument is
    ''' the literal 1 rather than web.f_int_usuarioActual.
    ''' </summary>
    Sub s_act_cmm_config(ByVal p_str_cmm As String)
        Dim l_dtt As DataTable = samm_datos.gen_config.f_dttgen_configes("config='ordencmm'", "", "id,valor", "")
        Dim l_config As New samm_datos.gen_config(l_dtt.Rows(0)("id"), 1)
        l_config.a_str_valor = p_str_cmm
        l_config.f_strActualizar(Nothing)
    End Sub
    ''' <summary>
    ''' Pre-checks and numbers the rows whose field appears in the stored order, pairing grid rows
    ''' and table rows by index; this holds because the grid was bound to this same table.
    ''' </summary>
    Sub s_inicializarOrden(ByVal p_dtt As DataTable)
        Dim i = 0
        For Each l_row As GridViewRow In grd_campos.Rows
            ' f_str_ordenGeneral is called twice for each matching row, and each call reads the
            ' config row again.
            If f_str_ordenGeneral(p_dtt.Rows(i)("campo").ToString) <> "" Then
                CType(l_row.FindControl("txt_orden"), TextBox).Text = f_str_ordenGeneral(p_dtt.Rows(i)("campo").ToString)
                CType(l_row.FindControl("chk_mostrar"), CheckBox).Checked = True
            End If
            i += 1
        Next
    End Sub
End Class
End Namespace
