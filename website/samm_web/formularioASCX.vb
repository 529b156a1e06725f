Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_web
''' <summary>
''' Base class for data-entry user controls. Its state lives in ViewState, so it survives postbacks.
''' Derived controls must contain "lbl_estadoformulario" and "imbGuardar", because their FindControl
''' results are dereferenced without a check.
''' </summary>
Public Class formularioASCX
    Inherits System.Web.UI.UserControl

    Public popup As samm_controles.popup

#Region "Propiedades"
    Public Property a_int_idRegistroSeleccionado As Integer
        Get
            ' A missing ViewState key converts to 0. In the same way, the Boolean properties read
            ' False until they are set.
            Return CType(ViewState("a_int_idRegistroSeleccionado"), Integer)
        End Get
        Set(ByVal value As Integer)
            ' When duplicating, clearing the selection to 0 first saves the old id as the copy
            ' source; clearing it again (already 0) keeps that source. It must be read before the
            ' assignment below overwrites it.
            If a_enu_estadoFormulario = enu_estadoFormulario.DuplicarCreacion And value = 0 And CInt(ViewState("a_int_idRegistroSeleccionado")) <> 0 Then
                a_int_idRegistroDuplicar = CInt(ViewState("a_int_idRegistroSeleccionado"))
            End If
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    Protected Property a_int_idRegistroDuplicar As Integer
        Get
            Return CType(ViewState("a_int_idRegistroDuplicar"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroDuplicar") = value
        End Set
    End Property

    Public Property a_str_uid As String
        Get
            Return CType(ViewState("a_str_uid"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_str_uid") = value
        End Set
    End Property

    Public Property a_bln_puedeEditar As Boolean
        Get
            Return CType(ViewState("a_bln_puedeEditar"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bln_puedeEditar") = value
        End Set
    End Property

    Public Property a_bln_puedeCrear As Boolean
        Get
            Return CType(ViewState("a_bln_puedeCrear"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bln_puedeCrear") = value
        End Set
    End Property

    Public Property a_bln_puedeBuscar As Boolean
        Get
            Return CType(ViewState("a_bln_puedeBuscar"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bln_puedeBuscar") = value

            ' Applied only on first load. On postbacks, s_cambiarEstadoControles decides
            ' visibility.
            If Not IsPostBack Then
                FindControl("imbGuardar").Visible = value
            End If
        End Set
    End Property

    Public Property a_enu_estadoFormulario As enu_estadoFormulario
        Get
            Return CType(ViewState("a_enu_estadoFormulario"), Integer)
        End Get
        Set(ByVal value As enu_estadoFormulario)
            ' Setting the state redraws the controls at once. Set the permissions and the selected
            ' id beforehand, or the save button's visibility is based on old values.
            ViewState("a_enu_estadoFormulario") = value

            s_cambiarEstadoControles()
        End Set
    End Property

    Public Property a_bln_atributoObligatorio As Boolean
        Get
            Return CType(ViewState("a_bln_atributoObligatorio"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bln_atributoObligatorio") = value
        End Set
    End Property
#End Region

#Region "Metodos Virtuales"

    Protected Sub SetFocus(ByVal controlId As String)
        ' Runs only when the user preference is "1". Focus waits 500 ms, and script errors are
        ' swallowed. The page must define DoFocusControl.
        If f_str_leerPreferencia("samm_focusForm") = "1" Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "FocusScript", "window.setTimeout('DoFocus()', 500);function DoFocus(){try {DoFocusControl('" & controlId & "')} catch (ex) {}}", True)
        End If
    End Sub

    Protected Overridable Sub s_cambiarEstadoControles()
        Dim calendario As website.samm_controles.fechaAvanzada
        Dim numero As System.Web.UI.WebControls.TextBox

        If a_enu_estadoFormulario = enu_estadoFormulario.Inactivo Then
            CType(FindControl("lbl_estadoformulario"), Label).Text = website.Resources.res_mensajes.formularioBloqueado
            FindControl("imbGuardar").Visible = False
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Consulta Then
            CType(FindControl("lbl_estadoformulario"), Label).Text = website.Resources.res_mensajes.formularioBusqueda
            FindControl("imbGuardar").Visible = a_bln_puedeBuscar
            ' Validation is off in search mode, so partly filled criteria can still be submitted.
            CType(FindControl("imbGuardar"), WebControls.ImageButton).CausesValidation = False
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Edicion And a_int_idRegistroSeleccionado > 0 Then
            CType(FindControl("lbl_estadoformulario"), Label).Text = website.Resources.res_mensajes.formularioEdicion
            CType(FindControl("imbGuardar"), WebControls.ImageButton).CausesValidation = True
            FindControl("imbGuardar").Visible = a_bln_puedeEditar
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.DuplicarCreacion Then
            CType(FindControl("lbl_estadoformulario"), Label).Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "formularioDuplica")
            CType(FindControl("imbGuardar"), WebControls.ImageButton).CausesValidation = True
            FindControl("imbGuardar").Visible = a_bln_puedeCrear
            ' A duplicate gets a blank document number and today's date. Both controls are
            ' optional in derived forms.
            numero = CType(FindControl("txt_documento_numero"), System.Web.UI.WebControls.TextBox)
            If Not numero Is Nothing Then numero.Text = ""
            calendario = CType(FindControl("fec_fecha_fh"), website.samm_controles.fechaAvanzada)
            If Not calendario Is Nothing Then calendario.FechaSeleccionada = Now()
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Edicion And a_int_idRegistroSeleccionado = 0 Then
            CType(FindControl("lbl_estadoformulario"), Label).Text = website.Resources.res_mensajes.formularioCreacion
            CType(FindControl("imbGuardar"), WebControls.ImageButton).CausesValidation = True
            FindControl("imbGuardar").Visible = a_bln_puedeCrear
            ' formNuevo.aspx keeps its field values. Other pages clear them unless
            ' a_bln_atributoObligatorio is set.
            If Not (Request.Url.Segments(Request.Url.Segments.Length - 1) = "formNuevo.aspx") Then
                If Not a_bln_atributoObligatorio Then s_limpiarControles()
            End If
        Else
            CType(FindControl("lbl_estadoformulario"), Label).Text = website.Resources.res_mensajes.noHaySeleccion
        End If
    End Sub

    ''' <summary>
    ''' Hook for derived forms; the base does nothing.
    ''' </summary>
    Public Overridable Sub s_limpiarControles()

    End Sub

    ''' <summary>
    ''' The base form applies no filter.
    ''' </summary>
    Public Overridable Function f_str_obtenerFiltro() As String
        Return ""
    End Function

#End Region

#Region "Eventos"
    Public Event ActualizaGrilla As EventHandler

    Protected Overridable Sub OnActualizaGrilla(e As EventArgs)
        RaiseEvent ActualizaGrilla(Me, e)
    End Sub
#End Region

#Region "Bubbling"
    ' Se sobrescribe el procesamiento de eventos para capturar los propios de la página
    Protected Overrides Function OnBubbleEvent(source As Object, e As EventArgs) As Boolean
        ' Returning True for "ActualizaGrilla" stops that command from bubbling further. Every
        ' other event returns False and keeps going to the parent.
        Dim res As Boolean = False

        If TypeOf e Is CommandEventArgs Then
            Dim ce As CommandEventArgs = DirectCast(e, CommandEventArgs)
            Select Case ce.CommandName
                Case "ActualizaGrilla"
                    OnActualizaGrilla(ce)
                    res = True
            End Select
        End If

        Return res
    End Function

    ''' <summary>
    ''' If the current role has active subtype permissions for this document type, the filter limits
    ''' results to those subtypes. Otherwise it filters by type only, for example
    ''' "id_tipoDocumento=3".
    ''' </summary>
    Public Overridable Function f_str_obtenerFiltroDocumento(ByVal t_int_tipoDocumento As enu_tipoDocumento) As String
        Dim dttSubtipoPermitidos As DataTable
        Dim res As String

        dttSubtipoPermitidos = f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & f_str_rolActual() & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & t_int_tipoDocumento & ")", , , f_str_empresaActual)
        res = ""

        If dttSubtipoPermitidos.Rows.Count > 0 Then
            res = "id_tipoDocumento=" & t_int_tipoDocumento & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & f_str_rolActual() & " and active = 1) "
        Else
            res = "id_tipoDocumento=" & t_int_tipoDocumento
        End If

        Return res
    End Function
#End Region
End Class
End Namespace
