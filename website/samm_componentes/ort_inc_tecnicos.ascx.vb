' Lists the technicians assigned to a technical report and lets the user add or remove them.
' s_enlazar loads the report's ort_programacion rows into gri_tecnicos, then s_estadoInicial
' resets the picker to search mode, and s_cambiarEstadoControlesTecnicos finally enables or
' disables the editing controls according to f_bol_puedereportar. Adding reads the chosen
' technicians from either cbl_tecnicos or busTecnicos, depending on rblFiltroTecnicos, and
' removing uses the grid's selected value; both delegate to samm_logica.Reporte and rebind on an
' empty response. Users with a provider role are limited to technicians who are contacts of their
' own third party.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_ort_inc_tecnicos
    Inherits Componente

    ''' <summary>
    ''' Instance fields are not kept between requests, so every handler rebuilds this report object
    ''' from a_int_idReporte when it is Nothing.
    ''' </summary>
    Dim m_obj_reporte As capadatos.samm_datos.ort_reporteTecnico

#Region "Metodos: "

#Region "Publicos:"
    ''' <summary>
    ''' Kept in ViewState so the report id survives postbacks; reading it before it is set yields 0,
    ''' because CType of Nothing to Integer gives 0.
    ''' </summary>
    Public Property a_int_idReporte() As Integer
        Get
            a_int_idReporte = CType(ViewState("a_int_idReporte"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idReporte") = value
        End Set
    End Property

    ''' <summary>
    ''' Sends the comma-separated ids from f_str_tecnicosAsignados to the business layer. An empty
    ''' response means success and triggers a rebind; any other response is shown in lbl_mensaje.
    ''' </summary>
    Protected Sub bti_agregar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_agregar.Click
        If m_obj_reporte Is Nothing Then
            m_obj_reporte = New capadatos.samm_datos.ort_reporteTecnico(a_int_idReporte, -1)
        End If

        Dim l_str_respuesta As String = samm_logica.Reporte.f_str_agregarTecnico(f_str_tecnicosAsignados(), m_obj_reporte, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual("ort_programacion"), samm_web.web.f_str_licencia(True))

        If l_str_respuesta = "" Then
            s_enlazar(a_int_idRegistro)
        Else
            ' A numeric response is a code, turned into display text by
            ' f_str_MensajeCruceProgramacion; for example "7" becomes the message for code 7.
            If IsNumeric(l_str_respuesta) Then
                l_str_respuesta = samm_web.web.f_str_MensajeCruceProgramacion(CType(l_str_respuesta, Integer))
            End If

            lbl_mensaje.Text = l_str_respuesta
        End If
    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click
        If m_obj_reporte Is Nothing Then
            m_obj_reporte = New capadatos.samm_datos.ort_reporteTecnico(a_int_idReporte, -1)
        End If

        ' With no grid selection (value 0) the click does nothing and shows no message.
        If (gri_tecnicos.a_int_valorSeleccionado > 0) Then
            Dim l_str_respuesta As String = samm_logica.Reporte.f_str_quitarTecnico(gri_tecnicos.a_int_valorSeleccionado, m_obj_reporte, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual("ort_programacion"), samm_web.web.f_str_licencia(True))

            If l_str_respuesta = "" Then
                s_enlazar(a_int_idRegistro)
            Else

                lbl_mensaje.Text = l_str_respuesta
            End If
        End If
    End Sub

    ''' <summary>
    ''' Value 1 shows a checkbox list of technicians already scheduled with id_tipoprogramacion 3 on
    ''' this report's OTs who are not yet active on the report; any other value shows the search
    ''' control, filtered to enabled technicians not yet active on the report.
    ''' </summary>
    Protected Sub rblFiltroTecnicos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rblFiltroTecnicos.SelectedIndexChanged


        Dim l_int_tercero As Integer = samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual)
        Dim l_str_OTs As String = f_str_OTsPorReporte(a_int_idReporte)
        ' Substituting "0" keeps the IN list in the queries below from being empty.
        If l_str_OTs = "" Then l_str_OTs = "0"

        Dim l_dtt_tecnicos As DataTable = Nothing

        If rblFiltroTecnicos.SelectedValue = 1 Then
            ' Providers get the same query plus a restriction to users who are contacts of their
            ' authenticated third party.
            If samm_logica.Perfil.f_bool_esProveedor(samm_web.web.f_str_rolActual, samm_web.web.f_str_empresaActual) Then
                l_dtt_tecnicos = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id_cargo in (select id from seg_cargo where estecnico=1) and id_usuario in (select id_usuario from view_ter_contacto where id_tercero=" & l_int_tercero & " ) and id in (select id_usuario from ort_programacion where (active=1 and id_tipoprogramacion=" & 3 & " and [id_documento.ot] in(" & l_str_OTs & ")) and id_usuario not in (select distinct id_usuario from ort_programacion where active=1 and id_reporteTecnico=" & a_int_idRegistro & "))", "", "id,nombre", samm_web.web.f_str_empresaActual("seg_usuario"))
            Else

                l_dtt_tecnicos = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id_cargo in (select id from seg_cargo where estecnico=1) and id in (select id_usuario from ort_programacion where (active=1 and id_tipoprogramacion=" & 3 & "  and [id_documento.ot] in(" & l_str_OTs & ")) and id_usuario not in (select distinct id_usuario from ort_programacion where active=1 and id_reporteTecnico=" & a_int_idRegistro & "))", "", "id,nombre", samm_web.web.f_str_empresaActual("seg_usuario"))
            End If

            cbl_tecnicos.DataSource = l_dtt_tecnicos

            cbl_tecnicos.DataTextField = "nombre"

            cbl_tecnicos.DataValueField = "id"

            cbl_tecnicos.DataBind()

            busTecnicos.Visible = False

            cbl_tecnicos.Visible = True
        Else

            If samm_logica.Perfil.f_bool_esProveedor(samm_web.web.f_str_rolActual, samm_web.web.f_str_empresaActual) Then
                Me.busTecnicos.a_str_filtroTemporal = "habilitado=1 and id not in (select distinct id_usuario from ort_programacion where active=1 and id_reporteTecnico=" & a_int_idRegistro & ") and id_cargo in (select id from seg_cargo where estecnico=1) " & " and id_usuario in (select id_usuario from view_ter_contacto where id_tercero=" & l_int_tercero & " )"
            Else
                Me.busTecnicos.a_str_filtroTemporal = "habilitado=1 and id not in (select distinct id_usuario from ort_programacion where active=1 and id_reporteTecnico=" & a_int_idRegistro & ") and id_cargo in (select id from seg_cargo where estecnico=1)"
            End If


            busTecnicos.Visible = True
            cbl_tecnicos.Visible = False
        End If

        ' Rebinds the search control in both modes, so it picks up the new filter even while
        ' hidden.
        busTecnicos.s_enlazar()
    End Sub

    ''' <summary>
    ''' Builds a comma-separated list of the user ids scheduled on the report, grouped by id_usuario
    ''' through the filter text; returns "" when there are none.
    ''' </summary>
    Private Function f_str_tecnicosReporte(p_int_idReporte As Integer) As String

        Dim l_str_tecnicos As String = ""

        Dim l_dtt_tecnicos As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & p_int_idReporte & ") group by (id_usuario", "id_usuario", "id_usuario", samm_web.web.f_str_empresaActual)

        If l_dtt_tecnicos.Rows.Count > 0 Then

            For Each l_dtr_tecnicos As DataRow In l_dtt_tecnicos.Rows

                If l_str_tecnicos <> "" Then l_str_tecnicos += ","

                l_str_tecnicos &= l_dtr_tecnicos("id_usuario")

            Next

        End If

        f_str_tecnicosReporte = l_str_tecnicos

    End Function

    ''' <summary>
    ''' Choosing a technician in the search control enables bti_agregar only when
    ''' f_bln_empresaActualEsHoja returns true.
    ''' </summary>
    Protected Sub busTecnicos_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles busTecnicos.seleccionar
        lbl_mensaje.Text = ""

        Dim l_str_OTs As String = f_str_OTsPorReporte(a_int_idReporte)

        If busTecnicos.ValorSeleccionado <> "" Then
            Me.bti_agregar.Enabled = samm_web.web.f_bln_empresaActualEsHoja()
        Else
            Me.bti_agregar.Enabled = False
        End If


        ' If any OT of the report is in a state whose type has editaDocumento = 0, adding stays
        ' disabled regardless of the selection above.
        If l_str_OTs <> "" Then
            If capadatos.samm_datos.doc_documento_ot.f_dttdoc_documento_otes("doc_documento_ot_doc_estadoTipoDocumento_editaDocumento = 0 and id in (" & l_str_OTs & ")", "", "id", "").Rows.Count > 0 Then Me.bti_agregar.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Sorting drops the grid's selection, so removing is disabled until a row is chosen again.
    ''' </summary>
    Protected Sub gri_tecnicos_Ordenar(sender As Object, e As EventArgs) Handles gri_tecnicos.Ordenar
        Me.bti_eliminar.Enabled = False
    End Sub

    ''' <summary>
    ''' Paging drops the selection in the same way as sorting.
    ''' </summary>
    Protected Sub gri_tecnicos_Paginar(sender As Object, e As EventArgs) Handles gri_tecnicos.Paginar
        Me.bti_eliminar.Enabled = False
    End Sub

    ''' <summary>
    ''' Removing is allowed only while the grid holds more than one row, so the last technician
    ''' cannot be removed; with 1 row the button stays disabled.
    ''' </summary>
    Protected Sub gri_tecnicos_Seleccionar(sender As Object, e As EventArgs) Handles gri_tecnicos.Seleccionar
        Me.bti_eliminar.Enabled = (gri_tecnicos.f_dtt_tabla.Rows.Count > 1)
    End Sub

    ''' <summary>
    ''' Enables adding as soon as one checked item is found and stops there; if no item is checked
    ''' it ends disabled, and with an empty list the button keeps its previous state.
    ''' </summary>
    Protected Sub cbl_tecnicos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbl_tecnicos.SelectedIndexChanged
        For Each li_listadoTecnico As ListItem In cbl_tecnicos.Items
            If li_listadoTecnico.Selected Then
                Me.bti_agregar.Enabled = True
                Exit Sub
            Else
                Me.bti_agregar.Enabled = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Order matters: the id is stored before the report object is built, the grid is loaded,
    ''' s_estadoInicial then resets the picker, and s_cambiarEstadoControlesTecnicos runs last so
    ''' its enabling overrides the reset.
    ''' </summary>
    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        lbl_mensaje.Text = ""
        Dim l_int_tercero As Integer = samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual)
        a_int_idReporte = p_id

        If m_obj_reporte Is Nothing Then
            m_obj_reporte = New capadatos.samm_datos.ort_reporteTecnico(a_int_idReporte, -1)
        End If

        If samm_logica.Perfil.f_bool_esProveedor(samm_web.web.f_str_rolActual, samm_web.web.f_str_empresaActual) Then

            ' A provider's grid is rebound only when their third party is the provider on one of
            ' the report's OTs; otherwise the grid keeps whatever it held before.
            If f_bol_clienteAutenticadoEsProveedor(l_int_tercero, a_int_idReporte) Then

                Dim l_dtt_programacion As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & a_int_idReporte, "", "distinct id_usuario as id,seg_usuario_usuario,seg_usuario_nombre,seg_usuario_profesion,seg_usuario_costoHora,seg_usuario_id_cargo", samm_web.web.f_str_empresaActual("ort_programacion"))

                ' The cargo name is not part of the query, so it is added as a column and filled
                ' by loading one seg_cargo per row.
                l_dtt_programacion.Columns.Add("seg_cargo_cargo")

                For Each ldr_reporte As DataRow In l_dtt_programacion.Rows
                    Dim l_obj_cargo As New capadatos.samm_datos.seg_cargo(CType(ldr_reporte("seg_usuario_id_cargo"), Integer), -1)
                    ldr_reporte("seg_cargo_cargo") = l_obj_cargo.a_str_cargo
                Next

                gri_tecnicos.s_enlazar(l_dtt_programacion, False)

                ' Setting -1 leaves the grid with no selected row after binding.
                gri_tecnicos.a_int_indiceSeleccionado = -1

                'oculto el radio button si es un tecnico de proveeedor y no existe OT sobre el reporte
                If Not f_bol_existeOTEnReporte(a_int_idReporte) Then
                    rblFiltroTecnicos.Visible = False
                End If
            End If
        Else

            ' Non-provider users always see every technician scheduled on the report.
            Dim l_dtt_programacion As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & a_int_idReporte, "", "distinct id_usuario as id,seg_usuario_usuario,seg_usuario_nombre,seg_usuario_profesion,seg_usuario_costoHora,seg_usuario_id_cargo", samm_web.web.f_str_empresaActual("ort_programacion"))

            l_dtt_programacion.Columns.Add("seg_cargo_cargo")

            For Each ldr_reporte As DataRow In l_dtt_programacion.Rows
                Dim l_obj_cargo As New capadatos.samm_datos.seg_cargo(CType(ldr_reporte("seg_usuario_id_cargo"), Integer), -1)
                ldr_reporte("seg_cargo_cargo") = l_obj_cargo.a_str_cargo
            Next

            gri_tecnicos.s_enlazar(l_dtt_programacion, False)

            gri_tecnicos.a_int_indiceSeleccionado = -1

        End If

        s_estadoInicial()

        If Not m_obj_reporte Is Nothing Then s_cambiarEstadoControlesTecnicos(m_obj_reporte.a_int_id)
    End Sub

    ''' <summary>
    ''' Returns the picker to search mode (value 2), rebuilds its filter the same way as the filter
    ''' change handler does, clears the search, and clears the grid selection so removing starts
    ''' disabled.
    ''' </summary>
    Public Sub s_estadoInicial()
        Dim l_int_tercero As Integer = samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual)

        rblFiltroTecnicos.SelectedValue = 2

        If samm_logica.Perfil.f_bool_esProveedor(samm_web.web.f_str_rolActual, samm_web.web.f_str_empresaActual) Then
            Me.busTecnicos.a_str_filtroTemporal = "habilitado=1 and id not in (select distinct id_usuario from ort_programacion where active=1 and id_reporteTecnico=" & a_int_idRegistro & ") and id_cargo in (select id from seg_cargo where estecnico=1) " & " and id_usuario in (select id_usuario from view_ter_contacto where id_tercero=" & l_int_tercero & " )"
        Else
            Me.busTecnicos.a_str_filtroTemporal = "habilitado=1 and id not in (select distinct id_usuario from ort_programacion where active=1 and id_reporteTecnico=" & a_int_idRegistro & ") and id_cargo in (select id from seg_cargo where estecnico=1)"
        End If

        busTecnicos.s_limpiar()
        busTecnicos.Visible = True
        cbl_tecnicos.Visible = False

        gri_tecnicos.a_int_valorSeleccionado = 0
        bti_eliminar.Enabled = False
    End Sub

    ''' <summary>
    ''' In checkbox mode the checked values are joined; for checked values 4 and 9 the text becomes
    ''' ",4,9" and Substring(1) gives "4,9". With nothing checked the result is "". In search mode
    ''' the search control's value is returned as is.
    ''' </summary>
    Public Function f_str_tecnicosAsignados() As String

        Dim l_str_tecnicos As String
        If rblFiltroTecnicos.SelectedValue = 1 Then
            Dim l_str_coleccion As String = ""

            For Each li_listadoTecnico As ListItem In cbl_tecnicos.Items
                If li_listadoTecnico.Selected Then
                    l_str_coleccion = l_str_coleccion + "," & li_listadoTecnico.Value
                End If
            Next
            l_str_tecnicos = If(l_str_coleccion = "", "", l_str_coleccion.Substring(1))
        Else
            l_str_tecnicos = busTecnicos.ValorSeleccionado
        End If

        f_str_tecnicosAsignados = l_str_tecnicos

    End Function

    ''' <summary>
    ''' Loads the OT of each programming row on the report and returns True at the first whose
    ''' provider third party is non-zero and equals the given id; otherwise returns False, including
    ''' when the report has no rows.
    ''' </summary>
    Public Function f_bol_clienteAutenticadoEsProveedor(p_int_idClienteAutenticado As Integer, p_int_idReporte As Integer) As Boolean

        Dim l_dtt_programacion As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & p_int_idReporte, "", "[id_documento.ot]", samm_web.web.f_str_empresaActual)

        If l_dtt_programacion.Rows.Count > 0 Then

            For Each ldr_programacion As DataRow In l_dtt_programacion.Rows

                Dim l_obj_ot As capadatos.samm_datos.doc_documento_ot = New capadatos.samm_datos.doc_documento_ot(CType(ldr_programacion("id_documento.ot"), Integer), -1)

                If l_obj_ot.a_int_id_tercero_proveedor <> 0 Then
                    If p_int_idClienteAutenticado = l_obj_ot.a_int_id_tercero_proveedor Then
                        Return True
                    End If
                End If


            Next

        End If

        Return False
    End Function

    Public Function f_bol_existeOTEnReporte(p_int_idReporte As Integer) As Boolean

        Dim l_dtt_programacion As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & p_int_idReporte, "", "[id_documento.ot]", samm_web.web.f_str_empresaActual)

        If l_dtt_programacion.Rows.Count > 0 Then

            For Each ldr_programacion As DataRow In l_dtt_programacion.Rows


                ' Returns True at the first row with a non-zero OT id.
                If ldr_programacion("id_documento.ot") <> 0 Then Return True


            Next

        End If

        Return False
    End Function

    ''' <summary>
    ''' Duplicates are not removed: rows with OT ids 12, 12 and 30 give "12,12,30". With no rows the
    ''' result is "".
    ''' </summary>
    Public Function f_str_OTsPorReporte(p_int_idReporte As Integer) As String
        Dim l_str_ots As String = ""

        Dim l_dtt_ots As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & p_int_idReporte, "", "[id_documento.ot]", samm_web.web.f_str_empresaActual)

        If l_dtt_ots.Rows.Count > 0 Then

            For Each ldr_programacion As DataRow In l_dtt_ots.Rows
                l_str_ots = l_str_ots & "," & ldr_programacion("id_documento.ot")
            Next
        End If

        Return If(l_str_ots = "", "", l_str_ots.Substring(1))
    End Function

    Private Sub s_cambiarEstadoControlesTecnicos(p_int_reporte As Integer)
        ' Does nothing for a report id of 0 or less, which leaves the states set by
        ' s_estadoInicial in place.
        If p_int_reporte > 0 Then

            ' One permission result drives all five controls, enabling or disabling them together;
            ' it can re-enable bti_eliminar even when no grid row is selected.
            Dim l_bol_puedeReportar As Boolean = samm_logica.Reporte.f_bol_puedereportar(p_int_reporte, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual())

            bti_agregar.Enabled = l_bol_puedeReportar
            bti_eliminar.Enabled = l_bol_puedeReportar
            busTecnicos.a_bol_deshabilitar = Not l_bol_puedeReportar
            rblFiltroTecnicos.Enabled = l_bol_puedeReportar
            gri_tecnicos.a_bln_noSeleccionable = Not l_bol_puedeReportar
        End If
    End Sub


#End Region

#End Region

End Class
End Namespace
