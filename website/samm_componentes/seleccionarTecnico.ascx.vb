' Builds a technician picker user control: group, position and zone lookups plus enabled and
' competent radio lists narrow a technician lookup, and s_ejecutarFiltro turns the current
' selection into a comma-separated list of user ids. The control first loads through s_enlazar or
' Page_Load, which fill the lookups and run the filter quietly; later lookup or radio changes
' rerun it and raise filtrar with the list. The client and provider roles see only users who are
' contacts of their own third party, other roles see every matching technician. The result and the
' work-order condition stay in ViewState between postbacks.
Imports Newtonsoft.Json
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_ort_inc_seleccionarTecnico
    Inherits Componente

    Public Property a_str_tecnicos() As String
        Set(ByVal value As String)
            ' Holds no state of its own; the selected technician ids live in the busTecnicos
            ' lookup, and a non-empty value makes s_ejecutarFiltro query those ids directly
            ' instead of the filter fields.
            busTecnicos.ValorSeleccionado = value
        End Set
        Get
            Return busTecnicos.ValorSeleccionado
        End Get
    End Property


  

    Public Property a_str_filtroOt() As String
        Get
            ' Appended with no separator to filter strings, so a non-empty value must begin with
            ' its own connector, for example " and ..."; empty means no work-order condition.
            Return ViewState("a_str_filtroOt")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_filtroOt") = value
        End Set
    End Property

    ''' <summary>
    ''' Mustra los tecnicos filtrados
    ''' </summary>
    Public Property a_str_tecnicosFiltrados() As String
        Get
            ' Comma-separated user ids from the last s_ejecutarFiltro run, kept in ViewState so
            ' they survive postbacks.
            Return ViewState("a_str_tecnicosFiltrados")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_tecnicosFiltrados") = value
        End Set
    End Property
    ''' <summary>
    ''' Retorna si ha realizado un filtro
    ''' </summary>
    Public ReadOnly Property a_bol_hayFiltro() As Boolean
        Get
            ' True once any lookup holds an id above zero or the enabled list has a selected
            ' value.
            Return f_bol_hayFiltro()
        End Get
    End Property

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' Control setup only on the first request; on postbacks the lookups and radio lists keep
        ' their state.
        If Not IsPostBack Then
            inicializarControles()
        End If
    End Sub

