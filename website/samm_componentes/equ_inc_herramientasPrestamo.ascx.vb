' Lets the user manage the tools attached to the current loan (a_int_idRegistro) within a host
' page. A branch selector (bus_sucursal) narrows the tool search (bus_herramientas), and picked
' tools are merged with the loan's active tools and saved together. A grid (gri_herramientas)
' lists the loan's tools. From it, a row can be deactivated, or a return popup can be opened for
' one tool or for all of them. s_enlazar is the single rebind point after every change, and the
' loan's state decides which actions are enabled.
Imports System.Resources
Imports System.Reflection
Imports System.Data.Common
Imports System.Web.UI
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_equ_inc_herramientasPrestamo
    Inherits Componente

    ''' <summary>
    ''' Kept in ViewState so the chosen branch id survives postbacks; it is set only by
    ''' bus_sucursal_seleccionar.
    ''' </summary>
    Public Property a_str_idSucursal As String
        Get
            Return ViewState("a_str_idSucursal")
        End Get
        Set(value As String)
            ViewState("a_str_idSucursal") = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the search filter on each load. For example, branch 12 gives "id_sucursal=12 and
    ''' cat_catalogo_equipo_id_subtipoCatalogo=2". With no branch chosen, it searches branches
    ''' flagged ter_sucursal_paraSoporte=1 instead.
    ''' </summary>
    Protected Sub bus_herramientas_Load(sender As Object, e As EventArgs) Handles bus_herramientas.Load
        If (bus_sucursal.ValorSeleccionado > 0) Then
            bus_herramientas.a_str_filtros = "id_sucursal=" + CStr(bus_sucursal.ValorSeleccionado) + " and cat_catalogo_equipo_id_subtipoCatalogo=" + CStr(2)
            bus_herramientas.s_enlazar()
        Else
            bus_herramientas.a_str_filtros = "ter_sucursal_paraSoporte=" + CStr(1) + " and cat_catalogo_equipo_id_subtipoCatalogo=" + CStr(2)
            bus_herramientas.s_enlazar()
        End If

    End Sub
    ''' <summary>
    ''' The selector value is a comma-separated id list. s_agregarHerramientas merges it with the
    ''' ids already on the loan before saving, and then the control is rebound.
    ''' </summary>
    Protected Sub bus_herramientas_seleccionar(sender As Object, e As EventArgs) Handles bus_herramientas.seleccionar
        Dim idsHerramientas As String = bus_herramientas.ValorSeleccionado
        s_agregarHerramientas(idsHerramientas)
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click
        s_quitarEquipo()
    End Sub

    ''' <summary>
    ''' The grid value is a loan-equipment row id, so the row is loaded to get its equipment id for
    ''' the popup.
    ''' </summary>
    Protected Sub bti_devolver_Click(sender As Object, e As ImageClickEventArgs) Handles bti_devolver.Click
        If gri_herramientas.a_int_valorSeleccionado > 0 Then
            Dim c_prestamoEquipo As New equ_prestamo_equipo(gri_herramientas.a_int_valorSeleccionado, web.f_int_usuarioActual)
            s_devolver(c_prestamoEquipo.a_int_id_equipo)
            s_enlazar(a_int_idRegistro)
        End If
    End Sub
    Protected Sub bti_devolverTodos_Click(sender As Object, e As ImageClickEventArgs) Handles bti_devolverTodos.Click
        Dim c_prestamoEquipo As New equ_prestamo_equipo(gri_herramientas.a_int_valorSeleccionado, web.f_int_usuarioActual)
        ' Passing 0 as the equipment id makes the popup parameter "idPrestamo|0".
        s_devolver(0)
        s_enlazar(a_int_idRegistro)
    End Sub

    ''' <summary>
    ''' Runs once a grid row is picked. Removal is allowed only while the loan state is 1. A single
    ''' return is blocked in states 1 and 3, which matches how s_puedeAgregar handles the return-all
    ''' button.
    ''' </summary>
    Protected Sub gri_herramientas_Seleccionar(sender As Object, e As System.EventArgs) Handles gri_herramientas.Seleccionar
        Dim c_prestamo As New equ_prestamo(a_int_idRegistro, web.f_int_usuarioActual)
        If c_prestamo.a_int_id_estadoPrestamo <> 1 Then
            bti_eliminar.Enabled = False
        Else
            bti_eliminar.Enabled = True
        End If
        If c_prestamo.a_int_id_estadoPrestamo = 3 Or c_prestamo.a_int_id_estadoPrestamo = 1 Then
            bti_devolver.Enabled = False
        Else
            bti_devolver.Enabled = True
        End If

    End Sub

    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(a_int_idRegistro)
    End Sub

    ''' <summary>
    ''' With no loan id (0 or less), the tool controls are hidden. Otherwise they are shown,
    ''' permissions are set from the loan state, and the grid is refilled.
    ''' </summary>
    Public Overloads Overrides Sub s_enlazar(p_idPrestamo As Integer)
        MyBase.s_enlazar(p_idPrestamo)
        s_limpiarControles()
        Dim res As ResourceManager = New ResourceManager("Resources.res_etiquetas_equ", [Assembly].Load("App_GlobalResources"))
        lbl_herramientas.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "herramienta")
        If p_idPrestamo > 0 Then
            s_mostrarControles()
            s_puedeAgregar()
            s_enlazarGrilla()
        Else
            s_ocultarControles()
        End If
    End Sub

    ''' <summary>
    ''' Resetting the grid value to 0 makes the "&gt; 0" checks in the return and remove handlers
    ''' fail until the user selects a row again.
    ''' </summary>
    Public Sub s_limpiarControles()
        gri_herramientas.a_int_valorSeleccionado = 0
        gri_herramientas.a_int_indiceSeleccionado = -1
        bus_sucursal.s_limpiar()
        bus_herramientas.ValorSeleccionado = -1
    End Sub

    Private Sub s_enlazarGrilla()
        Dim c_prestamo As New samm_logica.prestamo(a_int_idRegistro)
        gri_herramientas.s_enlazar(c_prestamo.f_dttHerramientas(web.f_str_empresaActual("equ_prestamo")), False)
    End Sub

    ''' <summary>
    ''' The ids of the active tools are appended, so a selection "3" with existing tools 5 and 7
    ''' becomes "3,5,7". The full list is then sent to f_str_actualizarXprestamo. An empty selection
    ''' gives ",5,7", and f_intV_crearLista skips the leading empty token.
    ''' </summary>
    Private Sub s_agregarHerramientas(p_str_herramientas As String)
        Dim c_prestamoEquipo As New equ_prestamo_equipo(web.f_int_usuarioActual)
        Dim tabPre As DataTable = equ_prestamo_equipo.f_dttequ_prestamo_equipos("active=1 and id_prestamo=" + CStr(Me.a_int_idRegistro), "", "id_equipo", web.f_str_empresaActual("equ_equipo"))
        Dim strH As String = ""
        For Each renH As DataRow In tabPre.Rows
            strH += "," & renH.Item("id_equipo")
        Next
        p_str_herramientas += strH
        c_prestamoEquipo.f_str_actualizarXprestamo(f_intV_crearLista(p_str_herramientas), a_int_idRegistro, web.f_str_empresaActual("equ_prestamo"), web.f_str_licencia(True))
    End Sub

    ''' <summary>
    ''' Shrinking the one-element array to an upper bound of -1 leaves it empty. It then grows by
    ''' one slot for each non-empty token, so "5,,7" yields {5,7}. Duplicates are kept, and CInt
    ''' throws on a non-numeric token.
    ''' </summary>
    Private Function f_intV_crearLista(ByVal p_str_herramientas As String) As Integer()
        Dim ids(0) As Integer
        Dim i As Integer = 0
        lbl_mensaje.Text = ""
        Dim res As ResourceManager = New ResourceManager("Resources.res_etiquetas_equ", [Assembly].Load("App_GlobalResources"))
        ReDim Preserve ids(UBound(ids) - 1)
        For Each valor As String In p_str_herramientas.Split(","c)
            If Not valor.Equals("") Then
                ReDim Preserve ids(UBound(ids) + 1)

                ids(UBound(ids)) = CInt(valor)
            End If
        Next
        Return ids
    End Function

    Private Sub s_mostrarControles()
        bus_herramientas.Visible = True
        gri_herramientas.Visible = True
    End Sub

    Private Sub s_ocultarControles()
        bus_herramientas.Visible = False
        gri_herramientas.Visible = False
    End Sub


    ''' <summary>
    ''' Preselects in the search the tools already on this loan from the chosen branch.
    ''' </summary>
    Private Sub s_enlazarBusquedaAvanzada()
        bus_herramientas.ValorSeleccionado = f_str_prestamo_equipo()
    End Sub

    ''' <summary>
    ''' The flag adds a comma only before the second and later ids. Rows 4 and 9 give "4,9", and no
    ''' rows give "".
    ''' </summary>
    Private Function f_str_prestamo_equipo() As String
        Dim tabla As DataTable = equ_prestamo_equipo.f_dttequ_prestamo_equipos("active=1 " _
                                                                             + " and equ_equipo_id_sucursal = " + CStr(bus_sucursal.ValorSeleccionado) _
                                                                             + " and id_prestamo=" + CStr(Me.a_int_idRegistro), "", "id,id_equipo", web.f_str_empresaActual("equ_prestamo"))
        Dim str As String = ""
        Dim i As Boolean = False
        For Each registro As DataRow In tabla.Rows
            If i Then
                str = str + ","
            End If
            str = str & registro.Item("id_equipo")
            i = True
        Next
        Return str
    End Function

    ''' <summary>
    ''' Remove and single return start disabled until a grid row is selected. Return-all is blocked
    ''' in loan states 1 and 3, and adding tools is allowed only in state 1.
    ''' </summary>
    Private Sub s_puedeAgregar()
        Dim c_prestamo As New equ_prestamo(a_int_idRegistro, web.f_int_usuarioActual)
        bti_eliminar.Enabled = False
        bti_devolver.Enabled = False
        If c_prestamo.a_int_id_estadoPrestamo = 3 Or c_prestamo.a_int_id_estadoPrestamo = 1 Then
            bti_devolverTodos.Enabled = False
        Else
            bti_devolverTodos.Enabled = True
        End If
        If c_prestamo.a_int_id_estadoPrestamo <> 1 Then
            bus_herramientas.a_bol_deshabilitar = True
        Else
            bus_herramientas.a_bol_deshabilitar = False
        End If


    End Sub

    ''' <summary>
    ''' The record is soft-deleted by clearing its active flag. f_strActivar receives a transaction
    ''' variable that is Nothing, and the control is then rebound.
    ''' </summary>
    Private Sub s_quitarEquipo()
        If gri_herramientas.a_int_valorSeleccionado > 0 Then
            Dim c_prestamoEquipo As New equ_prestamo_equipo(gri_herramientas.a_int_valorSeleccionado, web.f_int_usuarioActual)
            c_prestamoEquipo.a_bol_active = False
            Dim t As DbTransaction = Nothing
            c_prestamoEquipo.f_strActivar(t)
            s_enlazar(a_int_idRegistro)
        End If
    End Sub

    ''' <summary>
    ''' The popup receives "idPrestamo|idEquipo", for example "25|8", and the popup control itself
    ''' performs the return.
    ''' </summary>
    Private Sub s_devolver(ByVal p_idEquipo As Integer)
        '--datos id_prestamo|id_equipo
        CType(Page, FormularioASPX).popup.a_bol_mostrarSAMM = False
        CType(Page, FormularioASPX).popup.a_str_control = "equ/pop_devolver.ascx"
        CType(Page, FormularioASPX).popup.a_str_titulo = Resources.res_etiquetas_equ.pop_devolver
        CType(Page, FormularioASPX).popup.a_str_parametro = CStr(Me.a_int_idRegistro) + "|" + CStr(p_idEquipo)
        CType(Page, FormularioASPX).popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Clearing the filters here lets bus_herramientas_Load rebuild them for the new branch.
    ''' </summary>
    Protected Sub bus_sucursal_seleccionar(sender As Object, e As System.EventArgs) Handles bus_sucursal.seleccionar
        a_str_idSucursal = ""
        a_str_idSucursal = CStr(bus_sucursal.ValorSeleccionado)
        s_enlazarBusquedaAvanzada()
        bus_herramientas.a_str_filtros = ""
    End Sub


End Class
End Namespace
