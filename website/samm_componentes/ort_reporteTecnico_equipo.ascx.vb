' Edits the single observation text tied to one technical report and one OT. The report id, OT id
' and loaded record id are kept in ViewState so they survive postbacks, and an unset value reads
' as 0. a_int_reporte must be set before s_enlazar, because the lookup filters on both ids.
' s_enlazar loads the first matching record into the text box and remembers its id. If a record
' was found, it also enables or disables editing based on reporting permission. Save inserts a
' record when no id is known; otherwise it updates the known one. After an insert it stores the
' new id, so later saves update that record.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports website.samm_web.web
Imports capadatos.samm_datos

Namespace samm_componentes
Partial Class controles_ort_ort_reporteTecnico_equipo
    Inherits Componente

    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return CInt(Me.ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property 'a_int_idRegistroSeleccionado

    ''' <summary>
    ''' Id of the loaded observation record; 0 means none exists yet and the next save inserts.
    ''' </summary>
    Public Property m_int_observacion() As Integer
        Get
            Return CInt(Me.ViewState("m_int_observacion"))
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("m_int_observacion") = value
        End Set
    End Property 'm_int_observacion

    Private Property m_obj_reporte() As ort_reporteTecnico_ot
        Get
            Return DirectCast(Me.ViewState("m_obj_reporte"), ort_reporteTecnico_ot)
        End Get
        Set(ByVal value As ort_reporteTecnico_ot)
            Me.ViewState("m_obj_reporte") = value
        End Set
    End Property 'm_obj_reporte

    Public Property a_int_reporte() As Integer
        Get
            Return CInt(Me.ViewState("a_int_reporte"))
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_reporte") = value
        End Set
    End Property 'a_int_reporte

    Private Property a_int_idOt() As Integer
        Get
            Return CInt(Me.ViewState("a_int_idOt"))
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idOt") = value
        End Set
    End Property 'a_int_idOt

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        a_int_idOt = p_id
        ' The filter is built by concatenation; for example, report 4 and p_id 12 give
        ' "id_reporteTecnico=4 and [id_documento.ot]=12", and "top 1" limits the result to at most
        ' one row.
        Dim dtt_datos As DataTable = ort_reporteTecnico_ot.f_dttort_reporteTecnico_otes("id_reporteTecnico=" & a_int_reporte & " and [id_documento.ot]=" & p_id, "", "top 1 id,[id_documento.ot] as id_ot,id_reporteTecnico,observaciones", "")

        If dtt_datos.Rows.Count > 0 Then
            txt_observaciones.Texto = CStr(dtt_datos.Rows(0)("observaciones"))
            m_int_observacion = CInt(dtt_datos.Rows(0)("id"))
        Else
            txt_observaciones.Texto = ""
            m_int_observacion = 0
        End If
        Dim seg As New samm_logica.Seguridad
        seg.s_setPermisos(CInt(f_str_rolActual()))
        lbl_observaciones.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "observaciones")
        ' Permission rules are applied only to an existing observation; with no record the
        ' controls keep their current state.
        If m_int_observacion > 0 Then
            Dim obj_observacion As New ort_reporteTecnico_ot(m_int_observacion, f_int_usuarioActual)
            s_cambiarestadoControlesObservacion()
        End If
    End Sub 's_enlazar

    Protected Sub imbAceptar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles btiGuardar.Click
        s_guardarObservacion()
    End Sub 'imbAceptar_Click

    Protected Sub s_guardarObservacion()
        Dim obj_reporteObservacion As ort_reporteTecnico_ot
        ' Both branches then receive the same fields, so an update overwrites the OT, report and
        ' text with the current values.
        If m_int_observacion > 0 Then
            obj_reporteObservacion = New ort_reporteTecnico_ot(m_int_observacion, f_int_usuarioActual)
        Else
            obj_reporteObservacion = New ort_reporteTecnico_ot(f_int_usuarioActual)

        End If
        obj_reporteObservacion.a_bol_active = True

        obj_reporteObservacion.a_int_id_documento_ot = a_int_idOt
        obj_reporteObservacion.a_int_id_reporteTecnico = a_int_reporte
        obj_reporteObservacion.a_str_observaciones = txt_observaciones.Texto

        If m_int_observacion = 0 Or m_int_observacion = 0 Then
            obj_reporteObservacion.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
            ' Storing the generated id makes a second click on the same page update this record
            ' instead of inserting another.
            m_int_observacion = obj_reporteObservacion.a_int_id
        Else
            obj_reporteObservacion.a_int_id = m_int_observacion
            obj_reporteObservacion.f_strActualizar(Nothing)
        End If
    End Sub 's_guardarObservacion

    Private Sub s_cambiarestadoControlesObservacion()
        ' With a_int_reporte at 0 nothing changes; otherwise the Save button and the text box both
        ' follow the f_bol_puedereportar result for the current user and company.
        If a_int_reporte > 0 Then
            Dim bol_reportar As Boolean = samm_logica.Reporte.f_bol_puedereportar(a_int_reporte, f_int_usuarioActual(), f_str_empresaActual())
            btiGuardar.Enabled = bol_reportar
            txt_observaciones.a_bol_deshabilitar = Not bol_reportar
        End If
    End Sub
End Class
End Namespace