#Region "Busqueda tecnicos"

    ''' <summary>
    ''' Inicializa controles del filtro
    ''' </summary>
    Public Sub inicializarControles()


        bus_cargo.a_str_filtros = "esTecnico=1"
        bus_cargo.s_enlazar()

        bus_grupo.a_str_filtros = "activo=1"
        bus_grupo.s_enlazar()

        ' Clearing after binding leaves all three lookups unselected, so the filter starts from
        ' the enabled condition alone.
        bus_grupo.s_limpiar()
        bus_cargo.s_limpiar()
        bus_zona.s_limpiar()

        lbl_usuario.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "seg_usuario_nombre")
        lbl_grupo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "seg_grupo_grupo")
        lbl_cargo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "seg_cargo_cargo")
        lbl_zona.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona")

        lbl_habilitado.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "seg_usuario_habilitado")
        rbl_habilitado.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_habilitado.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")

        rbl_competente.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_competente.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        lbl_competente.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnicoCompetente")
        rbl_competente.Enabled = True

        ' Base condition for the technician lookup, for example "habilitado=1 and
        ' seg_cargo_esTecnico=1" plus the work-order condition.
        busTecnicos.a_str_filtros = "habilitado=" & rbl_habilitado.SelectedValue & " and seg_cargo_esTecnico=1" & a_str_filtroOt
        rbl_competente.SelectedValue = "1"
        ' Without a work-order condition the competent filter has nothing to add, so it is forced
        ' to "0" and locked.
        If a_str_filtroOt = "" Then
            rbl_competente.SelectedValue = "0"
            rbl_competente.Enabled = False
        End If

        Dim usuario As New seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual)

        ' When the current user belongs to a group, that group is preselected and the filter runs
        ' without raising filtrar.
        If usuario.a_int_id_grupo > 0 Then
            bus_grupo.ValorSeleccionado = usuario.a_int_id_grupo
            s_ejecutarFiltro(False)
        End If

    End Sub

    Protected Sub bus_cargo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_cargo.seleccionar
        s_ejecutarFiltro()
    End Sub

    Protected Sub bus_grupo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_grupo.seleccionar
        s_ejecutarFiltro()
    End Sub

    Protected Sub bus_zona_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_zona.seleccionar
        s_ejecutarFiltro()
    End Sub

    ''' <summary>
    ''' Choosing a technician reruns the filter, which then queries only the chosen ids.
    ''' </summary>
    Protected Sub busTecnicos_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles busTecnicos.seleccionar
        s_ejecutarFiltro()
    End Sub

    Protected Sub rbl_habilitado_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbl_habilitado.SelectedIndexChanged
        ' Rebuilt from scratch, with the a_str_filtroOt condition added as during initialization.
        busTecnicos.a_str_filtros = "habilitado=" & rbl_habilitado.SelectedValue & " and seg_cargo_esTecnico=1" & a_str_filtroOt
        ' Rebuilding the lookup condition first keeps the lookup's own list in line with the new
        ' enabled value before the filter runs.
        s_ejecutarFiltro()
    End Sub


    ''' <summary>
    ''' Deshabilita los controles de busqueda sino se van usar
    ''' </summary>
    Public Sub f_bus_tecnicos_deshabilitar()
        ' The radio lists are only hidden; f_str_obtenerFiltro and s_ejecutarFiltro still read
        ' their selected values.
        busTecnicos.s_deshabilitar_bti_busqueda()
        bus_cargo.a_bol_deshabilitar = True
        bus_grupo.a_bol_deshabilitar = True
        bus_zona.a_bol_deshabilitar = True
        rbl_habilitado.Visible = False
        rbl_competente.Visible = False
    End Sub

    Public Function f_str_filtroHabilitado() As String
        ' Raw value that f_str_obtenerFiltro places after "habilitado=".
        Return rbl_habilitado.SelectedValue
    End Function

#End Region

#Region "Eventos y metodos"

    Public Event seleccionar As EventHandler
    ''' <summary>
    ''' Raised only by s_ejecutarFiltro when its argument is True, carrying the id list.
    ''' </summary>
    Public Event filtrar As EventHandler

    ''' <summary>
    ''' Ejecuta la busqueda 
    ''' </summary>
    ''' <param name="p_bol_evento">Indica si se dispara el evento filtrar</param>
    Public Sub s_ejecutarFiltro(Optional ByVal p_bol_evento As Boolean = True)

        Dim terceroUsuario As Integer = Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual, web.f_str_empresaActual)
        Dim dttusuarios As DataTable = Nothing
        Dim dttusuario As DataTable = Nothing
        Dim dttcontactos As DataTable = Nothing
        Dim esCliente As Boolean = Perfil.f_bool_esCliente(web.f_str_rolActual, web.f_str_empresaUsuario)
        Dim esProveedor As Boolean = Perfil.f_bool_esProveedor(web.f_str_rolActual, web.f_str_empresaUsuario)
        Dim sucursalFiltro As String = Perfil.f_str_sucursalAutenticado(web.f_int_usuarioActual, web.f_str_empresaActual)
        Dim dtt As DataTable

        ' The temporary filter must be set before binding; the same string is reused below as the
        ' where clause when no technician is chosen.
        busTecnicos.a_str_filtroTemporal = f_str_obtenerFiltro()
        busTecnicos.s_enlazar()
        Dim filtro_tecnicoOt As String = ""
        ' The work-order condition applies only when the competent option "1" is selected.
        If rbl_competente.SelectedValue = "1" Then
            filtro_tecnicoOt = a_str_filtroOt
        End If

        If esCliente Then
            If terceroUsuario > 0 Then
                dttusuario = New DataTable()
                dttusuario.Columns.Add("id")
                If sucursalFiltro <> "" Then
                    dttcontactos = ter_contacto_sucursal.f_dttter_contacto_sucursal("ter_contacto_id_tercero=" & terceroUsuario & " and " & sucursalFiltro, "", web.f_str_empresaActual)
                    ' Renamed so the loop below reads "id_usuario" whichever of the two contact
                    ' sources was used.
                    dttcontactos.Columns("ter_contacto_id_usuario").ColumnName = "id_usuario"
                Else
                    dttcontactos = ter_contacto.f_dttter_contactos("  id_tercero=" & terceroUsuario, "", "id,id_usuario ,seg_usuario_usuario", web.f_str_empresaActual("ter_contacto"))
                End If

                ' Chosen technicians take priority; otherwise every enabled technician matching
                ' the lookup filters with an active technician position is fetched.
                If busTecnicos.ValorSeleccionado <> "" Then
                    dttusuarios = seg_usuario.f_dttseg_usuarios("id in(" & f_str_idsSeguros(busTecnicos.ValorSeleccionado) & ")" & filtro_tecnicoOt, "", "id", web.f_str_empresaActual("seg_usuario"))
                Else
                    dttusuarios = seg_usuario.f_dttseg_usuarios(busTecnicos.a_str_filtroTemporal & " and " & "id_cargo in (select id from seg_cargo where esTecnico=1 and active=1)" & filtro_tecnicoOt, "", "id", web.f_str_empresaActual("seg_usuario"))
                End If

                ' Keeps only users who are also contacts of the third party; for contacts with
                ' users 5 and 9 and fetched users 5 and 7, the result holds only 5. A contact
                ' whose user was not fetched adds no row.
                For Each dtrContacto As DataRow In dttcontactos.Rows
                    dtt = New DataView(dttusuarios, "id= " & dtrContacto.Item("id_usuario").ToString, "", DataViewRowState.CurrentRows).ToTable
                    If dtt.Rows.Count > 0 Then
                        dttusuario.Rows.Add(dttusuario.NewRow)
                        dttusuario.Rows(dttusuario.Rows.Count - 1)("id") = dtt.Rows(0)("id")
                    End If
                Next

            End If
        ElseIf esProveedor Then

            ' Same contact intersection as for clients, but always over every contact of the third
            ' party, with no branch filter.
            If terceroUsuario > 0 Then
                dttusuario = New DataTable
                dttusuario.Columns.Add("id")
                dttcontactos = ter_contacto.f_dttter_contactos("  id_tercero=" & terceroUsuario, "", "id,id_usuario ,seg_usuario_usuario", web.f_str_empresaActual("ter_contacto"))
                If busTecnicos.ValorSeleccionado <> "" Then
                    dttusuarios = seg_usuario.f_dttseg_usuarios("id in (" & f_str_idsSeguros(busTecnicos.ValorSeleccionado) & ")" & filtro_tecnicoOt, "", "id", web.f_str_empresaActual("seg_usuario"))
                Else
                    dttusuarios = seg_usuario.f_dttseg_usuarios(busTecnicos.a_str_filtroTemporal & " and " & "id_cargo in (select id from seg_cargo where esTecnico=1 and active=1)" & filtro_tecnicoOt, "", "id", web.f_str_empresaActual("seg_usuario"))

                End If
                For Each dtrContacto As DataRow In dttcontactos.Rows
                    dtt = New DataView(dttusuarios, "id= " & dtrContacto.Item("id_usuario").ToString, "", DataViewRowState.CurrentRows).ToTable
                    If dtt.Rows.Count > 0 Then
                        dttusuario.Rows.Add(dttusuario.NewRow)
                        dttusuario.Rows(dttusuario.Rows.Count - 1)("id") = dtt.Rows(0)("id")
                    End If
                Next
            End If

        Else
            ' Other roles skip the contact step and use the fetched users directly.
            If busTecnicos.ValorSeleccionado <> "" Then
                dttusuario = seg_usuario.f_dttseg_usuarios("id in(" & f_str_idsSeguros(busTecnicos.ValorSeleccionado) & ")" & filtro_tecnicoOt, "", "id", web.f_str_empresaActual("seg_usuario"))
            Else
                dttusuario = seg_usuario.f_dttseg_usuarios(busTecnicos.a_str_filtroTemporal & " and " & "id_cargo in (select id from seg_cargo where esTecnico=1 and active=1)" & filtro_tecnicoOt, "", "id", web.f_str_empresaActual("seg_usuario"))
            End If
        End If

        ' Joins the "id" column into one comma-separated string and stores it for the
        ' a_str_tecnicosFiltrados property.
        a_str_tecnicosFiltrados = Miscelanea.f_str_campoToComas(dttusuario, "id", ",")
        If p_bol_evento Then
            ' The argument is a CommandEventArgs named "fil_tecnico" whose argument is the id
            ' list.
            RaiseEvent filtrar(Me, New System.Web.UI.WebControls.CommandEventArgs("fil_tecnico", a_str_tecnicosFiltrados))
        End If
    End Sub

    ''' <summary>
    ''' Deja solo identificadores numericos en una lista separada por comas
    ''' </summary>
    Private Function f_str_idsSeguros(ByVal p_str_ids As String) As String
        Dim ids As New List(Of String)
        ' Returns "0" rather than an empty list, so "id in(0)" stays well formed and matches no
        ' real id unless a user has id 0.
        If p_str_ids Is Nothing Then Return "0"
        For Each parte As String In p_str_ids.Split(","c)
            Dim valor As Integer
            ' Each part is trimmed and parsed; for "12, abc ,7" the result is "12,7", and parts
            ' that do not parse are dropped.
            If Integer.TryParse(parte.Trim(), valor) Then ids.Add(valor.ToString())
        Next
        If ids.Count = 0 Then Return "0"
        Return String.Join(",", ids)
    End Function

    ''' <summary>
    ''' Obtiene el filtro de busqueda
    ''' </summary>
    ''' <returns>Where</returns>
    Public Function f_str_obtenerFiltro() As String
        ' Starts from the enabled value and adds one condition per lookup holding an id above
        ' zero; enabled 1, position 3, group 0, zone 8 gives "habilitado=1 and [id_cargo] =3 and
        ' [id_zona] =8".
        Dim filtro As String = "habilitado=" & rbl_habilitado.SelectedValue
        If bus_cargo.ValorSeleccionado > 0 Then filtro += " and [id_cargo] =" & bus_cargo.ValorSeleccionado
        If bus_grupo.ValorSeleccionado > 0 Then filtro += " and [id_grupo] =" & bus_grupo.ValorSeleccionado
        If bus_zona.ValorSeleccionado > 0 Then filtro += " and [id_zona] =" & bus_zona.ValorSeleccionado

        Return filtro
    End Function

    ''' <summary>
    ''' Valida si hay filtro
    ''' </summary>
    Private Function f_bol_hayFiltro() As Boolean
        ' The first lookup with a selection returns True; the enabled check comes last, and
        ' comparing a string with Nothing in Visual Basic treats an empty value as Nothing.
        If bus_cargo.ValorSeleccionado > 0 Then
            Return True
        ElseIf bus_grupo.ValorSeleccionado > 0 Then
            Return True
        ElseIf bus_zona.ValorSeleccionado > 0 Then
            Return True
        ElseIf rbl_habilitado.SelectedValue <> Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' On the first request the id list is filled without raising filtrar, so the host page
            ' gets a starting value with no event.
            s_ejecutarFiltro(False)
        End If
    End Sub
End Class
End Namespace
