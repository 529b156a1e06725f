' This partial page class runs three sections of a general configuration form: contract settings,
' branch settings, and label text for a section of other settings. Contract and branch settings
' are stored as gen_config rows keyed by module ('con' or 'suc'). Each bind method calls its
' initializer first, so the checkbox lists exist before saved comma-separated values select items
' in them. Each save handler updates every existing row for the module by id, or inserts the full
' set when none exist. The branch grid shows own-company branches as an indented tree under one
' header row per third party; header rows carry key -1 and are never saved.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.Resources
Imports website.samm_controles

Namespace samm_web
Partial Public Class forms_gen_maestros
    Inherits FormularioASPX

#Region "Contratos"
    ''' <summary>
    ''' Fills labels from resource files and builds the three option lists that s_enlazarContratos
    ''' later marks as selected from stored values.
    ''' </summary>
    Private Sub s_inicializarControlesContratos()
        'Labels
        lbl_equipomascontrato.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "equipomascontrato")
        lbl_diasAlarmaContratos.Text = res_etiquetas_gen.diasAlarmaContrato
        lbl_actualizarVisitas.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "actualizarVisitas")
        lbl_diasDisponibles.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "diasDisponibles")
        lbl_vistaContrato.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "vistaContrato")
        lbl_crearUsuarioCon.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "crearusuariocon")
        lbl_bloquarCamposOT.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "lbl_bloquearCamposOT")
        'Trazabilidades para actualizar visitas
        Dim dtt_tt As DataTable = equ_tipoTrazabilidad.f_dttequ_tipoTrazabilidades("", "", "id,tipoTrazabilidad as tt", web.f_str_empresaActual("equ_tipoTrazabilidad"))
        ' Three entries are appended after the traceability types from the database, so the stored
        ' actualizarVisitas list can hold their ids too; 999 and 9999 are used only as item values
        ' here.
        Dim dtr_tt As DataRow = dtt_tt.NewRow
        dtr_tt.Item("id") = enu_tipoTraza.evento
        dtr_tt.Item("tt") = res_metadata.dis_evento_evento
        dtt_tt.Rows.Add(dtr_tt)
        dtr_tt = dtt_tt.NewRow
        dtr_tt.Item("id") = CType(999, enu_tipoTraza)
        dtr_tt.Item("tt") = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "parametrosGeneralesCerrarOT")
        dtt_tt.Rows.Add(dtr_tt)
        dtr_tt = dtt_tt.NewRow
        dtr_tt.Item("id") = CType(9999, enu_tipoTraza)
        dtr_tt.Item("tt") = res_metadata.doc_documento_documento
        dtt_tt.Rows.Add(dtr_tt)
        chb_actualizarVisitas.DataSource = dtt_tt
        chb_actualizarVisitas.DataTextField = "tt"
        chb_actualizarVisitas.DataValueField = "id"
        chb_actualizarVisitas.DataBind()
        '--Botones
        btn_guardarContrato.Visible = web.f_bln_empresaActualEsHoja()

        'Items
        For Each itm As ListItem In chl_opcioncontrato.Items
            ' Each item's Value is converted to enu_vistaContrato and the member name is used as
            ' the resource key, so every Value in the markup must be a number that converts to
            ' that enum.
            itm.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", CType(itm.Value, enu_vistaContrato).ToString())
        Next
        ' The guard stops the seven days from being added twice when initialization runs again and
        ' the items are already there. Values 1 to 6 run Monday to Saturday and Sunday is 0, the
        ' same numbering as System.DayOfWeek.
        If chb_diasDisponibles.Items.Count = 0 Then
            chb_diasDisponibles.Items.Add(New ListItem(res_etiquetas.lunes, 1))
            chb_diasDisponibles.Items.Add(New ListItem(res_etiquetas.martes, 2))
            chb_diasDisponibles.Items.Add(New ListItem(res_etiquetas.miercoles, 3))
            chb_diasDisponibles.Items.Add(New ListItem(res_etiquetas.jueves, 4))
            chb_diasDisponibles.Items.Add(New ListItem(res_etiquetas.viernes, 5))
            chb_diasDisponibles.Items.Add(New ListItem(res_etiquetas.sabado, 6))
            chb_diasDisponibles.Items.Add(New ListItem(res_etiquetas.domingo, 0))
        End If
    End Sub
    ''' <summary>
    ''' Initializes the controls, then loads the 'con' config rows for the current company and
    ''' copies each value and description into the matching control; config names not listed in the
    ''' Select are ignored.
    ''' </summary>
    Private Sub s_enlazarContratos()
        'inicializar combos
        s_inicializarControlesContratos()

        'enlazar datasource
        Dim dtt_configs As DataTable = gen_config.f_dttgen_configes("modulo = 'con' and eid=" & web.f_str_empresaActual() & "", "eid", "config, valor, descripcion", web.f_str_empresaActual())

        Dim str_valor, str_descripcion As String
        For Each dtr_configs As DataRow In dtt_configs.Rows

            str_valor = dtr_configs.Item("valor")
            str_descripcion = dtr_configs.Item("descripcion")
            Select Case dtr_configs.Item("config")
                Case "equipomascontrato"
                    rbl_equipomascontrato.SelectedValue = str_valor
                Case "diasAlarmaContratos"
                    txt_diasAlarmaContratos.Text = str_valor
                    lbl_diasAlarmaContratos.ToolTip = str_descripcion
                Case "actualizarVisitas"
                    'actualizar combo
                    For Each val As String In str_valor.Split(","c)
                        For Each itm As ListItem In chb_actualizarVisitas.Items
                            If val = itm.Value Then
                                itm.Selected = True
                            End If
                        Next
                    Next
                    lbl_actualizarVisitas.ToolTip = str_descripcion
                Case "diasDisponibles"
                    'actualizar combo
                    For Each val As String In str_valor.Split(","c)
                        For Each itm As ListItem In chb_diasDisponibles.Items
                            If val = itm.Value Then
                                itm.Selected = True
                            End If
                        Next
                    Next
                    lbl_diasDisponibles.ToolTip = str_descripcion
                Case "contratoVista"
                    'actualizar combo
                    For Each val As String In str_valor.Split(","c)
                        For Each itm As ListItem In chl_opcioncontrato.Items
                            If val = itm.Value Then
                                itm.Selected = True
                            End If
                        Next
                    Next
                    lbl_vistaContrato.ToolTip = str_descripcion
                ' The value is parsed with CBool, so it has to be text such as "True" or "False",
                ' which is what the save handler writes with CStr.
                Case enu_config.crearusuariocon.ToString()
                    chk_crearUsuarioCon.Checked = CBool(str_valor)
                Case enu_config.bloquearCamposOrdenServicio.ToString()
                    rbl_bloquarCamposOT.SelectedValue = str_valor
                    rbl_bloquarCamposOT.ToolTip = str_descripcion
            End Select
        Next dtr_configs
    End Sub
    ''' <summary>
    ''' If any 'con' rows exist, each one is loaded by id and updated from its control. Otherwise
    ''' all seven settings are inserted. Because insertion happens only when the module has no rows
    ''' at all, a setting missing from a partly filled module is not created here.
    ''' </summary>
    Protected Sub btn_guardarContrato_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles btn_guardarContrato.Click
        Dim act_config As gen_config

        Dim dtt_configs As DataTable = gen_config.f_dttgen_configes("modulo = 'con'", "eid", "id, config", web.f_str_empresaActual())
        If dtt_configs.Rows.Count > 0 Then
            For Each dtr_configs As DataRow In dtt_configs.Rows
                ' f_strActualizar runs for every row, including rows whose config name matches no
                ' case; this method does not change the value of those rows.
                act_config = New gen_config(dtr_configs.Item("id"), web.f_int_usuarioActual())
                Select Case dtr_configs.Item("config")
                    Case "equipomascontrato"
                        act_config.a_str_valor = rbl_equipomascontrato.SelectedValue
                    Case "diasAlarmaContratos"
                        act_config.a_str_valor = txt_diasAlarmaContratos.Text
                    Case "actualizarVisitas"
                        Dim str_valor As String = ""
                        ''actualizar combo
                        For Each itm As ListItem In chb_actualizarVisitas.Items
                            ' Selected values are joined with a leading comma, then the first
                            ' character is dropped: items 1 and 3 give ",1,3" and then "1,3". When
                            ' nothing is selected the value stays "".
                            If itm.Selected Then str_valor += "," & itm.Value
                        Next
                        If str_valor <> "" Then
                            act_config.a_str_valor = str_valor.Substring(1)
                        Else
                            act_config.a_str_valor = ""
                        End If
                    Case "diasDisponibles"
                        Dim str_valor As String = ""
                        ''actualizar combo
                        For Each itm As ListItem In chb_diasDisponibles.Items
                            If itm.Selected Then str_valor += "," & itm.Value
                        Next
                        If str_valor <> "" Then
                            act_config.a_str_valor = str_valor.Substring(1)
                        Else
                            act_config.a_str_valor = ""
                        End If
                    Case "contratoVista"
                        Dim str_valor As String = ""
                        'actualizar combo
                        For Each itm As ListItem In chl_opcioncontrato.Items
                            If itm.Selected Then str_valor += "," & itm.Value
                        Next
                        If str_valor <> "" Then
                            act_config.a_str_valor = str_valor.Substring(1)
                        Else
                            act_config.a_str_valor = ""
                        End If
                    Case enu_config.crearusuariocon.ToString()
                        act_config.a_str_valor = CStr(chk_crearUsuarioCon.Checked)
                    Case enu_config.bloquearCamposOrdenServicio.ToString()
                        act_config.a_str_valor = rbl_bloquarCamposOT.SelectedValue
                End Select
                act_config.f_strActualizar(Nothing)
            Next dtr_configs
        Else
            ' First save for the company: every contract setting is inserted, each list using the
            ' same join as in the update path.
            s_insertarConfig("con", "equipomascontrato", rbl_equipomascontrato.SelectedValue)
            s_insertarConfig("con", enu_config.diasAlarmaContratos.ToString(), txt_diasAlarmaContratos.Text)
            Dim str_valor As String = ""
            For Each itm As ListItem In chb_actualizarVisitas.Items
                If itm.Selected Then str_valor += "," & itm.Value
            Next
            If str_valor <> "" Then str_valor = str_valor.Substring(1)
            s_insertarConfig("con", enu_config.actualizarVisitas.ToString(), str_valor)

            str_valor = ""
            For Each itm As ListItem In chb_diasDisponibles.Items
                If itm.Selected Then str_valor += "," & itm.Value
            Next
            If str_valor <> "" Then str_valor = str_valor.Substring(1)
            s_insertarConfig("con", enu_config.diasDisponibles.ToString(), str_valor)
            str_valor = ""
            For Each lstitm As ListItem In chl_opcioncontrato.Items
                If lstitm.Selected Then str_valor += "," & lstitm.Value
            Next
            If str_valor <> "" Then str_valor = str_valor.Substring(1)
            s_insertarConfig("con", enu_config.contratoVista.ToString(), str_valor)
            ' CStr of a Boolean gives "True" or "False", which CBool reads back in
            ' s_enlazarContratos.
            s_insertarConfig("con", enu_config.crearusuariocon.ToString(), CStr(chk_crearUsuarioCon.Checked))
            s_insertarConfig("con", enu_config.bloquearCamposOrdenServicio.ToString(), rbl_bloquarCamposOT.SelectedValue)
        End If
    End Sub
