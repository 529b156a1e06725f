' An ASP.NET user control that loads, edits, saves and searches dis_motivoEvento records, which
' have two text fields and three yes/no radio lists. The form state in a_enu_estadoFormulario,
' inherited from the base class, drives all of it. s_enlazar loads a record by id and chooses
' Inserccion or Consulta, and s_cambiarEstadoControles restyles the inputs for each state. The
' save button either stores the record through s_guardarFormulario or, in Busqueda, builds a
' filter string. Both results reach the host through OnActualizaGrilla command events.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_seg_dis_motivoEvento
    Inherits website.samm_web.formularioASCX

#Region "Indice:"
    'Propiedades
    '   a_int_idRegistroSeleccionado
    '       Obtiene un valor para editar la tabla dis_motivoEvento
    '   a_enu_estadoFormulario()
    '       Establece o retorna el estado del formulario

    'Variables privadas
    '   m_bol_registroEditable
    '       indica si el registro seleccionad es o no editable (dis_motivoEvento)

    'Metodos privados
    '   s_inicializarControles
    '       establece el texto de las etiquetas
    '   s_cambiarEstadoControles
    '       modifica el estado de los controles en función del estado del formulario
    '   s_mostrarControlesBusqueda
    '       hace visibles los controles de búsqueda
    '   s_ocultarControlesBusqueda
    '       hace invisibles los controles de búsqueda
    '   f_str_obtenerFiltro
    '       devuelve una cadena con el criterio de filtrado
    '   s_guardarFormulario
    '       almacena el objeto dis_motivoEvento en la base de datos,tanto nuevo como uno a modificar
    '   establecerToolTipAyuda
    '       establece los toolTip de los campos del formulario
    '   quitarToolTipAyuda
    '       elimina los toolTip de los campos del formulario

    'Métodos publicos(ancestros)
    '   Focus
    '       coloca el foco del cursor en la primera caja de texto del formulario 
    '   s_limpiarControles
    '       limpia los controles del formulario
    '   s_enlazar
    '       muestra el objeto dis_motivoEvento dado su ID

#End Region

#Region "Controles actuales:"
    'tbl_contenido
    'tbl_formulario  'dis_motivoEvento
    '   pan_formulario
    '   ToggleButtonExtender1 estado formulario
    '   lbl_estadoFormulario   muestra el estado=Búsqueda, Inserción, Edición   10
    '   ayudaCampo     boton para mostrar tooltip para lospaarmetros de los campos
    '                   field required validator 
    '   lbl_motivoEvento Motivo Evento
    '   txt_motivoEvento
    '   rfv_motivoEvento
    '   lbl_motivoEvento_codigo Codigo
    '   txt_motivoEvento_codigo
    '   lbl_responsableServicio
    '   rbl_responsableServicio
    '   rfv_responsableServicio
    '   lbl_VaradaProduccion
    '   rbl_VaradaProduccion
    '   rfv_VaradaProduccion
    '   lbl_esFalla
    '   rbl_esFalla
    '   rfv_esFalla
    '   vlsFormulario   validation summary para el mensaje de campos obligatorios
    '   imbGuardar      boton con la imagen para guardar
    '   hddEstadoFormulario   campo oculto para almacenar el estado del formulario
    '


#End Region

    ''' <summary>
    ''' Set only by s_enlazar from samm_logica.Aplicacion.f_bol_registroEditable. As an instance
    ''' field it does not survive to the next request, so later requests see False until s_enlazar
    ''' runs again.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Eventos de la pagina:"
    ''' <summary>
    ''' Label texts are assigned only on the first GET; on postbacks the labels keep their text
    ''' through view state, so re-running s_inicializarControles is not needed.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                        Handles Me.Load
        If Not IsPostBack Then

            s_inicializarControles()

        End If
    End Sub
#End Region

#Region "Eventos de los controles:"
    '================================================================================
    'LOS EVENTOS QUE SE PRODUCEN A NIVEL DE CONTROL:
    'SON GENERADOS SIEMPRE POR EL USUARIO,PERO SI SE PRODUCEN
    'DE FORMA AUTOMÁTICA,EJECUTANDO CÓDIGO EN EL SERVIDOR,
    'HAY QUE UTILIZAR UNA SERIE DE PROCEDIMIENTOS PARA QUE NO
    'LANCEN EVENTOS QUE PUEDAN INTERFERIR EN LA EJECUCIÓN DEL CÓDIGO


    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) _
                                                        Handles imbGuardar.Click

        ' Inserccion and NuevoMasivo both save; NuevoMasivo additionally copies intermediate rows
        ' inside s_guardarFormulario. Any other state except Busqueda makes the click do nothing.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Inserccion Or _
                                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.NuevoMasivo Then
            ' Saving comes first: if s_guardarFormulario throws, the grid event and the panel
            ' refresh below are skipped.
            s_guardarFormulario()
            'para que se actualice la barra de aciones

            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

            ' The master page must contain an UpdatePanel with ID upp_barra; FindControl returning
            ' Nothing would make this line throw after the record was already saved.
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then
            ' In Busqueda the filter string travels as the CommandArgument, so the host grid
            ' receives, for example, "1=1 and [esFalla] = 1".
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If

    End Sub

    ''' <summary>
    ''' The help checkbox only adds or removes client script attributes; the tooltip text itself
    ''' comes from the res_campoAyuda resources.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                        Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

