Imports System.Web
Imports System.Web.UI

Namespace samm_componentes
''' <summary>
''' Clase base para los componentes que se incorporan sobre las páginas de operación. Tomado de la herramienta Outsystems, adaptada sobre VB.NET
''' </summary>
''' <remarks></remarks>
Public Class Componente
    Inherits System.Web.UI.UserControl

#Region "Variables miembro"

    ''' <summary>
    ''' Initial instance only; s_validarBotones replaces it with one built from the current role and
    ''' permissions, and f_bln_validarPermiso reloads its role before each check.
    ''' </summary>
    Public a_obj_seg As New samm_logica.Seguridad
#End Region

#Region "Eventos"

    ''' <summary>
    ''' Se dispara para actualizar la grilla de un componente esclavo.
    ''' No genera el bubbling del postback del componente hasta la página
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ActualizaGrilla As EventHandler

    ''' <summary>
    ''' Al componente hay que mandarle la referencia de la popup a la que (si es el caso) pertenece el componente
    ''' </summary>
    ''' <remarks></remarks>
    Public a_obj_pop As samm_controles.popup

#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Contiene el Id. del registro con el que se trabaja en el componente
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_int_idRegistro() As Integer
        Get
            ' An unset key returns Nothing, which converts to 0, so an unbound component reports
            ' record 0.
            Return Me.ViewState("a_int_idRegistro")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idRegistro") = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' True by default, so accepting hides the owning popup; a derived component sets False to keep
    ''' it open.
    ''' </summary>
    Protected m_bln_cerrarAlAceptar As Boolean = True

    ''' <summary>
    ''' Read only inside s_validarBotones, so a new value takes effect on the next call to it.
    ''' </summary>
    Protected m_bln_bloquearBotones As Boolean = False
    Public Sub s_establecerBloqueo(ByVal p_bln As Boolean)
        m_bln_bloquearBotones = p_bln
    End Sub

