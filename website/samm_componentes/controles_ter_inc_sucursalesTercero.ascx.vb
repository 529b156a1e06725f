' Lists the branches of one selected third party in a grid, indents each child branch under its
' parent, and drives the toolbar that creates, edits and deactivates them. The selected
' third-party id and the matching-row count live in ViewState so they survive postbacks. s_enlazar
' stores the id, sets visibility and permission-based enabling, then calls s_enlazarGrilla, which
' queries, reorders, counts equipment and binds. Delete only opens the page's shared popup; its
' aceptar event, hooked again on every load, runs s_eliminar and rebinds.
Imports website.Resources
Imports System.Web.UI
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_ter_inc_sucursalesTercero
    Inherits Componente

#Region "propiedades"

    ''' <summary>
    ''' Until a value is set, the ViewState entry is Nothing, which reads back as 0, and
    ''' s_enlazarGrilla then filters on id_tercero=0.
    ''' </summary>
    Public Property a_int_idTerceroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idTerceroSeleccionado")
        End Get
        Set(ByVal Value As Integer)
            ViewState("a_int_idTerceroSeleccionado") = Value
        End Set
    End Property

    ''' <summary>
    ''' numero de registros encontrados
    ''' </summary>
    Public Property a_int_registrosResGrilla() As Integer
        Get
            Return ViewState("a_int_registrosResGrilla")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_registrosResGrilla") = value
        End Set
    End Property

#End Region

#Region "eventos"

    ''' <summary>
    ''' Sorting and paging both clear the search box and set the edit button's client script to
    ''' return false, so the edit popup built for an earlier selection cannot open after the grid
    ''' changes.
    ''' </summary>
    Protected Sub gri_sucursales_Ordenar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_sucursales.Ordenar
        s_estadoInicial()
    End Sub

    Protected Sub gri_sucursales_Paginar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_sucursales.Paginar
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' Both buttons are disabled first so that a selection value of 0 or less leaves them off.
    ''' Permissions are reloaded from the current role on each selection rather than taken from
    ''' a_obj_seg.
    ''' </summary>
    Protected Sub gri_sucursales_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_sucursales.Seleccionar
        a_int_idRegistro = gri_sucursales.a_int_valorSeleccionado
        bti_editar.Enabled = False
        btnEliminar.Enabled = False
        If a_int_idRegistro > 0 Then
            Dim lobj_seg As New samm_logica.Seguridad

            lobj_seg.s_setPermisos(web.f_str_rolActual)
            Dim lbol_eliminarPermitido As Boolean = lobj_seg.f_bln_tienePermiso("ter_sucursal", "eliminar")


            If lobj_seg.f_bln_tienePermiso("ter_sucursal", "editar") Then
                ' The edit popup is opened client-side with the selected id, and return false
                ' suppresses the postback.
                bti_editar.OnClientClick = "popup_ventanaNuevo('ter_sucursal','' ,'' ,'' ,'&id=" & gri_sucursales.a_int_valorSeleccionado & "');return false;"
                bti_editar.Enabled = True
            End If
            If lbol_eliminarPermitido Then
                btnEliminar.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends a LIKE condition to the where clause; doubling single quotes keeps the text inside
    ''' the SQL literal, e.g. O'Neil becomes 'O''Neil'.
    ''' </summary>
    Protected Sub btn_buscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_buscar.Click
        Me.s_enlazarGrilla(" and sucursal like '%" & Replace(Me.txt_sucursal.Text, "'", "''") & "%' ")
    End Sub

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(a_int_idTerceroSeleccionado)
    End Sub

    ''' <summary>
    ''' Nothing is deleted here: the pipe-separated parameter carries the action, confirmation
    ''' message, table and id to the page popup, and deactivation happens only when that popup
    ''' raises aceptar.
    ''' </summary>
    Protected Sub btnEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnEliminar.Click
        If Me.a_int_idRegistro > 0 Then
            CType(Page, FormularioASPX).popup.a_str_control = ""
            CType(Page, FormularioASPX).popup.a_str_parametro = "eliminarTAB|" & res_mensajes.confirmarEliminacion & "|ter_sucursal|" & a_int_idRegistro
            CType(Page, FormularioASPX).popup.a_bol_mostrarSAMM = True
            CType(Page, FormularioASPX).popup.a_str_titulo = "Eliminar sucursal"
            CType(Page, FormularioASPX).popup.a_bol_visible = True
        End If
    End Sub

    ''' <summary>
    ''' Registered against the popup in Page_Load. Deactivation runs unless e is Nothing or its
    ''' command name is crearUsuario; the grid is rebound without the search filter in every case.
    ''' </summary>
    Protected Sub bti_confirmar_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        If Not e Is Nothing AndAlso CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName <> "crearUsuario" Then

            s_eliminar()
        End If
        s_enlazarGrilla()
    End Sub

    ''' <summary>
    ''' The grid is bound only on the first request. The handler is added on every load because
    ''' handlers attached with AddHandler are lost when the page is rebuilt for the next request.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_enlazarGrilla()
        End If
        AddHandler CType(Page, FormularioASPX).popup.aceptar, AddressOf bti_confirmar_Click
    End Sub
#End Region

#Region "metodos"

    ''' <summary>
    ''' Delete stays disabled until a row is selected. New and edit need both the commercial check
    ''' and the role permission; for an id of 0 or less the controls are hidden and the stored id
    ''' keeps its previous value.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_int_idTercero As Integer)
        btnEliminar.Enabled = False
        MyBase.s_enlazar(p_int_idTercero)
        Dim lbol_comercial As Boolean = f_bln_permisoComercial(p_int_idTercero)

        bti_nuevo.Enabled = lbol_comercial And a_obj_seg.f_bln_tienePermiso("ter_sucursal", "crear")
        bti_editar.Enabled = lbol_comercial And a_obj_seg.f_bln_tienePermiso("ter_sucursal", "editar")

        If p_int_idTercero > 0 Then
            a_int_idTerceroSeleccionado = p_int_idTercero
            gri_sucursales.Visible = True
            bti_editar.Visible = True
            bti_nuevo.Visible = True
            lbl_sucursal.Text = res_metadata.ter_sucursal_sucursal
            lbl_sucursal.Visible = True
            txt_sucursal.Visible = True
            Me.s_enlazarGrilla()
            ' The new-branch popup receives the third-party id as ter so the branch is created
            ' under it.
            bti_nuevo.OnClientClick = "popup_ventanaNuevo('ter_sucursal','' ,'' ,'' ,'&ter=" & Me.a_int_idTerceroSeleccionado & "');return false;"
        Else
            gri_sucursales.Visible = False
            bti_editar.Visible = False
            bti_nuevo.Visible = False
            lbl_sucursal.Visible = False
            txt_sucursal.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when the administrarContactosXJerarquia parameter is "1", the role is not
    ''' 1, and Tercero.f_bol_tienePermisos denies the current user; since And does not
    ''' short-circuit, the permission query runs every time.
    ''' </summary>
    Private Function f_bln_permisoComercial(ByVal p_int_idTercero As Integer) As Boolean
        Dim lbol_comercial As Boolean
        If (Aplicacion.f_str_parametroGeneral("administrarContactosXJerarquia", "documentos", samm_web.web.f_str_empresaActual("gen_config")) = "1" And Not samm_web.web.f_str_rolActual = 1 And Not (New Tercero).f_bol_tienePermisos(p_int_idTercero, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("ter_contacto"))) Then
            lbol_comercial = False
        Else
            lbol_comercial = True
        End If
        Return lbol_comercial
    End Function

    ''' <summary>
    ''' p_str_filtro is appended directly to the where clause, so it must begin with " and".
    ''' </summary>
    Private Sub s_enlazarGrilla(Optional ByVal p_str_filtro As String = "")

        Dim lstr_filtroContactoSucursal As String = ""
        ' For users matching this check, only branches where the user is a contact are shown:
        ' active links are tried first, then any link, and with no link at all the filter falls
        ' back to active = 0.
        If samm_logica.Sucursal.f_bol_esComercial_esCotClientesAsociados(samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual()) Then
            Dim ldtt_contactos As DataTable
            Dim ldtr_fila As DataRow
            ldtt_contactos = ter_contacto_sucursal.f_dttter_contacto_sucursales("ter_sucursal_id_tercero = " & Me.a_int_idTerceroSeleccionado & " and active = 1 and ter_contacto_id_usuario = " & web.f_int_usuarioActual, "id_sucursal", "distinct id_sucursal", IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), web.f_str_empresaActual, ""))
            If ldtt_contactos.Rows.Count = 0 Then
                ldtt_contactos = ter_contacto_sucursal.f_dttter_contacto_sucursales("ter_sucursal_id_tercero = " & Me.a_int_idTerceroSeleccionado & " and ter_contacto_id_usuario = " & web.f_int_usuarioActual, "id_sucursal", "distinct id_sucursal", IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), web.f_str_empresaActual, ""))
            End If
            If ldtt_contactos.Rows.Count <> 0 Then
                For Each ldtr_fila In ldtt_contactos.Rows()
                    ' Builds a leading-comma list such as ",5,9"; Substring(1) drops the first
                    ' comma, giving " and id in (5,9)".
                    lstr_filtroContactoSucursal = lstr_filtroContactoSucursal & "," & ldtr_fila.Item("id_sucursal")
                Next
                lstr_filtroContactoSucursal = " and id in (" & lstr_filtroContactoSucursal.Substring(1) & ")"
            Else
                lstr_filtroContactoSucursal = " and active = 0"
            End If
        End If

        ' The top limit from f_str_topBusquedas, based on the grid's page size, is prefixed to the
        ' column list, so this table may be cut short.
        Dim ldttSucursales As DataTable = ter_sucursal.f_dttter_sucursales("id_tercero=" & Me.a_int_idTerceroSeleccionado & p_str_filtro & lstr_filtroContactoSucursal, " id ASC ", _
                                                                           Aplicacion.f_str_topBusquedas("id_tercero=" & Me.a_int_idTerceroSeleccionado, Me.gri_sucursales.s_obtenerNumeroRegistros()) & _
                                                                           "id,sucursal,sucursal_codigo,gen_zona_zona,seg_usuario_asesor_usuario,seg_usuario_tecnico_usuario,contacto,telefono,fax,Email,direccion,id_sucursal", IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), web.f_str_empresaActual, ""))


        ' The same where clause without the top limit; only its row count is used, to size
        ' a_int_registrosResGrilla.
        Dim ldt_tablaDistincID As DataTable = ter_sucursal.f_dttter_sucursales("id_tercero=" & Me.a_int_idTerceroSeleccionado & p_str_filtro & lstr_filtroContactoSucursal, " id ASC ", _
                                                                      "id_sucursal,id,sucursal,sucursal_codigo,gen_zona_zona,seg_usuario_asesor_usuario,seg_usuario_tecnico_usuario,contacto,telefono,fax,Email,direccion", _
                                                                      IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), web.f_str_empresaActual, ""))


        Dim ldtr_filaHijos As DataRow
        ' Child rows get one dot per ancestor level. With A (id 1, parent 0), B (id 2, parent 1)
        ' and C (id 3, parent 2), B becomes ".B" and C "..C"; a child whose parent is absent gets
        ' one dot.
        For Each ldtr_filaHijos In ldttSucursales.Rows
            If ldtr_filaHijos.Item("id_sucursal") > 0 Then
                ldtr_filaHijos.Item("sucursal") = New String(".", Me.s_tabularHijos(ldttSucursales, ldtr_filaHijos)) & ldtr_filaHijos.Item("sucursal")
            End If
        Next

        Dim ldtt_tablaNueva As DataTable = ldttSucursales.Clone
        ' Rows are copied depth-first from the roots, each followed by its children in id order. A
        ' row whose parent is not in the table is copied as a root.
        Me.s_buscarHijos(ldtt_tablaNueva, ldttSucursales, 0)

        ldttSucursales = ldtt_tablaNueva

        ' The column is added after reordering and filled with one count query per row.
        ldttSucursales.Columns.Add("ter_sucursal_numero_equipos")

        For Each ldtr_fila As DataRow In ldttSucursales.Rows
            ldtr_fila.Item("ter_sucursal_numero_equipos") = Me.f_int_numeroEquipos(ldtr_fila.Item("id"))
        Next
        btnEliminar.Enabled = False
        If Not ldttSucursales Is Nothing Then
            Me.a_int_registrosResGrilla = ldt_tablaDistincID.Rows.Count

        Else
            Me.a_int_registrosResGrilla = 0
        End If
        ' The count must be set before s_mostrarFiltro reads it.
        Me.gri_sucursales.s_enlazar(ldttSucursales, False)
        Me.s_mostrarFiltro()
        Me.gri_sucursales.a_str_columnasTextoCompleto = "sucursal"

    End Sub

    ''' <summary>
    ''' Returns the depth of a row by following id_sucursal upward within the table: 1 for the row
    ''' itself, plus one per ancestor that is also a child with a positive id; the walk stops at a
    ''' root or a parent missing from the table.
    ''' </summary>
    Private Function s_tabularHijos(ByRef p_dtt_tabla As DataTable, ByRef p_dtr_fila As DataRow) As Integer
        ' se creo un metodo recursivo que tabula los hijos
        Dim lint_tabular As Integer = 1
        Dim lint_idPadre As String = CStr(p_dtr_fila.Item("sucursal"))
        Dim ldtr_filasHijos() As DataRow = p_dtt_tabla.Select("id = " & p_dtr_fila.Item("id_sucursal"))
        If ldtr_filasHijos.Length > 0 Then
            If ldtr_filasHijos(0).Item("id_sucursal") > 0 And ldtr_filasHijos(0).Item("id") > 0 Then
                lint_tabular += s_tabularHijos(p_dtt_tabla, ldtr_filasHijos(0))
            End If
        End If

        Return lint_tabular
    End Function

    ''' <summary>
    ''' With parent 0 it picks roots and orphans; each match is imported and its children are sought
    ''' recursively, keeping the original id order among siblings. Rows 1 (parent 0), 2 (parent 1),
    ''' 3 (parent 0), 4 (parent 2) come out as 1, 2, 4, 3.
    ''' </summary>
    Private Sub s_buscarHijos(ByRef p_dtt_tablaNueva As DataTable, ByVal p_dtt_tablaOriginal As DataTable, ByVal p_int_padre As Integer)
        ' se creo un metodo recursivo para escalar cada uno de los hijos del registro
        For Each ldtr_filaViejo As DataRow In p_dtt_tablaOriginal.Rows
            If ldtr_filaViejo.Item("id_sucursal") = p_int_padre OrElse (p_int_padre = 0 AndAlso p_dtt_tablaOriginal.Select("id = " & ldtr_filaViejo.Item("id_sucursal")).Length = 0) Then
                p_dtt_tablaNueva.ImportRow(ldtr_filaViejo)
                Me.s_buscarHijos(p_dtt_tablaNueva, p_dtt_tablaOriginal, CInt(ldtr_filaViejo.Item("id")))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Counts equipment rows whose id_sucursal is the branch; an empty result gives 0.
    ''' </summary>
    Public Function f_int_numeroEquipos(ByVal p_int_idsucursal As Integer) As Integer
        Dim ldtt_sucursalHijo As DataTable
        ldtt_sucursalHijo = equ_equipo.f_dttequ_equipos("id_sucursal=" & p_int_idsucursal, "1", "count(id) as cantidad", samm_web.web.f_str_empresaActual("equ_equipo"))
        If ldtt_sucursalHijo.Rows.Count > 0 Then
            Return ldtt_sucursalHijo.Rows(0).Item("cantidad")
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Shared reset after sorting, paging and a successful deactivation.
    ''' </summary>
    Private Sub s_estadoInicial()
        Me.bti_editar.OnClientClick = "return false;"
        txt_sucursal.Text = ""
    End Sub

    ''' <summary>
    ''' Deactivates rather than deletes: active is set to False through f_strActivar. A non-empty
    ''' message means failure and is thrown, which leaves bti_confirmar_Click before its rebind.
    ''' </summary>
    Private Sub s_eliminar()
        If a_int_idRegistro > 0 Then
            Dim lstr_mensaje As String = ""
            Dim lter_sucursal As New capadatos.samm_datos.ter_sucursal(web.f_int_usuarioActual)
            With lter_sucursal
                .a_int_id = a_int_idRegistro
                .a_bol_active = False
                lstr_mensaje = .f_strActivar(Nothing)
            End With
            If lstr_mensaje <> "" Then
                Throw New Exception(lstr_mensaje)
            Else
                Me.s_estadoInicial()
            End If
        End If

    End Sub


    ''' <summary>
    ''' With a page size of 10 the filter appears only when more than 50 rows match.
    ''' </summary>
    Private Sub s_mostrarFiltro()
        ''se muestra el textbox para filtrar solo si existen mas registros que cinco paginas de la grilla
        If Me.a_int_registrosResGrilla > (Me.gri_sucursales.s_obtenerNumeroRegistros * 5) Then
            td_filtroSuc.Visible = True
        Else
            td_filtroSuc.Visible = False
        End If

    End Sub


#End Region


End Class
End Namespace
