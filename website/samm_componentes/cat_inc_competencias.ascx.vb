' A user control that shows a grid with one row per technician and one check-box column per
' service type, for one equipment model. s_enlazar stores the model id in ViewState, builds the
' grid and ticks the saved technician/service pairs. Page_Load rebuilds the same dynamic columns
' on each later request. On accept, every ticked box is collected into a matrix of user/service
' pairs and handed to seg_usuario_catalogo_equipo, which saves them against the model.
Imports System.Data
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports website.samm_controles
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_cat_inc_competencias
    Inherits Componente
#Region "Propiedades"
    ''' <summary>
    ''' The id is kept in ViewState. Before s_enlazar sets it, the getter returns Nothing, which
    ''' converts to 0, so Page_Load skips building the grid.
    ''' </summary>
    Public Property a_int_idModeloEquipo() As Integer
        Get
            Return ViewState("a_int_idModeloEquipo")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idModeloEquipo") = value
        End Set
    End Property
#End Region
#Region "Metodos Generador"
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' The columns are built by hand in s_enlazarGrilla. Without this setting, the grid would
        ' also render the id and Tecnico columns of the data table.
        grd_equipoServicio.AutoGenerateColumns = False
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The template columns are dynamic and are not restored from ViewState. They are rebuilt
        ' here so the check boxes exist again when the accept click reads them.
        If a_int_idModeloEquipo > 0 Then
            s_enlazarGrilla()
        End If
    End Sub
    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        s_guardar()
    End Sub
    Public Overrides Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        MyBase.s_enlazar(p_int_idRegistro)
        Me.a_int_idModeloEquipo = p_int_idRegistro
        ' The grid must be built first, because s_actualizarCheck searches its rows for the check
        ' boxes.
        s_enlazarGrilla()
        s_actualizarCheck()
    End Sub
    Private Sub s_enlazarGrilla()
        Dim dtt_usuarios As DataTable
        Dim dtt_tipoServicio As DataTable

        ' The rows are the users whose cargo is flagged esTecnico=1, sorted by name, with nombre
        ' aliased to Tecnico.
        dtt_usuarios = seg_usuario.f_dttseg_usuarios("id_cargo in(select id from seg_cargo where esTecnico=1)", "nombre", "id, nombre as Tecnico", web.f_str_empresaActual())
        dtt_tipoServicio = gen_tipoServicio.f_dttListagen_tipoServicios(web.f_str_empresaActual("gen_tipoServicio"))
        grd_equipoServicio.Columns.Clear()
        grd_equipoServicio.DataSource = dtt_usuarios

        Dim bf_usuario As New BoundField
        ' DataColumnCollection lookup ignores case, so "tecnico" resolves to the real column name
        ' "Tecnico".
        bf_usuario.DataField = dtt_usuarios.Columns("tecnico").ColumnName

        grd_equipoServicio.Columns.Add(bf_usuario)

        Dim tf_checkbox As TemplateField
        ' One TemplateField is added per service type, in the order the rows come back. Each
        ' header template gets the type's name, and each item template gets the type's id.
        For Each dr_tipoServicio As DataRow In dtt_tipoServicio.Rows
            tf_checkbox = New TemplateField
            tf_checkbox.HeaderTemplate = New checkboxTituloGrilla(dr_tipoServicio.Item("gen_tiposervicio"))
            tf_checkbox.ItemTemplate = New checkboxGrilla(dr_tipoServicio.Item("id"))

            grd_equipoServicio.Columns.Add(tf_checkbox)
        Next

        grd_equipoServicio.DataBind()
        ''realizando el cambio de estado ckecks
        For Each dr_motivo As DataRow In dtt_tipoServicio.Rows
            ' With no technician rows there is no header row to search. The lookup expects the
            ' header template to have made a CheckBox with the ID chb_seleccionar_ followed by the
            ' service type name.
            If grd_equipoServicio.Rows.Count > 0 Then
                DirectCast(grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & dr_motivo.Item("gen_tiposervicio")), CheckBox).Attributes.Item("onclick") = "cambiarEstadoChecksXColumna('" & DirectCast(grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & dr_motivo.Item("gen_tiposervicio")), CheckBox).ClientID & "','" & grd_equipoServicio.ClientID & "');"
                ' The box's grandparent is the header cell. Its style is adjusted so the title and
                ' check box sit left-aligned on one line.
                CType(DirectCast(grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & dr_motivo.Item("gen_tiposervicio")), CheckBox).Parent.Parent, DataControlFieldHeaderCell).Style("text-align") = "left"
                CType(DirectCast(grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & dr_motivo.Item("gen_tiposervicio")), CheckBox).Parent.Parent, DataControlFieldHeaderCell).Style("white-space") = "nowrap"
                CType(DirectCast(grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & dr_motivo.Item("gen_tiposervicio")), CheckBox).Parent.Parent, DataControlFieldHeaderCell).Style("line-height") = "2"

            End If
        Next
    End Sub
    Private Sub s_actualizarCheck()
        Dim dtt_usuarios As DataTable
        ' These are the saved links for this model. Each row gives a user, a service type and an
        ' active flag.
        dtt_usuarios = seg_usuario_catalogo_equipo.f_dttseg_usuario_catalogo_equipos("[id_catalogo.equipo] = " & Me.a_int_idModeloEquipo, "", "active,id_tiposervicio,id_usuario", web.f_str_empresaActual())

        Dim chk_seleccionar As CheckBox
        For Each dr_tipo As DataRow In dtt_usuarios.Rows

            For Each gv_row As GridViewRow In grd_equipoServicio.Rows
                ' The boxes use the ID pattern user-type; for example, user 7 with type 3 gives
                ' "7-3". The ID is only found inside its own row, so every row is searched.
                chk_seleccionar = gv_row.FindControl("" & dr_tipo.Item("id_usuario") & "-" & dr_tipo.Item("id_tiposervicio"))
                If chk_seleccionar IsNot Nothing Then
                    ' Only active links tick a box; this loop never unticks one.
                    If dr_tipo.Item("active") Then
                        chk_seleccionar.Checked = True
                    End If
                End If

            Next
        Next
    End Sub
    Private Sub s_guardar()
        Dim seg_equipotiposervicio As New seg_usuario_catalogo_equipo(web.f_int_usuarioActual())

        seg_equipotiposervicio.f_str_actualizarXequipoXtipoServicio(f_intV_equipoServicio(), Me.a_int_idModeloEquipo _
                                                         , web.f_str_empresaActual("cat_catalogo.equipo") _
                                                         , web.f_str_licencia(True))
    End Sub
    Private Function f_intV_equipoServicio() As Integer(,)
        Dim dtt_equipo As DataTable
        Dim dtt_Servicio As DataTable
        Dim int_contador As Integer = 0
        ' The matrix starts with one column, which holds 0 and 0. ReDim Preserve can only grow the
        ' last dimension, so each column is a pair: row 0 is the user id and row 1 is the service
        ' type id.
        Dim int_v_usuarioServicio(1, 0) As Integer
        dtt_equipo = seg_usuario.f_dttseg_usuarios("id_cargo in (select id from seg_cargo where esTecnico=1)", "", "id", web.f_str_empresaActual())
        dtt_Servicio = gen_tipoServicio.f_dttgen_tipoServicios("", "", "id", web.f_str_empresaActual())

        'Copiando Usuarios Seleccionados
        Dim chk_seleccionar As CheckBox
        For Each dr_tipo As GridViewRow In grd_equipoServicio.Rows
            For Each dr_modulo As DataRow In dtt_equipo.Rows
                '    Para cada Tipo de servicio
                For Each dr_Servicio As DataRow In dtt_Servicio.Rows
                    ' Every grid row is tried with every technician and service type ID. Only the
                    ' row that holds the matching box returns a control.
                    chk_seleccionar = dr_tipo.FindControl("" & dr_modulo.Item("id") & "-" & dr_Servicio.Item("id"))
                    If chk_seleccionar IsNot Nothing Then
                        If chk_seleccionar.Checked Then
                            ' For example, if user 7 has types 3 and 5 ticked, the columns become
                            ' (7,3) and then (7,5), and int_contador ends at 2. If nothing is
                            ' ticked, the single (0,0) column is returned.
                            ReDim Preserve int_v_usuarioServicio(1, int_contador)
                            int_v_usuarioServicio(0, int_contador) = dr_modulo.Item("id")
                            int_v_usuarioServicio(1, int_contador) = dr_Servicio.Item("id")
                            int_contador += 1
                        End If
                    End If
                Next
            Next
        Next
        Return int_v_usuarioServicio
    End Function
#End Region
End Class
End Namespace
