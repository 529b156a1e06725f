Imports System.Data.Common
Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_logica
Imports samm_logica.Aplicacion
Imports samm_logica.enu_estadoFormulario
Imports website.samm_web.web

Namespace samm_componentes
''' <summary>
''' This form edits one doc_condicion record. It also builds the search filter and asks the parent
''' to refresh the grid.
''' </summary>
Public Class controles_seg_doc_condicion
    Inherits website.samm_web.formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_condicion As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_condicion As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_condicion As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_condicion_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_condicion_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_textoLibre As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_textoLibre As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents rfv_textoLibre As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As controles_general_bocadillo

    ''' <summary>
    ''' This is set in s_enlazar from whether the loaded record can be edited.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ' Nombre:		Page_Load
    ' Tipo:			Procedimiento
    ' Comentario:	Evento que se ejecuta cuando carga la pagina
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels are set only on the first load, and view state keeps them across postbacks.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    ' Nombre:		imbGuardar_Click
    ' Tipo:			Procedimiento
    ' Comentario:	Evento que se ejecuta cuando se oprime el boton de Guardar
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        'primero guardamos el registro
        If Me.a_enu_estadoFormulario = Nuevo Or Me.a_enu_estadoFormulario = Duplicar Then
            ' The record is saved first so the grid refresh that follows already shows it.
            s_guardarFormulario()
            'ahora actualizamos la grilla principal
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            'actualizamos el panel de botones
            CType(Me.Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()
        ElseIf Me.a_enu_estadoFormulario = Busqueda Then
            ' A search saves nothing and sends the built filter as the command argument.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ' Nombre:		chb_ayudaCampo_CheckedChanged
    ' Tipo:			Procedimiento
    ' Comentario:	Evento que se ejecuta cuando se cambia de opcion la ayuda contextual
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If Me.chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ' Nombre:		s_inicializarControles
    ' Tipo:			Procedimiento
    ' Comentario:	Inicializa los controles del formulario
    Sub s_inicializarControles()
        Me.lbl_condicion.Text = Resources.res_metadata.doc_condicion_condicion
        Me.lbl_condicion_codigo.Text = Resources.res_metadata.doc_condicion_condicion_codigo
        Me.lbl_textoLibre.Text = Resources.res_metadata.doc_condicion_textolibre

        Me.vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ' Nombre:      	s_cambiarEstadoControles
    ' Tipo:         Procedimiento 
    ' Comentario:   cambia el estado de los controles del formulario 
    Protected Overrides Sub s_cambiarEstadoControles()

        ' The base class runs first, and the CSS classes set below then apply the look for the
        ' current state.
        MyBase.s_cambiarEstadoControles()
        If Me.a_enu_estadoFormulario = Bloqueado Then
            s_ocultarControlesBusqueda()
            Me.txt_condicion.CssClass = "txt_formulario_blo"
            Me.txt_condicion_codigo.CssClass = "txt_formulario_blo"
            Me.rbl_textoLibre.CssClass = "rbl_blo"
        End If
        If Me.a_enu_estadoFormulario = Busqueda Then
            ' Fields are cleared on entering search so old values don't become filter terms.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            Me.txt_condicion.CssClass = "txt_formulario_bus"
            Me.txt_condicion_codigo.CssClass = "txt_formulario_bus"
            Me.rbl_textoLibre.CssClass = "rbl_bus"
        End If
        If Me.a_enu_estadoFormulario = Nuevo Or Me.a_enu_estadoFormulario = Duplicar Then
            s_ocultarControlesBusqueda()
            Me.txt_condicion.CssClass = "txt_formulario"
            Me.txt_condicion_codigo.CssClass = "txt_formulario"
            Me.rbl_textoLibre.CssClass = "rbl"
        End If
    End Sub

    ' Nombre:		s_limpiarControles
    ' Tipo:			Procedimiento
    ' Comentario:	Limpia los controles del formulario
    Public Overrides Sub s_limpiarControles()
        Me.txt_condicion.Text = ""
        Me.txt_condicion_codigo.Text = ""
        ' Setting Nothing leaves no option selected, so both the save and the filter treat the
        ' flag as unset.
        Me.rbl_textoLibre.SelectedValue = Nothing
    End Sub

    ' Nombre:		Focus
    ' Tipo:			Procedimiento
    ' Comentario:	Asigna el foco a los controles
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus goes to the condition text box through its client id.
        Me.SetFocus(Me.txt_condicion.ClientID)
    End Sub

    ' Nombre:		s_enlazar
    ' Tipo:			Procedimiento
    ' Comentario:	Carga el registro a editar y configura el formulario
    Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim l_doc_condicion As samm_datos.doc_condicion

        ' With an id of 0 or less nothing is loaded, and the fields and form state are left as
        ' they were.
        If p_int_idRegistro > 0 Then
            l_doc_condicion = New samm_datos.doc_condicion(p_int_idRegistro, f_int_usuarioActual())

            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = l_doc_condicion.f_str_getUid()
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, "doc_condicion")

            If Not m_bol_registroEditable Then l_doc_condicion.f_str_enlazarAuxiliares()

            Me.txt_condicion.Text = l_doc_condicion.a_str_condicion
            Me.txt_condicion_codigo.Text = l_doc_condicion.a_str_condicion_codigo
            If l_doc_condicion.a_bol_textoLibre = True Then
                Me.rbl_textoLibre.SelectedValue = "1"
            Else
                Me.rbl_textoLibre.SelectedValue = "0"
            End If

            ' The form ends Bloqueado unless the record is editable and the user has permission.
            ' Nuevo is a state imbGuardar_Click saves in, and because the id is nonzero the save
            ' updates the record.
            If m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 And Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo
                ElseIf Me.a_int_idRegistroSeleccionado > 0 And Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo
                Else
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Bloqueado
                End If
            Else
                Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Bloqueado
            End If
        End If
    End Sub

    ' Nombre:		s_guardarFormulario
    ' Tipo:			Procedimiento
    ' Comentario:	Inserta o actualiza un registro
    Sub s_guardarFormulario()
        Dim l_doc_condicion As samm_datos.doc_condicion = New samm_datos.doc_condicion(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual())
        Dim l_str_resultado As String = ""

        l_doc_condicion.a_str_condicion = Me.txt_condicion.Text
        l_doc_condicion.a_str_condicion_codigo = Me.txt_condicion_codigo.Text
        ' With no option chosen, a_bol_textoLibre keeps the value set by the constructor.
        ' Otherwise "1" converts to True and "0" to False.
        If Me.rbl_textoLibre.SelectedValue <> Nothing Then
            l_doc_condicion.a_bol_textoLibre = CType(Me.rbl_textoLibre.SelectedValue, Boolean)
        End If

        If Me.a_int_idRegistroSeleccionado = 0 Then
            'Insertamos un nuevo registro
            l_str_resultado = l_doc_condicion.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)

            ' This runs after the insert because it needs the new record's id. Related rows are
            ' copied from a_int_idRegistroDuplicar to that id.
            If l_str_resultado = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then f_str_duplicarRegistroEnIntermedias("doc_condicion", Me.a_int_idRegistroDuplicar, l_doc_condicion.a_int_id, f_int_usuarioActual(), f_str_empresaActual("doc_condicion"), f_str_licencia(True))

        Else
            'Actualizamos registro
            l_str_resultado = l_doc_condicion.f_strActualizar(Nothing)
        End If

        ' A non-empty result holds the error text. Throwing here also skips the grid and toolbar
        ' refresh in imbGuardar_Click.
        If l_str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_resultado)
        Else
            ' After an insert the id changes from 0 to the new one. Keeping it makes the next save
            ' update this record instead of inserting another, and the control state is refreshed
            ' for the saved record.
            If Me.a_int_idRegistroSeleccionado <> l_doc_condicion.a_int_id Then
                Me.a_int_idRegistroSeleccionado = l_doc_condicion.a_int_id
                s_cambiarEstadoControles()
            End If
        End If
    End Sub

    ' Nombre:		f_str_obtenerFiltro
    ' Tipo:			Funcion
    ' Comentario:	Devuelve el filtro a aplicar en consultas sobre la tabla doc_condicion
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim l_str_filtro As String

        ' The filter starts with "1=1" so every clause can begin with " and " whatever came
        ' before. With every field empty the filter stays "1=1" and matches all rows.
        l_str_filtro = "1=1"

        ' Quotes are doubled so the text stays inside the SQL literal, and the % on both sides
        ' matches it anywhere in the column. For example, ab'c becomes [condicion] like '%ab''c%'.
        If Me.txt_condicion.Text <> "" Then l_str_filtro = l_str_filtro & " and [condicion] like '%" & Replace(Me.txt_condicion.Text, "'", "''") & "%'"
        If Me.txt_condicion_codigo.Text <> "" Then l_str_filtro = l_str_filtro & " and [condicion_codigo] like '%" & Replace(Me.txt_condicion_codigo.Text, "'", "''") & "%'"
        ' An empty selection adds no clause. With condicion "ab" and "1" selected, the filter is
        ' "1=1 and [condicion] like '%ab%' and [textoLibre] = 1".
        If Me.rbl_textoLibre.SelectedValue <> "" Then l_str_filtro = l_str_filtro & " and [textoLibre] = " & Me.rbl_textoLibre.SelectedValue

        Return l_str_filtro
    End Function

    ' Nombre:		establecerToolTipAyuda
    ' Tipo:			Procedimiento
    ' Comentario:	Establece el valor de la propiedad ToolTip de los controles del formulario.
    '               Esta propiedad se encarga de mostrar una descripcion en los campos
    Private Sub establecerToolTipAyuda()
        Me.txt_condicion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_condicion_condicion & "')"
        Me.txt_condicion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_condicion_condicion & "')"
        ' Leaving the field or typing in it hides the help bubble.
        Me.txt_condicion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_condicion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_condicion_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_condicion_condicion_codigo & "')"
        Me.txt_condicion_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_condicion_condicion_codigo & "')"
        Me.txt_condicion_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_condicion_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.rbl_textoLibre.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_condicion_textolibre & "')"
        Me.rbl_textoLibre.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_condicion_textolibre & "')"
        ' While the pointer is over the list, the document mousedown handler is removed so
        ' choosing an option doesn't hide the bubble. It is restored on mouseout.
        Me.rbl_textoLibre.Attributes("onmouseover") = "document.onmousedown = null;"
        Me.rbl_textoLibre.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub

    ' Nombre:		quitarToolTipAyuda
    ' Tipo:			Procedimiento
    ' Comentario:	Elimina el valor de la propiedad ToolTip de los controles del formulario.
    '               Esta propiedad se encarga de mostrar una descripcion en los campos    
    Private Sub quitarToolTipAyuda()
        ' Only the handlers that show the bubble are cleared here, and the ones that hide it stay
        ' attached.
        Me.txt_condicion.Attributes("onclick") = ""
        Me.txt_condicion.Attributes("onfocus") = ""
        Me.txt_condicion_codigo.Attributes("onclick") = ""
        Me.txt_condicion_codigo.Attributes("onfocus") = ""
        Me.rbl_textoLibre.Attributes("onclick") = ""
        Me.rbl_textoLibre.Attributes("onfocus") = ""
    End Sub

    ' Nombre:		s_mostrarControlesBusqueda
    ' Tipo:			Procedimiento
    ' Comentario:	Muestra los controles adicionales al realizar la busqueda
    Private Sub s_mostrarControlesBusqueda()
    End Sub

    ' Nombre:		s_ocultarControlesBusqueda
    ' Tipo:			Procedimiento
    ' Comentario:	Oculta los controles adicionales de la busqueda
    Private Sub s_ocultarControlesBusqueda()
    End Sub

End Class
End Namespace