#Region "Métodos"

    ''' <summary>
    ''' Método con que se controla la funcionalidad de los botones del componente. Habilita o 
    ''' inhabilita los botones según los permisos y si la empresa actual es hoja
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub s_validarBotones()

        ' Both naming styles are listed; names with no matching child are skipped. Any match must
        ' be a controles.BotonImagen, or the CType below throws.
        Dim lista As String() = New String() {"btnGuardar", "btn_guardar", _
                                               "btnNuevo", "btn_nuevo", _
                                               "btnAceptar", "btn_aceptar", _
                                               "bti_nuevo", "btiNuevo", _
                                               "imbGuardar", "imb_guardar", _
                                               "btiGuardar", "bti_guardar", _
                                               "bti_editar", "btiEditar"}

        a_obj_seg = New samm_logica.Seguridad(samm_web.web.f_str_rolActual(), samm_web.web.f_dtt_permisos)
        Dim lbtn As controles.BotonImagen

        For Each boton In lista
            If Not Me.FindControl(boton) Is Nothing Then
                lbtn = CType(Me.FindControl(boton), controles.BotonImagen)

                ' Checks run in order of priority: the explicit lock, then the leaf company, then
                ' the role permission.
                lbtn.Enabled = True

                If m_bln_bloquearBotones Then
                    lbtn.Enabled = False
                ElseIf Not samm_web.web.f_bln_empresaActualEsHoja() Then
                    lbtn.Enabled = False
                Else
                    ' Every listed button, including new and accept, is checked against the
                    ' "guardar" permission under Me.ID, so the ID must match the form name used in
                    ' the permissions.
                    lbtn.Enabled = a_obj_seg.f_bln_tienePermiso(Me.ID, "guardar")
                End If

            End If
        Next boton

    End Sub

    ''' <summary>
    ''' Enlaza un componente a un registro, luego de estar enlazado, al llamarse el método
    ''' VALIDARPAGE, se verán ocultos los botones que no aplican
    ''' </summary>
    ''' <param name="p_id"></param>
    ''' <remarks></remarks>
    Public Overridable Sub s_enlazar(ByVal p_id As Integer)

        a_int_idRegistro = p_id

        ' When no ID was assigned, it is derived from the type name, e.g.
        ' "ASP.componentes_cliente_ascx" gives "componentes_cliente". Only the part after the
        ' first dot is kept, and the last five characters are always dropped.
        If Me.ID Is Nothing Then
            Me.ID = Me.GetType.ToString
            If Me.ID.Contains(".") = True Then
                Me.ID = Me.ID.Split(".")(1)
            End If
            Me.ID = Me.ID.Substring(0, Me.ID.Length - 5)
        End If

        ' Must run after the ID is set, because the permission lookup uses Me.ID.
        Call s_validarBotones()

    End Sub

    ''' <summary>
    ''' Método para envio de parametros a los Componentes
    ''' </summary>
    ''' <remarks>especializado en Proyectos Outsystems</remarks>
    Public Overridable Sub s_establecerParametro(ByVal p_str As String)

    End Sub

    ''' <summary>
    ''' Evento utilizado para la aplicación de datos y el cierre de una popup
    ''' </summary>
    ''' <remarks></remarks>
    Public Event aceptar As EventHandler

    ''' <summary>
    ''' Heredar en los componentes para cararle un comportamiento definido al evento aceptar
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Overridable Overloads Sub OnAceptar(ByVal e As EventArgs)
        ' Handlers run before the popup visibility changes.
        RaiseEvent aceptar(Me, e)

        If Not a_obj_pop Is Nothing Then
            a_obj_pop.a_bol_visible = Not m_bln_cerrarAlAceptar
        End If
    End Sub

    ''' <summary>
    ''' Heredar en los componentes para cararle un comportamiento definido al evento aceptar
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Overridable Overloads Sub OnAceptar(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent aceptar(sender, e)
        If a_obj_pop IsNot Nothing Then

            a_obj_pop.a_bol_visible = Not m_bln_cerrarAlAceptar
            ' Only this overload also calls s_descargarViewState on the popup.
            Call a_obj_pop.s_descargarViewState()
        End If
    End Sub

    ''' <summary>
    ''' Método utilizado para validar el derecho a realizar una operación sobre el componente. (componentes de consulta)
    ''' </summary>
    ''' <param name="p_str_formulario"></param>
    ''' <param name="p_str_permiso"></param>
    ''' <param name="p_bln_formularioEsTabla"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function f_bln_validarPermiso(ByVal p_str_formulario As String, ByVal p_str_permiso As String, ByVal p_bln_formularioEsTabla As Boolean) As Boolean

        ' Starts as True; it becomes False either on the leaf-company rule or on the role check.
        f_bln_validarPermiso = True

        ' si el formulario es de consulta, y el formulario contra el que se esta validando es una tabla multiempresa
        ' debo validar que estoy en una empresa hoja
        If p_bln_formularioEsTabla AndAlso (samm_logica.Aplicacion.f_bol_tablaMultiempresa(p_str_formulario) And _
            Not samm_web.web.f_bln_empresaActualEsHoja()) Then
            ' A multi-company table outside a leaf company is refused without consulting the role.
            ' Because And does not short-circuit, both calls are always evaluated.
            Return False
        End If

        'en aquellos formularios que son tablas y son multiempresa solo permito
        'modificar en empresas hojas
        If f_bln_validarPermiso Then
            ' Reloads the permissions for the current role so the check uses the role active now.
            a_obj_seg.s_setPermisos(samm_web.web.f_str_rolActual())
            f_bln_validarPermiso = a_obj_seg.f_bln_tienePermiso(p_str_formulario, p_str_permiso)
        End If

    End Function
#End Region

#Region "Eventos del Objeto"

    ''' <summary>
    ''' Dispara el evento de actualización de la grilla del componente
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub OnActualizaGrilla(ByVal e As System.EventArgs)

        ' With no subscribers this does nothing.
        RaiseEvent ActualizaGrilla(Me, e)

    End Sub

#End Region

End Class
End Namespace
