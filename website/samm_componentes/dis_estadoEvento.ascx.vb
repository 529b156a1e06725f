' Provides an ASP.NET user control for entering, editing and searching one event-state record,
' made up of a name field and a code field. s_enlazar loads a record by id and picks an edit or
' read-only state, and s_cambiarEstadoControles restyles the text boxes for that state. The save
' button calls s_guardarFormulario, which inserts or updates through samm_datos.dis_estadoEvento,
' and then raises OnActualizaGrilla so the host can refresh its grid. In Buscar state, the same
' button instead sends a SQL filter built from the typed text. The inherited
' a_enu_estadoFormulario and a_int_idRegistroSeleccionado carry state between these calls.
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports website.samm_web
Imports website.samm_web.web

Namespace samm_componentes
''' <summary>
''' Relies on the formularioASCX base for the form state, the selected id, the permission flags,
''' resource lookup and the grid-refresh event used below.
''' </summary>
Public Class controles_seg_dis_estadoEvento
	Inherits formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_estadoEvento As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_estadoEvento As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_estadoEvento As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_estadoEvento_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_estadoEvento_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable for the loaded uid, and decides
    ''' between Editar and SoloLectura.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Propiedades web"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Label and summary texts are assigned only on the first request and are not reassigned on
        ' postbacks.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        ' Saving happens in Crear/Editar (the page's new and duplicate, and a loaded editable record),
        ' Consultar or Duplicar mode. Buscar only refreshes the grid with the filter.
        If a_enu_estadoFormulario = enu_estadoFormulario.Consultar Or a_enu_estadoFormulario = enu_estadoFormulario.Crear Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            'Graba el formulario
            s_guardarFormulario()

            'Desencadena el evento de actualización de la grilla de datos
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            'Desencadena el evento de actualización de la grilla de datos

            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))

        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Adds or removes the client-side help bubble handlers on both text boxes, depending on
        ' the checkbox.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

#Region "Procedimientos públicos"
    ''' <summary>
    ''' Muestra los valores de las tablas auxiliares en el control.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_estadoEvento.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "dis_estadoEvento_estadoEvento")
        lbl_estadoEvento_codigo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "dis_estadoEvento_estadoEvento_codigo")
        vlsFormulario.HeaderText = f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
    End Sub

    ''' <summary>
    ''' Permite hacer alguna acción adicional a cambiar el estado del control
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base change runs first, and the per-state CSS classes are then applied on top.
        ' States other than SoloLectura, Buscar and Editar keep whatever classes the text boxes
        ' already have.
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = enu_estadoFormulario.SoloLectura Then
            s_ocultarControlesBusqueda()

            txt_estadoEvento.CssClass = "txt_formulario_blo"
            txt_estadoEvento_codigo.CssClass = "txt_formulario_blo"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' Clears the fields on entering Buscar, so the filter starts from "1=1" unless the
            ' user types criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()

            txt_estadoEvento.CssClass = "txt_formulario_bus"
            txt_estadoEvento_codigo.CssClass = "txt_formulario_bus"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.Editar Then
            s_ocultarControlesBusqueda()

            txt_estadoEvento.CssClass = "txt_formulario"
            txt_estadoEvento_codigo.CssClass = "txt_formulario"
        End If
    End Sub

    ''' <summary>
    ''' Limpia los controles del formulario
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_estadoEvento.Text = ""
        txt_estadoEvento_codigo.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focuses the name box by its rendered ClientID, because the client sees the control's
        ' naming-container id rather than the server id.
        Me.SetFocus(txt_estadoEvento.ClientID)
    End Sub

    ''' <summary>
    ''' Muestra los datos del registro en el formulario.
    ''' </summary>
    ''' <param name="p_int_idRegistro" type="integer">
    ''' <para>
    ''' Id del registro que se desea editar en el formulario
    ''' </para>	
    ''' </param>	
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' An id of zero or less leaves the fields and the state untouched.
        If p_int_idRegistro > 0 Then
            Dim mi_dis_estadoEvento As New samm_datos.dis_estadoEvento(p_int_idRegistro, f_int_usuarioActual())

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = mi_dis_estadoEvento.f_str_getUid()

            ' Editability is checked by the record's uid and table name, not by its numeric id.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "dis_estadoEvento")

            If Not m_bol_registroEditable Then
                ' Auxiliary data is bound only for records that are not editable.
                mi_dis_estadoEvento.f_str_enlazarAuxiliares()
            End If


            txt_estadoEvento.Text = mi_dis_estadoEvento.a_str_estadoEvento
            txt_estadoEvento_codigo.Text = mi_dis_estadoEvento.a_str_estadoEvento_codigo

            ' Because the selected id was just set to a positive value, an editable record goes to
            ' Editar only when a_bln_puedeEditar is set. Otherwise it is shown as SoloLectura.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 And a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Editar
                ElseIf a_int_idRegistroSeleccionado > 0 And a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Editar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.SoloLectura
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.SoloLectura
            End If
        End If
    End Sub

    ''' <summary>
    ''' Guarda o actualiza la información del formulario
    ''' </summary>
    Public Sub s_guardarFormulario()
        ' The data object is built from the stored id, so an id of 0 means a new record is
        ' inserted and any other id updates that record.
        Dim mi_dis_estadoEvento As New samm_datos.dis_estadoEvento(a_int_idRegistroSeleccionado, f_int_usuarioActual())

        Dim resultado As String = ""

        mi_dis_estadoEvento.a_str_estadoEvento = txt_estadoEvento.Text
        mi_dis_estadoEvento.a_str_estadoEvento_codigo = txt_estadoEvento_codigo.Text

        'Si el ID del registro es cero
        If a_int_idRegistroSeleccionado = 0 Then

            'Inserta el registro en la base
            resultado = mi_dis_estadoEvento.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)

            'Guarda registros en las tablas intermedias si la intención del usuario es crear un duplicación
            If resultado = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
                ' Intermediate-table rows are copied from a_int_idRegistroDuplicar to the new id
                ' only after the insert returns an empty result and the state is Duplicar.
                Aplicacion.f_str_duplicarRegistroEnIntermedias("dis_estadoEvento", a_int_idRegistroDuplicar, mi_dis_estadoEvento.a_int_id, f_int_usuarioActual(), f_str_empresaActual("dis_estadoEvento"), f_str_licencia(True))
            End If
        Else
            'Actualiza el registro en la base
            resultado = mi_dis_estadoEvento.f_strActualizar(Nothing)
        End If

        ' A non-empty result from insert or update is treated as an error, and its text is
        ' appended to the resource message in the thrown exception.
        If resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & resultado)
        End If

        'Se vuelve a establecer el idRegistroSeleccionado
        If a_int_idRegistroSeleccionado <> mi_dis_estadoEvento.a_int_id Then
            ' After an insert, the data object's id replaces 0, so the next save updates this
            ' record instead of inserting another. The control states are then refreshed for the
            ' new id.
            a_int_idRegistroSeleccionado = mi_dis_estadoEvento.a_int_id

            s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' componer la cadena con los criterios de la busqueda
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starts from "1=1" so that each criterion can be appended with " and ". With both boxes
        ' empty, the filter returned is just "1=1".
        Dim p_str_filtro As String = "1=1"

        If txt_estadoEvento.Text <> "" Then
            ' Single quotes are doubled before the text is placed inside the LIKE literal. For
            ' example, O'Ka becomes "1=1 and [estadoEvento] like '%O''Ka%'", which matches the
            ' text anywhere in the column.
            p_str_filtro = p_str_filtro & " and [estadoEvento] like '%" & txt_estadoEvento.Text.Replace("'", "''") & "%'"
        End If

        If txt_estadoEvento_codigo.Text <> "" Then
            p_str_filtro = p_str_filtro & " and [estadoEvento_codigo] like '%" & txt_estadoEvento_codigo.Text.Replace("'", "''") & "%'"
        End If

        Return p_str_filtro
    End Function

#End Region

#Region "Procemientos privados"
    Private Sub establecerToolTipAyuda()
        ' The help text from res_campoAyuda is placed inside a single-quoted JavaScript string, so
        ' it is shown on click or focus. Blur or a keypress hides tbl_bocadillo.
        txt_estadoEvento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_estadoEvento_estadoEvento") & "')"
        txt_estadoEvento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_estadoEvento_estadoEvento") & "')"
        txt_estadoEvento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_estadoEvento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_estadoEvento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_estadoEvento_estadoEvento_codigo") & "')"
        txt_estadoEvento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_estadoEvento_estadoEvento_codigo") & "')"
        txt_estadoEvento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_estadoEvento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only the show handlers are cleared, so the onblur and onkeypress hide handlers stay on
        ' both boxes.
        txt_estadoEvento.Attributes("onclick") = ""
        txt_estadoEvento.Attributes("onfocus") = ""
        txt_estadoEvento_codigo.Attributes("onclick") = ""
        txt_estadoEvento_codigo.Attributes("onfocus") = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()

    End Sub

    Private Sub s_ocultarControlesBusqueda()

    End Sub
#End Region
End Class
End Namespace
