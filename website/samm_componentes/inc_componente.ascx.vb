' A user control that lists the active component positions of one equipment catalog entry. It also
' lets the user add a component chosen in bus_componentes, set each row's X/Y/Z dimension and
' position name, or deactivate a row. The selected equipment id is kept in ViewState, set by
' s_enlazar or s_establecerParametro, and used by every query and insert. Each rebind of
' grd_componente raises RowDataBound per row, which fills and preselects the three dimension
' lists. So every add, update, delete or page change ends by rebinding from the database.
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports capadatos.samm_datos
Imports website.samm_controles
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seguridad_inc_componente
    Inherits Componente
#Region "Propiedades"
    ''' <summary>
    ''' When unset, the ViewState value is Nothing and reads as 0, so the grid query filters on
    ''' equipment 0.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
#End Region
#Region "Metodos Generador"
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' CType raises an error if the string is not a whole number, and then the grid is not
        ' rebound.
        Me.a_int_idRegistroSeleccionado = CType(p_str, Integer)
        s_inicializarControles()
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Only the first load binds here. Later requests rebind from the event handlers after
        ' their changes.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub grd_componente_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_componente.PageIndexChanging
        ' The new page index must be set before rebinding, or the grid redraws the old page.
        Me.grd_componente.PageIndex = e.NewPageIndex
        s_inicializarControles()
    End Sub

    Protected Sub grd_historico_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_componente.RowCommand
        Select Case e.CommandName
            Case "Eliminar"
                Dim posicion As Integer
                ' For "Eliminar", the argument is the cat_posicion id of the row.
                posicion = e.CommandArgument

                Dim usuarioProceso As cat_posicion
                usuarioProceso = New cat_posicion(posicion, web.f_int_usuarioActual())
                ' The row is not removed; it is flagged inactive. Because the query keeps only
                ' active=1, it drops out of the grid on the rebind below.
                usuarioProceso.a_bol_active = False
                usuarioProceso.f_strActivar(Nothing)
        End Select
        ' The rebind runs for every command name, not just "Eliminar".
        With grd_componente
            .DataSource = Me.f_dtt_tablaBusqueda()
            .DataBind()
        End With
    End Sub
    Public Sub s_inicializarControles()
        Me.grd_componente.DataSource = f_dtt_tablaBusqueda()
        Me.grd_componente.DataBind()

        ' s_enlazarC rebinds without these style changes; this method is also what makes the grid
        ' container display.
        Me.div_grilla.Style("display") = "table"
        Me.div_grilla.Style("background-color") = "transparent"
    End Sub
    Private Function f_dtt_tablaBusqueda() As DataTable
        ' Columns id_dimension_x/y/z are exposed for the hidden lbl_dim labels that RowDataBound
        ' reads; the component's catalog name is aliased to componente.
        Return cat_posicion.f_dttcat_posiciones("active=1 and [id_catalogo.equipo_equipo]=" & Me.a_int_idRegistroSeleccionado _
                                           , "", "id,id_dimension_x,id_dimension_y,id_dimension_z,[cat_catalogo.equipo_componente_catalogo.equipo] as componente,posicion" _
                                           , web.f_str_empresaActual())
    End Function

    Private Sub s_limpiarControles()
        Me.bus_componentes.ValorSeleccionado = ""

    End Sub
    Public Overrides Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        MyBase.s_enlazar(p_int_idRegistro)
        ' La pestaña se abre oculta: el buscador no se llenó al cargar la página (solo lo hace si está visible).
        bus_componentes.s_enlazar()
        ' s_establecerParametro stores the id and then rebinds the grid, so this runs after the
        ' search box is filled.
        s_establecerParametro(p_int_idRegistro)
    End Sub

    Private Sub s_enlazarC()
        grd_componente.DataSource = Me.f_dtt_tablaBusqueda()
        grd_componente.DataBind()
    End Sub
    Private Sub establecerToolTipAyuda()
        bus_componentes.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_componente")
    End Sub
    Private Sub quitarToolTipAyuda()
        bus_componentes.textoBocadillo = ""
    End Sub

    Protected Sub btn_agregar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_agregar.Click
        ' Both -1, set below after an add, and 0 mean that nothing is picked, so no insert
        ' happens.
        If bus_componentes.ValorSeleccionado > 0 Then
            f_str_insertar(bus_componentes.ValorSeleccionado)
            Me.bus_componentes.a_str_texto = ""
            ' The search is reset and the grid rebound so the new row shows with its dimension
            ' lists filled.
            Me.bus_componentes.ValorSeleccionado = -1
            s_enlazarC()
        End If
    End Sub
    Private Function f_str_insertar(ByVal idEquipoComponente As Integer) As String
        Dim str_retorno As String = ""

        Dim posicion As cat_posicion
        ' Only the equipment and component ids are set. Dimensions and position name are edited
        ' later in the grid.
        posicion = New cat_posicion(web.f_int_usuarioActual())
        posicion.a_int_id_catalogo_equipo_equipo = Me.a_int_idRegistroSeleccionado
        posicion.a_int_id_catalogo_equipo_componente = idEquipoComponente

        str_retorno += posicion.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cat_posicion"), Nothing)

        ' An empty result from f_strInsertar counts as success and is replaced by a confirmation
        ' text; any other text is returned as it is.
        If str_retorno = "" Then str_retorno = "Registro insertado"

        Return str_retorno
    End Function
    Private Function f_str_Actualizar() As String
        Dim str_retorno As String = ""
        Dim dd_dimensionX As DropDownList
        Dim dd_dimensionY As DropDownList
        Dim dd_dimensionZ As DropDownList
        Dim txt_posicion As TextBox
        ' Each grid row is rebuilt from its controls. A dimension list left on the placeholder
        ' sends the value "0".
        For Each grv_row As GridViewRow In grd_componente.Rows
            dd_dimensionX = grv_row.FindControl("drp_dimensionX")
            dd_dimensionY = grv_row.FindControl("drp_dimensionY")
            dd_dimensionZ = grv_row.FindControl("drp_dimensionZ")

            Dim lbl_idRegistro As Label = grv_row.FindControl("lbl_idRegistro")

            txt_posicion = grv_row.FindControl("txt_posicion")
            Dim posicion As cat_posicion
            posicion = New cat_posicion(CInt(lbl_idRegistro.Text), web.f_int_usuarioActual())
            posicion.a_int_id_dimension_x = dd_dimensionX.SelectedValue
            posicion.a_int_id_dimension_y = dd_dimensionY.SelectedValue
            posicion.a_int_id_dimension_z = dd_dimensionZ.SelectedValue
            posicion.a_str_posicion = txt_posicion.Text

            str_retorno += posicion.f_strActualizar(Nothing)
            ' Messages build up in str_retorno, so the first failing row stops the loop. For
            ' example, if row 2 of 4 fails, row 1 stays saved and rows 3 and 4 are not sent.
            If str_retorno <> "" Then Exit For
        Next
        Return str_retorno

    End Function

    Protected Sub btn_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_actualizar.Click
        Dim str_error As String = f_str_Actualizar()
        If str_error <> "" Then
            ' JavaScriptStringEncode with True adds the surrounding quotes, so the message becomes
            ' a valid alert argument.
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "errorActualizar", "alert(" & System.Web.HttpUtility.JavaScriptStringEncode(str_error, True) & ");", True)
        End If
        Me.bus_componentes.a_str_texto = ""
        Me.bus_componentes.ValorSeleccionado = -1
        ' The grid is rebound even after an error, so it shows what is stored in the database and
        ' not what was typed.
        s_enlazarC()
    End Sub

    Protected Sub grd_componente_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_componente.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim dd_dimensionX As DropDownList
            Dim dd_dimensionY As DropDownList
            Dim dd_dimensionZ As DropDownList
            Dim txt_posicion As TextBox
            Dim lbl_dimX As Label
            Dim lbl_dimY As Label
            Dim lbl_dimZ As Label

            dd_dimensionX = e.Row.FindControl("drp_dimensionX")
            dd_dimensionY = e.Row.FindControl("drp_dimensionY")
            dd_dimensionZ = e.Row.FindControl("drp_dimensionZ")
            txt_posicion = e.Row.FindControl("txt_posicion")
            lbl_dimX = e.Row.FindControl("lbl_dimX")
            lbl_dimY = e.Row.FindControl("lbl_dimY")
            lbl_dimZ = e.Row.FindControl("lbl_dimZ")

            ' Each list gets only the dimensions flagged for its axis, after a "-seleccione-"
            ' entry with value 0. These are three queries per data row.
            dd_dimensionX.DataSource = Me.f_dtt_datosDrop(cat_dimension.f_dttcat_dimensiones("aplicaEnX=1", "", "id,dimension", web.f_str_empresaActual()))
            dd_dimensionX.DataTextField = "dimension"
            dd_dimensionX.DataValueField = "id"
            dd_dimensionX.DataBind()

            dd_dimensionY.DataSource = Me.f_dtt_datosDrop(cat_dimension.f_dttcat_dimensiones("aplicaEnY=1", "", "id,dimension", web.f_str_empresaActual()))
            dd_dimensionY.DataTextField = "dimension"
            dd_dimensionY.DataValueField = "id"
            dd_dimensionY.DataBind()

            dd_dimensionZ.DataSource = Me.f_dtt_datosDrop(cat_dimension.f_dttcat_dimensiones("aplicaEnZ=1", "", "id,dimension", web.f_str_empresaActual()))
            dd_dimensionZ.DataTextField = "dimension"
            dd_dimensionZ.DataValueField = "id"
            dd_dimensionZ.DataBind()


            ' The stored value is applied only if it exists in the list, because setting
            ' SelectedValue to a missing item raises an error. Otherwise the placeholder stays
            ' selected.
            If Not IsNothing(dd_dimensionX.Items.FindByValue(lbl_dimX.Text)) Then
                dd_dimensionX.SelectedValue = lbl_dimX.Text
            End If
            If Not IsNothing(dd_dimensionY.Items.FindByValue(lbl_dimY.Text)) Then
                dd_dimensionY.SelectedValue = lbl_dimY.Text
            End If
            If Not IsNothing(dd_dimensionZ.Items.FindByValue(lbl_dimZ.Text)) Then
                dd_dimensionZ.SelectedValue = lbl_dimZ.Text
            End If


            ' All three lists call the same client script with the three list IDs and the position
            ' text box, so a change to any axis can refill the suggested name.
            dd_dimensionX.Attributes("onChange") = "javascript:sugerirNombrePosicion('" & dd_dimensionX.ClientID & "','" & dd_dimensionY.ClientID & "', '" & dd_dimensionZ.ClientID & "','" & txt_posicion.ClientID & "');"
            dd_dimensionY.Attributes("onChange") = "javascript:sugerirNombrePosicion('" & dd_dimensionX.ClientID & "','" & dd_dimensionY.ClientID & "', '" & dd_dimensionZ.ClientID & "','" & txt_posicion.ClientID & "');"
            dd_dimensionZ.Attributes("onChange") = "javascript:sugerirNombrePosicion('" & dd_dimensionX.ClientID & "','" & dd_dimensionY.ClientID & "', '" & dd_dimensionZ.ClientID & "','" & txt_posicion.ClientID & "');"

        End If
    End Sub
    ''' <summary>
    ''' A new id/dimension table is built with a placeholder row first. For example, 2 input rows
    ''' give 3 output rows with ids "0", then the two real ids. Empty input gives only the
    ''' placeholder.
    ''' </summary>
    Public Function f_dtt_datosDrop(p_dtt_datos As DataTable) As DataTable
        Dim dtt_objetos As DataTable
        dtt_objetos = New DataTable

        dtt_objetos.Columns.Add("id")
        dtt_objetos.Columns.Add("dimension")

        Dim dr_fila As DataRow
        dr_fila = dtt_objetos.NewRow
        dr_fila("id") = "0"
        dr_fila("dimension") = "-seleccione-"
        dtt_objetos.Rows.Add(dr_fila)

        For Each dr_dimension As DataRow In p_dtt_datos.Rows
            dr_fila = dtt_objetos.NewRow
            dr_fila("id") = dr_dimension("id")
            dr_fila("dimension") = dr_dimension("dimension")

            dtt_objetos.Rows.Add(dr_fila)
        Next
        Return dtt_objetos
    End Function
#End Region
End Class
End Namespace
