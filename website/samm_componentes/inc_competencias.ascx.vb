' A user control for assigning equipment-catalog competencies to a user, one checkbox per
' equipment and service type. The user id and selected family id live in ViewState, so they
' survive postbacks; s_enlazar sets the user, and the family search sets or clears the family.
' s_enlazarGrilla rebuilds the grid columns from the service types and fills the rows with either
' the selected family's catalog or, with no family, every family where the user has an active
' assignment. s_actualizarCheck then ticks the stored assignments. On accept, s_guardar collects
' the checked (equipment, service type) pairs per family and writes them, and the grid is rebuilt.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Public Class controles_seguridad_inc_competencias
    Inherits Componente

    ''' <summary>
    ''' Family search control; its seleccionar event drives the family filter below.
    ''' </summary>
    Protected WithEvents bus_familia As Global.website.samm_controles.controles_busquedaAvanzada

    Protected WithEvents grd_equipoServicio As Global.System.Web.UI.WebControls.GridView

    Protected WithEvents btn_aceptar As Global.controles.BotonImagen

#Region "Propiedades"


    ''' <summary>
    ''' Read back from ViewState; before any set, Nothing converts to 0, which the rest of the code
    ''' treats as no user.
    ''' </summary>
    Public Property a_int_idUsuario() As Integer
        Set(ByVal value As Integer)
            ViewState("a_int_idUsuario") = value
        End Set
        Get
            Return ViewState("a_int_idUsuario")
        End Get
    End Property
    ''' <summary>
    ''' A value of 0 means no family is selected, which switches grid loading, check marking and
    ''' saving to the all-families mode.
    ''' </summary>
    Public Property a_int_idFamilia() As Integer
        Set(ByVal value As Integer)
            ViewState("a_int_idFamilia") = value
        End Set
        Get
            Return ViewState("a_int_idFamilia")
        End Get
    End Property

    ''' <summary>
    ''' Filled in s_enlazar with the id, familia and id_familia columns of the current company's
    ''' families.
    ''' </summary>
    Private m_dtt_familia As DataTable

#End Region ' Propiedades

#Region "Eventos"

    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
        ' Set in Init, before any binding, so the grid shows only the columns that s_enlazarGrilla
        ' adds in code.
        grd_equipoServicio.AutoGenerateColumns = False
    End Sub

    ''' <summary>
    ''' The grid and its checkbox columns are created in code, so they are rebuilt on every request
    ''' and exist when btn_aceptar_Click reads the checkboxes.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        If a_int_idFamilia > 0 And a_int_idUsuario > 0 Then
            s_enlazarGrilla()
            s_actualizarCheck()
        Else
            s_enlazarGrilla()
            s_actualizarCheck()
        End If

    End Sub


    Protected Sub btn_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        ' Saving comes first, so the rebuild that follows shows what was just stored.
        s_guardar()
        s_enlazarGrilla()
        s_actualizarCheck()
    End Sub


    ''' <summary>
    ''' Cuando el usuario selecciona una familia en el buscador muestra el catálogo de productos de la misma para que el usuario pueda asignar competencias
    ''' </summary>
    Protected Sub bus_familia_seleccionar(sender As Object, e As EventArgs) Handles bus_familia.seleccionar

        ' A selected value above 0 is a real family; anything else falls back to the all-families
        ' view.
        If bus_familia.ValorSeleccionado > 0 Then
            a_int_idFamilia = bus_familia.ValorSeleccionado
            s_enlazarGrilla()
            ' Stored checks are only looked up once a user has been bound.
            If a_int_idUsuario > 0 Then
                s_actualizarCheck()
            End If
        Else
            a_int_idFamilia = 0
            s_enlazarGrilla()
            s_actualizarCheck()
        End If

    End Sub

#End Region 'Eventos

#Region "Métodos"

    ''' <summary>
    ''' Enlaza el control con el id de usuario
    ''' </summary>
    Public Overrides Sub s_enlazar(p_int_idUsuario As Integer)
        ' The base call runs before the user id is stored; then the search is bound and the grid
        ' built for that user.
        MyBase.s_enlazar(p_int_idUsuario)
        a_int_idUsuario = p_int_idUsuario

        bus_familia.s_enlazar()

        m_dtt_familia = capadatos.samm_datos.gen_familia.f_dttgen_familias("", "", "id, familia, id_familia", website.samm_web.web.f_str_empresaActual("gen_familia"))
        s_enlazarGrilla()
        s_actualizarCheck()

    End Sub


