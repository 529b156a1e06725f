' A user control that lists the versions recorded for one piece of equipment in a grid and lets
' the user add, share, edit, deactivate and inspect them. The host calls s_enlazar with the
' equipment id, which stores that id, wires the new and share popups, binds the grid and resets
' the selection while reading the user's permissions. Selecting a row enables the row buttons
' according to those cached permissions and builds their client scripts from the row id. Deleting,
' sorting and paging all end in s_estadoInicial, so no row stays selected afterward.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica.Aplicacion

Namespace samm_componentes
Partial Class controles_cat_inc_versiones
    Inherits Componente

#Region "Propiedades"
    ''' <summary>
    ''' Kept in ViewState so the value survives postbacks; before any assignment CInt of the missing
    ''' entry yields 0.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return CInt(ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Equipment whose versions are listed; set only by s_enlazar and reused by the grid filter and
    ''' the popup scripts as the ce argument.
    ''' </summary>
    Public Property a_int_idEquipoSeleccionado() As Integer
        Get
            Return CInt(ViewState("a_int_idEquipoSeleccionado"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idEquipoSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached by s_estadoInicial(True) so row selection need not query security again; False until
    ''' then because CBool of a missing entry is False.
    ''' </summary>
    Private Property m_bln_puedeEliminar() As Boolean
        Get
            Return CBool(ViewState("m_bln_puedeEliminar"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_bln_puedeEliminar") = value
        End Set
    End Property

    Private Property m_bln_puedeEditar() As Boolean
        Get
            Return CBool(ViewState("m_bln_puedeEditar"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_bln_puedeEditar") = value
        End Set
    End Property
#End Region

#Region "Metodos Públicos"
    Protected Sub btnEliminar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles btnEliminar.Click
        Dim lint_registroActual As Integer = grd_version.a_int_valorSeleccionado

        ' Reset sets the selected value to -1, so with no row selected the click does nothing.
        If lint_registroActual > 0 Then
            Dim l_str_mensaje As String = ""

            ' Deletion is a soft deactivation: the record is flagged inactive, and the returned
            ' text is treated as an error message when not empty.
            l_str_mensaje = (New cat_versionEquipo(website.samm_web.web.f_int_usuarioActual()) With {
                .a_int_id = lint_registroActual,
                .a_bol_active = False
            }).f_strActivar(Nothing)

            If l_str_mensaje <> "" Then
                Throw New Exception(l_str_mensaje)
            Else
                s_enlazarGrilla()
                s_estadoInicial()
            End If
        End If

    End Sub

    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_version.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_version.Paginar
        s_estadoInicial()
    End Sub

    Protected Sub grd_contacto_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_version.Seleccionar
        Dim lint_registroActual As Integer = CInt(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)

        ' Edit and delete follow the permissions cached earlier, while the equipment link is
        ' enabled for any selected row.
        btn_editar.Enabled = m_bln_puedeEditar
        btnEliminar.Enabled = m_bln_puedeEliminar
        btn_equipos.Enabled = True

        ' The script opens the edit popup for this version and equipment, and the trailing return
        ' false stops the button from posting back.
        btn_editar.OnClientClick = "popup_ventanaNuevo('cat_versionEquipo','' ,'' ,'' ,'&id=" & lint_registroActual & "&ce=" & a_int_idEquipoSeleccionado & "');return false;"
        btn_equipos.OnClientClick = "window.open('../equ/equ_equipo.aspx?v=" & lint_registroActual & "','_blank');return false;"
    End Sub

    Public Sub s_enlazarGrilla()
        ' Only versions whose [id_catalogo.equipo] equals the stored equipment id are loaded.
        Dim ldtb_Versiones As DataTable = cat_versionEquipo.f_dttcat_versionEquipos("[id_catalogo.equipo]=" & a_int_idEquipoSeleccionado, "versionEquipo", "", samm_web.web.f_str_empresaActual("cat_versionEquipo"))
        grd_version.s_enlazar(ldtb_Versiones, False)
    End Sub

    ''' <summary>
    ''' Clears the selection to -1 in both the control and the grid and disables the row buttons;
    ''' only with the flag set are the create, share, edit and delete permissions read again.
    ''' </summary>
    Public Sub s_estadoInicial(Optional ByVal p_bln_establecerPermisos As Boolean = False)
        a_int_idRegistroSeleccionado = -1
        grd_version.a_int_indiceSeleccionado = -1
        grd_version.a_int_valorSeleccionado = -1
        btn_equipos.Enabled = False
        btn_editar.Enabled = False
        btnEliminar.Enabled = False

        If p_bln_establecerPermisos = True Then
            btnNuevo.Enabled = a_obj_seg.f_bln_tienePermiso("cat_versionEquipo", "crear")
            ' Create needs both the permission and f_bol_esEmpresaHoja returning True for the
            ' current company.
            If btnNuevo.Enabled = True Then
                btnNuevo.Enabled = f_bol_esEmpresaHoja(samm_web.web.f_str_empresaActual("cat_versionEquipo"))
            End If
            btiCompartir.Enabled = a_obj_seg.f_bln_tienePermiso("cat_versionEquipo", "compartir")

            m_bln_puedeEditar = a_obj_seg.f_bln_tienePermiso("cat_versionEquipo", "editar")
            m_bln_puedeEliminar = a_obj_seg.f_bln_tienePermiso("cat_versionEquipo", "eliminar")
        End If
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_int_idRegistroSeleccionado As Integer)
        MyBase.s_enlazar(p_int_idRegistroSeleccionado)

        ' For a zero or negative id nothing is stored or bound, so the previous equipment and grid
        ' stay in place.
        If p_int_idRegistroSeleccionado > 0 Then
            a_int_idEquipoSeleccionado = p_int_idRegistroSeleccionado

            btnNuevo.OnClientClick = "popup_ventanaNuevo('cat_versionEquipo','' ,'' ,'' ,'&ce=" & a_int_idEquipoSeleccionado & "');return false;"
            btiCompartir.OnClientClick = "popup_ventanaNuevo('cat_versionEquipo','com');return false;"
            s_enlazarGrilla()
            ' Binding comes before the reset so the newly bound grid ends with no selection and
            ' fresh permissions.
            s_estadoInicial(True)

        End If
    End Sub

#End Region

    ''' <summary>
    ''' Reloads the rows without calling s_estadoInicial, so the buttons keep whatever state they
    ''' had.
    ''' </summary>
    Protected Sub btiActualizar_Click(sender As Object, e As ImageClickEventArgs) Handles btiActualizar.Click
        s_enlazarGrilla()
    End Sub
End Class
End Namespace