#End Region

#Region "Sucursales"
    ''' <summary>
    ''' Binds the third-party search control, shows the save button only when the current company is
    ''' a leaf, and sets the label of the automatic-contact option.
    ''' </summary>
    Private Sub s_inicializarControlesSucursales()
        'Botones
        bus_terceros.s_enlazar()
        btn_guardarSucursal.Visible = web.f_bln_empresaActualEsHoja()
        lbl_crearcontactosuc.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "crearcontactosuc")
    End Sub
    Private Sub s_enlazarSucursales()
        'inicializar combos
        s_inicializarControlesSucursales()

        'enlazar datasource
        s_enlazarGrillaSucursales()
    End Sub
    ''' <summary>
    ''' Only a positive selection is acted on. The chosen third party is marked as an own company,
    ''' and the grid is rebound so its branches appear.
    ''' </summary>
    Protected Sub bti_agregar_seleccionar(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_agregar.Click
        If bus_terceros.ValorSeleccionado > 0 Then
            s_establecerComoEmpresaPropia(bus_terceros.ValorSeleccionado)
        End If
    End Sub

    Private Sub s_establecerComoEmpresaPropia(ByVal p_int_tercero As Integer)
        Dim ter_tercero As New capadatos.samm_datos.ter_tercero(p_int_tercero, web.f_int_usuarioActual())
        ter_tercero.a_bol_esEmpresaPropia = True
        ter_tercero.f_strActualizar(Nothing)
        s_enlazarGrillaSucursales()
    End Sub
    ''' <summary>
    ''' Loads branches of own-company third parties ordered by id_tercero. The company filter is
    ''' passed only when ter_sucursal is a multi-company table; otherwise an empty string is passed.
    ''' </summary>
    Private Sub s_enlazarGrillaSucursales()
        Dim dtt_sucursales As DataTable = ter_sucursal.f_dttter_sucursales("ter_tercero_esEmpresaPropia=1", "id_tercero", "id, sucursal, paraAlquiler, paraVenta, paraSoporte,id_sucursal, ter_tercero_tercero as ter_tercero",
                                                                           CStr(IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), web.f_str_empresaActual(), "")))
        Dim int_index As Integer = 0
        Dim str_terceroEvaluado As String = ""
        Dim dtr_tercerosEmpresaPropia As DataRow

        'ajustar nombre del padre a longitud de guiones del hijo
        Dim dtr_sucursal As DataRow
        ' Only branches with a parent (id_sucursal > 0) are padded. Three spaces go before the
        ' name per depth level from s_tabularHijos and three after it. A child of a root gets 3
        ' leading spaces and a grandchild gets 6.
        For Each dtr_sucursal In dtt_sucursales.Rows
            If dtr_sucursal.Item("id_sucursal") > 0 Then
                dtr_sucursal.Item("sucursal") = f_str_espacios(Me.s_tabularHijos(dtt_sucursales, dtr_sucursal) * 3) & dtr_sucursal.Item("sucursal") & f_str_espacios(3)
            End If
        Next
        'acomodar ordenamiento para jerarquia
        Dim dtt_sucursales_Acomodados As DataTable = dtt_sucursales.Clone
        ' The rows are rebuilt depth-first from parent 0, so each root is followed by all its
        ' descendants. Rows whose parent chain does not reach 0 are not copied.
        Me.s_buscarHijos(dtt_sucursales_Acomodados, dtt_sucursales, 0)
        dtt_sucursales = dtt_sucursales_Acomodados

        'group by tercero
        While int_index < dtt_sucursales.Rows.Count
            ' A header row is inserted whenever the third-party name differs from the one before
            ' it. The index then moves past both the header and the current branch. For rows A, A,
            ' B the result is header A, A, A, header B, B. Rows of one third party that are not
            ' next to each other get a second header.
            If str_terceroEvaluado <> dtt_sucursales.Rows(int_index).Item("ter_tercero") Then
                dtr_tercerosEmpresaPropia = dtt_sucursales.NewRow
                str_terceroEvaluado = dtt_sucursales.Rows(int_index).Item("ter_tercero")
                dtr_tercerosEmpresaPropia.Item("sucursal") = str_terceroEvaluado
                dtr_tercerosEmpresaPropia.Item("paraAlquiler") = False
                dtr_tercerosEmpresaPropia.Item("paraVenta") = False
                dtr_tercerosEmpresaPropia.Item("paraSoporte") = False
                ' The key -1 marks a header row: the grid loop below styles it and hides its
                ' checkboxes, and the save handler skips it because its key is not positive.
                dtr_tercerosEmpresaPropia.Item("id") = -1
                dtt_sucursales.Rows.InsertAt(dtr_tercerosEmpresaPropia, int_index)
                int_index += 1
            End If
            int_index += 1
        End While

        grd_sucursales.DataSource = dtt_sucursales
        grd_sucursales.DataKeyNames = New String() {"id"}
        grd_sucursales.DataBind()
        '--bloquear checks de filas de terceros y colocarle otro estilo
        For Each gwr_fila As GridViewRow In grd_sucursales.Rows
            If grd_sucursales.DataKeys(gwr_fila.RowIndex).Item(0) < 0 Then
                DirectCast(gwr_fila.FindControl("lbl_sucursal"), Label).CssClass = "lbl_resaltado"
                Dim int_totalColumnas As Integer = gwr_fila.Cells.Count - 1
                For int_index = 1 To int_totalColumnas 'iniciar en 1 para saltar la columna de la sucursal
                    ' Each cell after the first is expected to hold its CheckBox at Controls(1);
                    ' column 0 holds the branch label.
                    CType(gwr_fila.Cells(int_index).Controls(1), CheckBox).Visible = False
                Next int_index
            End If
        Next gwr_fila



        'actualizar checkbox sobre creacion automatica de contactos
        dtt_sucursales = gen_config.f_dttgen_configes("modulo = 'suc' and eid=" & web.f_str_empresaActual() & "", "eid", "config, valor, descripcion", web.f_str_empresaActual())
        Dim str_valor, str_descripcion As String
        ' The table variable is reused for the 'suc' config rows; only crearcontactosuc is read,
        ' and its value must parse with CBool.
        For Each dtr_configs As DataRow In dtt_sucursales.Rows
            str_valor = dtr_configs.Item("valor")
            str_descripcion = dtr_configs.Item("descripcion")
            If dtr_configs.Item("config").ToString = enu_config.crearcontactosuc.ToString Then
                chk_crearcontactosuc.Checked = CBool(str_valor)
            End If
        Next dtr_configs
    End Sub
    ''' <summary>
    ''' Tabula la sucursal segun su jerarquia
    ''' </summary>
    ''' <param name="p_dtt_tabla">datatable donde se encuentra la fila principal</param>
    ''' <param name="p_dtr_fila">Fila padre</param>
    ''' <returns>numero de caracteres o guiones que se necesitan</returns>
    Private Function s_tabularHijos(ByRef p_dtt_tabla As DataTable, ByRef p_dtr_fila As DataRow) As Integer
        ' The count starts at 1 for the row's own level and adds one for each ancestor that itself
        ' has a parent and a positive id. With root R (id_sucursal 0), child C under R and
        ' grandchild G under C: C returns 1, and G returns 1 + 1 = 2. The lookup uses
        ' DataTable.Select on "id = " plus the parent id.
        Dim int_retorno = 1
        Dim dtr_filaPadre() As DataRow
        'buscando el padre de la fila padre
        dtr_filaPadre = p_dtt_tabla.Select("id = " & p_dtr_fila.Item("id_sucursal"))
        If dtr_filaPadre.Length > 0 AndAlso (dtr_filaPadre(0).Item("id_sucursal") > 0 And dtr_filaPadre(0).Item("id") > 0) Then
            int_retorno = int_retorno + Me.s_tabularHijos(p_dtt_tabla, dtr_filaPadre(0))
        End If
        Return int_retorno
    End Function
    ''' <summary>
    ''' For every row whose id_sucursal equals the given parent, the row is copied into the clone
    ''' and the method recurses on its id. The whole original table is scanned on each call. The
    ''' parent links must not loop, since recursion stops only when no children are found.
    ''' </summary>
    Private Sub s_buscarHijos(ByRef p_dtt_tablaNueva As DataTable, p_dtt_tablaOriginal As DataTable, ByVal p_int_padre As Integer)
        'buscar fila donde id_sucursal = p_int_padre
        For Each dtr_fila As DataRow In p_dtt_tablaOriginal.Rows
            If dtr_fila.Item("id_sucursal") = p_int_padre Then
                p_dtt_tablaNueva.ImportRow(dtr_fila)
                Me.s_buscarHijos(p_dtt_tablaNueva, p_dtt_tablaOriginal, dtr_fila.Item("id"))
            End If
        Next dtr_fila
    End Sub
    ''' <summary>
    ''' For each grid row with a positive key, the branch is loaded and columns 1, 2 and 3 are
    ''' mapped to paraAlquiler, paraVenta and paraSoporte. The grid's column order must match this
    ''' mapping; any further columns are read but not used.
    ''' </summary>
    Protected Sub btn_guardarSucursal_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles btn_guardarSucursal.Click

        Dim ter_sucursalActualizada As ter_sucursal
        Dim chk_actualizado As CheckBox

        For Each gwr_sucursal As GridViewRow In grd_sucursales.Rows
            If grd_sucursales.DataKeys(gwr_sucursal.RowIndex).Item(0) > 0 Then
                ter_sucursalActualizada = New ter_sucursal(grd_sucursales.DataKeys(gwr_sucursal.RowIndex).Item(0), web.f_int_usuarioActual())
                For int_col = 1 To gwr_sucursal.Cells.Count - 1
                    'para CUALQUIER otra columna distinta a la 1ra asumir que es un checkbox
                    chk_actualizado = CType(gwr_sucursal.Cells(int_col).Controls(1), CheckBox)
                    Select Case int_col
                        Case 1
                            ter_sucursalActualizada.a_bol_paraAlquiler = chk_actualizado.Checked
                        Case 2
                            ter_sucursalActualizada.a_bol_paraVenta = chk_actualizado.Checked
                        Case 3
                            ter_sucursalActualizada.a_bol_paraSoporte = chk_actualizado.Checked
                    End Select
                Next
                ter_sucursalActualizada.f_strActualizar(Nothing)
            End If
        Next gwr_sucursal

        'actualizar checkbox para crear contactos automaticos
        Dim dtt_configs As DataTable = gen_config.f_dttgen_configes("modulo = 'suc'", "eid", "id, config,valor", web.f_str_empresaActual())
        Dim act_config As gen_config
        ' The same pattern as the contract save: existing 'suc' rows are updated by id, and
        ' crearcontactosuc gets the checkbox state. If the module has no rows, that one setting is
        ' inserted.
        If dtt_configs.Rows.Count > 0 Then
            For Each dtr_configs As DataRow In dtt_configs.Rows
                act_config = New gen_config(dtr_configs.Item("id"), web.f_int_usuarioActual())
                If dtr_configs.Item("config").ToString = enu_config.crearcontactosuc.ToString Then
                    act_config.a_str_valor = chk_crearcontactosuc.Checked
                End If
                act_config.f_strActualizar(Nothing)
            Next
        Else
            s_insertarConfig("suc", enu_config.crearcontactosuc.ToString, chk_crearcontactosuc.Checked)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Sets the text of the labels for view state, dropdown record count, mail server and
    ''' credentials, the multiple-search character and query execution time. The save button is
    ''' shown only when the current company is a leaf.
    ''' </summary>
    Private Sub s_inicializarControlesOtros()
        'Labels #Label
        lbl_rendirViewState.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "rendirViewState")
        lbl_registrosDrop.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "registrosDrop")
        'Correo
        lbl_correoServidor.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "correoServidor")
        lbl_correoRemitente.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "correoRemitente")
        lbl_correoCertificado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "correoCertificado") 'Certificado SMTP
        lbl_correoPuerto.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "correoPuerto") 'Puerto SMTP
        lbl_correoCredenciales.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "correoCredenciales") 'Marcar si requiere Credenciales
        lbl_servidor.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "servidor") 'SERVIDOR DE CORREO
        lbl_puerto.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "puerto") 'PUERTO DE CORREO
        lbl_usuario.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "usuario") 'CUENTA DE CORREO
        lbl_clave.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "clave") 'PASSWORD DE CORREO
        lbl_dominio.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "dominio") 'DOMINIO
        lbl_caracterBusquedaMultiple.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", enu_config.caracterBusquedas.ToString) 'caracter de busquedas multiples
        lbl_tiempoejecucion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", enu_config.tiempoEjecucionQueries.ToString)
        '--Botones
        btn_guardarOtros.Visible = web.f_bln_empresaActualEsHoja()
    End Sub
End Class
End Namespace