#Region "Metodos Privados"

    ''' <summary>
    ''' Enlaza el grid con el catalgo de equipos de una familia
    ''' </summary>
    Private Sub s_enlazarGrilla()

        Dim dtt_equipo As DataTable
        Dim dtt_tipoService As DataTable
        Dim dtt_user_equipo As DataTable
        Dim int_idFamilia As String
        Dim boundfield As BoundField
        Dim templateColumn As TemplateField
        ' Only the all-families branch fills this table.
        dtt_user_equipo = Nothing

        If a_int_idFamilia > 0 Then

            dtt_equipo = capadatos.samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("cat_catalogo_equipo_id_familia=" & a_int_idFamilia, "cat_catalogo_equipo_id_familia", "", website.samm_web.web.f_str_empresaActual())

        Else

            ' Returns the distinct family ids in which the user has active assignments, used to
            ' build the family list below.
            dtt_user_equipo = capadatos.samm_datos.seg_usuario_catalogo_equipo.f_dttseg_usuario_catalogo_equipos("active = 1 and id_usuario = " & a_int_idUsuario, "[cat_catalogo_equipo_id_familia]", "distinct [cat_catalogo_equipo_id_familia]", website.samm_web.web.f_str_empresaActual())
            ' Starting with -1 keeps the IN list non-empty; for example, families 3 and 7 give
            ' "-1,3,7", and a user with no active assignments gives just "-1".
            Dim query As String = "-1"

            For Each row As DataRow In dtt_user_equipo.Rows
                query &= "," & row("cat_catalogo_equipo_id_familia")
            Next

            dtt_equipo = capadatos.samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("cat_catalogo_equipo_id_familia in ( " & query & " )", "cat_catalogo_equipo_id_familia", "", website.samm_web.web.f_str_empresaActual())

        End If

        dtt_tipoService = capadatos.samm_datos.gen_tipoServicio.f_dttListagen_tipoServicios(website.samm_web.web.f_str_empresaActual())

        ' Clearing first stops columns from doubling when the grid is rebuilt twice in one
        ' request, as on Load followed by the accept click.
        grd_equipoServicio.Columns.Clear()
        grd_equipoServicio.DataSource = dtt_equipo

        boundfield = New BoundField
        ' The first column shows the catalogo.equipo field; the equipment table must contain that
        ' column.
        boundfield.DataField = dtt_equipo.Columns("catalogo.equipo").ColumnName
        grd_equipoServicio.Columns.Add(boundfield)

        For Each row As DataRow In dtt_tipoService.Rows
            templateColumn = New TemplateField
            ' The header template gets the service type name and the item template its id; the
            ' lookups below expect header checkboxes named "chb_seleccionar_" plus the name and
            ' row checkboxes named equipment id, "-", service id.
            templateColumn.HeaderTemplate = New website.samm_controles.checkboxTituloGrilla(row.Item("gen_tiposervicio"))
            templateColumn.ItemTemplate = New website.samm_controles.checkboxGrilla(row.Item("id"))
            grd_equipoServicio.Columns.Add(templateColumn)
        Next

        ' Binding creates the template controls, so FindControl only works after this call.
        grd_equipoServicio.DataBind()

        For Each columna As DataRow In dtt_tipoService.Rows
            ' This guard makes sure the grid has data rows before the header row is used.
            If grd_equipoServicio.Rows.Count > 0 Then
                ' A click on a header checkbox calls the client function with that checkbox's
                ' client id and the grid's client id, so a whole column can be toggled in the
                ' browser.
                CType(grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & columna.Item("gen_tiposervicio")), CheckBox).Attributes("onclick") = "cambiarEstadoChecksXColumna('" & CType(grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & columna.Item("gen_tiposervicio")), CheckBox).ClientID & "','" & grd_equipoServicio.ClientID & "');"

                ' The checkbox's grandparent is the header cell; the three styles keep the header
                ' text left-aligned and on one line.
                CType(CType(grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & columna.Item("gen_tiposervicio")), CheckBox).Parent.Parent, WebControls.DataControlFieldHeaderCell).Style("text-align") = "left"
                CType(CType(grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & columna.Item("gen_tiposervicio")), CheckBox).Parent.Parent, WebControls.DataControlFieldHeaderCell).Style("white-space") = "nowrap"
                CType(CType(grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & columna.Item("gen_tiposervicio")), CheckBox).Parent.Parent, WebControls.DataControlFieldHeaderCell).Style("line-height") = "2"
            End If
        Next

        For Each row As GridViewRow In grd_equipoServicio.Rows
            ' The grid rows follow the order of the bound table, so RowIndex picks the matching
            ' data row; rows whose id is not above 0 get no tooltip.
            If CType(grd_equipoServicio.DataSource, DataTable).Rows(row.RowIndex).Item("id") > 0 Then
                int_idFamilia = CType(grd_equipoServicio.DataSource, DataTable).Rows(row.RowIndex).Item("cat_catalogo_equipo_id_familia")
                Dim mf_familia As capadatos.samm_datos.gen_familia = Nothing

                ' A family object is loaded for each row to get the family name for the tooltip.
                mf_familia = New capadatos.samm_datos.gen_familia(CInt(int_idFamilia), -1)

                ' The tooltip reads as the resource label, " : ", then the family name.
                row.Cells(0).ToolTip = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_id_familia") & " : " & mf_familia.a_str_familia
            End If


        Next
    End Sub


    ''' <summary>
    ''' Actualiza el estado de los checkbox en el grid, de acuerdo a la configuración del usuario
    ''' </summary>
    Private Sub s_actualizarCheck()

        Dim dtt_user_equipo As DataTable
        Dim chb_temp As CheckBox

        If a_int_idFamilia > 0 Then
            ' With a family selected, only that family's assignments are read; otherwise all of
            ' the user's assignments are read.
            dtt_user_equipo = capadatos.samm_datos.seg_usuario_catalogo_equipo.f_dttseg_usuario_catalogo_equipos("id_usuario = " & a_int_idUsuario & "and [cat_catalogo_equipo_id_familia]=" & a_int_idFamilia, "[cat_catalogo_equipo_id_familia]", "active, id_tiposervicio, [id_catalogo.equipo]", website.samm_web.web.f_str_empresaActual())
            For Each row As DataRow In dtt_user_equipo.Rows
                For Each rowGridView As GridViewRow In grd_equipoServicio.Rows
                    ' The id is built the same way as the grid checkboxes; rows of other equipment
                    ' find nothing and are skipped.
                    chb_temp = rowGridView.FindControl("" & row.Item("id_catalogo.equipo") & "-" & row.Item("id_tiposervicio"))
                    If chb_temp IsNot Nothing Then
                        ' Checks are only ever set to True here; inactive assignments leave a box
                        ' as it is.
                        If CType(row.Item("active"), Boolean) Then
                            chb_temp.Checked = True
                        End If
                    End If
                Next
            Next
        Else

            dtt_user_equipo = capadatos.samm_datos.seg_usuario_catalogo_equipo.f_dttseg_usuario_catalogo_equipos("id_usuario = " & a_int_idUsuario, "", "active, id_tiposervicio, [id_catalogo.equipo]", website.samm_web.web.f_str_empresaActual())
            For Each row As DataRow In dtt_user_equipo.Rows
                For Each rowGridView As GridViewRow In grd_equipoServicio.Rows
                    chb_temp = rowGridView.FindControl("" & row.Item("id_catalogo.equipo") & "-" & row.Item("id_tiposervicio"))
                    If chb_temp IsNot Nothing Then
                        If CType(row.Item("active"), Boolean) Then
                            chb_temp.Checked = True
                        End If
                    End If
                Next
            Next
        End If
    End Sub


    ''' <summary>
    '''Guarda las competencias asignadas al usuario
    ''' </summary>
    Private Sub s_guardar()

        ' With a family selected, one write covers every checked pair of that family.
        If a_int_idFamilia > 0 Then

            Dim mt_object As New capadatos.samm_datos.seg_usuario_catalogo_equipo(website.samm_web.web.f_int_usuarioActual())
            mt_object.f_str_actualizarXusuarioXtipoServicio(f_intV_equipoServicio, a_int_idUsuario, a_int_idFamilia, website.samm_web.web.f_str_empresaActual("cat_catalogo.equipo"), website.samm_web.web.f_str_licencia(True))

        Else

            Dim intV_catalogo_equipo_id_familia As Integer
            Dim mt_object As New capadatos.samm_datos.seg_usuario_catalogo_equipo(website.samm_web.web.f_int_usuarioActual())
            ' In all-families mode, each family with active assignments is written again from the
            ' current grid state.
            Dim m_dtt_usuario_equipoFamilia As DataTable = capadatos.samm_datos.seg_usuario_catalogo_equipo.f_dttseg_usuario_catalogo_equipos("active = 1 and id_usuario = " & a_int_idUsuario, "[cat_catalogo_equipo_id_familia]", "distinct [cat_catalogo_equipo_id_familia]", website.samm_web.web.f_str_empresaActual())

            For Each row As DataRow In m_dtt_usuario_equipoFamilia.Rows
                intV_catalogo_equipo_id_familia = row("cat_catalogo_equipo_id_familia")
                ' The pairs for each family are collected separately, so each write only carries
                ' that family's equipment.
                mt_object.f_str_actualizarXusuarioXtipoServicio(f_intV_equipoServicios(intV_catalogo_equipo_id_familia), a_int_idUsuario, intV_catalogo_equipo_id_familia, website.samm_web.web.f_str_empresaActual("cat_catalogo.equipo"), website.samm_web.web.f_str_licencia(True))
            Next

        End If

    End Sub

    ''' <summary>
    ''' Retorna un Array con los equipos que el usuario maneja, según configuración del grid
    ''' </summary>
    Private Function f_intV_equipoServicio() As Integer(,)

        Dim chb_temp As CheckBox
        Dim dtt_catalogo_equipo As DataTable
        Dim dtt_tipoServicio As DataTable
        Dim i As Integer
        ' The first index selects the field (0 for equipment id, 1 for service type id) and the
        ' second the pair; ReDim Preserve can only grow the last dimension, which is why pairs run
        ' along it.
        Dim intV_valores(,) As Integer


        dtt_catalogo_equipo = capadatos.samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("cat_catalogo_equipo_id_familia=" & a_int_idFamilia, "", "id", website.samm_web.web.f_str_empresaActual())
        dtt_tipoServicio = capadatos.samm_datos.gen_tipoServicio.f_dttgen_tipoServicios("", "", "id", website.samm_web.web.f_str_empresaActual())
        i = 0
        ' The array starts with one pair, so when no box is checked it returns a single (0,0)
        ' pair; otherwise the first check overwrites that slot.
        ReDim intV_valores(1, 0)

        ' Every grid row is tested against every equipment and service pair, but FindControl
        ' searches within one row, so only that row's own checkboxes match.
        For Each rowGridView As GridViewRow In grd_equipoServicio.Rows
            For Each row1 As DataRow In dtt_catalogo_equipo.Rows
                For Each row2 As DataRow In dtt_tipoServicio.Rows

                    chb_temp = rowGridView.FindControl("" & row1.Item("id") & "-" & row2.Item("id"))

                    If chb_temp IsNot Nothing Then

                        If chb_temp.Checked Then
                            ' For example, checks on equipment 5 with services 2 and 3 give
                            ' (0,0)=5, (1,0)=2, (0,1)=5, (1,1)=3.
                            ReDim Preserve intV_valores(1, i)
                            intV_valores(0, i) = row1.Item("id")
                            intV_valores(1, i) = row2.Item("id")
                            i += 1
                        End If
                    End If
                Next
            Next
        Next

        Return intV_valores
    End Function


    ''' <summary>
    ''' Same collection as f_intV_equipoServicio, but for the family passed in, so s_guardar can
    ''' write each family in all-families mode.
    ''' </summary>
    Private Function f_intV_equipoServicios(ByVal int_idFamilia As Integer) As Integer(,)

        Dim chb_temp As CheckBox
        Dim dtt_catalogo_equipo As DataTable
        Dim dtt_tipoServicio As DataTable
        Dim i As Integer
        Dim intV_valores(,) As Integer


        dtt_catalogo_equipo = capadatos.samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("cat_catalogo_equipo_id_familia=" & int_idFamilia, "", "id", website.samm_web.web.f_str_empresaActual())
        dtt_tipoServicio = capadatos.samm_datos.gen_tipoServicio.f_dttgen_tipoServicios("", "", "id", website.samm_web.web.f_str_empresaActual())
        i = 0
        ReDim intV_valores(1, 0)

        For Each rowGridView As GridViewRow In grd_equipoServicio.Rows
            For Each row1 As DataRow In dtt_catalogo_equipo.Rows
                For Each row2 As DataRow In dtt_tipoServicio.Rows

                    chb_temp = rowGridView.FindControl("" & row1.Item("id") & "-" & row2.Item("id"))

                    If chb_temp IsNot Nothing Then

                        If chb_temp.Checked Then
                            ReDim Preserve intV_valores(1, i)
                            intV_valores(0, i) = row1.Item("id")
                            intV_valores(1, i) = row2.Item("id")
                            i += 1
                        End If
                    End If
                Next
            Next
        Next

        Return intV_valores
    End Function


#End Region ' Metodos Privados

#End Region ' Metodos

End Class
End Namespace
