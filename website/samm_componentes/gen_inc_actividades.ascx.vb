' Lets a user pick a third party through the bus_tercero lookup and mark which catalog activities
' are configured for it under the service type id given to s_enlazar. s_enlazar stores that id and
' calls s_inicializarControles, which loads the activity catalog into the grid and into ViewState.
' It keeps the grid hidden until a third party is chosen. Choosing one raises seleccionar, and
' s_colocarCheck then sets each row's checkbox and configuration id from the existing
' configuration rows. The accept button walks the grid, updating the active flag of existing
' configurations or inserting new ones for checked rows.
Imports system.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_gen_inc_actividades
    Inherits Componente


#Region "Variables"
    ''' <summary>
    ''' Representa la paginacion enn el control
    ''' </summary>
    Private Property m_int_paginacionActual() As Integer
        Get
            ' ViewState keeps the value across postbacks; when it was never set, the Nothing it
            ' holds converts to 0.
            Return ViewState("m_int_paginacionActual")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_paginacionActual") = value
        End Set
    End Property


    Private Property m_int_id As Integer
        Get
            ' Service type id; s_colocarCheck uses it to filter configuration rows.
            Return ViewState("m_int_id")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_id") = value
        End Set
    End Property
    Private Property m_dtt_actividades As DataTable
        Get
            ' Kept in ViewState so s_colocarCheck can rebind the grid on a later postback without
            ' querying the catalog again.
            Return ViewState("m_dtt_actividades")
        End Get
        Set(ByVal value As DataTable)
            ViewState("m_dtt_actividades") = value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Esta rutina inicializa el control para ser utilizado
    ''' </summary>
    Public Overrides Sub s_enlazar(p_int_id As Integer)
        MyBase.s_enlazar(p_int_id)
        ' Stored before initialization so any s_colocarCheck call made from there filters by this
        ' service type.
        Me.m_int_id = p_int_id
        s_inicializarControles()
    End Sub


    ''' <summary>
    ''' Esta rutina inicailiza los controles del control
    ''' </summary>
    Public Sub s_inicializarControles()
        ' Resets the selection, so the grid below starts hidden unless bus_tercero.s_enlazar
        ' changes the value.
        bus_tercero.ValorSeleccionado = -1
        bus_tercero.s_enlazar()
        lbl_id_tercero.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero")


        bus_tercero.s_enlazar()
        ' The catalog is ordered by family and then activity name. Its id column is the value each
        ' row shows in lbl_id_actividad, which s_colocarCheck matches against id_catalogo.
        Me.m_dtt_actividades = samm_datos.cat_catalogo_actividad.f_dttcat_catalogo_actividades("", "cat_catalogo_actividad_gen_familia_familia,[catalogo.actividad] ", "id,[catalogo.actividad] as catalogoActividad,cat_catalogo_actividad_catalogo_codigo,cat_catalogo_actividad_codigoInventario,cat_catalogo_actividad_gen_familia_familia", "")
        Me.grd_items.DataSource = Me.m_dtt_actividades
        Me.grd_items.DataBind()

        ' Saving stays off until s_colocarCheck runs with a third party selected.
        bti_aceptar.Enabled = False
        If (bus_tercero.ValorSeleccionado > 0) Then
            Me.grd_items.Visible = True
            Me.lbl_numeroREG.Visible = True
            Me.s_colocarCheck()
        Else
            Me.grd_items.Visible = False
            Me.lbl_numeroREG.Visible = False
        End If


        Dim int_numeroRegistros As Integer = 0
        If (Me.m_dtt_actividades.Rows.Count > 0) Then
            ' The filter "1=1" is always true, so this counts every row with a non-null id; with
            ' 12 catalog rows the label reads "...:12", and an empty table leaves 0.
            int_numeroRegistros = Me.m_dtt_actividades.Compute("count(id)", "1=1")
        End If
        lbl_numeroREG.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "numeroresultados") & ":" & int_numeroRegistros

    End Sub

    ''' <summary>
    ''' Esta rutina coloca el ceh o de cada item
    ''' </summary>
    Protected Sub bus_tercero_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero.seleccionar
        s_colocarCheck()
    End Sub

    ''' <summary>
    ''' Esta rutina permite colocar los check o de las actividades existentes en la configuracion
    ''' de tercero
    ''' </summary>
    Public Sub s_colocarCheck()

        ' With no third party selected nothing changes, and the grid keeps its current visibility
        ' and values.
        If (bus_tercero.ValorSeleccionado > 0) Then
            Me.grd_items.Visible = True
            Me.lbl_numeroREG.Visible = True
            Dim int_idTercero As Integer = bus_tercero.ValorSeleccionado
            bti_aceptar.Enabled = True
            Dim dtt_actividadesTercero As DataTable = Nothing
            ' The filter is built by concatenating the two integer ids and returns the active, id
            ' and id_catalogo columns of this third party's configurations for the service type.
            dtt_actividadesTercero = samm_datos.gen_configuracionServicio.f_dttgen_configuracionServicios("id_tercero = " & int_idTercero & " and id_tipoServicio=" & m_int_id, "", "active ,id , id_catalogo", "")
            If dtt_actividadesTercero.Rows.Count > 0 Then
                For Each row As GridViewRow In Me.grd_items.Rows
                    ' A new view per row, so each RowFilter is applied to the full configuration
                    ' table.
                    Dim dtv_vista As New DataView(dtt_actividadesTercero)
                    Dim lbl_id_actividad As Label = row.FindControl("lbl_id_actividad")
                    Dim lbl_id_tercero As Label = row.FindControl("lbl_id_configuracionServicio")
                    Dim chb_seleccionar As CheckBox = row.FindControl("chb_seleccionar")
                    dtv_vista.RowFilter = "id_catalogo=" & lbl_id_actividad.Text
                    ' Only the first match is used. For example, activity 7 with configuration row
                    ' id 30 and active False gives an unchecked box and the label "30".
                    If (dtv_vista.ToTable.Rows.Count > 0) Then
                        chb_seleccionar.Checked = dtv_vista.ToTable.Rows(0)("active")
                        lbl_id_tercero.Text = dtv_vista.ToTable.Rows(0)("id")
                    Else
                        ' "0" marks an activity with no configuration; bti_aceptar_Click treats it
                        ' as a candidate for insertion.
                        lbl_id_tercero.Text = "0"
                        chb_seleccionar.Checked = False
                    End If
                Next
            Else
                ' With no configurations, rebinding recreates the rows from the stored catalog, so
                ' checkbox states left from a previously selected third party are dropped.
                Me.grd_items.DataSource = Me.m_dtt_actividades
                Me.grd_items.DataBind()

            End If

        End If
    End Sub

    ''' <summary>
    ''' permite seleccionarc todas las actividades
    ''' </summary>
    Protected Sub chbl_todasActividades_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' The header checkbox has the same ID as the row checkboxes, and its state is copied to
        ' every data row.
        Dim chb_selecionarTodo As CheckBox = Me.grd_items.HeaderRow.FindControl("chb_seleccionar")
        If (chb_selecionarTodo.Checked) Then
            For Each row As GridViewRow In Me.grd_items.Rows
                Dim chb_seleccionar As CheckBox = row.FindControl("chb_seleccionar")
                chb_seleccionar.Checked = True
            Next
        Else
            For Each row As GridViewRow In Me.grd_items.Rows
                Dim chb_seleccionar As CheckBox = row.FindControl("chb_seleccionar")
                chb_seleccionar.Checked = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Permite guardar los cambios de actividades
    ''' </summary>
    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        For Each row As GridViewRow In Me.grd_items.Rows
            Dim lbl_id_actividad As Label = row.FindControl("lbl_id_actividad")
            Dim lbl_id_configuracionServicio As Label = row.FindControl("lbl_id_configuracionServicio")
            Dim chb_seleccionar As CheckBox = row.FindControl("chb_seleccionar")
            ' Unchecked rows without a configuration are skipped, so nothing is created for them.
            ' Every row with a configuration is written back, even when its state did not change.
            If (CType(lbl_id_configuracionServicio.Text, Integer) > 0 Or chb_seleccionar.Checked) Then
                If (CType(lbl_id_configuracionServicio.Text, Integer) > 0) Then
                    ' Loads the existing configuration by id, copies the checkbox into its active
                    ' flag and persists it through f_strActivar.
                    Dim obj_actividad As New samm_datos.gen_configuracionServicio(CType(lbl_id_configuracionServicio.Text, Integer), web.f_int_usuarioActual())
                    obj_actividad.a_bol_active = chb_seleccionar.Checked
                    obj_actividad.f_strActivar(Nothing)

                Else
                    ' A row labelled "0" is checked against the database again, by third party,
                    ' a_int_idRegistro and activity, so a configuration that already exists is not
                    ' inserted a second time.
                    Dim intExisteActividad As Integer = samm_datos.gen_configuracionServicio.f_dttgen_configuracionServicios("id_tercero = " & bus_tercero.ValorSeleccionado & " and id_tipoServicio=" & a_int_idRegistro & " and id_catalogo = " & CType(lbl_id_actividad.Text, Integer), "", "active ,id , id_catalogo", "").Rows.Count
                    If (intExisteActividad = 0) Then
                        Dim obj_actividad As New samm_datos.gen_configuracionServicio(web.f_int_usuarioActual())
                        obj_actividad.a_int_id_catalogo = CType(lbl_id_actividad.Text, Integer)
                        obj_actividad.a_int_id_tercero = bus_tercero.ValorSeleccionado
                        obj_actividad.a_int_id_tipoServicio = a_int_idRegistro
                        ' The new configuration is inserted with the current licence and company.
                        obj_actividad.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
                    Else
                        Dim obj_actividad As New samm_datos.gen_configuracionServicio(CType(lbl_id_configuracionServicio.Text, Integer), web.f_int_usuarioActual())
                        obj_actividad.a_bol_active = chb_seleccionar.Checked

                        obj_actividad.f_strActivar(Nothing)
                    End If

                End If

            End If
        Next
    End Sub
End Class
End Namespace
