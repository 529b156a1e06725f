' Lists the equipment of a selected third party in a grid, with search fields and buttons to
' create or edit equipment. s_enlazar is the entry point: it sets button permissions, clears the
' search inputs, and then either shows the controls and binds the grid for a positive id or hides
' everything. The id is kept in ViewState, so the refresh and search postbacks reuse it. Search
' text from f_str_obtenerFiltro is appended to the third-party condition in s_enlazarGrilla.
' Sorting and paging disarm the edit button.
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos
Imports samcore


Namespace samm_componentes
Partial Class controles_ter_inc_equiposTercero
    Inherits Componente

    ''' <summary>
    ''' Stored in ViewState so it survives postbacks; before any set, CInt of the missing entry
    ''' yields 0.
    ''' </summary>
    Public Property a_int_idTerceroSeleccionado As Int32
        Get
            Return CInt(ViewState("a_int_idTerceroSeleccionado"))
        End Get
        Set(ByVal value As Int32)
            ViewState("a_int_idTerceroSeleccionado") = value

        End Set
    End Property
    ''' <summary>
    ''' The selection may no longer match the visible rows after sorting, so the edit button is
    ''' disarmed until a row is picked again.
    ''' </summary>
    Protected Sub gri_equipos_Ordenar(sender As Object, e As System.EventArgs) Handles gri_equipos.Ordenar
        s_estadoInicial()
    End Sub
    Protected Sub gri_equipos_Paginar(sender As Object, e As System.EventArgs) Handles gri_equipos.Paginar
        s_estadoInicial()
    End Sub
    Protected Sub gri_equipos_Seleccionar(sender As Object, e As System.EventArgs) Handles gri_equipos.Seleccionar
        'Respuesta al evento seleccionar de la grilla
        Me.a_int_idRegistro = gri_equipos.a_int_valorSeleccionado
        ' The edit button opens the equipment form for the selected id in a new window; the
        ' trailing return false stops the postback.
        Me.bti_editar.OnClientClick = "window.open('" & website.samm_web.web.f_str_sitioWeb() & "/forms/equ/equ_equipo.aspx?id=" & CStr(a_int_idRegistro) & "','_blank','');return false;"
    End Sub

    ''' <summary>
    ''' The filter always starts with "1=1", so the result reads like "id_tercero=5 and 1=1 and
    ''' [equipo] like '%x%'".
    ''' </summary>
    Protected Sub btn_buscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_buscar.Click
        'Actualice el criterio de búsqueda
        s_enlazarGrilla(" and " & f_str_obtenerFiltro())
    End Sub

    Protected Sub bti_actualizar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' A refresh re-runs the full bind, which also clears the search inputs, so the grid comes
        ' back unfiltered.
        s_enlazar(Me.a_int_idTerceroSeleccionado)
    End Sub
    Public Overrides Sub s_enlazar(ByVal p_int_idTercero As Int32)
        ' Llame al método heredado para que actualice los datos
        MyBase.s_enlazar(p_int_idTercero)

        ' Permissions only set Enabled; visibility is decided separately in s_mostrarControles and
        ' s_ocultarControles.
        Me.bti_nuevo.Enabled = a_obj_seg.f_bln_tienePermiso("equ_equipo", "crear")
        Me.bti_editar.Enabled = a_obj_seg.f_bln_tienePermiso("equ_equipo", "editar")

        bus_catalogo_equipo.s_limpiar()
        bus_sucursal.s_limpiar()
        txt_equipo.Text = ""
        txt_equipo_serial.Text = ""
        ' A zero or negative id hides every control and leaves the stored id unchanged.
        If p_int_idTercero > 0 Then
            Me.a_int_idTerceroSeleccionado = p_int_idTercero
            s_mostrarControles()
            s_enlazarGrilla()
            ' Three empty arguments go to the client function, plus the fragment "&ter=<id>" that
            ' carries the third party to the new-equipment form.
            bti_nuevo.OnClientClick = "popup_ventanaNuevo('equ_equipo','" & CStr("") & "' ,'" & CStr("") & "' ,'" & CStr("") & "' ,'" & "&ter=" & CStr(a_int_idTerceroSeleccionado) & "');return false;"


        Else
            s_ocultarControles()
        End If
    End Sub
    Sub s_mostrarControles()
        Me.gri_equipos.Visible = True
        Me.bti_editar.Visible = True
        ' Creation is shown only when f_bol_puedeCrear allows it, independent of the crear
        ' permission applied to Enabled.
        Me.bti_nuevo.Visible = f_bol_puedeCrear()

        lbl_id_catalogo_equipo.Text = Resources.res_metadata.cat_catalogo_equipo_catalogo_equipo
        lbl_id_sucursal.Text = Resources.res_metadata.ter_sucursal_sucursal

        lbl_equipo_serial.Text = Resources.res_metadata.equ_equipo_equipo_serial
        lbl_equipo.Text = Resources.res_metadata.equ_equipo_equipo
        lbl_subtipocatalogo.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_subtipocatalogo_subtipocatalogo")
        lbl_equipoPadre.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_padre")

        lbl_equipo.Visible = True
        lbl_id_catalogo_equipo.Visible = True
        lbl_id_sucursal.Visible = True
        lbl_equipo_serial.Visible = True
        lbl_equipoPadre.Visible = True
        lbl_subtipocatalogo.Visible = True
        txt_equipo.Visible = True
        txt_equipo_serial.Visible = True
        bus_catalogo_equipo.Visible = True
        bus_sucursal.Visible = True
        bus_subtipocatalogo.Visible = True
        bus_equipoPadre.Visible = True

        'Ajustes de filtros busquedas avanzadas
        bus_sucursal.a_str_filtros = "id_tercero=" & CStr(Me.a_int_idRegistro)
        bus_sucursal.s_enlazar()
        bus_subtipocatalogo.s_enlazar()
        bus_equipoPadre.a_str_filtros = "id_equipo=0 and id_tercero=" & CStr(Me.a_int_idTerceroSeleccionado)
        bus_equipoPadre.s_enlazar()

    End Sub
    Sub s_ocultarControles()
        Me.gri_equipos.Visible = False
        Me.bti_editar.Visible = False
        Me.bti_nuevo.Visible = False

        lbl_equipo.Visible = False
        lbl_id_catalogo_equipo.Visible = False
        lbl_id_sucursal.Visible = False
        lbl_equipo_serial.Visible = False
        lbl_equipoPadre.Visible = False
        lbl_subtipocatalogo.Visible = False
        txt_equipo.Visible = False
        txt_equipo_serial.Visible = False
        bus_catalogo_equipo.Visible = False
        bus_sucursal.Visible = False
        bus_subtipocatalogo.Visible = False
        bus_equipoPadre.Visible = False

    End Sub
    ''' <summary>
    ''' Returns true in a leaf company; otherwise it returns true only when equ_equipo is not a
    ''' multi-company table.
    ''' </summary>
    Public Function f_bol_puedeCrear() As Boolean
        If website.samm_web.web.f_bln_empresaActualEsHoja() Then
            Return True
        Else
            Return Not samm_logica.Aplicacion.f_bol_tablaMultiempresa("equ_equipo")
        End If
    End Function
    Private Sub s_enlazarGrilla(Optional ByVal p_str_filtro As String = "")
        'Enlaza la grilla con la información
        Dim l_str_ordenActual As String
        l_str_ordenActual = website.samm_web.web.f_str_leerPreferencia("samm_orden(equ_equipo)")

        ' An empty stored preference takes the columns the equipment page's grid shows, so the text
        ' appended after the top clause is never empty.
        If l_str_ordenActual = "" Then
            l_str_ordenActual = website.samm_web.web.f_str_columnasGrilla("equ_equipo", False, True)
        End If
        Dim l_obj_dtt As DataTable
        ' The third argument joins the top clause to the order columns; the company goes last, but
        ' only when equ_equipo is multi-company, and otherwise it is passed as an empty string.
        l_obj_dtt = samm_datos.equ_equipo.f_dttequ_equipos("id_tercero=" & CStr(a_int_idTerceroSeleccionado) & p_str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas("id_tercero=" & CStr(a_int_idTerceroSeleccionado), gri_equipos.s_obtenerNumeroRegistros()) & l_str_ordenActual, CStr(IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("equ_equipo"), website.samm_web.web.f_str_empresaActual(), "")))
        Me.gri_equipos.s_enlazar(l_obj_dtt, False)

    End Sub
    ''' <summary>
    ''' Only txt_equipo is cleared here; the other search inputs keep their values.
    ''' </summary>
    Private Sub s_estadoInicial()
        'Elimina los datos en pantalla
        Me.bti_editar.OnClientClick = "return false;"
        txt_equipo.Text = ""
    End Sub
    Function f_str_obtenerFiltro() As String
        Dim l_str_filtro As String
        l_str_filtro = "1=1"

        ' Single quotes are doubled, so O'Neil enters the LIKE literal as O''Neil.
        If Me.txt_equipo.Text <> "" Then l_str_filtro = l_str_filtro & " and [equipo] like '%" & Replace(Me.txt_equipo.Text, "'", "''") & "%'"

        ' A selector value of 0 or less means nothing is selected and adds no condition.
        If Me.bus_catalogo_equipo.ValorSeleccionado > 0 Then l_str_filtro = l_str_filtro & " and [id_catalogo.equipo] =" & CStr(Me.bus_catalogo_equipo.ValorSeleccionado)
        If Me.bus_sucursal.ValorSeleccionado > 0 Then l_str_filtro = l_str_filtro & " and [id_sucursal] =" & CStr(Me.bus_sucursal.ValorSeleccionado)

        If Me.txt_equipo_serial.Text <> "" Then l_str_filtro = l_str_filtro & " and [equipo_serial] like '%" & Replace(Me.txt_equipo_serial.Text, "'", "''") & "%'"

        If Me.bus_subtipocatalogo.ValorSeleccionado > 0 Then l_str_filtro = l_str_filtro & " and [cat_catalogo_equipo_id_subTipoCatalogo] =" & CStr(Me.bus_subtipocatalogo.ValorSeleccionado)
        If Me.bus_equipoPadre.ValorSeleccionado > 0 Then l_str_filtro = l_str_filtro & " and [id_equipo] =" & CStr(Me.bus_equipoPadre.ValorSeleccionado)
        Return l_str_filtro
    End Function
End Class
End Namespace