#Region "Métodos de la pagina:"

    Public Sub s_inicializarControles()
        '================================================================================
        'METODO QUE SE EJECUTA SOLO CUANDO SE ENTRA POR PRIMERA VEZ EN EL FORMULARIO
        '================================================================================


        lbl_motivoEvento.Text = Resources.res_metadata.dis_motivoevento_motivoevento
        ' The code label uses its own resource key, separate from the motivoEvento label above it.
        lbl_motivoEvento_codigo.Text = Resources.res_metadata.dis_motivoevento_motivoevento_codigo
        lbl_responsableServicio.Text = Resources.res_metadata.dis_motivoevento_responsableservicio

        lbl_VaradaProduccion.Text = Resources.res_metadata.dis_motivoevento_varadaproduccion
        ' This label is read by resource file name and key string through
        ' f_str_textoDesdeArchivoRecurso, not through the typed Resources class used for the other
        ' labels.
        lbl_esFalla.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "dis_motivoevento_esfalla")


        ' The validation summary shows this header above the messages of the rfv_ required-field
        ' validators.
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

    End Sub

#End Region

#Region "Métodos privados:"

    'Todo aquello que son tareas al modificar el estado del formulario
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base class runs its state handling first; the blocks below then only change CSS
        ' classes and clear or keep values. States other than the four tested keep whatever
        ' classes the inputs had before.
        MyBase.s_cambiarEstadoControles()


        'Solo lectura
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta Then

            ' Consulta is read-only: the _blo suffix classes are applied to all five inputs.
            s_ocultarControlesBusqueda()

            txt_motivoEvento.CssClass = "txt_formulario_blo"
            txt_motivoEvento_codigo.CssClass = "txt_formulario_blo"
            rbl_responsableServicio.CssClass = "rbl_blo"
            rbl_VaradaProduccion.CssClass = "rbl_blo"
            rbl_esFalla.CssClass = "rbl_blo"

        End If

        'Busqueda
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then

            ' Entering Busqueda clears every input, so f_str_obtenerFiltro starts from "1=1" until
            ' the user types or selects something.
            s_limpiarControles()
            s_mostrarControlesBusqueda()

            txt_motivoEvento.CssClass = "txt_formulario_bus"
            txt_motivoEvento_codigo.CssClass = "txt_formulario_bus"
            rbl_responsableServicio.CssClass = "rbl_bus"
            rbl_VaradaProduccion.CssClass = "rbl_bus"
            rbl_esFalla.CssClass = "rbl_bus"

        End If

        'inserccion o masivo
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Inserccion Or _
                                 a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.NuevoMasivo Then

            ' Inserccion and NuevoMasivo share the plain classes without a suffix.
            s_ocultarControlesBusqueda()

            txt_motivoEvento.CssClass = "txt_formulario"
            txt_motivoEvento_codigo.CssClass = "txt_formulario"
            rbl_responsableServicio.CssClass = "rbl"
            rbl_VaradaProduccion.CssClass = "rbl"
            rbl_esFalla.CssClass = "rbl"

        End If

    End Sub

    Public Overrides Sub s_limpiarControles()

        ' Empty text boxes are skipped by f_str_obtenerFiltro; the record values stay in the data
        ' object until s_enlazar fills them again.
        txt_motivoEvento.Text = ""
        txt_motivoEvento_codigo.Text = ""
        ' Assigning Nothing clears the radio selection, so SelectedValue reads back as "" and both
        ' the filter and the save step skip that field.
        rbl_responsableServicio.SelectedValue = Nothing
        rbl_VaradaProduccion.SelectedValue = Nothing
        rbl_esFalla.SelectedValue = Nothing


    End Sub


    Public Overrides Sub Focus()
        MyBase.Focus()

        ' Passes the client-side ID so focus lands on the motivoEvento text box after the base
        ' class has run its own Focus logic.
        Me.SetFocus(txt_motivoEvento.ClientID)

    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        ' Ids of 0 or below leave the form untouched: no load, no state change.
        If p_int_idRegistro > 0 Then
            ' The record is read with the current user's id; its uid is then used to ask whether
            ' the record may be edited.
            Dim _obj_dis_motivoEvento As New capadatos.samm_datos.dis_motivoEvento(p_int_idRegistro, website.samm_web.web.f_int_usuarioActual())


            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = _obj_dis_motivoEvento.f_str_getUid
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "dis_motivoEvento")

            ' f_str_enlazarAuxiliares is called only for records reported as not editable.
            If Not m_bol_registroEditable Then
                _obj_dis_motivoEvento.f_str_enlazarAuxiliares()
            End If

            txt_motivoEvento.Text = _obj_dis_motivoEvento.a_str_motivoEvento
            txt_motivoEvento_codigo.Text = _obj_dis_motivoEvento.a_str_motivoEvento_codigo

            ' Booleans map to the radio values "1"/"0"; s_guardarFormulario converts them back,
            ' since CType("1", Boolean) is True and CType("0", Boolean) is False.
            If _obj_dis_motivoEvento.a_bol_responsableServicio = True Then
                rbl_responsableServicio.SelectedValue = "1"
            Else
                rbl_responsableServicio.SelectedValue = "0"
            End If

            If _obj_dis_motivoEvento.a_bol_VaradaProduccion = True Then
                rbl_VaradaProduccion.SelectedValue = "1"
            Else
                rbl_VaradaProduccion.SelectedValue = "0"
            End If

            If _obj_dis_motivoEvento.a_bol_esFalla = True Then
                rbl_esFalla.SelectedValue = "1"
            Else
                rbl_esFalla.SelectedValue = "0"
            End If

            ' Because a_int_idRegistroSeleccionado was just set to the positive p_int_idRegistro,
            ' an editable record goes to Inserccion when a_bln_puedeEditar is True, and to
            ' Consulta otherwise.
            If m_bol_registroEditable Then

                'El registro se está creando
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then

                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Inserccion

                    'El registro ya existe
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Inserccion
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta

                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta

            End If


        End If

    End Sub


    Public Sub s_guardarFormulario()


        ' With id 0 the data object starts as a new record; any other id loads the existing row,
        ' so fields left unset below keep their stored values.
        Dim _obj_dis_motivoEvento As New capadatos.samm_datos.dis_motivoEvento(Me.a_int_idRegistroSeleccionado, website.samm_web.web.f_int_usuarioActual())

        Dim _str_resInsercion As String = ""


        _obj_dis_motivoEvento.a_str_motivoEvento = txt_motivoEvento.Text
        _obj_dis_motivoEvento.a_str_motivoEvento_codigo = txt_motivoEvento_codigo.Text
        ' With no selection SelectedValue is "", which equals Nothing for VB strings, so the
        ' boolean is not assigned and keeps its loaded or default value.
        If rbl_responsableServicio.SelectedValue <> Nothing Then
            _obj_dis_motivoEvento.a_bol_responsableServicio = CType(rbl_responsableServicio.SelectedValue, Boolean)
        End If
        If rbl_VaradaProduccion.SelectedValue <> Nothing Then
            _obj_dis_motivoEvento.a_bol_VaradaProduccion = CType(rbl_VaradaProduccion.SelectedValue, Boolean)
        End If
        If rbl_esFalla.SelectedValue <> Nothing Then
            _obj_dis_motivoEvento.a_bol_esFalla = CType(rbl_esFalla.SelectedValue, Boolean)
        End If

        ' id 0 means a new record: it is inserted under the licence and the current company. Any
        ' other id is updated in place.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            _str_resInsercion = _obj_dis_motivoEvento.f_strInsertar(website.samm_web.web.f_str_licencia(True), _
                                                                    website.samm_web.web.f_str_empresaActual(), _
                                                                    Nothing)
            ' An empty result string means the insert succeeded; only then, in NuevoMasivo, are
            ' the intermediate-table rows of a_int_idRegistroDuplicar copied to the new id.
            If _str_resInsercion = "" AndAlso Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.NuevoMasivo Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("dis_motivoEvento", _
                                                                           Me.a_int_idRegistroDuplicar, _
                                                                           _obj_dis_motivoEvento.a_int_id, _
                                                                           website.samm_web.web.f_int_usuarioActual(), _
                                                                           website.samm_web.web.f_str_empresaActual("dis_motivoEvento"), _
                                                                           website.samm_web.web.f_str_licencia(True))
            End If
        Else
            _str_resInsercion = _obj_dis_motivoEvento.f_strActualizar(Nothing)

        End If

        ' Any non-empty result from insert or update becomes an exception whose message is the
        ' errorGuardar text followed by the returned text; imbGuardar_Click does not catch it.
        If _str_resInsercion <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & _str_resInsercion)
        End If

        ' After an insert the object carries its new id, which differs from 0. The form adopts
        ' that id and re-applies the control state, so the next save updates this record instead
        ' of inserting another.
        If a_int_idRegistroSeleccionado <> _obj_dis_motivoEvento.a_int_id Then
            a_int_idRegistroSeleccionado = _obj_dis_motivoEvento.a_int_id
            s_cambiarEstadoControles()
        End If


    End Sub


    Public Overrides Function f_str_obtenerFiltro() As String
        Dim _str_filtro As String

        ' "1=1" lets every condition start with " and". For example, text a'b plus esFalla "0"
        ' gives "1=1 and [motivoEvento] like '%a''b%' and [esFalla] = 0".
        _str_filtro = "1=1"
        ' Single quotes are doubled so the typed text stays inside the like literal; the % on both
        ' sides gives a contains match.
        If txt_motivoEvento.Text <> "" Then _str_filtro &= " and [motivoEvento] like '%" & Replace(txt_motivoEvento.Text, "'", "''") & "%'"
        If txt_motivoEvento_codigo.Text <> "" Then _str_filtro &= " and [motivoEvento_codigo] like '%" & Replace(txt_motivoEvento_codigo.Text, "'", "''") & "%'"
        ' Radio values ("1" or "0") are appended unquoted as numeric comparisons; an empty
        ' selection adds nothing.
        If rbl_responsableServicio.SelectedValue <> "" Then _str_filtro &= " and [responsableServicio] = " & rbl_responsableServicio.SelectedValue
        If rbl_VaradaProduccion.SelectedValue <> "" Then _str_filtro &= " and [VaradaProduccion] = " & rbl_VaradaProduccion.SelectedValue
        If rbl_esFalla.SelectedValue <> "" Then _str_filtro &= " and [esFalla] = " & rbl_esFalla.SelectedValue

        Return _str_filtro
    End Function


    Private Sub establecerToolTipAyuda()
        Dim _str_bocadillo As String


        ' Each help text is placed between single quotes inside the handler script, so the call is
        ' s_mostrarBocadillo(event,'text').
        _str_bocadillo = Resources.res_campoAyuda.dis_motivoevento_motivoevento
        txt_motivoEvento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & _str_bocadillo & "')"
        txt_motivoEvento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & _str_bocadillo & "')"
        ' Text boxes hide the tbl_bocadillo element on blur or on any keypress.
        txt_motivoEvento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_motivoEvento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        _str_bocadillo = Resources.res_campoAyuda.dis_motivoevento_motivoevento_codigo
        txt_motivoEvento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & _str_bocadillo & "')"
        txt_motivoEvento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & _str_bocadillo & "')"
        txt_motivoEvento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_motivoEvento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        _str_bocadillo = Resources.res_campoAyuda.dis_motivoevento_responsableservicio
        rbl_responsableServicio.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & _str_bocadillo & "')"
        rbl_responsableServicio.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & _str_bocadillo & "')"
        ' Radio lists have no blur hiding; while the pointer is over the list,
        ' document.onmousedown is cleared, and on leaving it is set to ocultar_bocadillo so the
        ' next click elsewhere hides the bubble.
        rbl_responsableServicio.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_responsableServicio.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        _str_bocadillo = Resources.res_campoAyuda.dis_motivoevento_varadaproduccion
        rbl_VaradaProduccion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & _str_bocadillo & "')"
        rbl_VaradaProduccion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & _str_bocadillo & "')"
        rbl_VaradaProduccion.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_VaradaProduccion.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        ' The esFalla help text is looked up by file name and key string, with key
        ' dis_motivoevento_esFalla, instead of through the typed resource class.
        _str_bocadillo = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "dis_motivoevento_esFalla")

        rbl_esFalla.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & _str_bocadillo & "')"
        rbl_esFalla.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & _str_bocadillo & "')"
        rbl_esFalla.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esFalla.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only onclick and onfocus are blanked, which stops the bubble from opening; the onblur,
        ' onkeypress, onmouseover and onmouseout attributes set by establecerToolTipAyuda stay in
        ' place.
        txt_motivoEvento.Attributes("onclick") = ""
        txt_motivoEvento.Attributes("onfocus") = ""
        txt_motivoEvento_codigo.Attributes("onclick") = ""
        txt_motivoEvento_codigo.Attributes("onfocus") = ""
        rbl_responsableServicio.Attributes("onclick") = ""
        rbl_responsableServicio.Attributes("onfocus") = ""
        rbl_VaradaProduccion.Attributes("onclick") = ""
        rbl_VaradaProduccion.Attributes("onfocus") = ""
        rbl_esFalla.Attributes("onclick") = ""
        rbl_esFalla.Attributes("onfocus") = ""


    End Sub

    Private Sub s_mostrarControlesBusqueda()


    End Sub

    Private Sub s_ocultarControlesBusqueda()


    End Sub

#End Region

End Class
End Namespace
